/*
 * Holds a template's search layouts, default layout and rules, and finds a layout by name.
 */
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

        public string DefaultLayout { get; set; }

        /// <summary>
        /// 用户可以切换布局
        /// </summary>
        public bool LayoutChangable { get; set; }

        public SearchLayout FindLayout(string name)
        {
            // Exact, case-sensitive match on Name; returns the first match, or null when Layouts
            // is null or nothing matches.
            return Layouts == null ? null : Layouts.Find(l => l.Name == name);
        }
    }
}
