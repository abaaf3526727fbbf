/*
 * Pairs a database command with a list of fields, and a SQL fragment with its parameter list. Both
 * are plain holders whose public fields are set by their constructors.
 */
using velleno.Model;
using System.Collections.Generic;
using System.Data.Common;

namespace velleno
{
    public class Command
    {
        public DbCommand DbCommand;
        public List<Field> DynFields;

        public Command(DbCommand cmd, List<Field> dynFields)
        {
            this.DbCommand = cmd;
            this.DynFields = dynFields;
        }
    }
    public struct DynPart
    {
        public DynPart(string sql, List<DbParameter> ps)
        {
            Sql = sql;
            Params = ps;
        }

        public string Sql;
        public List<DbParameter> Params;
    }
}
