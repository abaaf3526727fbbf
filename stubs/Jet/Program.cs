// Stand-in for the Jet/OleDb provider over SQLite: the command that makes a database file from a schema script
// where the file is missing (the programs' start commands run it). The script is Access SQL, statements ended by
// ';' and lines starting with '--' ignored; it runs through the stand-in, so Access DDL and seed rows work as in Jet.
// Several scripts run one after the other.
//   mono Jet.exe <file.mdb> <schema.sql> [<script.sql> ...]
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Mono.Data.Sqlite;

namespace Jet
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: mono Jet.exe <file.mdb> <schema.sql> [<script.sql> ...]");
                return 2;
            }
            string file = Path.GetFullPath(args[0]);
            if (File.Exists(file)) return 0;
            string temp = file + ".new";
            try
            {
                Directory.CreateDirectory(Path.GetDirectoryName(file));
                if (File.Exists(temp)) File.Delete(temp);
                using (var file0 = new SqliteConnection("Data Source=" + temp))
                {
                    // an empty SQLite file gets its header with the first write
                    file0.Open();
                    using (var cmd = file0.CreateCommand()) { cmd.CommandText = "PRAGMA user_version = 1"; cmd.ExecuteNonQuery(); }
                }
                using (var conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + temp))
                {
                    conn.Open();
                    using (var tx = conn.BeginTransaction())
                    {
                        int n = 0;
                        for (int a = 1; a < args.Length; a++)
                        foreach (string sql in Statements(File.ReadAllText(args[a])))
                        {
                            n++;
                            try { new OleDbCommand(sql, conn, tx).ExecuteNonQuery(); }
                            catch (Exception e) { throw new Exception("statement " + n + ": " + e.Message + "\n" + sql, e); }
                        }
                        tx.Commit();
                    }
                }
                File.Move(temp, file);
                Console.WriteLine("created " + file);
                return 0;
            }
            catch (Exception e)
            {
                if (File.Exists(temp)) File.Delete(temp);
                Console.Error.WriteLine(string.Join(" ", args, 1, args.Length - 1) + ": " + e.Message);
                return 1;
            }
        }

        /// <summary>The script's statements: split at ';' outside quotes, brackets and #dates#, without '--' lines.</summary>
        static IEnumerable<string> Statements(string script)
        {
            var sb = new StringBuilder();
            char quote = '\0';
            foreach (string line in script.Replace("\r", "").Split('\n'))
            {
                if (quote == '\0' && line.TrimStart().StartsWith("--")) continue;
                foreach (char c in line)
                {
                    if (quote != '\0') { if (c == quote) quote = '\0'; }
                    else if (c == '\'' || c == '"' || c == '#') quote = c;
                    else if (c == '[') quote = ']';
                    else if (c == ';')
                    {
                        if (sb.ToString().Trim().Length > 0) yield return sb.ToString().Trim();
                        sb.Clear();
                        continue;
                    }
                    sb.Append(c);
                }
                sb.Append('\n');
            }
            if (sb.ToString().Trim().Length > 0) yield return sb.ToString().Trim();
        }
    }
}
