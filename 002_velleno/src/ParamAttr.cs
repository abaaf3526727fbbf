/*
 * Groups a parameter's name, Field, database type, date-time kind and string value into one
 * mutable value.
 */
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using velleno.Model;
using velleno.Utility;


namespace velleno
{
    /// <summary>
    /// 字段验证
    /// </summary>
    internal struct ParamAttr
    {
        public string Name;
        public Field Field;
        public DbType DbType;
        public DateTimeType DateTimeType;
        public string Value;
    }
}
