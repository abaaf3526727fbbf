/*
 * Manages templets: creating and renaming them behind permission checks, working out which
 * templets the current user may see from role grants and permission mappings, ordering them by
 * folder, saving filters and packing selected templets into a zip backup. The lookups read the
 * shared "Templets" and "TempletPower" tables of the global dataset. The per-user visible list is
 * cached in HttpRuntime.Cache and reused only while it is newer than the last templet and
 * permission changes. The backup stages its files in a temporary folder, zips them, then deletes
 * the folder.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Web;
using System.Web.Security;
using System.Xml.Serialization;
using velleno.Model;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.IO;
using ICSharpCode.SharpZipLib.Checksum;
using ICSharpCode.SharpZipLib.Zip;
using System.Linq;

namespace velleno
{
    public static partial class Templets
    {
        internal static object tsLock;
        internal static readonly DataTable Table;//这两个成员跨命名空间，不能用这mod修饰。
        static readonly ConcurrentDictionary<int, Templet> dic;

        /// <summary>
        /// Table holds a reference to the "Templets" table of the global dataset, so every Select
        /// below sees the current rows rather than a copy.
        /// </summary>
        static Templets()
        { tsLock = new object(); Table = Comm.GlobalDs.Tables["Templets"]; dic = new ConcurrentDictionary<int, Templet>(); }

        #region 模板操作
        /// <summary>
        /// Holders of SysAdmin skip the TempletCreate check; anyone else without it gets an
        /// exception before any validation runs. The name is validated here, then passed to the
        /// overload with null as its second argument.
        /// </summary>
        public static int addTemplet(string name, int folderid)
        {//创建业务类型；作为公共方法，会附带权限检查
            RolePower rp = Power.getRolePower(); if (!rp.SysAdmin) { if (!rp.TempletCreate) throw new Exception("没有权限！"); }
            name = ValidTempletName(name);
            return addTemplet(name, null, folderid);
        }
        /// <summary>
        /// Util.SpecificCharsProcess runs first, so the empty, slash and duplicate checks all apply
        /// to the processed value, which is also the value returned and stored.
        /// </summary>
        static string ValidTempletName(string a)
        {
            a = Util.SpecificCharsProcess(a, Util.SpecificChars.Control);
            if (string.IsNullOrEmpty(a)) throw new Exception("模板名不能为空！");
            if (a.IndexOfAny("\\/".ToCharArray()) > -1) throw new Exception("模板名不允许包含斜杠等特殊字符！");
            if (ExistTempletName(a)) throw new Exception("已存在名为“" + a + "”的模板！");
            return a;
        }
        /// <summary>
        /// Needs MainPower of All on this templet. The new name is validated before it is assigned,
        /// so a rejected name throws and leaves the templet unchanged and not updated.
        /// </summary>
        public static void renameTemplet(int tid, string newName)
        {
            if (Power.getTempletPower(tid).MainPower < OperatePower.All) throw new Exception("没有权限！");
            var t = getTempletById(tid);
            t.Name = ValidTempletName(newName);
            Update(t);
        }
        #endregion
        #region 查
        /// <summary>
        /// SysAdmin roles get every templet. Otherwise there are two passes. Pass one takes the
        /// rows where this role's Power is at or above op and keeps templets for which PowerAs(t)
        /// is null. Pass two adds templets whose PowerAs column points at one of those results,
        /// provided they have no workflow. Example: the role holds Read on templet 5, and templet 9
        /// has PowerAs = 5 and no workflow, so both 5 and 9 are returned.
        /// </summary>
        public static List<Templet> getTemplets(string role, OperatePower op)
        {
            if (Power.getRolePower(role).SysAdmin) return getTemplets();
            DataTable TempletPower = Comm.GlobalDs.Tables["TempletPower"];//请注意，返回结果是动态列表，不要改成静态。
            //根据模板ID去映射
            var rtn = new List<Templet>();
            // Single quotes in the role are doubled so the name stays a literal inside the
            // DataTable filter expression. The null role is treated as an empty string.
            foreach (DataRow dr in TempletPower.Select("Role = '" + (role ?? "").Replace("'", "''") + "' and Power >= " + ((byte)op).ToString()))
            {
                var t = getTempletById((int)dr["TempletID"]);
                if (t != null)
                {
                    if (PowerAs(t) == null) rtn.Add(t);//没有权限映射到别的模板权限的模板
                }
            }
            //根据模板的权限来映射
            foreach (DataRow dr in Table.Select("PowerAs is not null"))
            {
                var intPowerAs = (int)dr["PowerAs"];
                var tid = rtn.Find(a => a.ID == intPowerAs);//作为以tid为名的权限的映射方
                if (tid != null)
                {
                    var t = getTempletById((int)dr["ID"]);
                    if (t.WorkFlow == null && tid.PowerAs == null) rtn.Add(t);//没有自定义流程且没有权限映射到别的模板权限的模板
                }
            }
            return rtn;
        }
        /// <summary>
        /// 获取指定模板权限的业务类型列表。
        /// </summary>
        /// <param name="op">权限</param>        
        /// <param name="sortByPosition">是否按业务类型位置排序</param>
        /// <returns></returns>
        public static List<Templet> getTemplets(OperatePower op, bool sortByPosition)
        {
            var user = Util.getUserName();
            var key = "Templets_" + op.ToString() + "_" + sortByPosition.ToString();
            //缓存结构：外键为key，值为ConcurrentDictionary<user, KeyValuePair<cache_datetime, List<templet>>>。
            var cache1 = HttpRuntime.Cache[key] as ConcurrentDictionary<string, KeyValuePair<DateTime, List<Templet>>>;
            if (cache1 != null && cache1.TryGetValue(user, out KeyValuePair<DateTime, List<Templet>> cache2))
            {//如果有缓存就取出来。
                // A copy is returned so callers cannot change the cached list.
                if (cache2.Key > Time.LastTempletChanged && cache2.Key > Time.LastPowerChanged) return new List<Templet>(cache2.Value); //这里是为了确保线程安全。
            }
            // An anonymous user is looked up under the fixed role name "匿名用户" instead of
            // membership roles.
            string[] roles = Users.IsAnonymous(user) ? new string[] { "匿名用户" } : Roles.GetRolesForUser(user);
            #region 权限
            var cache3 = new SortedDictionary<string, Templet>();
            foreach (string role in roles)
            {
                // Keyed by name, so a same-named templet from a later role replaces an earlier
                // one, and the result comes out in name order.
                foreach (var t in getTemplets(role, op)) cache3[t.Name] = t;
            }
            foreach (var t in getNewTemplets(user)) cache3[t.Name] = t; //以新的业务类型覆盖原来的同名业务类型。
            List<Templet> rtn; if (sortByPosition)
            {//按业务类型位置排序
                rtn = new List<Templet>();
                SortTemplets(cache3.Values, rtn);
            }
            else
                rtn = new List<Templet>(cache3.Values); //虽然cache3是根据业务类型名称排序的，但Dictionary无法保证插入顺序与原始顺序相同，故重新取出数据。
            // With Write, every templet whose CreateBy differs from the current user is removed.
            // With All, the same is done against BuildBy. Other values of op keep the list as
            // built.
            if (op == OperatePower.Write) rtn.RemoveAll(a => Util.getUserName() != a.CreateBy); //限制仅供创建者本人使用的业务类型只有创建者有权看到。
            else if (op == OperatePower.All) rtn.RemoveAll(a => Util.getUserName() != a.BuildBy); //限制仅供发布者本人使用的业务类型只有发布者有权看到。
            #endregion
            #region 缓存
            // The cache is read again just before storing, so a dictionary created by another
            // request in the meantime is reused rather than replaced.
            cache1 = HttpRuntime.Cache[key] as ConcurrentDictionary<string, KeyValuePair<DateTime, List<Templet>>>;
            if (cache1 == null)
            {
                cache1 = new ConcurrentDictionary<string, KeyValuePair<DateTime, List<Templet>>>(StringComparer.OrdinalIgnoreCase);
                HttpRuntime.Cache[key] = cache1;
            }
            // Stamped with the time after the list was built; a templet or permission change after
            // this moment invalidates the entry.
            cache1[user] = new KeyValuePair<DateTime, List<Templet>>(DateTime.Now, rtn);
            #endregion
            return new List<Templet>(rtn);
        }
        /// <summary>
        /// Gathers templets by role in the same way as the cached overload, but without the cache,
        /// without position sorting and without the CreateBy/BuildBy filtering. The result is in
        /// name order.
        /// </summary>
        public static List<Templet> getTempletsIgnoreSecOptions(OperatePower op, int? flowTempletId)
        {//忽略保密选项
            var user = Util.getUserName();
            string[] roles = Users.IsAnonymous(user) ? new string[] { "匿名用户" } : Roles.GetRolesForUser(user);
            #region 权限
            var tmp = new SortedDictionary<string, Templet>();
            foreach (string role in roles)
            {
                foreach (var t in getTemplets(role, op)) tmp[t.Name] = t;
            }
            foreach (var t in getNewTemplets(user)) tmp[t.Name] = t; //以新的业务类型覆盖原来的同名业务类型。
            #endregion
            // When a flow templet is given, it is added along with every templet whose PowerAs
            // column equals its ID. A same-named templet already in the map is replaced.
            if (flowTempletId != null)
            {
                var tid = flowTempletId.Value;
                var t = getTempletById(tid);
                if (t != null)
                {
                    tmp[t.Name] = t;//流程入口分类也得加入进来
                    foreach (DataRow dr in Table.Select("PowerAs = " + tid.ToString()))
                    {
                        tid = (int)dr["ID"];
                        t = getTempletById(tid);
                        if (t != null) tmp[t.Name] = t;//流程入口分类映射过来的模板也得加入进来
                    }
                }
            }
            return new List<Templet>(tmp.Values);
        }

        //有输出的功能主要指：打印、创建图表、导出Word和Excel文件。
        public static bool ReadableOutFlow(int tid) { return ReadableOutFlow(getTempletById(tid), -1); }
        /// <param name="t">要判断的模板</param>
        /// <param name="curTid">当前业务类型的ID，为-1指权限是所有模板，若流程不可见则返回false。</param>
        /// <returns></returns>
        public static bool ReadableOutFlow(Templet t, int curTid)
        {
            if (t.WorkFlow == null) return true; //非流程无权限控制
            if (Power.getTempletPower(t.ID).MainPower >= OperatePower.All) return false;//流程下管理员一定不能看输出
            if (Power.Protected(t, Operate.FlowDo)) return false;//流程保密
            if (t.PowerAs != null) //根据映射过来的模板判断流程是否可见
            {
                int? tidpw = PowerAs(t);
                if (tidpw == null || tidpw.Value == curTid) return true;
                t = getTempletById(tidpw.Value); if (t == null) return true;
            }//若为根据权限映射到其他业务类型，则判断权限映射到的模板决定是否有输出权限
            if (t.WorkFlow.DataOpera != DataOpera.Disable) return true;
            return false;
        }
        #endregion
        #region 排序
        /// <summary>
        /// Recursive post-order walk. Each subfolder's templets are appended to newList before this
        /// folder's own, so every folder's contents stay together. The order settings come from the
        /// user's TempletOrders profile property and the SysAdmin flag.
        /// </summary>
        public static void SortTemplets(ICollection<Templet> oriList, List<Templet> newList, int folderid = 0)
        {
            var setting = getTempletSort(folderid, (TempletOrders)HttpContext.Current.Profile.GetPropertyValue("TempletOrders"), Power.getRolePower().SysAdmin);
            //算法：后序遍历排序，保证每个文件夹内的排在一起。
            //如此，若正序：任何非0级业务类型永远排在0级文件夹后面，而此0级文件夹可能属业务类型之前也可能属之后，也可与业务类型平行，故任何非0级业务类型都不能排在0级文件夹之前。
            var list = new List<Templet>();
            foreach (var t in oriList) if (t.FolderID == folderid) list.Add(t);
            var subdirs = getSubFolders(folderid, setting);
            foreach (var f in subdirs) SortTemplets(oriList, newList, f.ID);
            // Sorting is skipped for fewer than two items, so an unsupported sort mode throws only
            // when there is something to sort.
            if (list.Count > 1)
            {
                var folderIds = subdirs.ConvertAll(delegate (TempletFolder a) { return a.ID; });
                // direct flips the sign of the final comparison for descending order. Entries
                // matched through folderIds sort ahead of the rest regardless of direction.
                var direct = setting.SortDirection == System.Web.UI.WebControls.SortDirection.Ascending ? 1 : -1;
                if (setting.According == SortAccording.Name)
                {
                    list.Sort((a, b) =>
                    {
                        //先按0级文件夹在业务类型之前的顺序排序。
                        int fa = folderIds.IndexOf(a.ID), fb = folderIds.IndexOf(b.ID);
                        if (fa > -1 && fb <= -1) return -1;
                        if (fa <= -1 && fb > -1) return 1;
                        return direct * string.Compare(a.Name, b.Name); //再按业务类型名排序。
                    });
                }
                else if (setting.According == SortAccording.ID)
                {
                    list.Sort((a, b) =>
                    {
                        int fa = folderIds.IndexOf(a.ID), fb = folderIds.IndexOf(b.ID);
                        if (fa > -1 && fb <= -1) return -1;
                        if (fa <= -1 && fb > -1) return 1;
                        return direct * a.ID.CompareTo(b.ID);
                    });
                }
                else if (setting.According == SortAccording.DefaultPosition)
                {
                    var s = setting.SortExpression;
                    // The expression may carry a prefix before '|', and only the part after the
                    // first '|' is used as the ID list. For example, "x|3,7" becomes "3,7"; a
                    // string without '|' is used whole.
                    if (!string.IsNullOrEmpty(s) && s.IndexOf("|") > -1) s = s.Split('|')[1];
                    if (!string.IsNullOrEmpty(s))
                    {
                        // Wrapping the list in commas makes the lookup match whole IDs: ",3,7,"
                        // contains ",7," but not ",17,".
                        s = "," + s + ","; list.Sort((a, b) =>
                         {
                             int fa = folderIds.IndexOf(a.ID), fb = folderIds.IndexOf(b.ID);
                             if (fa > -1 && fb <= -1) return -1; if (fa <= -1 && fb > -1) return 1;
                             // Only membership in the list counts, not position within it. Listed
                             // templets come before unlisted ones, and ties are broken by name.
                             // With "3,7", templet 7 sorts before templet 5.
                             bool includedA = s.IndexOf("," + a.ID.ToString() + ",") > -1,
                               includedB = s.IndexOf("," + b.ID.ToString() + ",") > -1;
                             if (includedA && !includedB) return -1;
                             if (!includedA && includedB) return 1;
                             return direct * a.Name.CompareTo(b.Name);//两个都没有或都有
                         });
                    }
                    else list.Sort((a, b) =>
                    {
                        int fa = folderIds.IndexOf(a.ID), fb = folderIds.IndexOf(b.ID); if (fa > -1 && fb <= -1) return -1; if (fa <= -1 && fb > -1) return 1;
                        return direct * a.Name.CompareTo(b.Name);
                    });
                }
                else throw new Exception("暂不支持的排序方式！");
            }
            // Added after the recursive calls, so this folder's templets follow those of its
            // subfolders.
            if (list.Count > 0) newList.AddRange(list);
        }
        // 业务类型浏览时设计的其他功能
        public static Field getPreviewField(Templet t)
        {//获取指定的预览附件字段。
            if (!string.IsNullOrEmpty(t.ViewSetting.ThumbSetting.ThumbFieldName))
            {
                var field = Fields.getField(t.ID, t.ViewSetting.ThumbSetting.ThumbFieldName);
                if (field != null)
                    if (Fields.getDataType(field) == DataType.Photo)
                        if (Power.FieldReadable(field)) return field;
            }
            return null;
        }
        /// <summary>
        /// Editing (oldName given, not saveas) replaces the filter stored under oldName, or appends
        /// it if none is found; this path does not check the new name for duplicates. Creating or
        /// save-as throws if the name is already used. A missing templet is ignored silently.
        /// </summary>
        public static void SaveFilter(Filter filter, string oldName, bool saveas)
        {
            var t = getTempletById(filter.TempletID);
            if (t == null) return;
            int i = t.Filters.FindIndex(a => a.Name == oldName);
            if (!string.IsNullOrEmpty(oldName) && !saveas)
            {
                if (i > -1) t.Filters[i] = filter; else t.Filters.Add(filter);
            }
            else
            {
                if (t.Filters.FindIndex(a => a.Name == filter.Name) > -1) throw new Exception("已存在该名称的过滤器！");
                t.Filters.Add(filter);
            }
            Update(t);
        }
        #endregion
        #region 隐藏
        #region 数据备份
        /// <summary>
        /// Per templet, the fields are sorted for the multi-column edit layout, workflow field maps
        /// are saved, and data files are written into a temporary folder. Then a readme and a
        /// binary schema pack are written, everything is zipped into bakFile, the folder is deleted
        /// and the operation is logged.
        /// </summary>
        public static void GenerateTempletBackup(List<int> tids, string strEncrypt, ref string bakFile)
        {
            getFileNames(tids, out HashSet<string> annexeTable, out HashSet<string> pictTable, out HashSet<string> filesTable, out HashSet<string> imagesTable, out HashSet<string> flashTable);
            // Staging folder under the site root, named Temp_ plus a six-character random code.
            string bakFileName = "backup", dir = HttpContext.Current.Server.MapPath("~/") + @"Temp\Temp_" + Util.RanCode(6) + "\\";
            if (!Directory.Exists(dir)) Directory.CreateDirectory(dir);
            string schemaFile = dir + bakFileName + ".schema", readmeFile = dir + "说明.txt";

            List<DataBackup> backups = new List<DataBackup>(tids.Count);

            var templetNames = new StringBuilder(); bool isfirst = true;
            foreach (int tid in tids)
            {
                Templet templetInfo = getTempletById(tid);
                var fieldsInfo = Fields.getFields(tid, false, false);
                Fields.SortFields(fieldsInfo, LayoutType.MultiColEdit);
                if (templetInfo.WorkFlow != null)
                    wf.UpdateFieldMaps(templetInfo.WorkFlow);//保存映射。
                var dataFileInfo = SaveAsDataFiles(tid, dir);
                backups.Add(new DataBackup(templetInfo, fieldsInfo, dataFileInfo));
                templetNames.Append((isfirst ? "" : "、") + templetInfo.Name); isfirst = false;
            }
            // The plain name list is captured here for the log, before the readme text is added
            // around it.
            string templets = templetNames.ToString();
            UserInfo user = Users.getCurrentUser();
            templetNames.AppendLine("。" + Environment.NewLine + Environment.NewLine + "还原方法：" + Environment.NewLine + "数据中心，右键，\"从备份中恢复\"，选择此备份文件（请勿解压缩）。");
            // Insert at 0 puts the header with the user, the date and the encryption marker before
            // the templet names.
            templetNames.Insert(0, user.RealName + " 备份于 " + DateTime.Now.ToString("yyyy年M月d日") + (string.IsNullOrEmpty(strEncrypt) ? "" : "(已加密)") + "，包含：");
            File.WriteAllText(readmeFile, templetNames.ToString(), Encoding.UTF8);
            // Only the MD5 hash of the password goes into the pack; an empty or null password is
            // stored as it is.
            if (!string.IsNullOrEmpty(strEncrypt)) strEncrypt = Util.MD5(strEncrypt, false);
            Util.BinSerialiaze(new BackupPack() { Backups = backups, HashedPassword = strEncrypt, BackupBy = user.UserName, BackupTime = DateTime.Now }, schemaFile);
            using (var os = new ZipOutputStream(File.Create(bakFile)))
            {//压缩
                // Level 1 selects fast, light compression.
                os.SetLevel(1); //设置压缩级别.
                //添加内置空目录
                foreach (string dirname in new string[] { "UploadFiles/", "UploadPicts/", "UserFiles/files/", "UserFiles/images/", "UserFiles/flash/" })
                {
                    // The fixed folders are written as explicit entries so they exist in the
                    // archive even when no files fall under them.
                    os.PutNextEntry(new ZipEntry(dirname));
                }
                //添加已保存的文件
                string path = HttpContext.Current.Server.MapPath("~/UploadFiles/" + Sys.DatabaseType.ToString() + "\\");
                foreach (string s in annexeTable) CompressFile(path + s, "UploadFiles/" + s, os);
                path = HttpContext.Current.Server.MapPath("~/UploadPicts/" + Sys.DatabaseType.ToString() + "\\");
                foreach (string s in pictTable) CompressFile(path + s, "UploadPicts/" + s, os);
                path = HttpContext.Current.Server.MapPath("~/UserFiles/files/");
                foreach (string s in filesTable) CompressFile(path + s, "UserFiles/files/" + s, os);
                path = HttpContext.Current.Server.MapPath("~/UserFiles/images/");
                foreach (string s in imagesTable) CompressFile(path + s, "UserFiles/images/" + s, os);
                path = HttpContext.Current.Server.MapPath("~/UserFiles/flash/");
                foreach (string s in flashTable) CompressFile(path + s, "UserFiles/flash/" + s, os);
                foreach (DataBackup db in backups)
                {
                    // Each data-file key is a file name inside the staging folder and also serves
                    // as the entry name in the zip.
                    foreach (var file in db.DataFiles) CompressFile(Path.Combine(dir, file.Key), file.Key, os);
                }
                CompressFile(schemaFile, Path.GetFileName(schemaFile), os);
                CompressFile(readmeFile, Path.GetFileName(readmeFile), os);
                // Writes the zip central directory before the stream is disposed.
                os.Finish();
            }
            // Runs after the using block has closed the zip file.
            Util.DeleteFolder(dir, false);
            Users.OperaLog("备份了以下模板的数据：" + templets);
        }
        /// <summary>
        /// A missing source file is skipped without an error. The whole file is read into memory so
        /// that its CRC32 and size can be set on the entry before the data is written.
        /// </summary>
        private static void CompressFile(string pathAndName, string nameInZip, ZipOutputStream zipStream)
        {
            if (!File.Exists(pathAndName)) return;
            using (FileStream fs = File.OpenRead(pathAndName))
            {
                Crc32 cc = new Crc32();
                byte[] buffer = new Byte[fs.Length];
                fs.Read(buffer, 0, buffer.Length);
                cc.Reset();
                cc.Update(buffer);
                ZipEntry entry = new ZipEntry(nameInZip) { DateTime = File.GetLastWriteTime(pathAndName), Size = fs.Length, Crc = cc.Value };
                zipStream.PutNextEntry(entry);
                zipStream.Write(buffer, 0, buffer.Length);
            }
        }
        #endregion
        #endregion
    }
}
