/*
 * Carries the source and target template IDs, the source data, a key field pair and its value, a
 * sort, and the number of records generated.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 由一条记录生成另一模板的记录时的上下文
    /// </summary>
    public class GeneratorContext
    {
        public int SourceTempletID { get; set; }

        public int TargetTempletID { get; set; }

        /// <summary>
        /// 源数据：getData_setting 或记录的索引
        /// </summary>
        public object SourceData { get; set; }

        public int KeyFieldID { get; set; }

        public int ForeignFieldID { get; set; }

        public string KeyFieldValue { get; set; }

        public SortSetting Sort { get; set; }

        /// <summary>
        /// 生成的记录数
        /// </summary>
        public int Count { get; set; }
    }
}
