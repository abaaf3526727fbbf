/*
 * Compacts the application's databases and provides string-level SQL helpers for the partial
 * DbHelper class. Access files are compacted through the JRO COM engine into a temporary file that
 * then replaces the original; SQL Server databases get their logs truncated and are shrunk.
 * getSqlKeywordIndex finds keywords only outside parentheses, and the condition, table-name,
 * subquery and paging helpers build on it. getCurPageSql gets its row counts from getPageData and
 * emits nested TOP queries, and AsIds formats id lists for IN clauses.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Data.SqlClient;
using System.Data.Common;
using System.Text.RegularExpressions;
using System.Web;
using System.Runtime.InteropServices;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class DbHelper
    {
        /// <summary>
        /// Counts depth by following ParentID upward with Rows.Find, so the table needs a primary
        /// key on the id column. Example: a row whose parent is 5, where row 5 has ParentID 0,
        /// gives level 2.
        /// </summary>
        static int getNodeLevel(DataTable table, DataRow row)
        {
            int level = 1;
            int parentId = (int)row["ParentID"];
            while (parentId > 0)
            {
                level++;
                row = table.Rows.Find(parentId);
                // A missing parent ends the walk, but the level has already been incremented for
                // it.
                if (row == null) break;
                parentId = (int)row["ParentID"];
            }
            return level;
        }

        public static void CompactDatabase(bool rebuildIndex = true)
        {
            try
            {
                if (Sys.IsAccess)
                {
                    string connStr = Sys.db.CreateConnection().ConnectionString;
                    // The Jet engine needs a real file path, so |DataDirectory| is mapped to
                    // App_Data; this needs a current HttpContext.
                    connStr = new Regex(@"\|datadirectory\|", RegexOptions.IgnoreCase).Replace(connStr, HttpContext.Current.Server.MapPath("~/App_Data"));
                    // Takes the Data Source value up to the next semicolon or the end of the
                    // string.
                    string dbPath = new Regex(@"Data Source=(?<filePath>.+?)(;|$)", RegexOptions.IgnoreCase).Match(connStr).Result("${filePath}");
                    object[] paras;
                    object jro = Activator.CreateInstance(Type.GetTypeFromProgID("JRO.JetEngine"));
                    // Every ".mdb" is replaced case-insensitively, e.g. site.mdb becomes
                    // site_temp.mdb in the same folder.
                    string newPath = new Regex(@"\.mdb", RegexOptions.IgnoreCase).Replace(dbPath, "_temp.mdb");
                    paras = new object[] { connStr, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + newPath + ";" + "Jet OLEDB:Engine Type=5;" + "Locale Identifier=0x00000804" };

                    // Late-bound call: the source connection string first, then the destination
                    // written as a new Jet 4 file.
                    jro.GetType().InvokeMember("CompactDatabase", System.Reflection.BindingFlags.InvokeMethod, null, jro, paras);
                    //删除原来的数据库文件并重命名压缩后的数据库
                    lock (Comm.objLock)
                    {
                        // The original is only deleted after compaction succeeded, and the lock
                        // keeps other file work from interleaving with the swap.
                        File.Delete(dbPath);
                        File.Move(newPath, dbPath);
                    }

                    //压缩另一数据库
                    dbPath = Path.GetDirectoryName(dbPath) + @"\ASPNetDB.mdb";
                    // The second database is reached by swapping the file name inside the first
                    // connection string, so this depends on it naming velleno.mdb.
                    connStr = new Regex(@"velleno\.mdb", RegexOptions.IgnoreCase).Replace(connStr, "ASPNetDB.mdb");
                    newPath = new Regex(@"\.mdb", RegexOptions.IgnoreCase).Replace(dbPath, "_temp.mdb");
                    paras = new object[] { connStr, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + newPath + ";" + "Jet OLEDB:Engine Type=5;" + "Locale Identifier=0x00000804" };

                    jro.GetType().InvokeMember("CompactDatabase", System.Reflection.BindingFlags.InvokeMethod, null, jro, paras);
                    //删除原来的数据库文件并重命名压缩后的数据库
                    lock (Comm.objLock)
                    {
                        File.Delete(dbPath);
                        File.Move(newPath, dbPath);
                    }
                    // Released only after both compactions and swaps have run.
                    Marshal.ReleaseComObject(jro);

                }
                else
                {
                    // Both configured SQL databases are shrunk in turn, each through its own
                    // connection.
                    foreach (string keys in new string[] { "SqlProviderDB", "SqlDB" })
                    {
                        Database db = new DatabaseProviderFactory().Create(keys);
                        string SqlDBName = new SqlConnectionStringBuilder(db.CreateConnection().ConnectionString).InitialCatalog;
                        // Doubling ] keeps a name containing ] as one bracketed identifier.
                        string quotedName = "[" + SqlDBName.Replace("]", "]]") + "]";

                        string sqlCmd;
                        if (Sys.DatabaseType == velleno.Model.DatabaseType.SQLServer)//sql server 2000
                        {
                            // SQL Server 2000 path: truncates the log without a backup, then
                            // shrinks to leave 20% free space; the DB_ID literal doubles single
                            // quotes.
                            sqlCmd = @"use master;Backup Log " + quotedName + " with no_log; DUMP TRANSACTION " + quotedName + " WITH NO_LOG; IF DB_ID(N'"
                                   + SqlDBName.Replace("'", "''") + @"') IS NOT NULL DBCC SHRINKDATABASE (" + quotedName + @", 20)";
                        }
                        else
                        {
                            sqlCmd = @"use master;";
                            // Later versions have no NO_LOG, so switching to simple recovery lets
                            // the log be reclaimed before the shrink.
                            sqlCmd = sqlCmd + @"ALTER DATABASE " + quotedName + " SET RECOVERY SIMPLE;";
                            sqlCmd = sqlCmd + @"DBCC SHRINKDATABASE (" + quotedName + @", 20);";
                        }

                        DbCommand cmd = db.GetSqlStringCommand(sqlCmd);

                        // Shrinking can run long, so the shared command timeout is applied.
                        cmd.CommandTimeout = Comm.CommandTimeout;
                        db.ExecuteNonQuery(cmd);
                    }

                }
            }
            catch (Exception ex)
            {
                // Only the message of the inner exception is carried into the new one.
                throw new Exception("压缩数据库失败：" + ex.Message);
            }
            finally
            {
                // Runs even when compaction throws, unless rebuildIndex is false.
                if (rebuildIndex) OptimizeIndex(null);
            }
        }

        #region 数据访问共用方法

        #region SQL字符串切割以提高查询效率
        /// <summary>
        /// 返回指定关键字的第一个索引位置
        /// </summary>
        internal static int getSqlKeywordIndex(string sql, string key)
        {
            // Matches do not overlap, so a keyword inside a balanced parenthesis group is
            // swallowed by the second branch, and only top-level keywords report an index.
            // Example: for key where in "select * from (select a from t where x=1) where y=2", the
            // second where is returned.
            Regex reg = new Regex(@"(?<key>\b" + key + @"\s+)|(\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))", RegexOptions.IgnoreCase);
            foreach (Match m in reg.Matches(sql))
            {
                Group g = m.Groups["key"];
                if (g.Success) return g.Index;
            }
            return -1;
        }

        /// <summary>
        /// 返回SQL语句的查询条件（不含排序条件）
        /// </summary>
        internal static string getSqlCond(string sql)
        {
            int i = getSqlKeywordIndex(sql, "where");
            if (i < 0) return "";
            // Skips the five letters of "where" plus one whitespace character. Example: "select *
            // from t where a=1 order by b" yields "a=1".
            i += 6;
            int j = getSqlKeywordIndex(sql, "order");
            if (j > -1)
                return sql.Substring(i, j - i).Trim();
            else
                return sql.Substring(i).Trim();
        }

        internal static bool NoCond(string sql)
        {
            string cond = getSqlCond(sql);
            // Only the exact spacing "1 = 1" counts as a dummy condition.
            return string.IsNullOrEmpty(cond) || cond == "1 = 1";
        }

        internal static bool MultipleCond(string sql)
        {
            if (string.IsNullOrEmpty(sql)) return false;
            // Looks for and/or with whitespace around it at top level. "(a=1 or b=2)" gives false;
            // "a=1 and b=2" gives true.
            Regex reg = new Regex(@"(?<key>\s+(and|or)\s+)|(\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))", RegexOptions.IgnoreCase);
            foreach (Match m in reg.Matches(sql))
            {
                if (m.Groups["key"].Success) return true;
            }
            return false;
        }

        /// <summary>
        /// 无查询条件查询
        /// </summary>
        public static bool queryNoCondition(string sql, string tableName, string fieldName)
        {
            // Accepts only a bare select of one field from one table, optionally with nolock and
            // "where 1=1"; brackets are trimmed off the names before they go into the pattern.
            return Regex.IsMatch(sql, @"^select\s+" + fieldName.Trim('[', ']')
                                                                        + @"\s+from\s+\[?" + tableName.Trim('[', ']')
                                                                        + @"\]?(\s+with\s*\(nolock\))?"
                                                                        + @"(\s+where\s+1\s*=\s*1)?$", RegexOptions.IgnoreCase);
        }

        public static bool SelectFromQuery(string sql)
        {
            int fromIndex = getSqlKeywordIndex(sql, "from");
            // A query with no top-level from is reported as true.
            if (fromIndex == -1) return true;
            sql = sql.Substring(fromIndex + 4).TrimStart();
            return sql.StartsWith("(");
        }

        /// <summary>
        /// 利用正则表达式提取表名
        /// </summary>
        public static string GetTableNameFromSQL(string sql)
        {
            int fromIndex = getSqlKeywordIndex(sql, "from");
            if (fromIndex == -1) return null;
            sql = sql.Substring(fromIndex + 4).TrimStart();
            if (sql.StartsWith("("))
            {
                // Takes the first balanced group, strips its outer parentheses and recurses into
                // the inner query.
                MatchCollection matches = new Regex(@"(\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))", RegexOptions.IgnoreCase).Matches(sql);
                if (matches.Count <= 0) return null;
                sql = matches[0].Value;
                sql = sql.Substring(1, sql.Length - 2);
                return GetTableNameFromSQL(sql);
            }
            // Returns the leading word with brackets trimmed, so "dbo.t" yields "dbo".
            Match match = new Regex(@"^\[?\w+\]?", RegexOptions.IgnoreCase).Match(sql);
            if (match.Success) return match.Value.Trim("[]".ToCharArray());
            return null;
        }

        #endregion

        /// <summary>
        /// 获取存储过程的第一个参数
        /// </summary>
        public static string getSqlFirstParam(string sql)
        {
            foreach (Match m in Regs.SqlParam.Matches(sql))
            {
                Group g = m.Groups["key"];
                // Returns the key group of the first match that has one, without the leading @.
                if (g.Success) return g.Value.TrimStart('@');
            }
            return null;
        }


        /// <summary>
        /// 克隆
        /// </summary>
        public static DbCommand CloneCommand(this Database db, DbCommand cmd)
        {
            // Always builds a text command, whatever the source CommandType is; each parameter is
            // re-added as an input with its name, DbType and value.
            DbCommand newCmd = db.GetSqlStringCommand(cmd.CommandText);
            foreach (DbParameter param in cmd.Parameters)
                db.AddInParameter(newCmd, param.ParameterName, param.DbType, param.Value);
            newCmd.CommandTimeout = cmd.CommandTimeout;
            return newCmd;
        }

        /// <summary>
        /// 根据指定的条件分页，返回当前页数据，可以指定一个或两个排序字段，尤其适用于复杂的多表联合查询
        /// </summary>
        /// <param name="distinctField">保证排序字段相等时，返回的结果不会因次序不同而不同</param>
        internal static string getCurPageSql(string sql, int recCount, int pageSize, int pageIndex, string sortField,
                                            string distinctField, System.Web.UI.WebControls.SortDirection direction, out int pageCount)
        {
            int top, curPagesize;
            int pos;

            if (recCount <= 0)
            {
                pageCount = 0;
                // Wrapping with an always-false filter keeps the column shape while returning no
                // rows.
                return "select * from (" + sql + ") as y where 1 <> 1";
            }

            if (string.IsNullOrEmpty(sortField)) throw new Exception("要取得当前页数据，必须指定排序字段！");

            pageCount = getPageData(recCount, pageSize, pageIndex, out top, out curPagesize);

            int orderIndex = getSqlKeywordIndex(sql, "order");
            // Any top-level ORDER BY is dropped because the ordering is rebuilt below.
            if (orderIndex > -1) sql = sql.Substring(0, orderIndex);

            // Inner query takes the first top rows in the requested order, and outer takes the
            // last curPagesize of them by reversing. Example: 25 rows, size 10, index 2 gives top
            // 30 and curPagesize 5, so rows 21 to 25 come back in reverse order.
            if (recCount > pageSize)
            {
                if (direction == System.Web.UI.WebControls.SortDirection.Ascending)
                {
                    sql = sql + " order by " + sortField;
                    if (!string.IsNullOrEmpty(distinctField)) sql = sql + ", " + distinctField;
                }
                else
                {
                    sql = sql + " order by " + sortField + " desc";
                    if (!string.IsNullOrEmpty(distinctField)) sql = sql + ", " + distinctField + " desc";
                }

                pos = sortField.IndexOf('.');
                // The outer query reads from alias jk, where columns are unqualified, so table
                // prefixes are stripped.
                if (pos > -1) sortField = sortField.Substring(pos + 1);
                if (!string.IsNullOrEmpty(distinctField))
                {
                    pos = distinctField.IndexOf('.');
                    if (pos > -1) distinctField = distinctField.Substring(pos + 1);
                }

                sql = Regs.Select.Replace(sql, "select top " + top.ToString());
                sql = "select top " + curPagesize.ToString() + " * from (" + sql + ") as jk";
            }

            if (direction == System.Web.UI.WebControls.SortDirection.Ascending)
            {
                // The final order is the reverse of the requested direction, also when everything
                // fits on one page.
                sql = sql + " order by " + sortField + " desc";
                if (!string.IsNullOrEmpty(distinctField)) sql = sql + ", " + distinctField + " desc";
            }
            else
            {
                sql = sql + " order by " + sortField;
                if (!string.IsNullOrEmpty(distinctField)) sql = sql + ", " + distinctField;
            }
            return sql;
        }

        /// <summary>
        /// 返回总页数，并输出截至当前页的记录数和当前页的记录数
        /// </summary>
        internal static int getPageData(int recCount, int pageSize, int pageIndex, out int top, out int curPagesize)
        {
            // Ceiling division: 25 rows at 10 per page gives 3.
            int pageCount = (int)Math.Ceiling((double)recCount / (double)pageSize);

            // An index past the end is clamped to the last page; a negative index is left
            // unchanged.
            if (pageIndex >= pageCount) pageIndex = pageCount - 1;
            top = (pageIndex + 1) * pageSize;

            curPagesize = pageSize;
            if (pageIndex >= pageCount - 1)
            {
                if (recCount <= pageSize)
                    curPagesize = recCount;
                else
                {
                    // The last page holds the remainder; 30 % 10 is 0, so it becomes a full page.
                    curPagesize = recCount % pageSize;
                    if (curPagesize == 0) curPagesize = pageSize;
                }
            }
            return pageCount;
        }

        /// <summary>
        /// 返回id列表
        /// </summary>
        internal static string AsIds(ICollection<int> ids)
        {
            // "-1" keeps an IN (...) list syntactically valid when there are no ids.
            if (ids == null || ids.Count == 0) return "-1";

            StringBuilder sb = new StringBuilder();
            foreach (int id in ids)
                sb.Append(id + ",");

            // Example: {3, 7} becomes "3,7".
            return sb.ToString().TrimEnd(',');
        }

        /// <summary>
        /// Same format as the int overload, built from each entry's Idx.
        /// </summary>
        internal static string AsIds(List<ObjIndex> idxes)
        {
            if (idxes == null || idxes.Count == 0) return "-1";

            StringBuilder sbIn = new StringBuilder();
            idxes.ForEach(delegate(ObjIndex idx)
            {
                sbIn.Append(idx.Idx + ",");
            });
            return sbIn.ToString().TrimEnd(',');
        }

#endregion

    }
}
