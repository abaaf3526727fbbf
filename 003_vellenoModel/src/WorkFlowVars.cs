using System;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 工作流的全局设置
    /// </summary>
    [Serializable]
    public class WorkFlowVars
    {
        public WorkFlowVars()
        {
            Enabled = true;
            UnitLevels = new StringCollection();
        }

        public bool Enabled { get; set; }

        /// <summary>
        /// 可以查看他人流程的同事
        /// </summary>
        public Colleague ViewableUsers { get; set; }

        /// <summary>
        /// 可以查看记录的同事
        /// </summary>
        public Colleague ViewPowerFlags { get; set; }

        /// <summary>
        /// 可以不选办理人而发给的同事
        /// </summary>
        public Colleague AllowEmptyUser { get; set; }

        /// <summary>
        /// 各级机构的名称，下标为机构的层级
        /// </summary>
        public StringCollection UnitLevels { get; set; }

        /// <summary>
        /// 下级机构的负责人视为直接下级
        /// </summary>
        public bool SubRectorDirectly { get; set; }
    }
}
