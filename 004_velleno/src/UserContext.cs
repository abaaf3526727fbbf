/*
 * Builds and caches per-user session data: identity, role power, admin flags, roles and hotline
 * membership, all computed once in the constructor. FlowStartable and FastMenu results are kept in
 * the shared HttpRuntime cache under keys derived from the user name. A cached entry is reused
 * only while its CacheTime is later than both Time.LastTempletChanged and Time.LastPowerChanged,
 * so changes to templates or permissions force a rebuild.
 */
using System;
using System.Web;
using velleno.Model;
using System.Web.Security;
namespace velleno
{
    /// <summary>
    ///     用户上下文
    /// </summary>
    [Serializable]
    public class UserContext
    {
        /// <summary> 用户信息 </summary>
        public UserInfo UserInfo;
        /// <summary> 是否有数据管理权限（具有数据管理权限的用户能引用其他人共享的模板，有管理数据的权限） </summary>
        public bool DataAdmin;
        /// <summary> 是否有设计模板权限 </summary>
        public bool TempletAdmin;
        /// <summary> 是否读取弹出帮助 </summary>
        public bool AllowPopHelper;
        /// <summary> 用户角色权限 </summary>
        public RolePower RolePower ;
        /// <summary> 用户所属角色 </summary>
        public readonly string[] Roles;
        /// <summary> 缓存时间（用来验证缓存是否过期） </summary>
        public DateTime CachedTime;

        /// <summary>
        ///     是否有可快速启动的流程；
        ///     流程模板或权限修改后会自动更新
        /// </summary>
        public bool FlowStartable
        {
            // A miss is stored through the cache indexer, with no expiration. The entry is
            // replaced only after a later template or permission change makes it stale.
            get
            {
                string key = UserInfo.UserName + "_FlowStartable";
                var cache = HttpRuntime.Cache[key] as StartableCache;

                if ( cache != null && cache.CacheTime > Time.LastTempletChanged && cache.CacheTime > Time.LastPowerChanged ) return cache.Startable;
                else
                {
                    bool flowStartable = wf.FlowStartable( this.UserInfo );
                    HttpRuntime.Cache[key] = new StartableCache( flowStartable );
                    return flowStartable;
                }
            }
        }

        /// <summary>
        ///     快速菜单（为了加快显示速度，该菜单会被缓存，权限修改后重新生成）
        /// </summary>
        public string FastMenu
        {
            // Anonymous requests get null. Mobile and desktop menus use separate keys, "_m" and
            // "_pc", because their content differs.
            get
            {
                if ( !HttpContext.Current.Request.IsAuthenticated ) return null;
                bool isMobile = Util.IsMobile();
                string key = UserInfo.UserName + ( isMobile ? "_m" : "_pc" );
                var cache = HttpRuntime.Cache[key] as FastMenuCache;

                if ( cache != null && cache.CacheTime > Time.LastPowerChanged && cache.CacheTime > Time.LastTempletChanged ) return cache.Menu;
                else
                {
                    string content;

                    // The mobile menu reads FlowStartable, which may fill that cache as a side
                    // effect.
                    if ( isMobile ) content = ui.getNavMenu_Mobile( true, UserInfo, FlowStartable, RolePower, TempletAdmin, DataAdmin );
                    else content = ui.getNavMenu_Pc( RolePower, TempletAdmin, DataAdmin );

                    // The entry has a sliding 10-hour expiry and high priority, so it survives
                    // longer under memory pressure.
                    HttpRuntime.Cache.Insert( key, new FastMenuCache( content ), null, DateTime.MaxValue,
                        TimeSpan.FromHours( 10 ), System.Web.Caching.CacheItemPriority.High, null );
                    return content;
                }
            }
        }

        /// <summary>
        ///  是否是呼叫中心成员
        /// </summary>
        public bool IsCaller;

        public UserContext()
        {
            UserInfo = Users.getCurrentUser();
            RolePower rp = Power.getRolePower();
            RolePower = rp;
            // Both flags run the same template query. A system admin short-circuits it, and
            // otherwise any template with full operate power grants the flag.
            DataAdmin = rp.SysAdmin || Templets.getTemplets( OperatePower.All, false ).Count > 0;
            TempletAdmin = rp.SysAdmin || rp.EnCreatTemplet || Templets.getTemplets( OperatePower.All, false ).Count > 0;
            System.Web.HttpContext httpContext = System.Web.HttpContext.Current;
            // Without an HTTP context, for example off-request, pop-up help is off and the profile
            // is not read.
            AllowPopHelper = httpContext == null ? false : Sys.AllowPopHelp && ( ( PopHelper ) httpContext.Profile.GetPropertyValue( "PopHelper" ) ).Enabled;
            // Anonymous or context-less callers get the single role "匿名用户".
            Roles = httpContext != null && httpContext.Request.IsAuthenticated ? System.Web.Security.Roles.GetRolesForUser() : new[] { "匿名用户" };
            // Requires the hotline to be enabled, to have a non-empty operator role, and the user
            // to be in that role.
            IsCaller = Sys.Hotline.Enabled && !string.IsNullOrEmpty( Sys.Hotline.OperaRole ) && System.Web.Security.Roles.IsUserInRole( Sys.Hotline.OperaRole );
            // Set last, once every other field is computed.
            CachedTime = DateTime.Now;
        }

    }

    /// <summary>
    ///     快速菜单缓存
    /// </summary>
    public class FastMenuCache
    {
        public string Menu;
        /// <summary>
        /// Compared against the global change timestamps to decide whether Menu is stale.
        /// </summary>
        public DateTime CacheTime;
        public FastMenuCache( string content )
        {
            Menu = content;
            CacheTime = DateTime.Now;
        }
    }

    /// <summary>
    ///     流程可启动缓存
    /// </summary>
    public class StartableCache
    {
        public bool Startable;
        /// <summary>
        /// Compared against Time.LastTempletChanged and Time.LastPowerChanged by FlowStartable.
        /// </summary>
        public DateTime CacheTime;
        public StartableCache( bool startable )
        {
            Startable = startable;
            CacheTime = DateTime.Now;
        }
    }
}
