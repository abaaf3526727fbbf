using System;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 办理人（或接收人）的设定：指定的用户、角色、机构，以及与某个相关用户（发起者、上一步办理人……）之间的同事关系。
    /// 以 XML 保存。
    /// </summary>
    [Serializable]
    public class Executor
    {
        public Executor()
        {
            // ExecutorMode 没有 0 值，XmlSerializer 不接受未定义的值
            ExecutorMode = ExecutorMode.Assigned;
        }

        public ExecutorMode ExecutorMode { get; set; }

        public StringCollection Users { get; set; }

        public StringCollection Roles { get; set; }

        public List<int> Units { get; set; }

        /// <summary>
        /// 机构中的哪些成员
        /// </summary>
        public UnitMemberType MemberOfUnit { get; set; }

        /// <summary>
        /// 记录中保存用户的字段
        /// </summary>
        public StringCollection Fields { get; set; }

        public string UserField { get; set; }

        public RelatedUser RelatedUser { get; set; }

        /// <summary>
        /// RelatedUser 为指定用户时的用户（可为字段代码）
        /// </summary>
        public string RelateAssigned { get; set; }

        public Colleague RelatedColleague { get; set; }

        // a field: the pages set its level and members in place
        public UnitLevelMember DirectLevelMember;

        /// <summary>
        /// 排除的用户
        /// </summary>
        public RelatedUser Excluded { get; set; }

        /// <summary>
        /// 排除的用户（用户名）
        /// </summary>
        public StringCollection ExcludeAssigned { get; set; }
    }
}
