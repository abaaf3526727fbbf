/*
 * Holds a compact back-end description of one form field: ID, name, data type, editor height,
 * whether it takes a full row and whether input is required.
 */
namespace velleno.Model
{
    using System.ComponentModel.DataAnnotations;

    /// <remarks>后台表单字段精简信息</remarks>
    [System.Serializable]
    public struct FieldCore
    {
        /// <summary>ID</summary>
        public int ID { get; set; }

        /// <summary>名称</summary>
        public string Name { get; set; }

        /// <summary>类型</summary>
        public string DataType { get; set; }

        /// <summary>编辑框高度</summary>
        public int Height { get; set; }

        /// <summary>独占一行</summary>
        public bool FullRow { get; set; }

        /// <summary>必须输入</summary>
        public bool Required { get; set; }

        /// <summary>
        /// Sets all six properties at once. The struct's default value instead leaves Name and
        /// DataType null, numbers zero and both flags false.
        /// </summary>
        public FieldCore(int id, string name, string dataType, int height, bool isFullRow, bool required)
        {
            ID = id;
            Name = name;
            DataType = dataType;
            Height = height;
            FullRow = isFullRow;
            Required = required;
        }
    }
}
