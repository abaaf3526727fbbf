// Stand-in for SQL Server (Express). No SQL Server runs here: this small server speaks enough of TDS 7.4 for
// Mono's own System.Data.SqlClient and keeps each database in one SQLite file (Mono.Data.Sqlite).
//
//   mono SqlServer.exe --data <folder> [--port 1433] [--instance SQLEXPRESS] [--browser-port 1434]
//                      [--schema <database>=<script.sql>]... [--verbose]
//
// --data      folder of the databases: <name>.db, one SQLite file per database (master.db is made at start).
// --schema    a database that is missing at start is created and its script is run: T-SQL DDL and seed INSERTs,
//             statements ended by ';' or by the start of the next statement, batches split by lines holding GO.
//             An existing file is left as it is (delete it to start again).
// --port      TCP port on 127.0.0.1 (Data Source=127.0.0.1,<port>).
// --instance  named instances the SQL Browser answer (UDP 127.0.0.1:1434) resolves to --port, so that
//             Data Source=.\SQLEXPRESS reaches this server; --browser-port 0 turns the Browser answer off.
// --verbose   prints each statement, its SQLite form and each error.
//
// Logins: SQL logins (User ID/Password) and Integrated Security (the NTLM handshake that SqlClient sends when
// gss-ntlmssp is installed and the client's environment has NTLM_USER_FILE, a file of DOMAIN:user:password lines)
// are admitted as they come: the stand-in is no sign-in service.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServerStandIn
{
    static class Program
    {
        public const string ProductVersion = "11.0.2100.60";
        public static readonly List<string> Instances = new List<string>();
        public static string ServerName = Environment.MachineName.ToUpperInvariant();

        static int Main(string[] args)
        {
            int port = 1433, browserPort = 1434;
            string data = null;
            bool verbose = false;
            var schemas = new List<KeyValuePair<string, string>>();
            for (int i = 0; i < args.Length; i++)
            {
                string a = args[i], v = i + 1 < args.Length ? args[i + 1] : null;
                switch (a)
                {
                    case "--port": port = int.Parse(v); i++; break;
                    case "--browser-port": browserPort = int.Parse(v); i++; break;
                    case "--data": data = v; i++; break;
                    case "--instance": Instances.Add(v); i++; break;
                    case "--verbose": verbose = true; break;
                    case "--schema":
                        int eq = v?.IndexOf('=') ?? -1;
                        if (eq <= 0) return Usage("--schema takes <database>=<script.sql>");
                        schemas.Add(new KeyValuePair<string, string>(v.Substring(0, eq), v.Substring(eq + 1)));
                        i++;
                        break;
                    default: return Usage("unknown argument " + a);
                }
            }
            if (data == null) return Usage("--data <folder> is required");
            if (Instances.Count == 0) Instances.Add("SQLEXPRESS");
            ServerName += "\\" + Instances[0];

            TsqlFunctions.Register();
            var cat = new Catalog(data);
            foreach (var s in schemas)
            {
                if (cat.Find(s.Key) != null) continue;
                try { CreateFromScript(cat, s.Key, s.Value, verbose); Console.WriteLine("created database " + s.Key + " from " + s.Value); }
                catch (Exception e)
                {
                    Console.Error.WriteLine("database " + s.Key + " could not be created from " + s.Value + ": " + e.Message);
                    try { cat.Drop(s.Key); } catch { }
                    return 1;
                }
            }

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            if (browserPort > 0) Browser.Start(browserPort, port);
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + port + ", instances " + string.Join(", ", Instances) + ", databases " + string.Join(", ", cat.Names()) + " in " + cat.Dir);
            while (true)
            {
                var client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var session = new TdsSession(cat, client, verbose);
                new Thread(session.Run) { IsBackground = true }.Start();
            }
        }

        static int Usage(string why)
        {
            Console.Error.WriteLine(why);
            Console.Error.WriteLine("usage: mono SqlServer.exe --data <folder> [--port 1433] [--instance SQLEXPRESS] [--browser-port 1434] [--schema <database>=<script.sql>]... [--verbose]");
            return 2;
        }

        /// <summary>Makes the database file and runs its script, batch by batch (GO lines split batches).</summary>
        static void CreateFromScript(Catalog cat, string name, string script, bool verbose)
        {
            string text = File.ReadAllText(script);
            cat.Create(name);
            var sink = new ScriptSink();
            using (var session = new SqlSession(cat, 0, verbose) { Db = cat.Find(name) })
            {
                foreach (var batch in Regex.Split(text, @"^\s*GO\s*;?\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                    if (batch.Trim().Length > 0) session.Execute(batch, null, sink);
                if (session.InTransaction) session.Commit(sink);
            }
        }

        sealed class ScriptSink : ISink
        {
            public void Result(ResultSet rs) { }
            public void Done(ushort curCmd, long count, bool counted) { }
            public void Info(int number, string message) { if (number != 5701) Console.WriteLine(message); }
            public void Database(string newDb, string oldDb) { }
            public void Transaction(byte envType, long id) { }
        }
    }

    /// <summary>The SQL Server Browser answer: the TCP port of a named instance (SSRP over UDP).</summary>
    static class Browser
    {
        public static void Start(int udpPort, int tcpPort)
        {
            UdpClient udp;
            try { udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, udpPort)); }
            catch (SocketException e)
            {
                Console.Error.WriteLine("SQL Browser answer not available on UDP " + udpPort + " (" + e.Message + "); use Data Source=127.0.0.1," + tcpPort);
                return;
            }
            new Thread(() =>
            {
                while (true)
                {
                    var from = new IPEndPoint(IPAddress.Any, 0);
                    byte[] req;
                    try { req = udp.Receive(ref from); } catch (Exception) { continue; }
                    if (req.Length == 0) continue;
                    IEnumerable<string> names = Program.Instances;
                    if (req[0] == 0x04)
                    {
                        string asked = Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd('\0');
                        names = Program.Instances.Where(n => n.Equals(asked, StringComparison.OrdinalIgnoreCase));
                    }
                    else if (req[0] != 0x02 && req[0] != 0x03) continue;
                    var text = string.Concat(names.Select(n => "ServerName;" + Environment.MachineName.ToUpperInvariant() + ";InstanceName;" + n + ";IsClustered;No;Version;" + Program.ProductVersion + ";tcp;" + tcpPort + ";;"));
                    if (text.Length == 0) continue;
                    var body = Encoding.ASCII.GetBytes(text);
                    var resp = new byte[body.Length + 3];
                    resp[0] = 0x05; resp[1] = (byte)body.Length; resp[2] = (byte)(body.Length >> 8);
                    Array.Copy(body, 0, resp, 3, body.Length);
                    try { udp.Send(resp, resp.Length, from); } catch (SocketException) { }
                }
            }) { IsBackground = true }.Start();
        }
    }
}
