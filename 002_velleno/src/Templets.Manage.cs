/*
 * Creates, reads, updates, deletes and exports templets. Each templet is a row in the Templets
 * table plus its own data table, mirrored in memory by the Table DataTable. addTemplet and
 * delTemplet send their schema and row changes to DbHelper.ExeTransaction as one batch. They then
 * call Comm.RefreshGlobalDs and TempletChanged so that the in-memory rows and caches follow the
 * database. getTemplets and getSubTemplets keep results in HttpRuntime.Cache stamped with their
 * build time. Those results are reused only while that stamp is later than
 * Time.LastTempletChanged. SaveAsDataFiles exports a templet's rows to binary files in fixed-size
 * batches.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Web;
using velleno.Model;

namespace velleno
{
    public static partial class Templets
    {
        /// <summary>
        /// Returns the new templet's ID, read back from Table after the refresh; throws if that
        /// lookup finds nothing even though the insert succeeded.
        /// </summary>
        public static int addTemplet(string name, string tableName, int folderid)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database db;
            List<DbCommand> cmds;
            DbCommand update;
            int id;

            // A null or empty name, one with characters other than letters, digits and '_', or one
            // already present in Table is replaced by "T" plus Util.RanCode(6); for example "Order
            // Items" (space) or an existing "Orders" both get a generated name.
            if (string.IsNullOrEmpty(tableName) || !IsIdentifierName(tableName))
                tableName = "T" + Util.RanCode(6);
            else if ((int)Table.Compute("count(ID)", "TableName = '" + tableName + "'") > 0)
                tableName = "T" + Util.RanCode(6);

            // if creates new templet object, ensure execute as atom action
            db = Sys.db;
            cmds = new List<DbCommand>();
            // The condition 1 <> 1 is never true, so this copies Tem_Init's columns into the new
            // table without any rows; keys and defaults are added by the commands from GetInitCmds
            // that follow.
            cmds.Add(db.GetSqlStringCommand("select * into [" + tableName + "] from Tem_Init where 1 <> 1"));
            cmds.AddRange(GetInitCmds(tableName));
            // DefaultDir starts at -1, and Filters holds a binary-serialized empty Filter list
            // rather than NULL.
            update = db.GetSqlStringCommand("insert into [Templets] (Name,TableName,LastMender,Filters,FolderID,DefaultDir) values (@Name,@TableName,@LastMender,@Filters,@FolderID,-1)");

            db.AddInParameter(update, "Name", DbType.String, name);
            db.AddInParameter(update, "TableName", DbType.String, tableName);
            db.AddInParameter(update, "LastMender", DbType.String, Util.getUserName());
            db.AddInParameter(update, "Filters", DbType.Binary, Util.BinSerialiaze(new List<velleno.Model.Filter>()));
            db.AddInParameter(update, "FolderID", DbType.Int32, folderid);
            cmds.Add(update);

            // The order matters: the table must exist before the ALTER commands run, and the
            // Templets row is inserted last in the same batch.
            DbHelper.ExeTransaction(db, cmds);

            // change table owner for all user access it.
            if (!Sys.IsAccess)
            {
                // Any exception from the owner change is swallowed, so a failure here does not
                // stop the templet from being returned.
                try
                {
                    db.ExecuteNonQuery(CommandType.Text, "sp_changeobjectowner '[" + tableName + "]','dbo'");
                }
                catch { }
            }

            // The refresh must come before the lookup below, or the new row would not yet be in
            // Table.
            Comm.RefreshGlobalDs("Templets");

            Object done = Table.Compute("max(ID)", "TableName='" + tableName + "'");
            // Compute returns DBNull when no row matches the table name, so the type test sends
            // that case to the exception at the end.
            if (done is int)
            {
                id = (int)done;
                TempletChanged(null, false);

                Users.OperaLog("添加模板《" + name + "》");
                return id;
            }

            throw new Exception("添加模板成功，但读取新模板ID失败！");
        }

        /// <summary>
        /// char.IsLetterOrDigit accepts any Unicode letter, so "客户_2" passes and "a-b" fails; a
        /// leading digit such as "1abc" also passes. An empty string returns true, but addTemplet
        /// checks for empty first.
        /// </summary>
        private static bool IsIdentifierName(string name)
        {
            foreach (char c in name)
                if (!char.IsLetterOrDigit(c) && c != '_')
                    return false;
            return true;
        }

        /// <summary>
        /// Builds the key and default constraints that SELECT INTO does not carry over. Access gets
        /// four separate ALTER COLUMN statements with a fixed constraint name PK_ObjItem; SQL
        /// Server gets one statement.
        /// </summary>
        private static List<DbCommand> GetInitCmds(string tableName)
        {
            List<DbCommand> cmds = new List<DbCommand>();
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;

            if (Sys.IsAccess)
            {
                // Alter ID Column attributes
                DbCommand cmd = db.GetSqlStringCommand("ALTER TABLE [" + tableName + "] ALTER COLUMN ID AUTOINCREMENT CONSTRAINT PK_ObjItem PRIMARY KEY");
                cmds.Add(cmd);
                cmd = db.GetSqlStringCommand("ALTER TABLE [" + tableName + "] ALTER COLUMN SecLevel BYTE default 0");
                cmds.Add(cmd);
                cmd = db.GetSqlStringCommand("ALTER TABLE [" + tableName + "] ALTER COLUMN LastModified DATETIME default Now()");
                cmds.Add(cmd);
                cmd = db.GetSqlStringCommand("ALTER TABLE [" + tableName + "] ALTER COLUMN DirID INTEGER not null default 0");
                cmds.Add(cmd);
            }
            else
            {
                // For table "T1" this builds "ALTER TABLE [T1] ADD CONSTRAINT C_T1 PRIMARY KEY
                // (ID), DEFAULT 0 for SecLevel, DEFAULT GETDATE() for LastModified, DEFAULT 0 for
                // DirID".
                string sql = "ALTER TABLE [" + tableName + "] ADD CONSTRAINT C_" + tableName + " PRIMARY KEY (ID)";
                sql += ", DEFAULT 0 for SecLevel";
                sql += ", DEFAULT GETDATE() for LastModified";
                sql += ", DEFAULT 0 for DirID";
                cmds.Add(db.GetSqlStringCommand(sql));
            }

            return cmds;
        }

        #region 模板概要

        /// <summary>
        /// Each call returns a new List, so callers may sort or change the list without touching
        /// the cached one; the Templet objects inside are shared, not copied.
        /// </summary>
        public static List<Templet> getTemplets()
        {
            object cached = HttpRuntime.Cache["AllTemplets"];
            if (cached is KeyValuePair<DateTime, List<Templet>>)
            {
                KeyValuePair<DateTime, List<Templet>> v = (KeyValuePair<DateTime, List<Templet>>)cached;
                // An entry built before the last templet change is ignored and the list is rebuilt
                // from every row of Table.
                if (v.Key > Time.LastTempletChanged)
                    return new List<Templet>(v.Value);
            }

            List<int> ss = new List<int>();
            foreach (DataRow r in Table.Rows)
                ss.Add((int)r["ID"]);
            List<Templet> ts = ss.ConvertAll<Templet>(delegate(int tid)
            {
                return getTempletById(tid);
            });
            // Sorting relies on Templet's own comparison.
            ts.Sort();
            // The entry uses a sliding one-day expiry and cannot be evicted under memory pressure.
            // Freshness is still governed by the Time.LastTempletChanged check above.
            // Mono's cache cannot replace an entry with a sliding expiry in place: the stale one goes first.
            HttpRuntime.Cache.Remove("AllTemplets");
            HttpRuntime.Cache.Insert("AllTemplets", new KeyValuePair<DateTime, List<Templet>>(DateTime.Now, ts), null, DateTime.MaxValue, TimeSpan.FromDays(1), System.Web.Caching.CacheItemPriority.NotRemovable, null);

            return new List<Templet>(ts);
        }

        /// <summary>
        /// Collects the TempletTable of every relation marked SynDelete across all templets; the
        /// HashSet keeps each table name once. Unlike getTemplets, it returns the cached set
        /// itself, not a copy.
        /// </summary>
        public static HashSet<string> getSubTemplets()
        {
            object cached = HttpRuntime.Cache["SubTemplets"];
            if (cached is KeyValuePair<DateTime, HashSet<string>>)
            {
                KeyValuePair<DateTime, HashSet<string>> v = (KeyValuePair<DateTime, HashSet<string>>)cached;
                if (v.Key > Time.LastTempletChanged)
                    return v.Value;
            }

            HashSet<string> a = new HashSet<string>();
            foreach (Templet t in getTemplets())
            {
                // Templets whose Relations is null contribute nothing.
                if (t.Relations != null) 
                    foreach (Relation r in t.Relations)
                    {
                        if (r.SynDelete)
                            a.Add(r.TempletTable);
                    }
            }
            // The indexer replaces any earlier entry, and this entry carries no expiry of its own;
            // freshness depends only on the time stamp check.
            HttpRuntime.Cache["SubTemplets"] = new KeyValuePair<DateTime, HashSet<string>>(DateTime.Now, a);

            return a;
        }

        #endregion

        #region 模板操作
        /// <summary>
        /// 总记录数
        /// </summary>
        public static int Count(string tableName)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            // The scalar is cast straight to int, so the count query must return an integer value.
            return (int)db.ExecuteScalar(CommandType.Text, "select count(*) from [" + tableName + "]" + Comm.Nolock);
        }

        public static void delTemplet(int tid)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database db;
            DbCommand[] cmds;
            Templet t;
            string tidC;

            // The permission check runs before anything is loaded, and only OperatePower.All may
            // delete.
            if (Power.getTempletPower(tid).MainPower != OperatePower.All)
                throw new Exception("没有权限！");

            db = Sys.db;
            cmds = new DbCommand[8];
            t = getTempletById(tid);
            // An unknown tid returns silently without logging.
            if (t == null)
                return;
            // DisDel blocks deletion only for users outside ExceptiveRoles and only when the table
            // has rows; an empty table can always be deleted.
            if (t.SecOptions.DisDel && !Users.InRoles(t.SecOptions.ExceptiveRoles) && Count(t.TableName) > 0)
                throw new Exception("该模板的数据保护设置不允许对其进行删除操作！");

            tidC = tid.ToString();
            // The drop and the seven deletes from the related tables are passed together to
            // ExeTransaction, in this order.
            cmds[0] = db.GetSqlStringCommand("drop table [" + t.TableName + "]");
            cmds[1] = db.GetSqlStringCommand("delete from Templets where ID = " + tidC);
            cmds[2] = db.GetSqlStringCommand("delete from Fields where TempletID = " + tidC);
            cmds[3] = db.GetSqlStringCommand("delete from DirIndex where TempletID = " + tidC);
            cmds[4] = db.GetSqlStringCommand("delete from TempletPower where TempletID = " + tidC);
            cmds[5] = db.GetSqlStringCommand("delete from Comment where Tid = " + tidC);
            cmds[6] = db.GetSqlStringCommand("delete from Remind where TempletID = " + tidC);
            cmds[7] = db.GetSqlStringCommand("delete from ReadLog where tid = " + tidC);
            DbHelper.ExeTransaction(db, cmds);

            // The workflow removal runs after the transaction, as a separate step.
            wf.DelTempletWorkFlow(tid);

            Comm.RefreshGlobalDs("Templets", "Fields", "TempletPower");
            TempletChanged(new List<int>(new int[] { tid }), false);

            List<Field> fs;
            // Drops this templet's cached field list; the removed value is not used.
            Fields.TempletFields.TryRemove(tid, out fs);

            Time.SetLastUpdatedTime();
            Users.OperaLog("删除模板《" + t.Name + "》");
        }

        /// <summary>
        /// Writes only the ExtSetting column, then patches the matching Table row in place. It
        /// neither calls RefreshGlobalDs nor TempletChanged, unlike Update.
        /// </summary>
        public static void UpdateExtSetting(Templet t)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            // The setting object is built the same way as in Update; both must change together, or
            // the two methods would store different XML.
            String setting = Util.XmlSerialiaze(new TempletExtSetting
            {
                Eshop = new Eshop
                {
                    Enabled = t.EShop,
                    PriceField = t.PriceField
                },
                CommentSetting = t.CommentSetting,
                Validator = t.Validator,
                ValidatorMsg = t.ValidatorMsg,
                Carryovers = t.Carryovers,
                DocTemplates = t.DocTemplates,
                BrokenAccess = t.BrokenAccess
            });

            using (DbCommand update = db.GetSqlStringCommand("update Templets set [ExtSetting] = @ExtSetting where ID = " + t.ID.ToString()))
            {
                db.AddInParameter(update, "ExtSetting", DbType.String, setting);
                db.ExecuteNonQuery(update);
            }

            DataRow row = Table.Rows.Find(t.ID);
            if (row != null)
            {
                row["ExtSetting"] = setting;
                // AcceptChanges leaves the patched row unmarked as modified, so it matches the
                // value already written to the database.
                Table.AcceptChanges();
            }
        }

        /// <summary>
        /// Rewrites every stored column of the templet and records the current user as LastMender,
        /// then refreshes Table and signals a change for this one ID.
        /// </summary>
        public static void Update(Templet t)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            using (DbCommand update = db.GetSqlStringCommand("update Templets set [Name] = @Name, DefaultDir = @DefaultDir, DefaultSecLevel = @DefaultSecLevel, FirstIdenField = @FirstIdenField, LastMender = @LastMender, Filters = @Filters, ViewSetting = @ViewSetting, SecOptions = @SecOptions, FolderID = @FolderID, Relations = @Relations, Generators = @Generators, Operations = @Operations, UnionKeys = @UnionKeys, PowerAs = @PowerAs, [Search] = @Search, [ExtSetting] = @ExtSetting where ID = @ID"))
            {
                db.AddInParameter(update, "Name", DbType.String, t.Name);
                db.AddInParameter(update, "DefaultDir", DbType.Int32, t.DefaultDir);
                db.AddInParameter(update, "DefaultSecLevel", DbType.Byte, t.DefaultSecLevel);
                db.AddInParameter(update, "FirstIdenField", DbType.String, t.FirstIdenField);
                db.AddInParameter(update, "LastMender", DbType.String, Util.getUserName());
                db.AddInParameter(update, "Filters", DbType.Binary, Util.BinSerialiaze(t.Filters));
                db.AddInParameter(update, "ViewSetting", DbType.String, Util.XmlSerialiaze(t.ViewSetting));
                db.AddInParameter(update, "SecOptions", DbType.String, Util.XmlSerialiaze(t.SecOptions));
                db.AddInParameter(update, "FolderID", DbType.Int32, t.FolderID);
                db.AddInParameter(update, "Relations", DbType.String, Util.XmlSerialiaze(t.Relations));
                // A null or empty Generators or Operations list is stored as NULL rather than as
                // serialized empty XML; for example, Count 0 gives NULL.
                db.AddInParameter(update, "Generators", DbType.String, (t.Generators != null && t.Generators.Count != 0) ? Util.XmlSerialiaze(t.Generators) : null);
                db.AddInParameter(update, "Operations", DbType.String, (t.Operations != null && t.Operations.Count != 0) ? Util.XmlSerialiaze(t.Operations) : null);
                db.AddInParameter(update, "UnionKeys", DbType.String, Util.ListToString(t.UnionKeys, "|", false));
                db.AddInParameter(update, "PowerAs", DbType.Int32, t.PowerAs);
                db.AddInParameter(update, "Search", DbType.String, Util.XmlSerialiaze(t.GetSearch()));
                db.AddInParameter(update, "ExtSetting", DbType.String, Util.XmlSerialiaze(new TempletExtSetting
                {
                    Eshop = new Eshop
                    {
                        Enabled = t.EShop,
                        PriceField = t.PriceField
                    },
                    CommentSetting = t.CommentSetting,
                    Validator = t.Validator,
                    ValidatorMsg = t.ValidatorMsg,
                    Carryovers = t.Carryovers,
                    DocTemplates = t.DocTemplates,
                    BrokenAccess = t.BrokenAccess
                }));
                db.AddInParameter(update, "ID", DbType.Int32, t.ID);
                db.ExecuteNonQuery(update);
            }

            Comm.RefreshGlobalDs("Templets");
            TempletChanged(new List<int>(new int[] { t.ID }), false);
        }

        /// <summary>
        /// 判断模版是否存在
        /// </summary>
        public static bool ExistTempletName(string name)
        {
            // Doubling single quotes keeps the DataTable filter well formed: "O'Neil" becomes
            // 'O''Neil'. A null name is matched as an empty string.
            return Table.Select("Name = '" + (name ?? string.Empty).Replace("'", "''") + "'").Length != 0;
        }

        /// <summary>
        /// 未设置权限的，属于指定用户的模板
        /// </summary>
        public static List<Templet> getNewTemplets(string user)
        {
            List<Templet> ts = new List<Templet>();

            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            using (DbCommand query = db.GetSqlStringCommand("select ID from Templets as t where not exists (select TempletID from TempletPower where TempletID = t.ID) and PowerAs is null and LastMender = @LastMender"))
            {
                db.AddInParameter(query, "LastMender", DbType.String, user ?? string.Empty);
                using (IDataReader rd = db.ExecuteReader(query))
                    while (rd.Read())
                    {
                        Templet t = getTempletById(rd.GetInt32(0));
                        // IDs whose templet cannot be loaded are skipped.
                        if (t != null)
                            ts.Add(t);
                    }
            }

            return ts;
        }
        #endregion
        #region 根据表名取得
        
        /// <summary>
        /// Tries the cache by table name first; on a miss it builds the templet from the first
        /// matching Table row and caches it. It returns null when no row matches.
        /// </summary>
        public static Templet getTemplet(string templetTable)
        {
            Templet t = getTempletByTableName(templetTable);
            DataRow[] rs;

            if (t == null)
            {
                rs = Table.Select("TableName = '" + (templetTable ?? string.Empty).Replace("'", "''") + "'");
                if (rs.Length == 0)
                    return t;

                t = Init(rs[0]);
                SetCache(t);
            }

            return t;
        }
        #endregion

        #region 批量模板导出

        /// <summary>
        /// Returns each file's name relative to baseDir with its size in bytes. All batches are
        /// read inside one transaction, which is Serializable on SQL Server and ReadCommitted on
        /// Access.
        /// </summary>
        public static List<KeyValuePair<string, long>> SaveAsDataFiles(int tid, string baseDir)
        {
            List<KeyValuePair<string, Int64>> files = new List<KeyValuePair<string, long>>();
            string table = (string)getAttribute(tid, "TableName");

            // 分批读取数据，避免数据较多时一次全部读入内存导致错误
            int batch = 2000;
            int count;
            string sql, filename, path;
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            using (System.Data.Common.DbConnection conn = db.CreateConnection())
            {
                conn.Open();
                System.Data.Common.DbTransaction tran = conn.BeginTransaction(Sys.IsAccess ? IsolationLevel.ReadCommitted : IsolationLevel.Serializable);
                // The number of batches is rows / 2000 rounded up: 4500 rows gives 2.25, so 3
                // batches. An empty table gives 0 batches and no files, but the transaction is
                // still committed.
                count = (int)Math.Ceiling((double)(int)db.ExecuteScalar(tran, CommandType.Text, "select count(*) from [" + table + "]") / batch);
                // For example, at i = 2 the inner query takes the first 4000 IDs, and the batch
                // starts after the largest of them.
                for (int i = 0; i < count; i++)
                {
                    // Each batch after the first restarts after the largest ID among the first
                    // i*batch rows in ID order. This relies on IDs being unique and on rows not
                    // being added or removed between batches, which the transaction enforces.
                    if (i == 0)
                        sql = "select top " + batch + " * from [" + table + "] order by ID asc";
                    else
                        sql = "select top " + batch + " * from [" + table 
                            + "] where ID > (Select Max(ID) from (select top " + i * batch + " ID from [" + table 
                            + "] order by ID asc) as T) order by ID asc";
                    // This query runs on conn within tran.
                    DataSet data = db.ExecuteDataSet(tran, CommandType.Text, sql);
                    // Files are named "<tid>_<batch>.data", for example "5_0.data", "5_1.data" and
                    // "5_2.data" for tid 5.
                    filename = tid + "_" + i + ".data";
                    path = Path.Combine(baseDir, filename);
                    Util.BinSerialiaze(data.Tables[0], path);
                    files.Add(new KeyValuePair<string, long>(filename, new FileInfo(path).Length));
                }
                tran.Commit();
            }

            return files;
        }
        #endregion
    }
}
