/*
 * Holds a blacklist or whitelist access policy with separate item lists for roles, accounts,
 * templates and custom pages, plus a default mode and a rule for users who hold several roles.
 */
namespace velleno.Model
{
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;

    /// <remarks>黑白名单策略</remarks>
    [System.Serializable]
    public class IPLimit
    {
        /// <summary>开启限制</summary>
        public bool Enable { get; set; }

        /// <summary>默认使用模式</summary>
        public LimitMode DefaultMode { get; set; }

        /// <summary>多角色受限策略</summary>
        public RolePolicy RolePolicy { get; set; }

        /// <summary>角色限制</summary>
        public List<LimitItem> Roles { get; set; }

        /// <summary>账户限制</summary>
        public List<LimitItem> Users { get; set; }

        /// <summary>模板限制</summary>
        public List<LimitItem> Templets { get; set; }

        /// <summary>自研页面限制</summary>
        public List<LimitItem> Pages { get; set; }

        /// <summary>
        /// Builds a disabled policy in whitelist mode using LimitOnAny, where a user is restricted
        /// if any of their roles is. Every list is created empty, so they can be iterated without
        /// null checks.
        /// </summary>
        public IPLimit()
        {
            Enable = false;
            DefaultMode = LimitMode.WhiteList;
            RolePolicy = RolePolicy.LimitOnAny;
            Roles = new List<LimitItem>();
            Users = new List<LimitItem>();
            Templets = new List<LimitItem>();
            Pages = new List<LimitItem>();
        }


    }
}
