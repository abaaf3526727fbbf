using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 模板的搜索布局
    /// </summary>
    [Serializable]
    public class Search
    {
        public List<SearchLayout> Layouts { get; set; }

        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }
    }
}
