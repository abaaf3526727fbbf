using System;
using System.Collections;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Web;
using velleno.Model;

namespace velleno
{
    public static partial class Templets
    {
        /// <summary>
        /// 取行中指定列的值；旧版本的表中没有该列时返回null
        /// </summary>
        static object IGNORE(DataRow dr, string column)
        {
            return dr.Table.Columns.Contains(column) ? dr[column] : null;
        }

        /// <summary>
        /// 模板已修改：从缓存中移除（tids为null时全部移除），并记下修改时间，使依赖模板的缓存失效
        /// </summary>
        /// <param name="fieldsChanged">模板的字段也已修改，一并移除字段缓存</param>
        public static void TempletChanged(IEnumerable<int> tids, bool fieldsChanged = false)
        {
            if (tids == null)
            {
                dic.Clear();
                if (fieldsChanged)
                    Fields.TempletFields.Clear();
            }
            else
            {
                foreach (int tid in tids)
                {
                    dic.TryRemove(tid, out _);
                    if (fieldsChanged)
                        Fields.TempletFields.TryRemove(tid, out _);
                }
            }
            Time.LastTempletChanged = DateTime.Now;
            HttpRuntime.Cache.Remove("AllTemplets");
            HttpRuntime.Cache.Remove("SubTemplets");
        }

        /// <summary>
        /// 清除指定用户的模板列表缓存（各权限下的模板列表按用户缓存）
        /// </summary>
        public static void ClearUserTempletCache(string userName)
        {
            if (string.IsNullOrEmpty(userName))
                return;
            List<string> keys = new List<string>();
            foreach (DictionaryEntry entry in HttpRuntime.Cache)
            {
                string key = entry.Key as string;
                if (key != null && key.StartsWith("Templets_"))
                    keys.Add(key);
            }
            foreach (string key in keys)
            {
                var users = HttpRuntime.Cache[key] as ConcurrentDictionary<string, KeyValuePair<DateTime, List<Templet>>>;
                if (users != null)
                    users.TryRemove(userName, out _);
            }
        }

        /// <summary>
        /// 更新模板（及缓存中的同一模板）的流程
        /// </summary>
        public static void ModifyWorkflow(Templet t, WorkFlow flow)
        {
            t.WorkFlow = flow;
            Templet cached;
            if (dic.TryGetValue(t.ID, out cached))
                cached.WorkFlow = flow;
        }

        /// <summary>
        /// 设有流程的模板
        /// </summary>
        public static List<Templet> getTempletWithFlow()
        {
            return getTemplets().FindAll(t => t.WorkFlow != null);
        }

        /// <summary>
        /// 关联是否仍然有效：子模板存在，主键和外键字段存在并可作为键，且类型相容
        /// </summary>
        public static bool IsValidRelation(int tid, Relation r)
        {
            Templet sub = getTemplet(r.TempletTable);
            if (sub == null)
                return false;
            Field key = Fields.getField(tid, r.KeyField), foreignKey = Fields.getField(sub.ID, r.ForeignKeyField);
            if (!Fields.MayasKey(key) || !Fields.MayasForeignKey(foreignKey))
                return false;
            DbType kt = Fields.getDbtype(key), ft = Fields.getDbtype(foreignKey);
            return kt == ft || ft == DbType.String;
        }
    }
}
