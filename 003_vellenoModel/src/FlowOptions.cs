using System;

namespace velleno.Model
{
    /// <summary>
    /// 流程的选项
    /// </summary>
    [Serializable]
    public class FlowOptions
    {
        /// <summary>
        /// 流程标题的模板，[字段名] 处填入记录中的值
        /// </summary>
        public string SubjectTemplate { get; set; }

        /// <summary>
        /// 按模板自动生成标题
        /// </summary>
        public bool AutoSubject { get; set; }

        /// <summary>
        /// 发起时填写计划完成时间
        /// </summary>
        public bool PlanTime { get; set; }

        /// <summary>
        /// 超时的步骤自动处理
        /// </summary>
        public bool AutoProcess { get; set; }
    }
}
