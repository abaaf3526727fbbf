using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 缓存的一个用户的权限：系统权限、各模板和各目录的权限
    /// </summary>
    [Serializable]
    public class UserPowerContext
    {
        public UserPowerContext()
        {
            TempletPowers = new Dictionary<int, TempletPower>();
            DirPowers = new Dictionary<int, OperatePower>();
            dtCache = DateTime.Now;
        }

        public RolePower RolePower { get; set; }

        public Dictionary<int, TempletPower> TempletPowers { get; set; }

        public Dictionary<int, OperatePower> DirPowers { get; set; }

        /// <summary>
        /// 缓存的时间
        /// </summary>
        public DateTime dtCache { get; set; }

        public DateTime CachedTime
        {
            get { return dtCache; }
            set { dtCache = value; }
        }
    }
}
