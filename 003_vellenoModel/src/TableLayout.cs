/*
 * Describes one named layout of a table view and the column position type it uses. A layout lists
 * hidden columns, the style, search link, scrolling, filter, thumbnails, page size and an optional
 * footer function. Fields maps an int key to a ColPosition that gives each column's index and
 * width.
 */
using System;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 每种表格视图都囊括的有关表格视图表格布局的设置。
    /// </summary>
    [Serializable]
    public class TableLayout
    {
        private string layoutName;

        public TableLayout()
        {
            // Setting the field directly skips the Name setter, so a new TableLayout has a null
            // Name even though the setter rejects null.
            layoutName = null;
            HiddenCols = new StringCollection();
            TableStyle = TableStyle.BothGrid;
            SearchLayout = null;
            ShowOverflow = false;
            ShowFilter = true;
            ShowThumbs = false;
            // A new layout shows 15 rows per page.
            PageSize = 15;
            FooterFunction = null;
            Fields = new SerializableDictionary<int,ColPosition>();
        }

        /// <summary>
        /// 表格视图版式的名称。不同的布局可以按不同的系统级从责人员的Role绑定登陆者来选择最终呈现给该登陆者的表格版式。
        /// </summary>
        public string Name
        {
            get { return layoutName; }
            set
            {
                // Only null is rejected here. An empty string is accepted, and TableSetting's
                // automatic layout depends on that.
                layoutName = value ?? throw new Exception("版式名称不能为空！");
            }
        }

        /// <summary>
        /// 需要隐藏得字段的列名
        /// </summary>
        public StringCollection HiddenCols { get; set; }

        /// <summary>
        /// 表格视图模式
        /// </summary>
        public TableStyle TableStyle { get; set; }

        /// <summary>
        /// 搜索对应的表格布局
        /// </summary>
        public string SearchLayout { get; set; }

        /// <summary>
        /// 表格是否垂直滚动
        /// </summary>
        public bool ShowOverflow { get; set; }

        /// <summary>
        /// 是否显示筛选菜单
        /// </summary>
        public bool ShowFilter { get; set; }

        /// <summary>
        /// 是否显示缩略图
        /// </summary>
        public bool ShowThumbs { get; set; }

        /// <summary>
        /// 表格每页显示的行数
        /// </summary>
        public int PageSize { get; set; }

        /// <summary>
        /// 表格底部计算各行的统计值
        /// </summary>
        public ComputeFunction? FooterFunction { get; set; }

        /// <summary>
        /// 表格中各个字段的位置信息
        /// </summary>
        public SerializableDictionary<int, ColPosition> Fields { get; set; }

        /// <summary>
        /// This follows the ShouldSerializeX pattern used by XmlSerializer, so FooterFunction is
        /// left out of the output when it has no value.
        /// </summary>
        public bool ShouldSerializeFooterFunction()
        {
            return this.FooterFunction.HasValue;
        }
    }

    /// <summary>
    /// 列位置结构
    /// </summary>
    [Serializable]
    public struct ColPosition
    {
        /// <summary>
        /// 列位置
        /// </summary>
        public int Index;
        /// <summary>
        /// 列宽
        /// </summary>
        public int Width;

        /// <summary>
        /// 构造新列位置
        /// </summary>
        public ColPosition(int colIndex, int width)
        {
            // ColPosition is a struct. A value read from Fields is a copy, so changing its Index
            // or Width has no effect until it is stored back.
            Index = colIndex;
            Width = width;
        }
    }

}
