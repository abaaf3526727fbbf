using System.Data;
using velleno.Model;

namespace velleno
{
    // Members the record pages (004: table, rows) call on Fields.
    public static partial class Fields
    {
        /// <summary>
        /// 数值字段（包括计算结果为数值的动态字段）
        /// </summary>
        public static bool IsNumberField(Field f)
        {
            return getDbtype(f) == DbType.Decimal;
        }

        /// <summary>
        /// 字段的数据库类型与给定类型相同（自动完成的来源字段须与之匹配）
        /// </summary>
        public static bool MatchType(this Field f, DbType type)
        {
            return getDbtype(f) == type;
        }
    }
}
