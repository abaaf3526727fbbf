/*
 * Describes how records of this template are produced from a source template's records. Condition
 * selects the source records, and Target lists where the generator can be used.
 */
using System;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 从源模板（SourceTemplet）的记录生成本模板记录的生成器。Maps 以本模板的字段为键，值为源字段。
    /// </summary>
    [Serializable]
    public class Generator
    {
        public Generator()
        {
            // Both collections start empty, while Condition starts null.
            Maps = new SerializableDictionary<string, string>();
            Target = new StringCollection();
        }

        /// <summary>
        /// A string, unlike the integer template IDs used in GeneratorContext.
        /// </summary>
        public string SourceTemplet { get; set; }

        public Filter Condition { get; set; }

        public SerializableDictionary<string, string> Maps { get; set; }

        /// <summary>
        /// 可以使用生成器的位置
        /// </summary>
        public StringCollection Target { get; set; }

        /// <summary>
        /// 生成后删除源记录
        /// </summary>
        public bool DelSource { get; set; }

        /// <summary>
        /// 生成后打开编辑
        /// </summary>
        public bool ToEdit { get; set; }
    }
}
