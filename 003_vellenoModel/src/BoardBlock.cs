/*
 * Data model for a home-page board block. A BoardBlock wraps one Board, and the Board holds a list
 * of BoardItem entries plus an Order string. Each constructor fills in defaults, so a new block
 * starts with an empty item list and no order.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    [Serializable]
    public class BoardBlock : HomeBlock
    {
        public Board Board;

        public BoardBlock()
        {
            this.Board = new Board();
        }
    }

    [Serializable]
    public class Board
    {
        public List<BoardItem> Items { get; set; }
        public string Order { get; set; }

        public Board()
        {
            this.Items = new List<BoardItem>();
            this.Order = null;
        }
    }

    [Serializable]
    public class BoardItem
    {
        /// <summary>ID为字母S后接5个字母和数字的混合</summary>
        public string ID { get; set; }
        public string Templet { get; set; }
        public string Filter { get; set; }
        public ComputeFunction Compute { get; set; }
        public Sort? Sort { get; set; }
        public string FieldName { get; set; }
        /// <summary>忽略权限检查</summary>
        public bool IgnorePower { get; set; }

        public BoardItem()
        {
            this.ID = "S" + Util.RanCode(5);
            this.Templet = null;
            this.Filter = null;
            // Counting is the default computation. Sort, FieldName, Templet and Filter stay null
            // until they are set.
            this.Compute = ComputeFunction.count;
            this.Sort = null;
            this.FieldName = null;
            this.IgnorePower = false;
        }
    }
}
