/*
 * One filter condition, kept in public fields that XmlSerializer writes out with the rest of a
 * Filter.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 过滤器中的一个条件。BoolValue 用于是/否字段，Value2 用作“介于”的末端值。
    /// CondIndex 是条件在过滤器中的序号（从 1 开始）。
    /// </summary>
    [Serializable]
    public class FilterCondition
    {
        public string FieldName;
        public CondOperator Operator;
        public string Value1;
        public string Value2;
        public bool BoolValue;
        public DataType DataType;
        public int CondIndex;

        /// <summary>
        /// 条件字段的输入提示所用的分隔符，多值字段按它拆分关键字
        /// </summary>
        public string TargetAcDelimiterChars;

        public FilterCondition Clone()
        {
            // MemberwiseClone copies every field, so assigning a new value to a field of the copy
            // leaves the source condition unchanged.
            return (FilterCondition)MemberwiseClone();
        }
    }
}
