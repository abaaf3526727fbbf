using System;
using System.Xml.Serialization;

namespace velleno.Model
{
    /// <summary>
    /// 默认布局规则：属于 Roles 的用户（与 Operator 组合记录满足 Condition，与 MobOperator 组合是否在手机上）使用名为
    /// DefaultLayout 的布局
    /// </summary>
    [Serializable]
    public class DefaultLayoutRule
    {
        /// <summary>A new rule's own id, by which the layout pages edit and delete it</summary>
        public string ID { get; set; } = Util.RanCode(6);

        public string[] Roles { get; set; }

        public Filter Condition { get; set; }

        /// <summary>
        /// 角色与条件之间的逻辑关系
        /// </summary>
        public LogicOperator Operator { get; set; }

        /// <summary>
        /// 只用于手机（true）或电脑（false），空时不区分
        /// </summary>
        public bool? ForMobile { get; set; }

        /// <summary>
        /// 角色与手机条件之间的逻辑关系
        /// </summary>
        public LogicOperator MobOperator { get; set; }

        public string DefaultLayout { get; set; }

        /// <summary>
        /// 以逗号连接的角色
        /// </summary>
        [XmlIgnore]
        public string Role
        {
            get { return Roles == null ? null : string.Join(",", Roles); }
            set { Roles = string.IsNullOrEmpty(value) ? null : value.Split(','); }
        }
    }
}
