using System.Collections.Generic;

namespace velleno
{
    // Members the site's AI pages (004 aichat, ai, api/ai) call on Templets.
    public static partial class Templets
    {
        /// <summary>
        /// AI 给出的过滤器（字段以字段名指定）对应的模板 tid 的过滤器；没有条件时为 null。
        /// </summary>
        public static Filter MapFilterByDto(velleno.Dto.Filter df, int tid)
        {
            if (df == null || df.Filters == null || df.Filters.Count == 0) return null;
            return ToFilter(df, tid, new Dictionary<string, string>());
        }

        /// <summary>
        /// AI 给出的排序（以字段名指定排序字段）；没有排序字段时为 null。
        /// </summary>
        public static SortSetting MapSortByDto(velleno.Dto.Sort sort)
        {
            if (sort == null || string.IsNullOrEmpty(sort.SortBy)) return null;
            return new SortSetting(SortAccording.Field, sort.SortBy, sort.Direction == velleno.Dto.SortDirection.Desc ?
                System.Web.UI.WebControls.SortDirection.Descending : System.Web.UI.WebControls.SortDirection.Ascending);
        }
    }
}
