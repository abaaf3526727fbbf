/*
 * Names a layout and holds its HTML template as one string. The empty constructor is for
 * serializers.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 自由布局：以 HTML 排列字段
    /// </summary>
    [Serializable]
    public class FreeLayout
    {
        public FreeLayout()
        {
        }

        public FreeLayout(string name, string htmlTemplet)
        {
            Name = name;
            HtmlTemplet = htmlTemplet;
        }

        public string Name { get; set; }

        public string HtmlTemplet { get; set; }
    }
}
