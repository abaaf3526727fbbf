/*
 * Serializable cache entry for one user's powers: the role power, maps of per-template
 * TempletPower and per-directory OperatePower, and the time it was built.
 */
using System;
using System.Collections.Concurrent;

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
            // ConcurrentDictionary lets several threads read and add entries of a shared cached
            // context without extra locking.
            TempletPowers = new ConcurrentDictionary<int, TempletPower>();
            DirPowers = new ConcurrentDictionary<int, OperatePower>();
            // Stamped with local time at creation; CachedTime is an alias of dtCache with no
            // separate storage.
            dtCache = DateTime.Now;
        }

        public RolePower RolePower { get; set; }

        public ConcurrentDictionary<int, TempletPower> TempletPowers { get; set; }

        public ConcurrentDictionary<int, OperatePower> DirPowers { get; set; }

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
