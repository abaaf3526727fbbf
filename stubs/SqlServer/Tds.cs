// Stand-in for SQL Server: one TDS 7.4 client connection (prelogin without encryption, login7 with a SQL login or
// with the NTLM handshake of Integrated Security, SQL batches, RPC sp_executesql/sp_prepexec/sp_execute,
// transaction manager requests, attention) and the tokens of the answer.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServerStandIn
{
    /// <summary>
    /// Serves one client connection of SQL Server's TDS protocol: Run reads a prelogin and a login,
    /// then each request message, which Read rebuilds from its packets. Each request is dispatched
    /// to a batch, an RPC, a transaction request or an attention. The answer's tokens collect in
    /// one buffer through o: SqlSession runs the statements and writes results, DONE tokens,
    /// messages and environment changes back through this class's ISink methods. Final then clears
    /// the "more" bit of the last DONE, and Send splits the buffer into packets of the negotiated
    /// size. Errors become an ERROR token plus a DONE with the error bit, so the connection stays
    /// open.
    /// </summary>
    sealed class TdsSession : ISink
    {
        readonly Catalog cat;
        readonly TcpClient client;
        readonly NetworkStream net;
        readonly SqlSession sql;
        readonly bool verbose;
        static int spids = 50;
        int packetSize = 4096;
        byte packetId;

        // the answer being built
        MemoryStream buf = new MemoryStream();
        BinaryWriter o;
        bool inProc;
        long lastDone = -1;
        readonly Dictionary<int, string[]> prepared = new Dictionary<int, string[]>();
        int nextHandle = 1;

        public TdsSession(Catalog cat, TcpClient client, bool verbose)
        {
            this.cat = cat;
            this.client = client;
            this.verbose = verbose;
            net = client.GetStream();
            sql = new SqlSession(cat, Interlocked.Increment(ref spids), verbose);
            o = new BinaryWriter(buf, Encoding.Unicode);
        }

        public void Run()
        {
            try
            {
                byte type, status;
                byte[] msg;
                if (!Read(out type, out status, out msg)) return;
                if (type == 0x12) { Prelogin(msg); if (!Read(out type, out status, out msg)) return; }
                if (type != 0x10) return;
                if (!Login(msg)) return;
                while (Read(out type, out status, out msg))
                {
                    if ((status & 0x18) != 0) sql.Reset();
                    Begin();
                    try
                    {
                        switch (type)
                        {
                            case 0x01: Batch(msg); break;
                            case 0x03: Rpc(msg); break;
                            case 0x0E: TransactionRequest(msg); break;
                            case 0x06: Token(0xFD); o.Write((ushort)0x0020); o.Write((ushort)0); o.Write(0L); break;
                            // Bulk load and every other message type end in this error here, while
                            // SQL Server serves bulk load.
                            default: throw new SqlError(50000, "Unsupported TDS message type 0x" + type.ToString("X2") + ".");
                        }
                    }
                    catch (SqlError e) { Fail(e); }
                    catch (Exception e) { Fail(new SqlError(50000, "SQL Server stand-in: " + e.Message)); if (verbose) Console.WriteLine(e); }
                    Send(0x04);
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            catch (Exception e) { Console.Error.WriteLine("[" + sql.Spid + "] connection dropped: " + e.Message); }   // one bad client must not end the server
            finally
            {
                sql.Dispose();
                client.Close();
            }
        }

        // ---------------------------------------------------------------- packets

        bool Read(out byte type, out byte status, out byte[] msg)
        {
            var ms = new MemoryStream();
            var head = new byte[8];
            type = 0; status = 0; msg = null;
            bool first = true;
            while (true)
            {
                if (!Fill(head, 8)) return false;
                int len = head[2] << 8 | head[3];
                var body = new byte[len - 8];
                if (!Fill(body, body.Length)) return false;
                // an attention in the middle of a message: the client gave the message up, and SQL Server drops it
                if (head[0] == 0x06 && !first) { ms.SetLength(0); first = true; }
                if (first) { type = head[0]; status = head[1]; first = false; }
                ms.Write(body, 0, body.Length);
                if ((head[1] & 0x01) != 0) break;
            }
            msg = ms.ToArray();
            return true;
        }

        bool Fill(byte[] b, int n)
        {
            int got = 0;
            while (got < n)
            {
                int r = net.Read(b, got, n - got);
                if (r <= 0) return false;
                got += r;
            }
            return true;
        }

        void Begin()
        {
            buf.SetLength(0);
            lastDone = -1;
            inProc = false;
        }

        void Send(byte type)
        {
            var data = buf.ToArray();
            int max = packetSize - 8, at = 0;
            do
            {
                int n = Math.Min(max, data.Length - at);
                var p = new byte[n + 8];
                p[0] = type;
                p[1] = (byte)(at + n >= data.Length ? 0x01 : 0x00);
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[4] = (byte)(sql.Spid >> 8); p[5] = (byte)sql.Spid;
                p[6] = ++packetId;
                Array.Copy(data, at, p, 8, n);
                net.Write(p, 0, p.Length);
                at += n;
            } while (at < data.Length);
            net.Flush();
        }

        // ---------------------------------------------------------------- tokens

        void Token(byte t) => o.Write(t);

        void BVarChar(string s) { o.Write((byte)s.Length); o.Write(Encoding.Unicode.GetBytes(s)); }
        void USVarChar(string s) { o.Write((ushort)s.Length); o.Write(Encoding.Unicode.GetBytes(s)); }

        /// <summary>A token whose body starts with its own 2-byte length.</summary>
        void Sized(byte token, Action<BinaryWriter> body)
        {
            var ms = new MemoryStream();
            var w = new BinaryWriter(ms, Encoding.Unicode);
            body(w);
            Token(token);
            o.Write((ushort)ms.Length);
            o.Write(ms.ToArray());
        }

        static void B(BinaryWriter w, string s) { w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

        void EnvChange(byte type, string newValue, string oldValue) => Sized(0xE3, w => { w.Write(type); B(w, newValue); B(w, oldValue); });

        void Message(byte token, int number, byte cls, string text)
        {
            Sized(token, w =>
            {
                w.Write(number); w.Write((byte)1); w.Write(cls);
                w.Write((ushort)text.Length); w.Write(Encoding.Unicode.GetBytes(text));
                B(w, Program.ServerName); B(w, ""); w.Write(1);
            });
        }

        void Fail(SqlError e)
        {
            if (verbose) Console.WriteLine("[" + sql.Spid + "]   error " + e.Number + ": " + e.Message);
            Message(0xAA, e.Number, e.Class, e.Message);
            Token(inProc ? (byte)0xFE : (byte)0xFD);
            o.Write((ushort)0x0002); o.Write((ushort)0); o.Write(0L);
            lastDone = -1;
        }

        public void Result(ResultSet rs)
        {
            var types = new List<WireType>();
            var fixedTypes = new List<byte>();
            Token(0x81);
            o.Write((ushort)rs.Columns.Count);
            for (int i = 0; i < rs.Columns.Count; i++)
            {
                var w = WireType.Parse(rs.Columns[i].Type);
                if (w.Length > 0 && (w.Kind == WK.NVarChar || w.Kind == WK.VarBinary))
                {
                    int longest = rs.Rows.Count == 0 ? 0 : rs.Rows.Max(r => Wire.Bytes(w, r[i]));
                    // A variable-length column is widened to its longest value, and sent as max
                    // above 8000 bytes, so its metadata length can differ from the declared length
                    // that SQL Server reports.
                    if (longest > 8000) w.Length = -1; else if (longest > w.Length) w.Length = Math.Max(longest, 2);
                }
                types.Add(w);
                // a NOT NULL column: the client reads the fixed-length form of a number, bit or date (INT4 for INTN ...)
                byte fixedType = !rs.Columns[i].NotNull || rs.Rows.Any(r => r[i] == null || r[i] is DBNull) ? (byte)0 : Wire.FixedType(w);
                bool notNull = rs.Columns[i].NotNull && (fixedType != 0 || !Wire.HasFixedType(w));
                fixedTypes.Add(fixedType);
                o.Write(0); o.Write((ushort)((notNull ? 0x0000 : 0x0001) | (rs.Columns[i].BaseTable != null ? 0x0008 : 0)));   // updatable: unknown
                if (fixedType != 0) o.Write(fixedType); else Wire.TypeInfo(o, w);
                BVarChar(rs.Columns[i].Name);
            }
            var tables = rs.Columns.Where(c => c.BaseTable != null).Select(c => c.BaseTable).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
            if (tables.Count > 0)
            {
                // TABNAME and COLINFO: each column's table, its name there, and whether it is part of the key
                Sized(0xA4, w => { foreach (var tn in tables) { w.Write((byte)1); w.Write((ushort)tn.Length); w.Write(Encoding.Unicode.GetBytes(tn)); } });
                Sized(0xA5, w =>
                {
                    for (int i = 0; i < rs.Columns.Count; i++)
                    {
                        var c = rs.Columns[i];
                        w.Write((byte)(i + 1));
                        w.Write((byte)(c.BaseTable == null ? 0 : tables.FindIndex(x => x.Equals(c.BaseTable, StringComparison.OrdinalIgnoreCase)) + 1));
                        bool renamed = c.BaseTable != null && c.BaseColumn != null && c.BaseColumn != c.Name;
                        w.Write((byte)((c.BaseTable == null ? 0x04 : 0) | (c.IsKey ? 0x08 : 0) | (renamed ? 0x20 : 0)));
                        if (renamed) B(w, c.BaseColumn);
                    }
                });
            }
            foreach (var row in rs.Rows)
            {
                Token(0xD1);
                for (int i = 0; i < row.Length; i++)
                {
                    if (fixedTypes[i] == 0) { Wire.Value(o, types[i], row[i]); continue; }
                    var ms = new MemoryStream();
                    Wire.Value(new BinaryWriter(ms), types[i], row[i]);
                    o.Write(ms.ToArray(), 1, (int)ms.Length - 1);   // without the length byte
                }
            }
        }

        public void Done(ushort curCmd, long count, bool counted)
        {
            lastDone = buf.Position;
            Token(inProc ? (byte)0xFF : (byte)0xFD);
            o.Write((ushort)(0x0001 | (counted ? 0x0010 : 0)));
            o.Write(curCmd);
            o.Write(count);
        }

        public void Info(int number, string message) => Message(0xAB, number, 0, message);

        public void Database(string newDb, string oldDb) => EnvChange(1, newDb, oldDb);

        public void Transaction(byte envType, long id)
        {
            Sized(0xE3, w =>
            {
                w.Write(envType);
                if (envType == 8) { w.Write((byte)8); w.Write(id); w.Write((byte)0); }
                else { w.Write((byte)0); w.Write((byte)8); w.Write(id); }
            });
        }

        /// <summary>The last DONE of a batch says no more results follow.</summary>
        void Final()
        {
            if (lastDone < 0) { Done(0, 0, false); }
            var at = buf.Position;
            buf.Position = lastDone + 1;
            var st = new byte[2];
            buf.Read(st, 0, 2);
            buf.Position = lastDone + 1;
            o.Write((ushort)((st[0] | st[1] << 8) & ~0x0001));
            buf.Position = at;
        }

        // ---------------------------------------------------------------- prelogin and login

        void Prelogin(byte[] msg)
        {
            var opts = new List<KeyValuePair<byte, byte[]>>
            {
                new KeyValuePair<byte, byte[]>(0, new byte[] { 11, 0, 0x08, 0x34, 0, 0 }),   // version 11.0.2100
                new KeyValuePair<byte, byte[]>(1, new byte[] { 2 }),                           // ENCRYPT_NOT_SUP
                new KeyValuePair<byte, byte[]>(2, new byte[] { 0 }),
                new KeyValuePair<byte, byte[]>(3, new byte[0]),
                new KeyValuePair<byte, byte[]>(4, new byte[] { 0 }),                           // no MARS
            };
            Begin();
            int offset = opts.Count * 5 + 1, at = 0;
            foreach (var p in opts)
            {
                o.Write(p.Key);
                o.Write((byte)((offset + at) >> 8)); o.Write((byte)(offset + at));
                o.Write((byte)(p.Value.Length >> 8)); o.Write((byte)p.Value.Length);
                at += p.Value.Length;
            }
            o.Write((byte)0xFF);
            foreach (var p in opts) o.Write(p.Value);
            Send(0x04);
        }

        bool Login(byte[] msg)
        {
            var r = new TdsReader(msg);
            int requested = BitConverter.ToInt32(msg, 8);
            string Field(int at) { int off = BitConverter.ToUInt16(msg, at), n = BitConverter.ToUInt16(msg, at + 2); return Encoding.Unicode.GetString(msg, off, n * 2); }
            string user = Field(40), app = Field(48), database = Field(68);
            int sspiOff = BitConverter.ToUInt16(msg, 78), sspiLen = BitConverter.ToUInt16(msg, 80);
            if (sspiLen == 0xFFFF) sspiLen = BitConverter.ToInt32(msg, 90);
            if (sspiLen > 0)
            {
                // Integrated Security: answer the client's NTLM negotiation with a challenge and take its answer.
                var sspi = new byte[sspiLen];
                Array.Copy(msg, sspiOff, sspi, 0, sspiLen);
                Begin();
                var challenge = Ntlm.Challenge(sspi);
                Token(0xED); o.Write((ushort)challenge.Length); o.Write(challenge);
                Send(0x04);
                if (!Read(out byte type, out _, out byte[] auth) || type != 0x11) return false;
                user = Ntlm.UserOf(auth) ?? Environment.UserName;
            }
            // The password is never read, so every SQL login is accepted here, while SQL Server
            // checks it and fails the login.
            sql.User = user.Length > 0 ? user : "dbo";
            sql.App = app;
            if (requested >= 512 && requested <= 32767) packetSize = requested;
            Begin();
            string db = database.Length == 0 ? "master" : cat.Find(database);
            if (verbose) Console.WriteLine("[" + sql.Spid + "] login " + sql.User + " database " + (database.Length == 0 ? "master" : database) + (sspiLen > 0 ? " (NTLM)" : ""));
            if (db == null)
            {
                Message(0xAA, 4060, 11, "Cannot open database \"" + database + "\" requested by the login. The login failed.");
                Message(0xAA, 18456, 14, "Login failed for user '" + sql.User + "'.");
                Token(0xFD); o.Write((ushort)0x0002); o.Write((ushort)0); o.Write(0L);
                Send(0x04);
                return false;
            }
            sql.Db = sql.LoginDb = db;
            EnvChange(1, db, "master");
            Info(5701, "Changed database context to '" + db + "'.");
            // The collation here and the language below are fixed values, while SQL Server reports
            // the ones its server and database are set to.
            Sized(0xE3, w => { w.Write((byte)7); w.Write((byte)5); w.Write(Wire.Collation); w.Write((byte)0); });
            EnvChange(2, "us_english", "");
            Info(5703, "Changed language setting to us_english.");
            Sized(0xAD, w =>
            {
                w.Write((byte)1);
                w.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 });
                B(w, "Microsoft SQL Server");
                w.Write(new byte[] { 11, 0, 0x08, 0x34 });
            });
            EnvChange(4, packetSize.ToString(), "4096");
            Token(0xFD); o.Write((ushort)0); o.Write((ushort)0); o.Write(0L);
            Send(0x04);
            return true;
        }

        // ---------------------------------------------------------------- requests

        static void SkipHeaders(TdsReader r)
        {
            if (r.Length >= 4) { int total = r.Int(); r.Pos = Math.Max(4, total); }
        }

        void Batch(byte[] msg)
        {
            var r = new TdsReader(msg);
            SkipHeaders(r);
            string text = Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos);
            sql.Execute(text, null, this);
            Final();
        }

        void TransactionRequest(byte[] msg)
        {
            var r = new TdsReader(msg);
            SkipHeaders(r);
            ushort request = r.UShort();
            switch (request)
            {
                case 5: sql.Begin(this); break;
                case 7:
                    r.BVarChar();
                    bool again = (r.Byte() & 1) != 0;
                    sql.Commit(this);
                    if (again) sql.Begin(this);
                    break;
                case 8:
                    // The transaction name is read and dropped, so a rollback to a named save
                    // point undoes the whole transaction here, while SQL Server rolls back only to
                    // that save point.
                    r.BVarChar();
                    bool begin = (r.Byte() & 1) != 0;
                    sql.Rollback(this);
                    if (begin) sql.Begin(this);
                    break;
                case 9: break;   // save point: nothing to keep
                default: throw new SqlError(50000, "Distributed transactions are not supported by the SQL Server stand-in.");
            }
            Token(0xFD); o.Write((ushort)0); o.Write((ushort)0); o.Write(0L);
        }

        sealed class RpcParam
        {
            public string Name;
            public bool Output;
            public string Type;
            public object Value;
        }

        static readonly Dictionary<int, string> ProcIds = new Dictionary<int, string>
        {
            { 10, "sp_executesql" }, { 11, "sp_prepare" }, { 12, "sp_execute" }, { 13, "sp_prepexec" }, { 15, "sp_unprepare" },
        };

        void Rpc(byte[] msg)
        {
            var r = new TdsReader(msg);
            SkipHeaders(r);
            while (r.Pos < r.Length)
            {
                ushort nameLen = r.UShort();
                string proc = nameLen == 0xFFFF ? (ProcIds.TryGetValue(r.UShort(), out var p) ? p : "?") : r.Ucs(nameLen);
                r.UShort();   // option flags
                var ps = new List<RpcParam>();
                while (r.Pos < r.Length && msg[r.Pos] != 0x80 && msg[r.Pos] != 0xFF && msg[r.Pos] != 0xFE)
                {
                    var prm = new RpcParam { Name = r.BVarChar() };
                    prm.Output = (r.Byte() & 1) != 0;
                    prm.Value = r.Param(out prm.Type);
                    ps.Add(prm);
                }
                bool more = r.Pos < r.Length;
                if (more) r.Pos++;
                inProc = true;
                if (verbose) Console.WriteLine("[" + sql.Spid + "] rpc " + proc);
                try { Call(proc, ps); }
                catch (SqlError e) { Fail(e); inProc = false; return; }
                inProc = false;
                Token(0xFE); o.Write((ushort)(more ? 0x0001 : 0)); o.Write((ushort)0x00E0); o.Write(0L);
            }
        }

        void Call(string proc, List<RpcParam> ps)
        {
            string Text(int i) => ps.Count > i && ps[i].Value is string s ? s : "";
            var outputs = new List<KeyValuePair<int, RpcParam>>();
            int status = 0;
            switch (proc.ToLowerInvariant())
            {
                case "sp_executesql":
                    if (ps.Count == 0) throw new SqlError(201, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.");
                    Exec(Text(0), ps.Skip(2));
                    for (int i = 2; i < ps.Count; i++) if (ps[i].Output) outputs.Add(new KeyValuePair<int, RpcParam>(i, ps[i]));
                    break;
                case "sp_prepexec":
                case "sp_prepare":
                {
                    int handle = nextHandle++;
                    prepared[handle] = new[] { Text(1), Text(2) };
                    if (proc == "sp_prepexec") Exec(Text(2), ps.Skip(3));
                    ps[0].Value = handle; ps[0].Type = "int";
                    outputs.Add(new KeyValuePair<int, RpcParam>(0, ps[0]));
                    break;
                }
                case "sp_execute":
                {
                    if (ps.Count == 0 || !(ps[0].Value is int h) || !prepared.TryGetValue(h, out var stmt)) throw new SqlError(8179, "Could not find prepared statement with handle " + (ps.Count > 0 ? ps[0].Value : "") + ".");
                    // No RETURNVALUE tokens follow for sp_execute, so its OUTPUT parameters come
                    // back unchanged, while SQL Server returns them.
                    Exec(stmt[1], ps.Skip(1));
                    break;
                }
                case "sp_unprepare":
                    if (ps.Count > 0 && ps[0].Value is int u) prepared.Remove(u);
                    break;
                default:
                {
                    // a stored procedure of the database: its OUTPUT parameters answer the variables' last values
                    status = sql.CallProcedure(proc, ps.Select(p => new KeyValuePair<string, object>(p.Name, p.Value)).ToList(), this, out var vars);
                    for (int i = 0; i < ps.Count; i++)
                    {
                        if (!ps[i].Output) continue;
                        string n = ps[i].Name.StartsWith("@") ? ps[i].Name : "@" + ps[i].Name;
                        if (vars.TryGetValue(n, out var v)) ps[i].Value = v ?? DBNull.Value;
                        outputs.Add(new KeyValuePair<int, RpcParam>(i, ps[i]));
                    }
                    break;
                }
            }
            Token(0x79); o.Write(status);
            foreach (var kv in outputs)
            {
                var w = WireType.Parse(kv.Value.Type);
                // A string or binary output parameter is always typed as max here, while SQL
                // Server returns it with its declared length.
                if (w.Kind == WK.NVarChar || w.Kind == WK.VarBinary) w.Length = -1;
                Token(0xAC);
                o.Write((ushort)kv.Key);
                BVarChar(kv.Value.Name);
                o.Write((byte)1);
                o.Write(0); o.Write((ushort)0x0001);
                Wire.TypeInfo(o, w);
                Wire.Value(o, w, Wire.Coerce(kv.Value.Type, kv.Value.Value is DateTime d ? Values.DateText(d) : kv.Value.Value));
            }
        }

        void Exec(string text, IEnumerable<RpcParam> ps)
        {
            var dict = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (var p in ps) dict[p.Name.StartsWith("@") ? p.Name : "@" + p.Name] = p.Value;
            sql.Execute(text, dict, this);
        }
    }
}
