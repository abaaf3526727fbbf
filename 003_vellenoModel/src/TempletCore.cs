/*
 * Holds a compact template description: ID, name and whether input is required, all set by the
 * constructor.
 */
namespace velleno.Model
{
    using System.ComponentModel.DataAnnotations;

    /// <remarks>模板精简信息</remarks>
    [System.Serializable]
    public struct TempletCore
    {
        /// <summary>ID</summary>
        public int ID { get; set; }

        /// <summary>名称</summary>
        public string Name { get; set; }

        /// <summary>必须输入</summary>
        public bool Required { get; set; }

        public TempletCore(int id, string name, bool required)
        {
            ID = id;
            Name = name;
            Required = required;
        }
    }
}
