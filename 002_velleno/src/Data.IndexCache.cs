using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class Data
    {
        //取回记录索引
        public static List<ObjIndex> GetObjIndexes(getData_setting setting, bool cache, bool ignorePower = false)
        {
            List<ObjIndex> list = null;
            if (ignorePower && !setting.IgnorePower)
            {
                setting = (getData_setting)setting.FullClone();
                setting.IgnorePower = true;
            }
            switch (setting.Way)
            {
                case GettingDataWay.Templet:
                    if (setting.Argument == null) throw new Exception("尚未浏览任何数据！");   // the profile's new reader for a value never stored
                    int tid = (int)setting.Argument;
                    list = Search(tid, setting.SortSetting, setting.Filters, setting.IgnorePower);
                    break;
                case GettingDataWay.Directory:
                    list = getObjItems((int)setting.Argument, setting.SortSetting, setting.Filters);
                    break;
                case GettingDataWay.Filter://仅限符合条件的记录
                    Filter ftr = (Filter)setting.Argument;
                    List<Filter> app = new List<Filter> { ftr };
                    // The link or page filter comes first and the caller's extra filters follow
                    // it. The template is always taken from the first filter.
                    if (setting.Filters != null)
                        app.AddRange(setting.Filters);
                    list = Search(ftr.TempletID, setting.SortSetting, app, setting.IgnorePower);
                    break;
                case GettingDataWay.FilterReference:
                    KeyValuePair<int, string> tid_filterName = (KeyValuePair<int, string>)setting.Argument;
                    Templet outterTemplet = Templets.getTempletById(tid_filterName.Key);
                    if (outterTemplet == null)
                        return new List<ObjIndex>();
                    ftr = outterTemplet.Filters.Find(
                        delegate(Filter f) { return f.Name == tid_filterName.Value; }
                    );
                    if (ftr == null)
                        throw new Exception("模板《" + outterTemplet.Name + "》中不存在名为“" + tid_filterName.Value + "”的过滤器！");
                    // Clone first so the caller's setting keeps its ByTempletFilter way. The
                    // recursive call then caches the list under the resolved ByFilter setting.
                    setting = (getData_setting)setting.FullClone();
                    setting.Way = GettingDataWay.Filter;
                    setting.Argument = ftr;
                    // Returns straight away, because the recursive call already did the caching.
                    return GetObjIndexes(setting, cache);
                case GettingDataWay.InnerLink:
                    InnerLink innerLink = (InnerLink)setting.Argument;
                    switch (innerLink.Target)
                    {
                        case InnerLinkTarget.QueryResults:
                            Templet tp = Templets.getTemplet(innerLink.TempletTable);
                            if (tp == null)//被删除
                                throw new Exception("链接已失效：链接目标已被删除！");
                            bool condTartget;
                            condTartget = innerLink.DynConditions != null && innerLink.DynConditions.Count > 0;
                            if (string.IsNullOrEmpty(innerLink.Filter))
                            {
                                ftr = new Filter();
                                ftr.TempletID = tp.ID;
                                if (condTartget)
                                    ftr.Name = "根据链接条件查询的“" + tp.Name + "”";
                                else
                                    ftr.Name = "《" + tp.Name + "》";
                            }
                            else
                            {
                                ftr = tp.Filters.Find(delegate(Filter item) { return item.Name == innerLink.Filter; });
                                if (ftr == null)//被删除
                                    throw new Exception("链接已失效：指定的过滤器已被删除！");
                                // Clone the template's filter, because the link's conditions are
                                // added to its Filters below and must not change the template's
                                // own filter.
                                ftr = ftr.FullClone();
                            }
                            if (condTartget)//若此时设有动态条件，那么这些条件已经不是流动条件了，修改SQL进行实例化
                            {
                                foreach (DynCondition cond in innerLink.DynConditions)
                                {
                                    FilterCondition fc = new FilterCondition();
                                    // Each condition is numbered after the existing ones, so the
                                    // first added to a filter with 2 conditions gets index 3. The
                                    // byte cast wraps if a filter has 255 or more conditions.
                                    fc.CondIndex = (byte)(ftr.Filters.Count + 1);
                                    fc.FieldName = cond.SourceField;
                                    fc.Operator = cond.Operator;
                                    Field condTargetField = string.IsNullOrEmpty(cond.TargetField)
                                        ? Fields.getFieldById(innerLink.FieldID)
                                        : Fields.getField(innerLink.HostTempletID, cond.TargetField);
                                    Field condSourceField = Fields.getField(tp.ID, cond.SourceField);
                                    if (condSourceField == null || condTargetField == null)
                                        throw new Exception("链接已失效：链接条件涉及的字段已被删除！");
                                    // The auto-complete delimiters are taken from the real field
                                    // behind a possible reference field.
                                    condTargetField = Fields.getRealField(condTargetField);
                                    if (condTargetField.AutoComplete != null)//若此时设有自动完成则需要过滤符合的记录
                                        fc.TargetAcDelimiterChars = condTargetField.AutoComplete.Value.DelimiterChars;
                                    if (condSourceField.DataType == DataType.YesNo)
                                    {
                                        bool result;
                                        // A condition value that doesn't parse as a boolean counts
                                        // as false.
                                        if (!bool.TryParse(cond.CondValue, out result))
                                            result = false;
                                        fc.BoolValue = result;
                                    }
                                    else
                                        fc.Value1 = cond.CondValue;
                                    ftr.Filters.Add(fc);
                                }
                                // The link's logic operators are appended after the filter's own,
                                // matching the order in which the conditions were added.
                                ftr.LogicOperators.AddRange(innerLink.LogicOperators);
                            }
                            // The link is turned into a plain ByFilter or ObjItems request on a
                            // clone. The caller's ByLink setting is left unchanged.
                            setting = (getData_setting)setting.FullClone();
                            setting.Way = GettingDataWay.Filter;
                            setting.Argument = ftr;
                            break;
                        case InnerLinkTarget.Directory:
                            setting = (getData_setting)setting.FullClone();
                            setting.Way = GettingDataWay.Directory;
                            setting.Argument = innerLink.TargetDirID;
                            break;
                        default:
                            throw new Exception("意外的InnerLinkTarget枚举值！");
                    }
                    return GetObjIndexes(setting, cache);
                case GettingDataWay.Searching:
                    SearchSetting fs = (SearchSetting)setting.Argument;
                    List<Templet> temps;
                    // When the search is limited to one template, no template list is passed.
                    // Otherwise it covers every template the user may query.
                    if (fs.RestrictTemplet)
                        temps = new List<Templet>();
                    else
                        temps = Templets.getTemplets(OperatePower.Read, false);
                    list = Search(fs, temps, setting.SortSetting, setting.Filters);
                    break;
                case GettingDataWay.Indexes:
                    List<ObjIndex> indexes = setting.Argument is Records ? ((Records)setting.Argument).ToIndexes() : (List<ObjIndex>)setting.Argument;
                    // A copy is filtered, so the index list held in setting.Argument stays as it
                    // was. A null argument gives an empty result.
                    if (indexes != null)
                        list = FilterIndexes(new List<ObjIndex>(indexes), setting.Filters, setting.SortSetting, setting.IgnorePower);
                    break;
            }
            // Any unmatched way or missing list yields an empty list, never null, so callers can
            // always read Count.
            if (list == null)
                list = new List<ObjIndex>();
            if (cache)
                CacheObjIndexes(list, setting);
            return list;
        }

        //取回记录单元
        public static List<ObjItem> getObjItems(getData_setting setting, bool needOrder, out int total)
        {
            // Caching is off when there is no HTTP context or when the request has cache=no. The
            // Session is only touched after this check.
            bool dontCache = HttpContext.Current == null || string.Equals(HttpContext.Current.Request["cache"], "no", StringComparison.OrdinalIgnoreCase);
            if (dontCache)
            {
                List<ObjIndex> all = GetObjIndexes(setting, false);
                total = all.Count;
                if (!setting.GetAll)
                    all = getItemsInPage(all, setting.PageIndex, setting.PageSize);
                if (all.Count == 0)
                    return new List<ObjItem>();
                return getObjItemsByIndexes(all, needOrder);
            }

            #region 是否存在可用的缓存
            //检查最后Reader是否可用
            var session = HttpContext.Current.Session;
            if (!setting.Fresh && session["CurObjItems"] != null)
            {
                var dc = (DataCache)session["CurObjItems"];
                // The cached items count as current only if they were stored after the last global
                // data update; an update at or after CacheTime forces a reload.
                if (dc.CacheTime > Time.LastUpdated)//比总体最后更新时间要晚
                {
                    // A GetAll request is served from the cache only if the cached items don't
                    // exceed PageSize. Paged requests always qualify here.
                    if (!setting.GetAll || dc.ObjItems.Count <= setting.PageSize)//需求不超过缓存大小
                    {
                        // This comparison uses getData_setting's own == operator. The cached items
                        // apply only to the reader that produced them.
                        if (setting == dc.DataReader)//Reader相同
                        {
                            int from = setting.PageIndex * setting.PageSize;
                            // If the page starts past the cached items, the cache is skipped and
                            // the code falls through to the index path below. For example,
                            // PageIndex 3 with PageSize 20 gives from = 60.
                            if (from < dc.ObjItems.Count)
                            {
                                total = dc.ObjItems.Count;
                                return dc.ObjItems.GetRange(from, Math.Min(setting.PageSize, dc.ObjItems.Count - from));
                            }
                        }
                    }
                }
            }

            //检查最后Index是否可用
            List<ObjIndex> objIndexes;
            // The index cache is rebuilt when Fresh is set, when none exists, or when it is older
            // than the last global update. Otherwise the session's list is reused as is, without
            // checking which reader built it.
            if (setting.Fresh || session["CurObjIndexes"] == null || ((DataIndexCache)session["CurObjIndexes"]).CacheTime < Time.LastUpdated)
            {
                objIndexes = GetObjIndexes(setting, true);
            }
            else
            {
                objIndexes = ((DataIndexCache)session["CurObjIndexes"]).ObjIndexes;
            }
            #endregion

            total = objIndexes.Count;
            if (!setting.GetAll)
                objIndexes = getItemsInPage(objIndexes, setting.PageIndex, setting.PageSize);
            if (objIndexes.Count == 0)
                return new List<ObjItem>();
            List<ObjItem> objItems = getObjItemsByIndexes(objIndexes, needOrder);

            // Items are cached only when this single response holds the whole result (count equals
            // total) and there are at most 50 of them. Otherwise any older item cache is dropped,
            // so it can't be served for a different reader.
            if (objItems.Count <= 50 && objItems.Count == total)
            {
                session["CurObjItems"] = new DataCache(setting, objItems);
            }
            else
                session.Remove("CurObjItems");
            return objItems;
        }

        private static List<ObjIndex> getItemsInPage(List<ObjIndex> allItems, int pageIndex, int pageSize)
        {
            int total = allItems.Count;
            // Example: PageIndex 2 with PageSize 20 gives from 40. With 45 items this returns 5.
            // With 40 or fewer it returns an empty list.
            int from = pageIndex * pageSize;
            if (from >= total)
                return new List<ObjIndex>();
            return allItems.GetRange(from, Math.Min(pageSize, total - from));
        }

        //获取用WebServer传来的记录编号选取特定的记录
        //(仅限build中使用，不可加入缓存)
        public static List<ObjItem> getObjItems(int tid, string ids)
        {
            // Pieces that aren't integers, and empty pieces from extra commas, are skipped
            // quietly.
            string[] items = ids.Split(',');
            List<ObjIndex> list = new List<ObjIndex>(items.Length);
            int rid;
            foreach (string idstr in items)
            {
                if (int.TryParse(idstr, out rid))
                    list.Add(new ObjIndex(tid, rid));
            }
            return getObjItemsByIndexes(list, true);
        }

        //删除（单记录（编号前端源码可见）批量操作）后由过程更新
        public static void RemoveObjIndex(int tid, string ids)
        {
            // A request without a session (the REST API) has no cached index list to update.
            if (HttpContext.Current.Session != null && HttpContext.Current.Session["CurObjIndexes"] != null)
            {
                List<ObjIndex> list = ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;
                // The ids are wrapped in commas so a match is whole-word. "1,23" becomes ",1,23,",
                // so record 2 doesn't match ",2," but record 23 matches ",23,".
                ids = "," + ids + ",";
                list.RemoveAll(
                    delegate(ObjIndex index) { return (index.TempletID == tid && ids.IndexOf("," + index.RecordID + ",") > -1); }
                );
            }
        }

#if false // an older copy of Data.AddObjIndex (Data.Fetch.cs), which is the one built
        //新建记录后由过程更新
        public static void AddObjIndex(int tid, int rid, int pageIndex, int pageSize)
        {
            if (HttpContext.Current.Session["CurObjIndexes"] != null)
            {
                List<ObjIndex> list = ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;
                ObjIndex item = new ObjIndex(tid, rid);
                // Any existing entry is removed first, so the record appears only once. This
                // relies on ObjIndex equality.
                if (list.IndexOf(item) > -1)
                    list.Remove(item);
                // Example: PageIndex 1 with PageSize 20 gives 39, the last slot of the second
                // page. The value is then clamped to 0 through list.Count so Insert can't go out
                // of range.
                int index = (pageIndex + 1) * pageSize - 1;//编辑页的记录应出现在工作区当前页的末尾
                index = Math.Max(0, Math.Min(index, list.Count));//顺便检查是否越界
                list.Insert(index, item);
            }
        }
#endif

        //获取记录总数
        public static int getObjItemsCount(getData_setting setting, int? readerHash)
        {
            if (setting == null)
                setting = GetLastReader(readerHash);
            // The cached count is used only if the cache was built by an equal reader. Otherwise
            // the indexes are fetched again, and this also replaces the cache.
            if (HttpContext.Current.Session["CurObjIndexes"] != null && setting == ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).DataReader)
                return ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes.Count;

            return GetObjIndexes(setting, true).Count;
        }

        //获取当前的全部记录索引
        public static List<ObjIndex> getCurrentObjIndexes()
        {
            if (HttpContext.Current.Session["CurObjIndexes"] == null)
                GetObjIndexes(GetLastReader(null), true);
            return ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;
        }

        //检查给定的getData_setting取得的数据是否属于同一模板，若是则Value为TID，否则Value为0，当无记录时Key=false
        //仅限Search/Advanced/ByFilter/ByLink/ObjIndexes（防止用户直接操作数据库）
        public static KeyValuePair<bool, int> InSameTemplet(getData_setting setting)
        {
            if (setting == null)
                setting = GetLastReader(null);
            if (setting.Way == GettingDataWay.Templet && setting.Argument == null) throw new Exception("尚未浏览任何数据！");   // as in GetObjIndexes
            // These ways name their template directly, so the answer is true without loading any
            // records, even if none match.
            if (setting.Way == GettingDataWay.Templet)
                return new KeyValuePair<bool, int>(true, (int)setting.Argument);
            if (setting.Way == GettingDataWay.Filter)
                return new KeyValuePair<bool, int>(true, ((Filter)setting.Argument).TempletID);
            if (setting.Way == GettingDataWay.FilterReference)
            {
                var tid_filterName = (KeyValuePair<int, string>)setting.Argument;
                return new KeyValuePair<bool, int>(true, tid_filterName.Key);
            }
            List<ObjIndex> list = null;
            if (setting.Way == GettingDataWay.Indexes)
                list = setting.Argument is Records ? ((Records)setting.Argument).ToIndexes() : (List<ObjIndex>)setting.Argument;
            else if (HttpContext.Current.Session["CurObjIndexes"] != null)
            {
                DataIndexCache cache = (DataIndexCache)HttpContext.Current.Session["CurObjIndexes"];
                if (setting == cache.DataReader)
                    list = cache.ObjIndexes;
            }
            if (list == null)
            {
                // Same cache rule as in getObjItems: no HTTP context or cache=no means the result
                // isn't stored.
                bool cache = !(HttpContext.Current == null || string.Equals(HttpContext.Current.Request["cache"], "no", StringComparison.OrdinalIgnoreCase));
                list = GetObjIndexes(setting, cache);
            }
            if (list.Count == 0)
                return new KeyValuePair<bool, int>(false, -1);
            int tid = list[0].TempletID;
            if (list.FindIndex(
                delegate(ObjIndex index) { return index.TempletID != tid; }
            ) > -1)
                return new KeyValuePair<bool, int>(false, 0);
            return new KeyValuePair<bool, int>(true, tid);
        }
        public static List<int> getCachedTids()
        {
            if (HttpContext.Current.Session["CurObjIndexes"] == null)
                GetObjIndexes(GetLastReader(null), true);
            List<ObjIndex> list = ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;
            List<int> tids = new List<int>();
            if (list != null)
            {
                foreach (ObjIndex idx in list)
                {
                    // Template ids are kept in the order they first appear in the cached indexes.
                    if (!tids.Contains(idx.TempletID))
                        tids.Add(idx.TempletID);
                }
            }
            return tids;
        }

        //获取最后浏览过的数据对应的getData_setting，优先获取缓存对应的
        public static getData_setting GetLastReader(int? readerHash = null)
        {
            // A reader looked up by hash takes priority. Next comes the reader of the index cache,
            // and last the one saved in the user profile.
            if (readerHash != null && HttpContext.Current.Session["LastReader"] != null)
            {
                var dict = (Dictionary<int, getData_setting>)HttpContext.Current.Session["LastReader"];
                getData_setting setting;
                if (dict.TryGetValue((int)readerHash, out setting))
                    return setting;
            }
            if (HttpContext.Current.Session["CurObjIndexes"] != null)
                return ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).DataReader;
            object v = HttpContext.Current.Profile.GetPropertyValue("DataReadingSetting");
            if (v.IsDbNullOrNull())
                throw new Exception("尚未浏览任何数据！");
            return (getData_setting)v;
        }

        //存储本次记录浏览所用getData_setting（使cacheObjIndex有效）
        public static void SetLastReader(getData_setting setting)
        {
            bool same = HttpContext.Current.Session["CurObjIndexes"] != null
                && ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).DataReader == setting;
            if (!same)
            {
                // The index cache is dropped before the new reader is saved, so an old index list
                // is never paired with a new reader.
                ClearObjIndexCache();
                HttpContext.Current.Profile["DataReadingSetting"] = setting;
                HttpContext.Current.Profile.Save();   // the site saves profiles only when asked (automaticSaveEnabled off)
            }
        }

        //清空缓存的记录索引
        public static void ClearObjIndexCache()
        {
            if (HttpContext.Current.Session != null) HttpContext.Current.Session.Remove("CurObjIndexes");
        }

        //改变数据记录索引缓存
        public static void CacheObjIndexes(List<ObjIndex> indexes, getData_setting setting)
        {
            if (HttpContext.Current != null)
            {
                HttpContext.Current.Session["CurObjIndexes"] = new DataIndexCache(setting, indexes);
                HttpContext.Current.Profile["DataReadingSetting"] = setting;
                if (HttpContext.Current.Session["LastReader"] == null)
                {
                    var dict = new Dictionary<int, getData_setting>();
                    // Readers are keyed by GetHashCode. A later reader with the same hash replaces
                    // the earlier entry.
                    dict.Add(setting.GetHashCode(), setting);
                    HttpContext.Current.Session["LastReader"] = dict;
                }
                else
                {
                    var dict = (Dictionary<int, getData_setting>)HttpContext.Current.Session["LastReader"];
                    dict[setting.GetHashCode()] = setting;
                }
            }
        }

        public static bool getCachedReader(int hashCode, ref getData_setting setting)
        {
            if (HttpContext.Current == null || HttpContext.Current.Session["LastReader"] == null)
                return false;
            var dict = (Dictionary<int, getData_setting>)HttpContext.Current.Session["LastReader"];
            return dict.TryGetValue(hashCode, out setting);
        }

        //buildEdit专用
        //params仅当objIndex指向的记录不存在于了包含中时不用
        //firstObjIndex以及lastObjIndex指向缓存列表的首尾数据
        public static List<CompactObj> getContextCompactObjs(List<ObjIndex> indexes, ObjIndex objIndex, out int curIndex, out ObjIndex? firstObjIndex, out ObjIndex? lastObjIndex)
        {
            curIndex = indexes.IndexOf(objIndex);
            if (curIndex > -1)
            {
                firstObjIndex = indexes[0];
                lastObjIndex = indexes[indexes.Count - 1];
                // This is a window of up to 21 indexes, starting 10 before the current one.
                // curIndex 5 in 100 gives 0..20, and curIndex 50 gives 40..60.
                int from = Math.Max(0, curIndex - 10);
                // Near the end the window is cut short. curIndex 95 in 100 gives 85..99.
                int to = Math.Min(indexes.Count - 1, from + 20);
                // each record's identifying field (the first, else the second) in the order of the list
                var sortSetting = new SortSetting(SortAccording.DefaultPosition, null, SortDirection.Ascending);
                return getCompactObjsByIndexes(indexes.GetRange(from, to - from + 1), sortSetting);
            }
            firstObjIndex = lastObjIndex = null;
            return new List<CompactObj>();
        }

        public static ObjIndex getFirstObjIndex()
        {
            if (HttpContext.Current.Session["CurObjIndexes"] == null)
            {
                getData_setting reader = GetLastReader(null);
                GetObjIndexes(reader, true);
            }
            List<ObjIndex> indexes = ((DataIndexCache)HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;
            if (indexes.Count > 0)
                return indexes[0];
            throw new Exception("没有可浏览的记录！");
        }

        //记录记录单元被更改后由过程更新缓存中对应记录单元
        public static void UpdateCache(ObjItem objItem)
        {
            if (HttpContext.Current.Session["CurObjIndexes"] != null)
            {
                //可能是指向了新的索引（最后更新时间改变）
                DataIndexCache dc = (DataIndexCache)HttpContext.Current.Session["CurObjIndexes"];
                // Moving CacheTime forward keeps the index cache valid after this edit's global
                // update, so the check in getObjItems reuses it.
                dc.CacheTime = DateTime.Now;
                HttpContext.Current.Session["CurObjIndexes"] = dc;
            }
            if (HttpContext.Current.Session["CurObjItems"] != null)
            {
                DataCache dc = (DataCache)HttpContext.Current.Session["CurObjItems"];
                dc.CacheTime = DateTime.Now;
                // The edited item replaces its cached copy in place. This relies on ObjItem
                // equality.
                if (dc.ObjItems.Contains(objItem))
                {
                    dc.ObjItems[dc.ObjItems.IndexOf(objItem)] = objItem;
                }
                HttpContext.Current.Session["CurObjItems"] = dc;
            }
        }

        //只返回一个属于限定模板的getData_setting（决定浏览界面是否显示过滤菜单）
        public static getData_setting getReaderOnlyFor(int tid)
        {
            getData_setting reader = GetLastReader(null);
            // Work on a clone, because the Advanced and ObjIndexes cases change Argument.
            reader = (getData_setting)reader.FullClone();
            switch (reader.Way)
            {
                case GettingDataWay.Templet:
                case GettingDataWay.Filter:
                    if ((reader.Way == GettingDataWay.Filter ? ((Filter)reader.Argument).TempletID : (int)reader.Argument) == tid)
                        return reader;
                    else
                        return new getData_setting(GettingDataWay.Indexes, null);
                case GettingDataWay.Directory:
                {
                    getData_setting setting = new getData_setting(GettingDataWay.Directory, (int)reader.Argument);
                    Filter tpFilter = new Filter();
                    tpFilter.TempletID = tid;
                    Dir dir = Dirs.getDirById((int)reader.Argument);
                    Templet templet = Templets.getTempletById(tid);
                    tpFilter.Name = ("目录“" + dir.DirName + "”中的《" + templet.Name + "》");
                    setting.Description = tpFilter.Name;
                    setting.Filters = new List<Filter>(1);
                    setting.Filters.Add(tpFilter);
                    return setting;
                }
                case GettingDataWay.InnerLink:
                    InnerLink link = (InnerLink)reader.Argument;
                    switch (link.Target)
                    {
                        case InnerLinkTarget.QueryResults:
                            Templet templet = Templets.getTemplet(link.TempletTable);
                            if (templet == null || templet.ID != tid)
                                return new getData_setting(GettingDataWay.Indexes, null);
                            return reader;
                        case InnerLinkTarget.Directory:
                        {
                            getData_setting setting = new getData_setting(GettingDataWay.Directory, link.TargetDirID);
                            Filter tpFilter = new Filter();
                            tpFilter.TempletID = tid;
                            Dir dir = Dirs.getDirById(link.TargetDirID);
                            Templet temp = Templets.getTempletById(tid);
                            tpFilter.Name = ("目录“" + dir.DirName + "”中的《" + temp.Name + "》");
                            setting.Description = tpFilter.Name;
                            setting.Filters = new List<Filter>(1);
                            setting.Filters.Add(tpFilter);
                            return setting;
                        }
                        default:
                            throw new Exception("意外的InnerLinkTarget枚举值！");
                    }
                case GettingDataWay.Searching:
                    SearchSetting ss = (SearchSetting)reader.Argument;
                    if (ss.RestrictTemplet && ss.TempletId != tid)
                        return new getData_setting(GettingDataWay.Indexes, null);
                    ss.RestrictTemplet = true;
                    ss.TempletId = tid;
                    reader.Argument = ss;
                    return reader;
                case GettingDataWay.Indexes:
                    var indexes = reader.Argument is Records ? ((Records)reader.Argument).ToIndexes() : (List<ObjIndex>)reader.Argument;
                    if (indexes != null)
                        indexes = indexes.FindAll(
                            delegate(ObjIndex idx) { return idx.TempletID == tid; }
                        );
                    reader.Argument = indexes;
                    return reader;
                case GettingDataWay.FilterReference:
                    var tid_filterName = (KeyValuePair<int, string>)reader.Argument;
                    if (tid_filterName.Key != tid)
                        return new getData_setting(GettingDataWay.Indexes, null);
                    return reader;
                default:
                    throw new Exception("意外的GettingDataWay枚举值！");
            }
        }

        //删除所有可删除的记录
        /// <param name="ignorePower">忽略权限判定</param>
        /// <param name="ignoreProtect">忽略模板的删除保护</param>
        /// <param name="outerTrans">在调用方的事务中删除，由调用方提交</param>
        /// <param name="syncRelated">同步删除关联模板中的记录</param>
        public static int delObjItems(int tid, DataIndexCache? dataIndex, bool ignorePower = false, bool ignoreProtect = false, System.Data.Common.DbTransaction outerTrans = null, bool syncRelated = true)
        {
            if (!ignorePower && !Power.Deletable(tid))
                throw new Exception("没有权限！");
            Database db = DatabaseFactory.CreateDatabase();
            System.Data.Common.DbCommand cmd;
            Templet templet = Templets.getTempletById(tid);
            string where;
            if (dataIndex == null)//delAll
            {
                cmd = db.GetSqlStringCommand("delete from [" + templet.TableName + "]");
                where = "1 = 1";
            }
            else
            {
                DataIndexCache data = dataIndex;
                // A null index list, or more than 200 of them, is deleted through a subquery built
                // from the reader instead of a literal id list.
                if (data.ObjIndexes == null || data.ObjIndexes.Count > 200)
                {
                    KeyValuePair<string, System.Data.Common.DbParameterCollection> kvp = getCmdByDataReader(tid, "ID", data.DataReader, !ignorePower);
                    cmd = db.GetSqlStringCommand("delete from [" + templet.TableName + "] where ID in (" + kvp.Key + ")");
                    appendParams(cmd, kvp.Value);
                    where = "ID in (" + kvp.Key + ")";
                }
                else
                {
                    // An empty selection deletes nothing and opens no connection.
                    if (data.ObjIndexes.Count == 0)
                        return 0;
                    var sbIn = new System.Text.StringBuilder();
                    data.ObjIndexes.ForEach(
                        delegate(ObjIndex idx) { sbIn.Append(idx.RecordID + ","); }
                    );
                    string sql_rids = sbIn.ToString().TrimEnd(',');
                    cmd = db.GetSqlStringCommand("delete from [" + templet.TableName + "] where ID in (" + sql_rids + ")");
                    where = "ID in (" + sql_rids + ")";
                }
                // ProcessDelProtect may change cmd. sql and where are read from it only afterwards,
                // so the final delete and the related, comment and workflow deletes skip the
                // records the protection keeps. Delete-all skips this step.
                if (!ignoreProtect)
                {
                    ProcessDelProtect(templet, cmd);//可能修改cmd，除非dataIndex为null，否则之后修改
                    where = DbHelper.getSqlCond(cmd.CommandText);
                }
            }
            string sql = cmd.CommandText;
            int count;
            using (var conn = outerTrans == null ? db.CreateConnection() : null)
            {
                if (conn != null) conn.Open();
                var trans = outerTrans ?? conn.BeginTransaction();
                try
                {
                    #region 删除关联记录（包括上一级目录为此模板中指定的关联记录、通过键关联模板中的关联记录）
                    // Related records, comments and workflow rows are deleted before the main
                    // rows, because their subqueries select from the template table through where.
                    // Once the main rows are gone, those subqueries would find nothing.
                    if (syncRelated && templet.Relations != null && templet.Relations.Count > 0)
                    {
                        foreach (Relation relation in templet.Relations)
                        {
                            if (relation.SynDelete)
                            {
                                Field keyField = Fields.getField(templet.ID, relation.KeyField);
                                Templet forTemplet = Templets.getTemplet(relation.TempletTable);
                                if (keyField != null && forTemplet != null)//字段或模板已删除
                                {
                                    TempletPower powerOfForTemplet = Power.getTempletPower(forTemplet.ID);
                                    // A missing permission throws inside the try block, so every
                                    // delete already run in this transaction is rolled back.
                                    if (!ignorePower && powerOfForTemplet.MainPower < OperatePower.Write)//非超级权限必须有修改权限
                                        throw new Exception("操作失败：同步删除“" + forTemplet.Name + "”中关联记录时出错：没有权限！");

                                    //删除关联记录的评论
                                    cmd.CommandText = "delete from Comment where Tid = " + forTemplet.ID + " and Rid in (select ID from [" + relation.TempletTable + "] where [" + relation.ForeignKeyField + "] in (select [" + relation.KeyField + "] from [" + templet.TableName + "] where " + where + "))";
                                    db.ExecuteNonQuery(cmd, trans);

                                    //删除关联的记录
                                    cmd.CommandText = "delete from [" + relation.TempletTable + "] where [" + relation.ForeignKeyField + "] in (select [" + relation.KeyField + "] from [" + templet.TableName + "] where " + where + ")";
                                    db.ExecuteNonQuery(cmd, trans);
                                }
                            }
                        }
                    }
                    #endregion

                    #region 删除评论
                    // For delete-all the where clause is "1 = 1", so every comment of the template
                    // is removed without a subquery.
                    cmd.CommandText = "delete from Comment where Tid = " + tid + (where == "1 = 1" ? "" : (" and Rid in (select ID from [" + templet.TableName + "] where " + where + ")"));
                    db.ExecuteNonQuery(cmd, trans);
                    #endregion

                    #region 删除工作流
                    if (templet.WorkFlow != null)
                    {
                        string select_WorkFlows = "select ID from WorkFlows where TempletID = " + tid + (where == "1 = 1" ? "" : (" and FormID in (select ID from [" + templet.TableName + "] where " + where + ")"));

                        // The child tables are cleared before WorkFlows, because select_WorkFlows
                        // reads WorkFlows to find the flow ids.
                        cmd.CommandText = "delete from History where FlowID in (" + select_WorkFlows + ")";
                        db.ExecuteNonQuery(cmd, trans);

                        cmd.CommandText = "delete from Tasks where FlowID in (" + select_WorkFlows + ")";
                        db.ExecuteNonQuery(cmd, trans);

                        cmd.CommandText = "delete from Snapshot where FlowID in (" + select_WorkFlows + ")";
                        db.ExecuteNonQuery(cmd, trans);

                        cmd.CommandText = "delete from BackRequest where FlowID in (" + select_WorkFlows + ")";
                        db.ExecuteNonQuery(cmd, trans);

                        cmd.CommandText = "delete from BackHistory where FlowID in (" + select_WorkFlows + ")";
                        db.ExecuteNonQuery(cmd, trans);

                        cmd.CommandText = "delete from WorkFlows where TempletID = " + tid + (where == "1 = 1" ? "" : (" and FormID in (select ID from [" + templet.TableName + "] where " + where + ")"));
                        db.ExecuteNonQuery(cmd, trans);

                        Time.LastTaskChanged = DateTime.Now;
                    }
                    #endregion

                    #region 删除记录
                    // The main delete runs last. Its row count is the value returned, and the
                    // transaction commits only after it.
                    cmd.CommandText = sql;
                    count = db.ExecuteNonQuery(cmd, trans);
                    if (outerTrans == null) trans.Commit();
                    #endregion
                }
                catch
                {
                    // Any failure undoes all the deletes, and the exception is rethrown to the
                    // caller; a caller's transaction is left to the caller.
                    if (outerTrans == null) trans.Rollback();
                    throw;
                }
            }
            cmd.Dispose();

            //更新目录索引缓存
            UpdateDirIndex(new List<Templet> { templet }, outerTrans);
            Time.SetLastUpdatedTime();
            Users.OperaLog("删除" + count + "条《" + templet.Name + "》记录");
            return count;
        }

        public static int delObjItem(int tid, int rid)
        {
            return delObjItems(tid, rid.ToString(), false);
        }
    }
}
