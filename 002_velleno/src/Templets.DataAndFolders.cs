/*
 * Restores and saves templet data rows, collects the file names that templet records refer to, and
 * manages the templet folder tree. RestoreData either passes a populated backup DataTable to
 * UpdateData or reads serialized DataTables from unzipped files and inserts them with a command
 * built from the backup's field list. After a successful write, both routes refresh the directory
 * index and the last-updated time. The folder methods share one cached dictionary that maps each
 * parent ID to its children under the "TempletFolders" cache key. addFolder, delTempletFolder and
 * RenameFolder remove that entry after changing the table, so the next BeginCacheFolder call
 * rebuilds it from the database.
 */
using System;
using System.Data;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO.Compression;
using System.IO;
using System.Web.Caching;
using velleno.Model;

namespace velleno
{
    public static partial class Templets
    {
        public static void RestoreData(DataBackup bak, int restoredTid, string unzipPath)
        {
            DataTable dataTable = bak.DataTable;
            Templet templet = getTempletById(restoredTid);
            // keepDir is true when the backed-up templet's DefaultDir is zero or more; every
            // restored row then has its DirID reset to 0 before insertion.
            bool keepDir = bak.Templet.DefaultDir >= 0;

            if (dataTable != null && dataTable.Rows.Count > 0)
            {
                if(keepDir){ foreach (DataRow drFile in dataTable.Rows) drFile["DirID"] = 0; }
                // AcceptChanges must run first because SetAdded only works on rows in the
                // Unchanged state. Marking each row Added makes the adapter issue an INSERT for
                // it.
                dataTable.AcceptChanges();
                foreach (DataRow drFile in dataTable.Rows) drFile.SetAdded();

                // When the backup carries a table with rows, DataFiles are never read.
                UpdateData(dataTable, restoredTid, bak.Fields);
                return;
            }

            // With neither a table nor data files, the method returns without touching the
            // directory index or the update time.
            if (bak.DataFiles == null || bak.DataFiles.Count <= 0) return;

            string sqlInsertInto = "insert into [" + templet.TableName + "] (";
            string fields = "DirID,SecLevel,Builder,LastMender,LastModified,";
            string fieldValues = "@DirID,@SecLevel,@Builder,@LastMender,@LastModified,";

            Database db = Sys.db;
            DbCommand cmdInsert = db.GetSqlStringCommand(sqlInsertInto);
            db.AddInParameter(cmdInsert, "DirID", DbType.Int32, "DirID", DataRowVersion.Current);
            db.AddInParameter(cmdInsert, "SecLevel", DbType.Byte, "SecLevel", DataRowVersion.Current);
            db.AddInParameter(cmdInsert, "Builder", DbType.String, "Builder", DataRowVersion.Current);
            db.AddInParameter(cmdInsert, "LastMender", DbType.String, "LastMender", DataRowVersion.Current);
            // LastModified is sent as DateTime on Access and as a string elsewhere; DateTime
            // fields follow the same rule below.
            db.AddInParameter(cmdInsert, "LastModified", Sys.IsAccess ? DbType.DateTime : DbType.String, "LastModified", DataRowVersion.Current);

            foreach (velleno.Model.Field field in bak.Fields)
            {
                // Dynamic-type fields get neither a column nor a parameter in the insert.
                if (field.IsDynamicType) continue;

                fields += field.FieldName + ",";
                fieldValues += "@" + field.FieldName + ",";

                DbType dbType = velleno.Fields.getDbtype(field);
                if (dbType == DbType.DateTime && Sys.IsAccess) dbType = DbType.String;

                // Each parameter takes its value from the DataTable column of the same name, so
                // every deserialized table must carry columns named after these fields.
                db.AddInParameter(cmdInsert, field.FieldName, dbType, field.FieldName, DataRowVersion.Current);
            }

            // With fields Title and Body, the command becomes "insert into [T]
            // (DirID,SecLevel,Builder,LastMender,LastModified,Title,Body) values
            // (@DirID,…,@Title,@Body)".
            cmdInsert.CommandText = sqlInsertInto + fields.TrimEnd(',') + ") values (" + fieldValues.TrimEnd(',') + ")";

            BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; // 只认备份文件中的类型
            DbConnection conn = db.CreateConnection();
            try
            {
                cmdInsert.Connection = conn;

                DbDataAdapter da = db.GetDataAdapter();
                da.InsertCommand = cmdInsert;

                // 从数据文件读入模版数据

                for (int i = 0; i < bak.DataFiles.Count; i++)
                {
                    KeyValuePair<string, long> kvp = bak.DataFiles[i];
                    // kvp.Key is appended directly to unzipPath, so the path separator has to come
                    // from one of the two strings.
                    FileInfo dataFile = new FileInfo(unzipPath + kvp.Key);
                    // Files are checked one at a time inside the loop, so a missing or wrongly
                    // sized file throws after the earlier files have already been inserted.
                    if (!dataFile.Exists) throw new Exception("要恢复的数据文件有缺失！");
                    if (dataFile.Length != kvp.Value) throw new Exception("要恢复的数据文件可能已被篡改！");
                    DataTable dt;
                    using (FileStream fs = dataFile.OpenRead()) { dt = (DataTable)bf.Deserialize(fs); }

                    if (keepDir) { foreach (DataRow drFile in dt.Rows) drFile["DirID"] = 0; }
                    dt.AcceptChanges();
                    foreach (DataRow drFile in dt.Rows) drFile.SetAdded();

                    // 将数据无前后关联地直接插入数据库
                    da.Update(dt);
                }
            }
            finally
            {
                // The connection is released even when a check or insert throws; in that case the
                // index update and time stamp below do not run.
                if (conn != null) conn.Dispose();
            }

            cmdInsert.Dispose();

            // Only the restored templet's directory index is rebuilt.
            Data.UpdateDirIndex(new List<Templet> { templet });

            Time.SetLastUpdatedTime();
        }

        /// <summary>
        /// Builds an insert command and an update command that share the same parameter set, then
        /// lets the adapter pick one per row: Added rows are inserted and Modified rows are
        /// updated. No DeleteCommand is set, so the adapter's Update throws if the table holds
        /// Deleted rows.
        /// </summary>
        public static void UpdateData(DataTable dataTable, int tid, List<Field> fields)
        {
            Database db = Sys.db;
            using (DbDataAdapter da = db.GetDataAdapter())
            {
                Templet tm = getTempletById(tid);
                string tn = tm.TableName;
                string sqlInsert = "insert into [" + tn + "] (";
                string sqlFields = "DirID,SecLevel,Builder,LastMender,LastModified,";
                string sqlFieldVals = "@DirID,@SecLevel,@Builder,@LastMender,@LastModified,";
                // The SET list starts with the five fixed columns; each field adds ",Name=@Name",
                // for example ",Title=@Title".
                string sqlUpdate = "update [" + tn + "] set DirID = @DirID, SecLevel = @SecLevel, Builder = @Builder, LastMender = @LastMender, LastModified = @LastModified";

                DbCommand cmdI = db.GetSqlStringCommand(sqlInsert);
                DbCommand cmdU = db.GetSqlStringCommand(sqlUpdate);

                foreach (DbCommand cmd in new DbCommand[] { cmdI, cmdU })
                {
                    db.AddInParameter(cmd, "DirID", DbType.Int32, "DirID", DataRowVersion.Current);
                    db.AddInParameter(cmd, "SecLevel", DbType.Byte, "SecLevel", DataRowVersion.Current);
                    db.AddInParameter(cmd, "Builder", DbType.String, "Builder", DataRowVersion.Current);
                    db.AddInParameter(cmd, "LastMender", DbType.String, "LastMender", DataRowVersion.Current);
                    db.AddInParameter(cmd, "LastModified", Sys.IsAccess ? DbType.DateTime : DbType.String, "LastModified", DataRowVersion.Current);
                }

                foreach (Field field in fields)
                {
                    if (field.IsDynamicType) continue;
                    sqlFields += field.FieldName + ",";
                    sqlFieldVals += "@" + field.FieldName + ",";
                    
                    DbType dbType = velleno.Fields.getDbtype(field);
                    if (dbType == DbType.DateTime && Sys.IsAccess) dbType = DbType.String;
                    db.AddInParameter(cmdI, field.FieldName, dbType, field.FieldName, DataRowVersion.Current);

                    sqlUpdate += "," + field.FieldName + "=@" + field.FieldName;
                    db.AddInParameter(cmdU, field.FieldName, dbType, field.FieldName, DataRowVersion.Current);
                }

                cmdI.CommandText = sqlInsert + sqlFields.TrimEnd(',') + ") values (" + sqlFieldVals.TrimEnd(',') + ")";

                cmdU.CommandText = sqlUpdate + " where ID = @ID";
                // ID is bound to the Original row version, so a row is matched by the ID it was
                // loaded with even if the ID column was edited.
                db.AddInParameter(cmdU, "ID", DbType.Int32, "ID", DataRowVersion.Original);

                DbConnection conn = db.CreateConnection();
                try
                {
                    // Both commands share one connection, which the adapter opens and closes
                    // around the update.
                    cmdI.Connection = cmdU.Connection = conn;

                    da.InsertCommand = cmdI;
                    da.UpdateCommand = cmdU;

                    da.Update(dataTable);
                }
                finally
                {
                    if (conn != null) conn.Dispose();
                    cmdI.Dispose();
                    cmdU.Dispose();
                }

                Data.UpdateDirIndex(new List<Templet> { tm });

                Time.SetLastUpdatedTime();
            }
        }

        /// <summary>
        /// All five sets compare names with OrdinalIgnoreCase, so names that differ only in case
        /// are stored once. Names from every templet in tids are merged into the same sets.
        /// </summary>
        public static void getFileNames(List<int> tids, out HashSet<string> files, out HashSet<string> photos, out HashSet<string> ckFiles, out HashSet<string> ckImages, out HashSet<string> ckFlashes)
        {
            files = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            photos = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            ckFiles = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            ckImages = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            ckFlashes = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

            string fs = "", fv, fn, sql, tp;
            List<DataType> fTypes;
            DataType fType;
            HashSet<string> fHash;
            Database db = Sys.db;
            Regex reg = new Regex(@"/userfiles/(images|files|flash)/([^/\\]+\.\w+\b)", RegexOptions.Compiled | RegexOptions.IgnoreCase);

            foreach(int tid in tids)
            {
                fs = "";
                List<Field> tfields = velleno.Fields.getFields(tid, false, false);
                fTypes = new List<DataType>();
                foreach (Field field in tfields)
                {
                    // Only File and Photo fields, and Text fields with EnEditor set, are read.
                    // fTypes records their types in select-list order, so reader column i matches
                    // fTypes[i].
                    if (field.DataType == DataType.File || field.DataType == DataType.Photo || (field.DataType == DataType.Text && field.EnEditor))
                    {
                        if (fs.Length > 0) fs += ",";
                        fs += "[" + field.FieldName + "]";
                        fTypes.Add(field.DataType);
                    }
                }
                if (fs == "") continue;
                // With a single column, duplicates and null or empty values are removed in SQL.
                // With several columns, every row is read and the checks below do the filtering.
                if (fTypes.Count == 1)
                    sql = "select distinct " + fs + " from [" + getAttribute(tid, "TableName") + "] where (not " + fs + " is null) and " + fs + " <> ''";
                else
                    sql = "select " + fs + " from [" + getAttribute(tid, "TableName") + "]";
                int len = fTypes.Count;
                using (IDataReader rdr = db.ExecuteReader(CommandType.Text, sql))
                {
                    while (rdr.Read())
                        for (int i = 0; i < len; i++)
                        {
                            // Non-string values, including DBNull, are skipped.
                            if (!(rdr[i] is string)) continue;
                            fv = (string)rdr[i];
                            if (string.IsNullOrEmpty(fv)) continue;
                            fType = fTypes[i];
                            if (fType == DataType.Photo || fType == DataType.File)
                            {
                                // File and Photo values are '|'-separated lists, and each item
                                // keeps the text after its last '#' (the whole item if there is
                                // none). For example, "a#pic.jpg|doc.pdf" yields "pic.jpg" and
                                // "doc.pdf".
                                string[] arr = fv.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                                fHash = (fType == DataType.Photo) ? photos : files;
                                foreach (string item in arr)
                                {
                                    fn = item.Substring(item.LastIndexOf('#') + 1);
                                    fHash.Add(fn);
                                }
                            }
                            else
                            {
                                // Editor HTML is scanned for /userfiles/images, files or flash
                                // links, and group 2 is URL-decoded. For example,
                                // "/userfiles/images/my%20pic.png" adds "my pic.png" to ckImages.
                                foreach (Match match in reg.Matches(fv))
                                {
                                    tp = match.Groups[1].Value;
                                    fn = HttpUtility.UrlDecode(match.Groups[2].Value);
                                    if (tp == "images") ckImages.Add(fn);
                                    else if (tp == "files") ckFiles.Add(fn);
                                    else ckFlashes.Add(fn);
                                }
                            }
                        }
                }
            }
        }

        /// <summary>
        /// Steps run in order: empty-name check, admin check, name cleaning, sibling duplicate
        /// check, insert, cache removal, then reading back the new ID.
        /// </summary>
        public static int addFolder(string name, int folderid)
        {
            if (string.IsNullOrEmpty(name)) throw new Exception("必须输入文件夹名称！");

            if (!Power.getRolePower().SysAdmin) throw new Exception("没有权限！");

            // The name is cleaned before the duplicate check, so the check and the insert both use
            // the cleaned name.
            name = Util.SpecificCharsProcess(name, Util.SpecificChars.FileName, Util.SpecificCharsProcessMode.None);

            int newId = 0;
            Database db = Sys.db;
            // folderid is an int, so only a number is concatenated into the SQL; the name goes in
            // as a parameter.
            string sql = "select count(*) from TempletFolders where ParentID = " + folderid + " and FolderName = @FolderName";
            using (DbCommand cmdCheck = db.GetSqlStringCommand(sql))
            {
                db.AddInParameter(cmdCheck, "FolderName", DbType.String, name);
                // The cast assumes the provider returns count(*) as Int32.
                if ((int)db.ExecuteScalar(cmdCheck) > 0) throw new Exception("该名称与当前位置现有的文件夹重名！");
            }

            sql = "insert into TempletFolders (FolderName,ParentID,BuildTime,Builder) values (@FolderName," + folderid + ",@BuildTime,@Builder)";
            DbCommand cmd = db.GetSqlStringCommand(sql);

            try
            {
                db.AddInParameter(cmd, "FolderName", DbType.String, name);
                db.AddInParameter(cmd, "BuildTime", DbType.String, System.DateTime.Now.ToString(Time.Default));
                string builder = Sys.LogonUser;
                db.AddInParameter(cmd, "Builder", DbType.String, builder);

                if (db.ExecuteNonQuery(cmd) < 1) throw new Exception("创建文件夹失败！");

                // The cached tree is dropped right after a successful insert so that the next read
                // includes the new folder.
                HttpRuntime.Cache.Remove("TempletFolders");

                // The new ID is taken as the highest ID with this parent and name. Because
                // duplicates were rejected above, this is normally the row just inserted.
                sql = "select max(ID) from TempletFolders where ParentID = " + folderid + " and FolderName = @FolderName";
                object vid;
                using (DbCommand cmdId = db.GetSqlStringCommand(sql))
                {
                    db.AddInParameter(cmdId, "FolderName", DbType.String, name);
                    vid = db.ExecuteScalar(cmdId);
                }
                // If the ID read fails, the method throws even though the folder row already
                // exists.
                if (vid is int) newId = (int)vid;
                else throw new Exception("建立文件夹成功，但读取其ID失败！");
            }
            finally
            {
                if (cmd != null) cmd.Dispose();
            }
            return newId;
        }

        /// <summary>
        /// Returns the shared cached instance, keyed by ParentID. Each child list is in ascending
        /// ID order because the query orders by ID.
        /// </summary>
        private static Dictionary<int, List<TempletFolder>> BeginCacheFolder()
        {
            Dictionary<int, List<TempletFolder>> folders = HttpRuntime.Cache["TempletFolders"] as Dictionary<int, List<TempletFolder>>;
            if (folders != null) return folders;

            folders = new Dictionary<int, List<TempletFolder>>();
             using (IDataReader rdr = Sys.db.ExecuteReader(CommandType.Text, "select ID,ParentID,FolderName from TempletFolders order by ID"))
             {
                 int pid; List<TempletFolder> subfolders;
                 while (rdr.Read())
                 {
                     pid = rdr.GetInt32(1);
                     // The first child seen for a parent creates that parent's list.
                     if (!folders.TryGetValue(pid, out subfolders)) { subfolders = new List<TempletFolder>(); folders[pid] = subfolders; }
                     subfolders.Add(new TempletFolder { ParentID = pid, ID = rdr.GetInt32(0), Name = rdr.GetString(2) });
                 }
             }

              // The entry has no absolute expiry, but the one-day sliding expiration drops it
              // after a day without access. NotRemovable keeps it from being evicted under memory
              // pressure.
              HttpRuntime.Cache.Insert("TempletFolders", folders, null, DateTime.MaxValue, TimeSpan.FromDays(1), CacheItemPriority.NotRemovable, null);

              return folders;
        }

        /// <summary>
        /// Returns a copy of the cached child list, sorted as requested; an unknown folderId gives
        /// an empty list.
        /// </summary>
        public static List<TempletFolder> getSubFolders(int folderId, SortSetting sort)
        {
            List<TempletFolder> folders;
            if (!BeginCacheFolder().TryGetValue(folderId, out folders)) return new List<TempletFolder>();
            
            folders = new List<TempletFolder>(folders);//复制，防止缓存的数据被改

            // No sort is needed when there is no setting, fewer than two folders, or a
            // Field-ascending request, because cached lists are already in ascending ID order.
            if (sort == null || folders.Count < 2 || (sort.According == SortAccording.Field && sort.SortDirection == System.Web.UI.WebControls.SortDirection.Ascending)) return folders;

            if (sort.According == SortAccording.ClientInput)
            {
                string orders = sort.SortExpression;
                if (!string.IsNullOrEmpty(orders))
                {
                    // Only the text before the first '|' is used as the ID order.
                    orders = orders.Split('|')[0];
                    if (!string.IsNullOrEmpty(orders))
                    {
                        orders = "," + orders + ",";
                        // Returns the difference of the two positions, so IDs missing from the
                        // list get -1 and sort first. For example, ",5,2," with folders 2, 5 and 9
                        // gives 9 (−1), 5 (0), 2 (2).
                        folders.Sort((x, y) => 
                        {
                            int orderX = orders.IndexOf("," + x.ID + ",");
                            int orderY = orders.IndexOf("," + y.ID + ",");
                            return orderX - orderY; 
                        });
                    }
                }
            }
            else
            {
                // xs is 1 or -1 and flips the direction. Field sorts by ID; any other setting
                // sorts by Name using Sys.CollationCultureInfo with StringSort.
                int xs = sort.SortDirection == System.Web.UI.WebControls.SortDirection.Ascending ? 1 : -1;
                if (sort.According == SortAccording.Field)
                    folders.Sort((x, y) => { return xs * (x.ID - y.ID); });
                else
                    folders.Sort((x, y) => { return xs * string.Compare(x.Name, y.Name, Sys.CollationCultureInfo, CompareOptions.StringSort); });
            }

            return folders;
        }

        /// <summary>
        /// The delete succeeds only if the folder has no subfolders and no templets. A non-empty
        /// folder or a nonexistent ID affects zero rows and raises the same error.
        /// </summary>
        public static void delTempletFolder(int folderid)
        {
            if (!Power.getRolePower().SysAdmin) throw new Exception("没有权限！");
            string sql = "delete from TempletFolders where ID = " + folderid + " and not exists (select ID from TempletFolders where ParentID = " + folderid + ") and not exists (select ID from Templets where FolderID = " + folderid + ")";
            if (Sys.db.ExecuteNonQuery(System.Data.CommandType.Text, sql) < 1) throw new Exception("该文件夹不为空，删除失败！");
            HttpRuntime.Cache.Remove("TempletFolders");
        }

        /// <summary>
        /// Reads straight from the database rather than the cache, and returns null when no row has
        /// this ID.
        /// </summary>
        public static TempletFolder getFolder(int folderid)
        {
            using (IDataReader rdr = Sys.db.ExecuteReader(CommandType.Text, "select ParentID,FolderName from TempletFolders where ID = " + folderid))
            {
                if (rdr.Read())
                    return new TempletFolder { ID = folderid, ParentID = rdr.GetInt32(0), Name = rdr.GetString(1) };
                else return null;
            }
        }

        public static void RenameFolder(int folderid, string name)
        {
            if (!Power.getRolePower().SysAdmin) throw new Exception("没有权限！");

            if (string.IsNullOrEmpty(name)) throw new Exception("必须输入新的文件夹名称！");
            name = Util.SpecificCharsProcess(name, Util.SpecificChars.FileName, Util.SpecificCharsProcessMode.None);

            Database db = Sys.db;
            // The duplicate check covers only siblings under the same parent and excludes the
            // folder being renamed.
            string sql = "select count(*) from TempletFolders where ParentID in (select ParentID from TempletFolders where ID = " + folderid + ") and ID <> " + folderid + " and FolderName = @FolderName";
            using (DbCommand cmdCheck = db.GetSqlStringCommand(sql))
            {
                db.AddInParameter(cmdCheck, "FolderName", DbType.String, name);
                if ((int)db.ExecuteScalar(cmdCheck) > 0)
                    throw new Exception("当前位置已存在名为“" + name + "”的文件夹！");
            }

            sql = "update TempletFolders set FolderName = @FolderName where ID = " + folderid;
            DbCommand cmd = db.GetSqlStringCommand(sql);

            try
            {
                db.AddInParameter(cmd, "FolderName", DbType.String, name);
                // Zero affected rows (for example, an unknown folderid) throws, which also skips
                // the cache removal below.
                if (db.ExecuteNonQuery(cmd) < 1) throw new Exception("重命名文件夹失败！");
            }
            finally
            {
                if (cmd != null) cmd.Dispose();
            }

            HttpRuntime.Cache.Remove("TempletFolders");
        }

        /// <summary>
        /// tids is a comma-separated list; items that do not parse as integers are dropped. Each ID
        /// is re-emitted from its parsed int, so only digits reach the SQL, e.g. "3, x,12" becomes
        /// "3,12". A negative folderid does nothing.
        /// </summary>
        public static void moveTemplets(string tids, int folderid)
        {
            if (string.IsNullOrEmpty(tids)) return;

            if (folderid < 0) return;

            List<string> ids = new List<string>();
            foreach (string item in tids.Split(','))
            {
                int id;
                if (int.TryParse(item.Trim(), out id)) ids.Add(id.ToString());
            }
            if (ids.Count == 0) return;

            string sql = "update Templets set FolderID = " + folderid + " where ID in (" + string.Join(",", ids) + ")";
            Sys.db.ExecuteNonQuery(System.Data.CommandType.Text, sql);

            // After the update, the global "Templets" data is refreshed and TempletChanged
            // receives the IDs parsed from the original tids string.
            Comm.RefreshGlobalDs(new string[] { "Templets" });
            Templets.TempletChanged(Util.getInts(tids, ','), false);
        }
    }
}
