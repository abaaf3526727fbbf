/*
 * Stores and queries shared file records in a Files table through the database object held in
 * Sys.db, and removes the matching stored file under the application root when a record is
 * deleted. AddFile inserts a row, the two getFiles overloads read rows back into SharedFile
 * objects, and RenameFile and MoveFile change a single row's Name or Dir column. Both listing
 * methods sort on a column chosen by FileSort, wrapped in brackets by QuoteColumn, with ID as a
 * tiebreaker. The keyword search gets its allowed directory IDs from Dirs and Power before
 * querying.
 */
using System;
using System.IO;
using System.Data;
using System.Data.Common;
using System.Text;
using System.Collections.Generic;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Web.UI.WebControls;
using System.Web;

namespace velleno
{
    public static class SharedFiles
    {
        /// <summary>
        /// 新增一个文件至数据库
        /// </summary>
        public static bool AddFile(SharedFile file)
        {
            Database db = Sys.db;
            DbCommand dbc = db.GetSqlStringCommand("insert into Files ([Name], FileName, FileType, Creator, CreateTime, [Size], Dir) values (@Name, @FileName, @FileType, @Creator, @CreateTime, @Size, @Dir)");
            db.AddInParameter(dbc, "Name", DbType.String, file.Name);
            db.AddInParameter(dbc, "FileName", DbType.String, file.FileName);
            // The FileType column receives the extension, which the keyword search later joins
            // back onto Name as "Name.FileType".
            db.AddInParameter(dbc, "FileType", DbType.String, file.Extension);
            db.AddInParameter(dbc, "Creator", DbType.String, file.Creator);
            // The time is formatted into a string with Time.Default before it is bound, even
            // though the parameter is declared as DateTime.
            db.AddInParameter(dbc, "CreateTime", DbType.DateTime, file.CreateTime.ToString(Time.Default));
            db.AddInParameter(dbc, "Size", DbType.Int32, file.Size);
            db.AddInParameter(dbc, "Dir", DbType.Int32, file.Dir);
            // Returns true when the insert affected at least one row.
            return db.ExecuteNonQuery(dbc) > 0;
        }

        /// <summary>
        /// 根据指定目录获取用户可见的文件
        /// </summary>
        public static List<SharedFile> getFiles(int dirid, FileSort sort)
        {
            // Ties on the sort column are broken by ID in the same direction, so descending by
            // Size gives "order by [Size] desc, ID desc" and ascending gives "order by [Size],
            // ID".
            string sql = "select ID, [Name], FileName, [Size], Creator, CreateTime from Files where Dir = " + dirid + " order by " + QuoteColumn(sort.SortAccording.ToString());
            if (sort.SortDirection == SortDirection.Descending)
            {
                sql += " desc, ID desc";
            }
            else
            {
                sql += ", ID";
            }
            List<SharedFile> files = new List<SharedFile>();
            SharedFile file;
            using (IDataReader dataReader = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                while (dataReader.Read())
                {
                    // The constructor takes the Name and FileName columns, indexes 1 and 2, and
                    // the remaining fields are set afterwards.
                    file = new SharedFile(dataReader.GetString(1), dataReader.GetString(2));
                    file.ID = dataReader.GetInt32(0);
                    file.Size = dataReader.GetInt32(3);
                    file.Creator = dataReader.GetString(4);
                    file.CreateTime = dataReader.GetDateTime(5);
                    // Dir is not selected by this query, so every returned file gets the requested
                    // directory ID.
                    file.Dir = dirid;
                    files.Add(file);
                }
            }
            return files;
        }

        /// <summary>
        /// 获取目录及其子目录中含筛选关键词的文件
        /// </summary>
        public static List<SharedFile> getFiles(string filekey, int limitDirid, bool inLowerDir, FileSort sort)
        {
            Database db = Sys.db;
            // Matching is against the full name with its extension, so the key "rep" finds a row
            // with Name "report" and FileType "pdf".
            string sql = "select ID, [Name], FileName, [Size], Creator, CreateTime, Dir from Files where ([Name] + '.' + FileType) like '%" + Util.filterForLikeSQL(filekey) + "%'";
            string subDirIds = "";
            // A limit of -1 or lower searches every directory under 0. Otherwise inLowerDir takes
            // the IDs from Dirs.getSubDirIDs, and without it only the given directory is used, and
            // only if Power grants Read on it.
            if (limitDirid > -1)
            {
                if (inLowerDir)
                {
                    subDirIds = Dirs.getSubDirIDs(limitDirid);
                }
                else if (Power.chkDirPower(limitDirid, OperatePower.Read))
                {
                    subDirIds = limitDirid.ToString();
                }
            }
            else
            {
                subDirIds = Dirs.getSubDirIDs(0);
            }
            // An empty ID list would produce "in ()", so the method returns an empty list instead
            // of querying.
            if (string.IsNullOrEmpty(subDirIds)) return new List<SharedFile>(); //无查看权限
            if (sort.SortDirection == SortDirection.Descending)
            {
                sql += " and Dir in (" + subDirIds + ") order by " + QuoteColumn(sort.SortAccording.ToString()) + " desc, ID desc";
            }
            else
            {
                sql += " and Dir in (" + subDirIds + ") order by " + QuoteColumn(sort.SortAccording.ToString()) + ", ID";
            }
            List<SharedFile> files = new List<SharedFile>();
            SharedFile file;
            using (IDataReader dataReader = db.ExecuteReader(CommandType.Text, sql))
            {
                while (dataReader.Read())
                {
                    file = new SharedFile(dataReader.GetString(1), dataReader.GetString(2));
                    file.ID = dataReader.GetInt32(0);
                    file.Size = dataReader.GetInt32(3);
                    file.Creator = dataReader.GetString(4);
                    file.CreateTime = dataReader.GetDateTime(5);
                    // Unlike the directory listing, results can come from several directories, so
                    // Dir is read from each row.
                    file.Dir = dataReader.GetInt32(6);
                    files.Add(file);
                }
            }
            return files;
        }

        /// <summary>
        /// 删除文件
        /// </summary>
        public static void DelFile(SharedFile file)
        {
            Sys.db.ExecuteNonQuery(CommandType.Text, "delete from Files where ID = " + file.ID);
            // The stored file is found at the application root plus
            // Files\<DatabaseType>\<FileName>. The row is deleted first, so an exception from
            // File.Delete leaves the row already removed.
            System.IO.File.Delete(Path.Combine(HttpRuntime.AppDomainAppPath, "Files\\" + Sys.DatabaseType + "\\" + file.FileName)); //删除文件本身
        }

        /// <summary>
        /// 删除文件
        /// </summary>
        public static void DelFile(int fileId, string fileName)
        {
            Sys.db.ExecuteNonQuery(CommandType.Text, "delete from Files where ID = " + fileId);
            System.IO.File.Delete(Path.Combine(HttpRuntime.AppDomainAppPath, "Files\\" + Sys.DatabaseType + "\\" + fileName)); //删除文件本身
        }

        /// <summary>
        /// 重命名文件，删除非法字符后返回编辑后文件名
        /// </summary>
        /// <param name="fileId">自增ID</param>
        /// <param name="newName">新文件名</param>
        public static string RenameFile(int fileId, string newName)
        {
            StringBuilder sb = new StringBuilder(newName);
            char[] illegalChar = Path.GetInvalidFileNameChars();
            // Every character from GetInvalidFileNameChars is removed, so a name made only of such
            // characters ends up empty and triggers the exception below.
            for (int i = 0; i < illegalChar.Length; i++)
            {
                sb.Replace(illegalChar[i].ToString(), string.Empty);
            }
            newName = sb.ToString();
            if (newName.Length == 0) throw new Exception("必须输入有效的文件名！");
            Database db = Sys.db;
            // Only the display Name changes, and FileName, which locates the stored file on disk,
            // is left as it was.
            DbCommand dbc = db.GetSqlStringCommand("update Files set [Name] = @Name where ID = " + fileId);
            db.AddInParameter(dbc, "Name", DbType.String, newName);
            db.ExecuteNonQuery(dbc);
            return newName;
        }

        /// <summary>
        /// 移动文件
        /// </summary>
        /// <param name="fileid">文件Id</param>
        /// <param name="dirid">目录Id</param>
        public static void MoveFile(int fileid, int dirid)
        {
            // Zero affected rows, for example when no row has this ID, is reported as an exception
            // rather than ignored.
            if (Sys.db.ExecuteNonQuery(CommandType.Text, "update Files set [Dir] = " + dirid + " where ID = " + fileid) == 0) throw new Exception("操作失败！");
        }

        private static string QuoteColumn(string column)
        {
            // Any "]" in the name is doubled so the bracketed identifier stays closed: "Size"
            // becomes "[Size]", "a]b" becomes "[a]]b]", and null becomes "[]".
            return "[" + (column ?? string.Empty).Replace("]", "]]") + "]";
        }
    }
}
