using System;

namespace velleno.Model
{
    /// <summary>
    /// 变量字段的设置，以 XML 保存在字段选项中。日期时间变量的 Argument 是 DateTimeType 的名称。
    /// </summary>
    [Serializable]
    public class VarSetting
    {
        public VarSetting()
        {
        }

        public VarSetting(Variable variableType, bool updateOnEdit)
        {
            VariableType = variableType;
            UpdateOnEdit = updateOnEdit;
        }

        public Variable VariableType { get; set; }

        public object Argument { get; set; }

        /// <summary>
        /// 修改记录时更新为当前值
        /// </summary>
        public bool UpdateOnEdit { get; set; }
    }
}
