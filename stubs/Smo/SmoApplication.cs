// Stand-in for SMO's SmoApplication.EnumAvailableSqlServers: asks the SQL Server Browsers that answer on UDP 1434
// (SSRP broadcast) for their instances.
using System;
using System.Collections.Generic;
using System.Data;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace Microsoft.SqlServer.Management.Smo
{
    public static class SmoApplication
    {
        /// <summary>A table of the instances that answered within a second: Name (server\instance), Server, Instance,
        /// IsClustered, Version, IsLocal.</summary>
        public static DataTable EnumAvailableSqlServers(bool localOnly)
        {
            var dt = new DataTable("SqlServers");
            foreach (var c in new[] { "Name", "Server", "Instance", "IsClustered", "Version" }) dt.Columns.Add(c, c == "IsClustered" ? typeof(bool) : typeof(string));
            dt.Columns.Add("IsLocal", typeof(bool));
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var udp = new UdpClient())
            {
                udp.EnableBroadcast = true;
                var ask = new byte[] { 0x03 };   // CLNT_UCAST_EX: every instance of the server
                udp.Send(ask, 1, new IPEndPoint(IPAddress.Loopback, 1434));
                if (!localOnly)
                {
                    try { udp.Send(new byte[] { 0x02 }, 1, new IPEndPoint(IPAddress.Broadcast, 1434)); } catch (SocketException) { }
                }
                var until = DateTime.UtcNow.AddSeconds(1);
                while (DateTime.UtcNow < until)
                {
                    if (!udp.Client.Poll(100000, SelectMode.SelectRead)) continue;
                    var from = new IPEndPoint(IPAddress.Any, 0);
                    byte[] resp;
                    try { resp = udp.Receive(ref from); } catch (SocketException) { continue; }
                    if (resp.Length < 3 || resp[0] != 0x05) continue;
                    string text = Encoding.ASCII.GetString(resp, 3, resp.Length - 3);
                    foreach (var inst in text.Split(new[] { ";;" }, StringSplitOptions.RemoveEmptyEntries))
                    {
                        var f = inst.Split(';');
                        var kv = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                        for (int i = 0; i + 1 < f.Length; i += 2) kv[f[i]] = f[i + 1];
                        if (!kv.TryGetValue("ServerName", out var server)) continue;
                        kv.TryGetValue("InstanceName", out var instance);
                        string name = string.IsNullOrEmpty(instance) || instance.Equals("MSSQLSERVER", StringComparison.OrdinalIgnoreCase) ? server : server + "\\" + instance;
                        if (!seen.Add(name)) continue;
                        kv.TryGetValue("Version", out var version);
                        dt.Rows.Add(name, server, instance, kv.TryGetValue("IsClustered", out var cl) && cl == "Yes", version,
                            IPAddress.IsLoopback(from.Address) || server.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase));
                    }
                }
            }
            return dt;
        }
    }
}
