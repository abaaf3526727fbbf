/*
 * Settings for a search block: a title, a Templet ID and a search layout. Its ID is "B_" followed
 * by a random code.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class SearchBlock
    {
        /// <summary>块唯一标识符，始于一个字母B以区别于数据展现块</summary>
        public string ID;
        public string Title;
        public int TempletID;
        public SearchLayout SearchLayout;

        public SearchBlock()
        {
            this.ID = "B_" + Util.RanCode(4);
            this.Title = null;
            this.TempletID = 0;
            this.SearchLayout = null;
        }
    }
}
