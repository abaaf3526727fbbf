/*
 * One home column: its index and the IDs of its blocks, in order.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 首页的一栏及其中区块的ID
    /// </summary>
    [Serializable]
    public class HomeZone
    {
        public HomeZone()
        {
            BlockIds = new List<string>();
        }

        public HomeZone(int index, List<string> blockIds)
        {
            Index = index;
            // Stores the given list itself, not a copy, so later changes to that list show up
            // here; null is accepted.
            BlockIds = blockIds;
        }

        public int Index { get; set; }

        public List<string> BlockIds { get; set; }
    }
}
