/*
 * A named block of HTML for the edit view. The Name setter rejects null or empty names, and the
 * parameterless constructor sets Name to Util.RanCode(4) so that a new instance passes that check.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class EditLayout
    {
        private string layoutName;

        public EditLayout()
        {
            Name = Util.RanCode(4);
            Html = null;
        }

        /// <summary>
        /// A null or empty name throws from the Name setter before Html is assigned.
        /// </summary>
        public EditLayout(string name, string html)
        {
            Name = name;
            Html = html;
        }

        public string Name
        {
            get { return layoutName; }
            set
            {
                if (string.IsNullOrEmpty(value))
                {
                    throw new Exception("版式名称不能为空！");
                }
                layoutName = value;
            }
        }
        public string Html { get; set; }
    }
}
