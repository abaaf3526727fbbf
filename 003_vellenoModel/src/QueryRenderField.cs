/*
 * One column of a related-query table: source field, header name, width and alignment.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 关联查询表格中的一列
    /// </summary>
    [Serializable]
    public class QueryRenderField
    {
        /// <summary>
        /// The empty constructor lets serializers such as XmlSerializer create instances; the other
        /// fills all four properties at once.
        /// </summary>
        public QueryRenderField()
        {
        }

        public QueryRenderField(string fieldName, string name, int width, Alignment align)
        {
            FieldName = fieldName;
            Name = name;
            Width = width;
            Align = align;
        }

        public string FieldName { get; set; }

        public string Name { get; set; }

        public int Width { get; set; }

        public Alignment Align { get; set; }
    }
}
