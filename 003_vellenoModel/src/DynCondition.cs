/*
 * Plain public fields with no logic. Each instance describes one comparison.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 动态条件：数据源模板的字段（SourceField）与当前记录的字段（TargetField）按运算符比较；
    /// CondValue 是目标字段的取值已知时的固定值。
    /// </summary>
    [Serializable]
    public class DynCondition
    {
        public string SourceField;
        public CondOperator Operator;
        public string TargetField;
        public string CondValue;
    }
}
