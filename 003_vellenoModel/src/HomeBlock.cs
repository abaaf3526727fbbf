/*
 * Base for home and sidebar blocks; each new block gets an ID made of "B_" plus Util.RanCode(5).
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 首页和侧栏中各种区块的基类
    /// </summary>
    [Serializable]
    public class HomeBlock
    {
        public string ID;
        public string Title;

        public HomeBlock()
        {
            this.ID = "B_" + Util.RanCode(5);
            this.Title = null;
        }
    }
}
