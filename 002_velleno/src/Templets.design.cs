using System;
using System.Collections.Generic;
using velleno.Model;

namespace velleno
{
    // Members the site's pages (004) call on Templets: the design centre (templets, templet, guide) and the admin
    // console.
    public static partial class Templets
    {
        /// <summary>
        /// 导入模板：逐个添加模板及其字段（重名时改名），再把模板之间按原表名的引用指向新表名
        /// </summary>
        public static void ImportTemplet(Dictionary<Templet, List<Field>> templets, int folderid)
        {
            // Adds every templet schema first and only then re-points the references between them,
            // so that each templet's new table name is known before any reference is rewritten.
            // AddTempletSchema may rename a templet, and FixTableName then finds the renames by
            // comparing names and saves the fixes through Update and Fields.Update.
            var imported = new Dictionary<string, Templet>();
            foreach (KeyValuePair<Templet, List<Field>> kv in templets)
            {
                // The name is read before AddTempletSchema runs. If the add renames kv.Key, the
                // old name becomes the key and the new name stays on the templet, and FixTableName
                // later tells the two apart.
                string oldTableName = kv.Key.TableName;
                AddTempletSchema(kv.Key, kv.Value, folderid, false);
                imported[oldTableName] = kv.Key;
            }
            FixTableName(imported);
        }

        /// <summary>
        /// 导入或恢复的模板改了表名时（键为原表名，值为新模板），把这些模板中指向原表名的关联、查询、内部链接、
        /// 自动完成和生成来源改为新表名
        /// </summary>
        public static void FixTableName(Dictionary<string, Templet> restored)
        {
            // Only real renames go into this map, and the comparison ignores case. For example,
            // "Orders" becoming "Orders1" is recorded, but "orders" becoming "Orders" is not.
            var renamed = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (KeyValuePair<string, Templet> kv in restored)
                if (!string.Equals(kv.Key, kv.Value.TableName, StringComparison.OrdinalIgnoreCase)) renamed[kv.Key] = kv.Value.TableName;
            // When no templet was renamed, nothing is read or written.
            if (renamed.Count == 0) return;

            string newName;
            // Only the templets in this batch are rewritten. A templet outside it that points at
            // an old name keeps that name.
            foreach (Templet t in restored.Values)
            {
                bool changed = false;
                if (t.Relations != null)
                    foreach (Relation r in t.Relations)
                        if (r.TempletTable != null && renamed.TryGetValue(r.TempletTable, out newName)) { r.TempletTable = newName; changed = true; }
                if (t.Generators != null)
                    foreach (Generator g in t.Generators)
                        if (g.SourceTemplet != null && renamed.TryGetValue(g.SourceTemplet, out newName)) { g.SourceTemplet = newName; changed = true; }
                // A templet is saved once, and only when one of its relations or generators
                // changed.
                if (changed) Update(t);

                foreach (Field f in Fields.getFields(t.ID, false, false))
                {
                    changed = false;
                    if (f.Query != null && f.Query.Value.TempletTable != null && renamed.TryGetValue(f.Query.Value.TempletTable, out newName))
                    {
                        // Query is a nullable struct, so a member of Value cannot be set in place.
                        // The value is copied, edited and assigned back, and InnerLink and
                        // AutoComplete below are handled the same way.
                        var q = f.Query.Value; q.TempletTable = newName; f.Query = q; changed = true;
                    }
                    if (f.InnerLink != null && f.InnerLink.Value.TempletTable != null && renamed.TryGetValue(f.InnerLink.Value.TempletTable, out newName))
                    {
                        var il = f.InnerLink.Value; il.TempletTable = newName; f.InnerLink = il; changed = true;
                    }
                    if (f.AutoComplete != null && f.AutoComplete.Value.TempletTable != null && renamed.TryGetValue(f.AutoComplete.Value.TempletTable, out newName))
                    {
                        var ac = f.AutoComplete.Value; ac.TempletTable = newName; f.AutoComplete = ac; changed = true;
                    }
                    if (changed) Fields.Update(f);
                }
            }
        }

        /// <summary>
        /// 验证保护密码：导出包、备份包和设计中心保存的是密码的 MD5
        /// </summary>
        public static bool ValidateProtectPassword(string password, string hashedPassword)
        {
            // A null or empty password is always rejected. The hash comparison ignores case, so a
            // stored hash in upper-case hex still matches.
            return !string.IsNullOrEmpty(password) && string.Equals(Util.MD5(password, false), hashedPassword, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// 文件夹（含其子文件夹）中是否有所给模板之一
        /// </summary>
        public static bool ExistChildren(int folderid, List<Templet> templets)
        {
            if (templets.Exists(t => t.FolderID == folderid)) return true;
            // A sub-folder with the same ID as the folder is skipped, which keeps the recursion
            // from calling itself on the same folder forever.
            foreach (TempletFolder sub in getSubFolders(folderid, null))
                if (sub.ID != folderid && ExistChildren(sub.ID, templets)) return true;
            return false;
        }

        /// <summary>
        /// 模板总数
        /// </summary>
        public static int getTempletCount()
        {
            return getTemplets().Count;
        }

        /// <summary>
        /// 模板浏览视图的默认排序
        /// </summary>
        public static SortSetting getDefaultSort(int tid)
        {
            Templet t = getTempletById(tid);
            // This returns null both for an unknown tid and for a templet that has no view
            // setting.
            return t == null || t.ViewSetting == null ? null : t.ViewSetting.DefaultSort;
        }
    }
}
