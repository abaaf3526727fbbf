/*
 * Runs a private SQL Server-compatible server (SqlServer.exe under mono) on a free port, with a
 * fresh data folder and the booking schema loaded as database elma3, and inserts the rows tests
 * need. The constructor starts the process, gathers its output into log and polls the port until
 * it accepts a TCP connection. Each helper opens its own connection through Scalar, so they can be
 * called in any order. Dispose kills the process, drops pooled connections and deletes the folder.
 */
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace Booking.Tests
{
    /// <summary>
    /// A fresh booking database (elma3, made from 004_velleno/src/VELLENO/Web/booking.sql) on the SQL Server stand-in,
    /// started on a free port; and the rows the tests add to it.
    /// </summary>
    public sealed class Database : IDisposable
    {
        /// <summary>
        /// A new folder per instance keeps concurrent runs from sharing data files.
        /// </summary>
        readonly string folder = Path.Combine(Path.GetTempPath(), "booking-db-" + Guid.NewGuid().ToString("N"));
        readonly Process server;
        readonly System.Text.StringBuilder log = new System.Text.StringBuilder();
        public readonly string ConnectionString;

        public Database()
        {
            int port = ServedSite.FreePort();
            Directory.CreateDirectory(folder);
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe");
            string schema = Path.Combine(ServedSite.Repo, "004_velleno/src/VELLENO/Web/booking.sql");
            // --schema loads the schema file into a database named elma3, which is the Initial
            // Catalog in ConnectionString.
            server = Process.Start(new ProcessStartInfo("mono", $"\"{exe}\" --data \"{folder}\" --port {port} --browser-port 0 --schema elma3=\"{schema}\"")
                { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            // Reading both streams asynchronously keeps the pipes from filling. The gathered text
            // goes into the error if the start fails.
            server.OutputDataReceived += (s, e) => log.AppendLine(e.Data);
            server.ErrorDataReceived += (s, e) => log.AppendLine(e.Data);
            server.BeginOutputReadLine();
            server.BeginErrorReadLine();
            ConnectionString = $"Data Source=127.0.0.1,{port};Initial Catalog=elma3;User ID=sa;Password=booking";
            // A refused connection sleeps 200 ms and retries while i < 150 and the process runs,
            // so it waits about 30 s. After that, the second catch disposes and throws with the
            // log.
            for (int i = 0; ; i++)
            {
                try { new System.Net.Sockets.TcpClient("127.0.0.1", port).Close(); break; }
                catch (System.Net.Sockets.SocketException) when (i < 150 && !server.HasExited) { Thread.Sleep(200); }
                catch (System.Net.Sockets.SocketException e) { Dispose(); throw new InvalidOperationException("the SQL Server stand-in did not start: " + log, e); }
            }
        }

        public void Dispose()
        {
            if (!server.HasExited) server.Kill();
            // The wait is bounded so a hung process can't stall disposal.
            server.WaitForExit(5000);
            // Drops pooled connections that still point at the stopped server.
            SqlConnection.ClearAllPools();
            // Deletion is best effort; a failure is ignored.
            try { Directory.Delete(folder, true); } catch { }
        }

        /// <summary>
        /// ExecuteScalar gives the first column of the first row, or null when there is no row.
        /// User relies on that null.
        /// </summary>
        object Scalar(string sql, params (string name, object value)[] values)
        {
            using (var connection = new SqlConnection(ConnectionString))
            using (var command = new SqlCommand(sql, connection))
            {
                foreach (var (name, value) in values) command.Parameters.AddWithValue(name, value);
                connection.Open();
                return command.ExecuteScalar();
            }
        }

        /// <summary>
        /// SCOPE_IDENTITY() in the same batch yields the id the INSERT generated. It comes back as
        /// a decimal, hence the conversion.
        /// </summary>
        long Insert(string sql, params (string, object)[] values) => Convert.ToInt64(Scalar(sql + "; SELECT SCOPE_IDENTITY()", values));

        /// <summary>A user in the named groups (groups are found by name, or added).</summary>
        public int User(string fullName, params string[] groups)
        {
            // Id is written explicitly, one past the largest: 41 when the largest is 40.
            int user = Convert.ToInt32(Scalar("SELECT MAX(Id) + 1 FROM [User]"));
            Scalar("INSERT INTO [User] (Id, FullName) VALUES (@id, @name)", ("@id", user), ("@name", fullName));
            foreach (var group in groups)
            {
                var id = Scalar("SELECT Id FROM UserGroup WHERE Name = @group", ("@group", group));
                // null means no group has that name, so one is added with the next id.
                if (id == null)
                {
                    id = Convert.ToInt32(Scalar("SELECT MAX(Id) + 1 FROM UserGroup"));
                    Scalar("INSERT INTO UserGroup (Id, Name) VALUES (@id, @group)", ("@id", id), ("@group", group));
                }
                Scalar("INSERT INTO UserGroup_User_Map (UserId, GroupId) VALUES (@user, @group)", ("@user", user), ("@group", id));
            }
            return user;
        }

        /// <summary>
        /// Each period lasts 30 days: a start 10 days ahead ends 40 days ahead. The Uid is fresh
        /// each time, and the identity id is returned.
        /// </summary>
        public long Period(string name, DateTime start) =>
            Insert("INSERT INTO PeriodRazmescheniya (Uid, NazvaniePerioda, DataNachalaPerioda, DataOkonchaniyaPerioda) VALUES (@uid, @name, @start, @end)",
                ("@uid", Guid.NewGuid().ToString()), ("@name", name), ("@start", start), ("@end", start.AddDays(30)));

        /// <summary>A deal (the document host's process) made for a reservation.</summary>
        public long Deal(int bron) => Insert("INSERT INTO P_OsuschestvlenieSdelki1 (IDBron, IsDeleted) VALUES (@bron, 0)", ("@bron", bron));

        /// <summary>
        /// A missing row makes Scalar return null, which Convert.ToBoolean turns into false.
        /// </summary>
        public bool DealDeleted(long deal) => Convert.ToBoolean(Scalar("SELECT IsDeleted FROM P_OsuschestvlenieSdelki1 WHERE Id = @id", ("@id", deal)));
    }
}
