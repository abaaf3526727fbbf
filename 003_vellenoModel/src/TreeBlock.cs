/*
 * Settings for a tree block: a title, a Templet, a filter, a GroupBy field, an expansion depth, an
 * optional view and a layout. Its ID is "B_" followed by a random code.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class TreeBlock
    {
        /// <summary>块唯一标识符，始于一个字母B以区别于数据展现块</summary>
        public string ID;
        public string Title;
        public int TempletID;
        public string Filter;
        public string GroupBy;
        public int ExpandDeep;
        public DataViews? View;
        public string Layout;

        public TreeBlock()
        {
            this.ID = "B_" + Util.RanCode(5);
            this.Title = null;
            this.TempletID = 0;
            this.Filter = null;
            this.GroupBy = null;
            // The depth starts at 1, while View and Layout start as null.
            this.ExpandDeep = 1;
            this.View = null;
            this.Layout = null;
        }
    }
}
