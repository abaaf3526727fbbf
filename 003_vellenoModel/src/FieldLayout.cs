/*
 * Pairs a field's name with its column width. The empty constructor is for serializers; the other
 * sets both values at once.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 报表中一个字段列的宽度
    /// </summary>
    [Serializable]
    public class FieldLayout
    {
        public FieldLayout()
        {
        }

        public FieldLayout(string fieldName, int columnWidth)
        {
            FieldName = fieldName;
            ColumnWidth = columnWidth;
        }

        public string FieldName { get; set; }

        public int ColumnWidth { get; set; }
    }
}
