// Stand-in for SMO's ServerConnection (Microsoft.SqlServer.Management.Common): a connection to the server's master
// database through System.Data.SqlClient.
using System.Data;
using System.Data.SqlClient;

namespace Microsoft.SqlServer.Management.Common
{
    public class ServerConnection
    {
        SqlConnection conn;

        public string ConnectionString { get; set; }

        /// <summary>Seconds a statement may run (backup and restore can take long).</summary>
        public int StatementTimeout { get; set; } = 600;

        public void Connect()
        {
            if (conn != null && conn.State == ConnectionState.Open) return;
            conn = new SqlConnection(ConnectionString);
            conn.Open();
        }

        public void Disconnect()
        {
            conn?.Close();
            conn = null;
        }

        /// <summary>A command on the open connection (opened first where it is not).</summary>
        internal SqlCommand Command(string sql, params object[] nameValues)
        {
            Connect();
            var cmd = new SqlCommand(sql, conn) { CommandTimeout = StatementTimeout };
            for (int i = 0; i + 1 < nameValues.Length; i += 2) cmd.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1]);
            return cmd;
        }

        internal object Scalar(string sql, params object[] nameValues)
        {
            using (var cmd = Command(sql, nameValues)) return cmd.ExecuteScalar();
        }

        internal void Execute(string sql, params object[] nameValues)
        {
            using (var cmd = Command(sql, nameValues)) cmd.ExecuteNonQuery();
        }

        internal DataTable Table(string sql, params object[] nameValues)
        {
            var dt = new DataTable();
            using (var cmd = Command(sql, nameValues))
            using (var r = cmd.ExecuteReader()) dt.Load(r);
            return dt;
        }
    }
}
