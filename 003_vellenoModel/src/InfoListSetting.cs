/*
 * Per-user list settings. A new instance shows 20 items per page; the other two settings start at
 * their enums' zero values.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 用户的信息列表设置，保存在用户配置中
    /// </summary>
    [Serializable]
    public class InfoListSetting
    {
        public InfoListSetting()
        {
            PageSize = 20;
        }

        public int PageSize { get; set; }

        public InfoSortMode SortMode { get; set; }

        public InfoListMode ListMode { get; set; }
    }
}
