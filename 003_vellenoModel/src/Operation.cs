using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 运营中心中的一项：属于 Roles 的用户可以看到满足 Condition 的记录
    /// </summary>
    [Serializable]
    public class Operation
    {
        public string ID { get; set; } = Util.RanCode(6);

        public string Name { get; set; }

        /// <summary>
        /// 执行前的提示
        /// </summary>
        public string Prompt { get; set; }

        public string[] Roles { get; set; }

        public Filter Condition { get; set; }

        /// <summary>
        /// 动作：给字段赋值
        /// </summary>
        public List<Action> Actions { get; set; } = new List<Action>();
    }
}
