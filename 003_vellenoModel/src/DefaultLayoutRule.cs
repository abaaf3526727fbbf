using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 默认布局规则：属于 Roles 的用户（并且记录满足 Condition 时）使用名为 Layout 的布局
    /// </summary>
    [Serializable]
    public class DefaultLayoutRule
    {
        public string[] Roles { get; set; }

        public Filter Condition { get; set; }

        public string Layout { get; set; }
    }
}
