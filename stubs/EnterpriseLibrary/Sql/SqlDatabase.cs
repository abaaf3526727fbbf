// Stand-in for Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase (Enterprise Library Data Access Block):
// a SQL Server database over System.Data.SqlClient, parameter names prefixed with @.
using System.Data.Common;
using System.Data.SqlClient;

namespace Microsoft.Practices.EnterpriseLibrary.Data.Sql
{
    public class SqlDatabase : Database
    {
        public SqlDatabase(string connectionString)
            : base(connectionString, SqlClientFactory.Instance)
        {
        }

        public override string BuildParameterName(string name)
        {
            if (string.IsNullOrEmpty(name) || name[0] == '@') return name;
            return "@" + name;
        }

        protected override void DeriveParameters(DbCommand command)
        {
            SqlCommandBuilder.DeriveParameters((SqlCommand)command);
        }
    }
}
