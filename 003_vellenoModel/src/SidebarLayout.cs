/*
 * Serializable sidebar layout: a name, the IDs of used and unused blocks, a save time and typed
 * block lists, with FullClone producing a copy through Util.FullClone.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 侧栏布局：使用中和未使用的区块，以及各种自定义区块
    /// </summary>
    [Serializable]
    public class SidebarLayout
    {
        /// <summary>
        /// Only the two ID lists and CustomBlocks are created here; CalendarBlocks, TreeBlocks and
        /// SearchBlocks stay null until assigned, so readers must check them.
        /// </summary>
        public SidebarLayout()
        {
            BlockIds = new List<string>();
            UnusedBlockIds = new List<string>();
            CustomBlocks = new List<CustomBlock>();
        }

        public string Name { get; set; }

        public List<string> BlockIds { get; set; }

        public List<string> UnusedBlockIds { get; set; }

        public DateTime SavedAt { get; set; }

        public List<CalendarBlock> CalendarBlocks { get; set; }

        public List<TreeBlock> TreeBlocks { get; set; }

        public List<SearchBlock> SearchBlocks { get; set; }

        public List<CustomBlock> CustomBlocks { get; set; }

        public SidebarLayout FullClone()
        {
            // Passes the whole layout to Util.FullClone and returns its result as the copy.
            return Util.FullClone(this);
        }
    }
}
