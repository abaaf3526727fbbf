using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 详情页的设置：自由布局的 HTML 模板和默认布局
    /// </summary>
    [Serializable]
    public class DetailSetting
    {
        public List<FreeLayout> HtmlTemplets { get; set; } = new List<FreeLayout>();

        /// <summary>
        /// 正在编辑的 HTML 模板的名称
        /// </summary>
        public string CurrentHtmlTemplet { get; set; }

        public string DefaultLayout { get; set; }

        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }

        /// <summary>
        /// 用户可以切换布局
        /// </summary>
        public bool LayoutChangable { get; set; }

        /// <summary>
        /// 详情页的最大宽度（CSS 值）
        /// </summary>
        public string MaxWidth { get; set; }

        /// <summary>
        /// 字段名列的宽度
        /// </summary>
        public int FieldNameWidth { get; set; }

        public FreeLayout FindLayout(string name)
        {
            return HtmlTemplets == null ? null : HtmlTemplets.Find(l => l.Name == name);
        }

        /// <summary>
        /// 指定名称的布局，没有时为默认布局
        /// </summary>
        public FreeLayout GetLayout(string name)
        {
            return FindLayout(name) ?? FindLayout(DefaultLayout);
        }
    }
}
