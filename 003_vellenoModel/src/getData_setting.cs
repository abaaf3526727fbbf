/*
 * Serializable request for fetching data: a GettingDataWay with its argument, extra filters, sort,
 * paging, and power and cache switches. Constructors chain from the fullest down to the
 * parameterless one, and FullClone gives a copy whose mutable parts are separate.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 取数据的方式和参数。Argument 随方式而不同：模板ID、目录ID、Filter、InnerLink、SearchSetting、List&lt;ObjIndex&gt;，
    /// 或 KeyValuePair&lt;int, string&gt;（模板ID和过滤器名称）。
    /// </summary>
    [Serializable]
    public class getData_setting
    {
        public getData_setting()
        {
            // Every constructor ends up here, so PageSize is int.MaxValue unless the longest
            // overload replaces it.
            PageSize = int.MaxValue;
        }

        public getData_setting(GettingDataWay way)
            : this()
        {
            Way = way;
        }

        public getData_setting(GettingDataWay way, object argument)
            : this(way)
        {
            Argument = argument;
        }

        /// <summary>
        /// Chains through (way, argument) and (way) to the parameterless constructor, then
        /// overwrites PageSize with pageSize; Filters, Fresh and Description keep their defaults.
        /// </summary>
        public getData_setting(GettingDataWay way, object argument, SortSetting sortSetting, bool getAll, int pageSize, int pageIndex = 0, bool ignorePower = false)
            : this(way, argument)
        {
            SortSetting = sortSetting;
            GetAll = getAll;
            PageSize = pageSize;
            PageIndex = pageIndex;
            IgnorePower = ignorePower;
        }

        public GettingDataWay Way { get; set; }

        public object Argument { get; set; }

        /// <summary>
        /// 附加的过滤器
        /// </summary>
        public List<Filter> Filters { get; set; }

        public SortSetting SortSetting { get; set; }

        public bool GetAll { get; set; }

        public int PageSize { get; set; }

        public int PageIndex { get; set; }

        public bool IgnorePower { get; set; }

        /// <summary>
        /// 不使用缓存，重新读取
        /// </summary>
        public bool Fresh { get; set; }

        public string Description { get; set; }

        /// <summary>
        /// 深拷贝：Argument 中的过滤器和索引列表以及附加过滤器都复制一份
        /// </summary>
        public object FullClone()
        {
            // MemberwiseClone first copies every property by reference; the shared mutable ones
            // are replaced below.
            var s = (getData_setting)MemberwiseClone();
            // Only Filter, List<ObjIndex> and SearchSetting arguments are copied; other kinds,
            // such as a template ID or an InnerLink, stay as they are, and the list copy is a new
            // list holding the same ObjIndex items.
            if (Argument is Filter)
                s.Argument = ((Filter)Argument).FullClone();
            else if (Argument is List<ObjIndex>)
                s.Argument = new List<ObjIndex>((List<ObjIndex>)Argument);
            else if (Argument is SearchSetting)
                s.Argument = ((SearchSetting)Argument).Clone();
            // Each filter is cloned and null entries stay null, so editing the copy's filters
            // leaves the original's alone; SortSetting gets a memberwise Clone.
            if (Filters != null)
                s.Filters = Filters.ConvertAll(f => f == null ? null : f.FullClone());
            if (SortSetting != null)
                s.SortSetting = SortSetting.Clone();
            // Returned as object, so callers cast it back to getData_setting.
            return s;
        }
    }
}
