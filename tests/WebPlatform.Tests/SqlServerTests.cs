using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Threading;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>The platform's SQL Server mode on the SQL Server stand-in (started on a free port).</summary>
    public class SqlServerTests
    {
        [Fact]
        public void AReportsSelectIntoKeepsTheDateColumnsType()
        {
            // BuildReport (Analysis.cs) copies a form's records as select t.ID, ... into Temp_... and reads their dates back as dates
            string folder = Path.Combine(Path.GetTempPath(), "velleno-sql-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            var free = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
            free.Start(); int port = ((IPEndPoint)free.LocalEndpoint).Port; free.Stop();
            var server = Process.Start(new ProcessStartInfo("mono", $"\"{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe")}\" --data \"{folder}\" --port {port} --browser-port 0") { UseShellExecute = false });
            try
            {
                for (int i = 0; ; i++)
                    try { new System.Net.Sockets.TcpClient("127.0.0.1", port).Close(); break; }
                    catch (System.Net.Sockets.SocketException) when (i < 150) { Thread.Sleep(200); }
                using (var c = new SqlConnection($"Data Source=127.0.0.1,{port};Initial Catalog=master;User ID=sa;Password=velleno"))
                {
                    c.Open();
                    new SqlCommand("create table T1 (ID int identity(1,1) primary key, F1 datetime, F2 nvarchar(50)); insert into T1 (F1, F2) values ('2026-12-02', N'甲')", c).ExecuteNonQuery();
                    new SqlCommand("select t.ID, t.F1, t.F2 into Temp_1 from T1 as t", c).ExecuteNonQuery();
                    Assert.Equal(new DateTime(2026, 12, 2), new SqlCommand("select F1 from Temp_1", c).ExecuteScalar());
                }
            }
            finally { server.Kill(); server.WaitForExit(5000); SqlConnection.ClearAllPools(); Directory.Delete(folder, true); }
        }
    }
}
