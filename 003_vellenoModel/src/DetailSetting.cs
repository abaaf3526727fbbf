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
        public List<FreeLayout> HtmlTemplets { get; set; }

        /// <summary>
        /// 正在编辑的 HTML 模板的名称
        /// </summary>
        public string CurrentHtmlTemplet { get; set; }

        public string DefaultLayout { get; set; }

        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }
    }
}
