/*
 * Holds two plain ints, set together by the constructor; what the second one means depends on the
 * layout that reads it.
 */
namespace velleno.Model
{
    /// <summary>
    /// 字段在布局中的位置：列（或行）序号，以及行序号或列宽
    /// </summary>
    public struct FieldPosition
    {
        public int ColIndex;
        public int RowIndex_ColWidth;

        public FieldPosition(int colIndex, int rowIndexOrColWidth)
        {
            ColIndex = colIndex;
            RowIndex_ColWidth = rowIndexOrColWidth;
        }
    }
}
