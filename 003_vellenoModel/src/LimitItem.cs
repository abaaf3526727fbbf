/*
 * Describes one access-limit entry: the role, account or IP it applies to, an optional mode and a
 * list of IPs.
 */
namespace velleno.Model
{
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;

    /// <summary>黑白名单限制</summary>
    public class LimitItem
    {
        /// <summary>角色、账户或IP</summary>
        public string Item { get; set; }

        /// <summary>
        /// Nullable, so an entry can leave its mode unset. List has no initializer and starts as
        /// null.
        /// </summary>
        private LimitMode? _Mode;
        /// <summary>模式</summary>
        public LimitMode? Mode
        {
            get { return _Mode; }
            set { _Mode = value; }
        }

        /// <summary>IP列表</summary>
        public List<string> List { get; set; }

    }
}
