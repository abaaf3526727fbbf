using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 关联查询以表格显示时的设置
    /// </summary>
    [Serializable]
    public class QueryRender
    {
        public List<QueryRenderField> Fields { get; set; }

        /// <summary>
        /// 每页条数，如“10”或“10,20”
        /// </summary>
        public string PageSize { get; set; }

        /// <summary>
        /// 显示序号列
        /// </summary>
        public bool ShowOrderNumber { get; set; }

        /// <summary>
        /// 表格的 CSS 类名
        /// </summary>
        public string ClassNames { get; set; }

        public bool FullWidth { get; set; }
    }
}
