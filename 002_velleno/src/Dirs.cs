/*
 * Manages a directory tree stored in the cached "Dirs" table of Comm.GlobalDs, where each row
 * points to its parent through ParentID and ID 0 is a root that has no row of its own. Lookups run
 * in memory against that table and are filtered by Power checks on each directory. Add, rename and
 * update write to the database through Sys.db and then call Comm.RefreshGlobalDs. Delete and move
 * edit the cached rows under Comm.objLock and then call Comm.UpdateGlobalDs. A last helper copies
 * stored files into the Temp folder under random names.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI.WebControls;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
namespace velleno
{
	/// <summary>
	/// Dirs 的摘要说明。
	/// </summary>
	public static class Dirs
	{
        /// <summary>
        /// Assigned once in the static constructor; every in-memory query below (Select, Compute,
        /// Rows.Find, DataView) runs on this table.
        /// </summary>
        public static readonly DataTable Table;
        static Dirs() { Table = Comm.GlobalDs.Tables["Dirs"]; }

        public static List<Dir> getSubDirs(int dirid, SortSetting sort)
        {
            // The default order is ascending ID. DirName ordering is used only for the DirName and
            // Name sort kinds, and " desc" is added only when a sort is given and is descending;
            // SortNumber keeps ID order here and is reordered after filtering.
            string orderBy = "ID";
            if (sort != null)
            {
                if (sort.According == SortAccording.DirName || sort.According == SortAccording.Name)
                    orderBy = "DirName";
                if (sort.SortDirection == SortDirection.Descending)
                    orderBy += " desc";
            }
            // Only direct children match this filter; deeper descendants are not included.
            DataRow[] rows = Table.Select($"ParentID = {dirid}", orderBy);
            var dirs = new List<Dir>(rows.Length);
            foreach (DataRow dr in rows)
            {
                // A child is skipped when its power, cast to int, is 0 or less, so the list can be
                // shorter than rows.
                if ((int)Power.getDirPower((int)dr["ID"]) > 0)
                    dirs.Add(makeDirFromDataRow(dr));
            }
            // 当前目录排序遵照子目录的序号设置的，应遵照父目录的子对象序号设置重新排序
            if (sort != null && sort.According == SortAccording.SortNumber)
            {
                string orders = sort.SortExpression;
                if (!string.IsNullOrEmpty(orders))
                {
                    // Wrapping in commas makes each lookup match a whole ID. With "12,3" the text
                    // becomes ",12,3,": ",3," is found at index 3, while ",2," is not found at
                    // all.
                    orders = "," + orders + ",";
                    // IDs listed in the expression come first, in listed order, and unlisted IDs
                    // follow in ascending ID order. For example, orders "5,2" with children 1, 2,
                    // 5, 7 gives 5, 2, 1, 7.
                    dirs.Sort((x, y) =>
                    {
                        int xIndex = orders.IndexOf("," + x.ID + ",");
                        int yIndex = orders.IndexOf("," + y.ID + ",");
                        if (xIndex > -1 && yIndex > -1)
                            return xIndex.CompareTo(yIndex);
                        if (xIndex > -1)
                            return -1;
                        if (yIndex > -1)
                            return 1;
                        return x.ID.CompareTo(y.ID);
                    });
                }
            }
            return dirs;
        }

		/// <summary>
		/// 获取目录和所有子目录的ID组串，用逗号分隔。
		/// </summary>
		/// <param name="dirid">目录ID。</param>
		/// <returns></returns>
		public static string getSubDirIDs(int dirid)
		{
			// Builds the list in post-order, with each child's subtree before the directory
			// itself. Recursion depth equals the tree depth.
			StringBuilder ids = new StringBuilder();
			DataRow[] rows = Table.Select("ParentID=" + dirid);
			for (int i = 0; i < rows.Length; i++)
			{
				// A child subtree with no readable directory returns an empty string and adds
				// nothing. A readable descendant is still listed when the directory between them
				// is not readable: for 1 → {2, 3 → 4}, with 3 unreadable, the result is "2,4,1".
				string subids = getSubDirIDs((int)rows[i]["ID"]);
				if (string.IsNullOrEmpty(subids))
					continue;
				ids.Append($"{subids},");
			}
			if (Power.chkDirPower(dirid, OperatePower.Read))
				ids.Append($"{dirid},");
			// Removes the final comma; the result is an empty string when nothing in the subtree
			// passes the Read check.
			return ids.ToString().TrimEnd(',');
		}
		
		/// <summary>
		/// 获取指定目录对象的实例。
		/// </summary>
		/// <param name="dirid">目录ID。</param>
		/// <returns>指定目录对象的实例。</returns>
		public static Dir getDirById(int dirid)
        {
            DataRow dr = null;
            // The root is built from Sys settings with a fixed build time and ParentID 0, which is
            // what stops the upward walk in getFullPath.
            if (dirid == 0)
            {
                return new Dir
                {
                    ID = 0,
                    DirName = Sys.RootDirName,
                    Builder = Sys.OrgName,
                    BuildTime = DateTime.Parse("2020-01-01"),
                    LastMender = Sys.OrgName,
                    ParentID = 0
                };
            }
            else
                dr = Table.Rows.Find(dirid);
            // An unknown ID gives null rather than an exception. Rows.Find searches on the table's
            // primary key.
            if (dr == null)
                return null;
            return makeDirFromDataRow(dr);
        }

        /// <summary>
        /// 获取目录指定目录的名称。
        /// </summary>
        /// <param name="dirid">目录ID。</param>
        /// <returns>目录名称。</returns>
        public static string getDirName(int dirid)
        {
            // Names are cached per request in HttpContext.Items["DirNames"]. A null name for a
            // missing ID is cached too, and TryGetValue then returns it without another lookup.
            // Outside a web request every call goes to getDirById.
            Dictionary<int, string> names = null;
            string name = null;
            if (HttpContext.Current != null)
            {
                names = HttpContext.Current.Items["DirNames"] as Dictionary<int, string>;
                if (names != null && names.TryGetValue(dirid, out name))
                    return name;
            }
            Dir dir = getDirById(dirid);
            name = (dir == null) ? null : dir.DirName;
            if (HttpContext.Current != null)
            {
                if (names == null)
                    HttpContext.Current.Items["DirNames"] = new Dictionary<int, string> { { dirid, name } };
                else
                    names[dirid] = name;
            }
            return name;
        }

        /// <summary>
        /// 检查目录名是否可用，不可用则抛异常。
        /// </summary>
        /// <param name="name">目录名。</param>
        /// <param name="dirid">父目录ID。</param>
        /// <returns>目录名是否可用</returns>
        public static string checkName(string name, int dirid)
        {
            // The name is first run through Util.SpecificCharsProcess in Trim mode for spaces, and
            // the processed value is what gets checked and returned, so callers store that form.
            name = Util.SpecificCharsProcess(name, Util.SpecificChars.Spaces, Util.SpecificCharsProcessMode.Trim);
            if (string.IsNullOrEmpty(name))
                throw new Exception("目录名不能为空！");
            // dirid is the parent, so the duplicate check covers only siblings in that parent.
            if (ExistDirName(name, dirid))
                throw new Exception("指定的名称与当前目录中现有的目录重名！");
            return name;
        }

        /// <summary>
        /// Direct casts are used, so a DBNull in any of these columns throws InvalidCastException.
        /// </summary>
        static Dir makeDirFromDataRow(DataRow dr)
        {
            Dir d = new Dir();
            d.ID = (int)dr["ID"];
            d.DirName = (string)dr["DirName"];
            d.Builder = (string)dr["Builder"];
            d.BuildTime = (DateTime)dr["BuildTime"];
            d.ParentID = (int)dr["ParentID"];
            d.LastMender = (string)dr["LastMender"];
            return d;
        }

        /// <summary>
        /// 添加一个子目录。
        /// </summary>
        /// <param name="name">新目录的名称。</param>
        /// <param name="dirid">父目录的ID。</param>
        /// <returns>添加后新目录的ID。</returns>
        public static int addDir(string name, int dirid)
		{
			string sqlstr;
			Database db;
			DbCommand dbcmd;
			// Any power at or above Write on the parent passes here, while RenameDir and delDir
			// require the power to equal Write.
			if ((int)Power.getDirPower(dirid) < (int)OperatePower.Write)
				throw new Exception("没有权限！");
			else
				name = checkName(name, dirid);
			// The parent ID is written inline as an int; the name, time and user names go in as
			// parameters.
			sqlstr = $"insert into Dirs (DirName,ParentID,BuildTime,Builder,LastMender) values (@DirName,{dirid},@BuildTime,@Builder,@LastMender)";
			db = Sys.db;
			dbcmd = db.GetSqlStringCommand(sqlstr);
			int did;
            try
            {
                db.AddInParameter(dbcmd, "DirName", DbType.String, name);
                // The time is passed as text formatted with Time.Default under a DateTime
                // parameter type.
                db.AddInParameter(dbcmd, "BuildTime", DbType.DateTime, DateTime.Now.ToString(Time.Default));
                string builder = Util.getUserName();
                db.AddInParameter(dbcmd, "Builder", DbType.String, builder);
                string lastMender = builder;
                db.AddInParameter(dbcmd, "LastMender", DbType.String, lastMender);
                if (db.ExecuteNonQuery(dbcmd) < 1)
                    throw new Exception("添加目录失败！");
                // The insert does not return the new ID, so the cache is refreshed first and the
                // new row is then found by parent and name. checkName has already rejected any
                // sibling with that name, so max(ID) picks the new row; single quotes are doubled
                // for the filter expression.
                Comm.RefreshGlobalDs("Dirs");
                object o = Table.Compute("max(ID)", $"ParentID = {dirid} and DirName = '{name.Replace("'", "''")}'");
                if (Util.IsDbNullOrNull(o))
                    throw new Exception("添加目录成功，但读取新目录ID失败！");
                did = (int)o;
                // A top-level directory (parent 0) gets no DirPower rows copied.
                if (dirid > 0)   //如果有父目录，将父目录权限拷贝到新目录上
                {
                    db.ExecuteNonQuery(CommandType.Text, "insert into DirPower (DirID,Role,Power) select " + did + " as DirID,Role,Power from DirPower where DirID = " + dirid);
                    Comm.RefreshGlobalDs("DirPower");
                }
            }
            finally
            {
                // The command is disposed even when a step above throws. If the insert succeeds
                // but a later step fails, the new row stays in place.
                dbcmd.Dispose();
            }
            return did;
		}


        /// <summary>
        /// 返回指定目录下的子目录数量。
        /// </summary>
        /// <param name="dirid">指定目录。</param>
        /// <returns>子目录数量。</returns>
        public static int dirsCount(int dirid)
        {
            // Counts only direct children, using the cached table.
            return (int)Table.Compute("count(ID)", $"ParentID = {dirid}");
        }

        /// <summary>
        /// 检查目录中是否有文档，表单等对象。
        /// </summary>
        /// <param name="dirid">目录ID。</param>
        /// <returns>目录中是否有文档，表单等对象。</returns>
        public static bool hasObjs(int dirid)
        {
            Database db = Sys.db;
            // For each template used in this directory according to DirIndex, the template's own
            // table is checked for a row with this DirID. The method returns true on the first
            // hit, while the reader is still open.
            string sqlstr = $"select DISTINCT [TempletID] from [DirIndex] where [DirID] = {dirid}";
            using (IDataReader rdr = db.ExecuteReader(CommandType.Text, sqlstr))
            {
                while (rdr.Read())
                    if (Util.NotNull(db.ExecuteScalar(CommandType.Text, $"select ID from [{Templets.getAttribute((int)rdr["TempletID"], "TableName")}] where DirID = {dirid}")))
                        return true;
            }
            return false;
        }

        /// <summary>
        /// 重命名目录。
        /// </summary>
        /// <param name="dirid">目录ID。</param>
        /// <param name="newName">目录的新名称。</param>
        public static void RenameDir(int dirid, string newName)
        {
            Dir d;
            // Rename needs the power to equal Write exactly. The new name is then checked against
            // the siblings in the directory's current parent.
            if (Power.getDirPower(dirid) != OperatePower.Write)
                throw new Exception("没有权限！");
            else
                d = getDirById(dirid);
            d.DirName = checkName(newName, d.ParentID);
            Update(d);
        }

        /// <summary>
        /// 获取目录中的文档，表单等对象的排列次序。注意：系统管理员拥有最高的排序权限，排版顺序被忽略。
        /// </summary>
        /// <param name="dirid">目录ID。</param>
        /// <returns>文档，表单等对象的排列次序。</returns>
        public static SortSetting getDirSort(int dirid, DirOrders dirOrders)
        {
            // System administrators always get Sys.DirOrders and dirOrders is ignored for them.
            // Other users get dirOrders only when it has a setting for this directory. The chosen
            // setting is passed through Util.FullClone before it is returned.
            return Util.FullClone((Power.getRolePower().SysAdmin || !dirOrders.HasSetting(dirid))
                ? Sys.DirOrders.GetOrders(dirid)
                : dirOrders.GetOrders(dirid));
        }

        /// <summary>
        /// 删除指定目录
        /// </summary>
        /// <param name="dirid">指定目录。</param>
        public static void delDir(int dirid)
        {
            // Only an empty directory can be deleted: it must have no child directories and no
            // template objects.
            if (Power.getDirPower(dirid) != OperatePower.Write)
                throw new Exception("没有权限！");
            else if (dirsCount(dirid) > 0 || hasObjs(dirid))
                throw new Exception("该目录不为空，禁止删除！");
            object objLock = Comm.objLock;
            // Rows are marked deleted in the shared cached tables while holding Comm.objLock. Both
            // tables are then passed to Comm.UpdateGlobalDs and the last-updated time is set.
            lock (objLock)
            {
                delDirRecursive(dirid);
            }
            Comm.UpdateGlobalDs("Dirs");
            Comm.UpdateGlobalDs("DirPower");
            Time.SetLastUpdatedTime();
        }

        /// <summary>
        /// 循环删除目录。
        /// </summary>
        /// <param name="dirid">目录ID。</param>
        private static void delDirRecursive(int dirid)
        {
            // Works depth-first, so children are removed before their parent, and each directory's
            // DirPower rows go with it.
            DataView dv = new DataView(Table);
            try
            {
                dv.RowFilter = $"ParentID={dirid}";
                // OriginalRows also shows rows already marked Deleted; their original values can
                // still be read, which is why the check below skips rows that are already deleted.
                dv.RowStateFilter = DataViewRowState.OriginalRows;
                foreach (DataRowView drv in dv)
                    delDirRecursive((int)drv["ID"]);     //递归删除该目录的下级目录
                // The filter is switched from the children to the directory's own row, still with
                // the OriginalRows state filter.
                dv.RowFilter = $"ID={dirid}";
                if (dv.Count > 0 && dv[0].Row.RowState != DataRowState.Deleted)
                {
                    dv[0].Delete();
                    using (DataView dv_dirpowers = new DataView(Comm.GlobalDs.Tables["DirPower"]))
                    {
                        dv_dirpowers.RowFilter = "DirID=" + dirid;
                        dv_dirpowers.RowStateFilter = DataViewRowState.OriginalRows;
                        foreach (DataRowView row in dv_dirpowers)
                            row.Delete();
                    }
                }
            }
            finally
            {
                if (dv != null)
                    dv.Dispose();
            }
        }

        /// <summary>
        /// 检查同一级目录中是否存在指定名称的目录。
        /// </summary>
        /// <param name="name">要检查的名称。</param>
        /// <param name="dirid">在指定的目录中检查。</param>
        /// <returns>同一级目录中是否存在指定名称的目录。</returns>
        public static bool ExistDirName(string name, int dirid)
        {
            // The "is int" check makes any non-int result count as not existing. Quotes are
            // doubled so names containing them still match.
            object c = Table.Compute("count(ID)", $"ParentID = {dirid} and DirName = '{name?.Replace("'", "''")}'");
            return (c is int) ? (int)c > 0 : false;
        }

        /// <summary>
        /// 更新目录设置。
        /// </summary>
        /// <param name="dir">包含新设置的目录实例。</param>
        public static void Update(Dir dir)
        {
            Database db = Sys.db;
            // Only DirName and LastMender change; the ID is inlined, and BuildTime and Builder
            // stay as they were.
            DbCommand dbcmd = db.GetSqlStringCommand("update Dirs set DirName = @DirName , LastMender = @LastMender where ID = " + dir.ID);
            try
            {
                db.AddInParameter(dbcmd, "DirName", DbType.String, dir.DirName);
                db.AddInParameter(dbcmd, "LastMender", DbType.String, Util.getUserName());
                db.ExecuteNonQuery(dbcmd);
            }
            finally
            {
                if (dbcmd != null)
                    dbcmd.Dispose();
            }
            Comm.RefreshGlobalDs("Dirs");
        }

        /// <summary>
        /// 移动目录到指定的父目录。
        /// </summary>
        /// <param name="srcid">源目录的ID。</param>
        /// <param name="tarid">要将源目录移动到的目标目录的ID。</param>
        public static void MoveDir(int srcid, int tarid)
        {
            int pid;
            // The checks run in this order: same directory, Write on the source, Write on the
            // target, target inside the source, then a name or position clash. No change is made
            // until all of them pass.
            if (srcid == tarid)
                throw new Exception("目标目录和源目录相同！");
            if (!Power.chkDirPower(srcid, OperatePower.Write))
                throw new Exception("没有权限！");
            if (!Power.chkDirPower(tarid, OperatePower.Write))
                throw new Exception("没有权限！");
            pid = tarid;
            // Walks up from the target to the root. For example, moving 3 into 7 where 7 → 5 → 3
            // reaches 3 and throws. The loop ends at 0 because the root has no row.
            while (pid > 0)
            {
                pid = (int)Table.Rows.Find(pid)["ParentID"];
                if (pid == srcid)
                    throw new Exception("目标目录是源目录的下级目录！");
            }

            using (DataView dv = new DataView(Table))
            {
                // Fails if the source is already a child of the target (ID = srcid) or if a child
                // of the target already has the source's name.
                dv.RowFilter = $"ParentID={tarid} and (DirName='{getDirById(srcid).DirName.Replace("'", "''")}' or ID = {srcid})";
                if (dv.Count > 0)
                    throw new Exception("目标位置与原位置相同，或已存在与源目录同名的目录！");
                dv.RowFilter = $"ID={srcid}";
                if (dv.Count > 0)
                {
                    lock (Comm.objLock)
                    {
                        // Only the source's ParentID changes; its descendants move with it because
                        // they point to its ID.
                        dv[0]["ParentID"] = tarid;
                    }
                    Comm.UpdateGlobalDs("Dirs");                    
                }
                else
                    throw new Exception("意外错误导致操作失败！");
            }
        }

        /// <summary>
        /// 获取目录的完整路径。
        /// </summary>
        /// <param name="dir">目录对象的实例。</param>
        /// <returns>目录的完整路径。</returns>
        public static string getFullPath(Dir dir)
        {
            // Builds the path from the leaf upward, adding each parent name and "/" in front. For
            // example, "a" (5) in "b" (3) in the root R gives "a", then "b/a", then "R/b/a". For
            // the root itself, only the root name is returned.
            string path = "";
            Dir tmp = dir;
            path = path.Insert(0, tmp.DirName);
            while (tmp.ID != 0)
            {
                path = path.Insert(0, "/");
                tmp = getDirById(tmp.ParentID);
                path = path.Insert(0, tmp.DirName);
            }
            return path;
        }

        /// <summary>
        /// 复制文件到系统临时文件夹。
        /// </summary>
        /// <param name="ids">从Files表取得的文件ID，文件ID之间用逗号分隔。</param>
        /// <returns>null或(List&lt;string&gt;, List&lt;string&gt;)，null表示参数错误，元组的Item1包含保存到临时文件夹的文件名列表，元组的Item2包含原始文件名列表</returns>
        /// <returns>保存到临时文件夹的文件名列表，原始文件名列表。</returns>
        public static object CopyAsTempFile(string ids)
        {
            // Returns an anonymous object with Item1 and Item2, not a tuple. It returns null for
            // empty or malformed ids, or when no file row is found.
            if (!string.IsNullOrEmpty(ids))
            {
                // 去除首尾的空格和多余的逗号
                ids = ids.Trim(' ', ',');
                // After trimming, " ,3,12, " becomes "3,12" and passes, while "3,,12" fails. Only
                // digits and commas reach the IN clause.
                if (!Regex.IsMatch(ids, @"^\d+(,\d+)*$")) return null;
                List<string> r = new List<string>(),
                    oNames = new List<string>();
                string sDir = Sys.AppPath + @"Files\" + Sys.DatabaseType.ToString() + @"\";
                string tempDir = Sys.AppPath + @"Temp\";
                using (IDataReader rdr = Sys.db.ExecuteReader(CommandType.Text, "select FileName, [Name] from Files where ID in (" + ids + ")"))
                {
                    while (rdr.Read())
                    {
                        string fileName = rdr.GetString(0);
                        string file = sDir + fileName;
                        // The new name is "F" plus the lowercased Util.RanCode(5) plus the
                        // original extension including its dot. For example, "report.pdf" keeps
                        // ".pdf", and a name with no dot gets no extension.
                        fileName = "F" + Util.RanCode(5).ToLower() + fileName.Substring(fileName.LastIndexOf(".") < 0 ? fileName.Length : fileName.LastIndexOf("."));
                        string target = tempDir + fileName;
                        // With overwrite false, File.Copy throws if the temp name already exists,
                        // which ends the whole call; files already copied stay in Temp.
                        File.Copy(file, target, false);
                        r.Add(fileName);
                        // The two lists stay index-aligned, so Item1[i] is the copy of the file
                        // named Item2[i], in the reader's order rather than the order given in
                        // ids.
                        oNames.Add(rdr.GetString(1));
                    }
                }
                if (r.Count > 0) return new { Item1 = r, Item2 = oNames };
            }
            return null;
        }
    }

}
