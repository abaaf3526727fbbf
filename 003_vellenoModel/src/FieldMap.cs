using System;

namespace velleno.Model
{
    /// <summary>
    /// 流程步骤办理时写入记录字段的值：Value 为写入的值或 $NextNode$ 等变量，MentFormat 为写入意见时的格式
    /// </summary>
    [Serializable]
    public class FieldMap
    {
        public string FieldName { get; set; }

        public string Value { get; set; }

        public MentFormat MentFormat { get; set; }
    }
}
