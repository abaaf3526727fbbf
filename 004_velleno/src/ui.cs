/*
 * Builds the web UI's shared server state and its HTML. A static constructor runs on first use and
 * may rewrite web.config (anonymous identification, profile autosave, forms cookie name and
 * machine keys), then loads sidebars, homes and plugin file stamps and starts a 90-second
 * auto-backup timer. Per-user state lives in the UserContexts dictionary and in HttpRuntime.Cache
 * under keys built from the user name; ClearPowerCache drops these together so that My and the
 * menu builders rebuild them. The two menu builders turn a RolePower plus Sys switches into
 * desktop header HTML or mobile footer HTML. ReaderJson, ParseReader and getReader produce and
 * restore getData_setting objects that describe which data a page reads.
 */
using System;
using System.IO;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using System.Web.Configuration;
using System.Web.Profile;
using System.Web.Security;
using System.Data;
using System.Data.SqlClient;
using System.Configuration;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text.RegularExpressions;
using Senparc.Weixin.MP.AdvancedAPIs.GroupMessage;
using Senparc.Weixin.MP.Containers;
using Senparc.Weixin.MP;
using Jil;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// ui 页面处理类。
    /// </summary>
    public partial class ui
    {
        /// <summary>
        /// Set once in the static constructor to the full URL of login.aspx.
        /// </summary>
        public static readonly string StartUrl;   //登录后的第一个网页
        /// <summary>
        /// Days before a password expires; the static constructor stores int.MaxValue when
        /// PasswordExpireDays is missing, non-numeric or not positive.
        /// </summary>
        public static readonly int PwdExpireDays;
        /// <summary>
        /// Keyed case-insensitively, so "Admin" and "admin" share one entry.
        /// </summary>
        public static readonly ConcurrentDictionary<string, DateTime> onlineUsers = new ConcurrentDictionary<string, DateTime>(StringComparer.OrdinalIgnoreCase);  //在线用户列表。值是上一次更新的时间。
        public static readonly string PublicAccountRoleName = "公共帐户";
        /// <summary>
        /// One cached UserContext per user name, filled by My and emptied by ClearPowerCache;
        /// unlike onlineUsers, this map uses the default case-sensitive string comparer.
        /// </summary>
        public static readonly ConcurrentDictionary<string, UserContext> UserContexts = new ConcurrentDictionary<string, UserContext>();
        public static Sidebars Sidebars;
        public static Homes Homes;
        /// <summary>
        /// Compact "dHms" stamp of plugin.css's last write time, or null when the file does not
        /// exist; JsPluginUpdated does the same for js\plugin.js.
        /// </summary>
        public static string CssPluginUpdated;   //plugin.css的更新时间。默认为null。
        public static string JsPluginUpdated;

        /// <summary>
        /// Build time, written by the static constructor in the "dHm" format.
        /// </summary>
        public static string BuildAt;

        /// <summary>
        /// Runs once, the first time ui is touched, inside whichever request caused it, which is
        /// why it can use HttpContext.Current. The running configuration is compared with the
        /// wanted state first, and web.config is opened and saved only when at least one of the
        /// three checks asks for a change.
        /// </summary>
        static ui()
        {
            //匿名用户
            AnonymousIdentificationSection anonymousConfig = (AnonymousIdentificationSection)ConfigurationManager.GetSection("system.web/anonymousIdentification");
            //读取配置文件中Profile部分的节点，借此决定自动保存功能是否可用
            ProfileSection profileConfig = (ProfileSection)ConfigurationManager.GetSection("system.web/profile");
            //子网站需要禁用匿名上传、匿名Profile
            bool anonymousChanged = anonymousConfig.Enabled == Sys.DenyAnonymous;
            //子网站需要禁用Profile自动保存
            bool autoSaveChanged = profileConfig.AutomaticSaveEnabled;  //如果子网站为false就不用改动
            //子网站开发调试，成品不生成新的cookie名
            bool newCookie = Regex.IsMatch(FormsAuthentication.FormsCookieName, @"^(valberex|ld)_", RegexOptions.IgnoreCase) && !Sys.IsDeveloping && !Sys.IsDemo;
            // anonymousChanged is true when the enabled state equals DenyAnonymous, i.e. it is the
            // opposite of the wanted !DenyAnonymous. The cookie check matches names starting with
            // "valberex_" or "ld_"; the replacement written below starts with "ldx_", which the
            // pattern does not match, so once it has been saved the rewrite is not repeated.
            if (anonymousChanged || autoSaveChanged || newCookie)
            {
                // Sections read through ConfigurationManager are read-only, so editable copies are
                // fetched again from this writable configuration of the application root.
                Configuration config = WebConfigurationManager.OpenWebConfiguration("~");
                profileConfig = (ProfileSection)config.GetSection("system.web/profile");
                if (anonymousChanged)
                {
                    anonymousConfig = (AnonymousIdentificationSection)config.GetSection("system.web/anonymousIdentification");
                    // Every profile property's AllowAnonymous gets the same value, so profile
                    // access follows the anonymous identification setting.
                    anonymousConfig.Enabled = !Sys.DenyAnonymous;
                    foreach (ProfilePropertySettings setting in profileConfig.PropertySettings)
                        setting.AllowAnonymous = anonymousConfig.Enabled;
                }
                if (autoSaveChanged)
                {
                    // With autosave off, profile changes are persisted only when code saves the
                    // profile explicitly.
                    profileConfig.AutomaticSaveEnabled = false;
                }
                if (newCookie)
                {
                    AuthenticationSection authenticationConfig = (AuthenticationSection)config.GetSection("system.web/authentication");
                    // Example: a name like "ldx_" followed by six characters from Util.RanCode(6).
                    authenticationConfig.Forms.Name = "ldx_" + Util.RanCode(6);
                    // New validation and decryption keys are generated only when the
                    // Server_SoftWare variable lacks the marker string; otherwise the machineKey
                    // section is left as it is. Replacing the keys makes forms tickets protected
                    // with the old keys unreadable.
                    if (!HttpContext.Current.Request.ServerVariables["Server_SoftWare"].Contains("UltiDev"))
                    {
                        MachineKeySection machineKeyConfig = (MachineKeySection)config.GetSection("system.web/machineKey");
                        // CreateKey(20) yields 40 hex characters and CreateKey(24) yields 48.
                        machineKeyConfig.ValidationKey = CreateKey(20); //160
                        machineKeyConfig.DecryptionKey = CreateKey(24); //192
                    }
                }
                ConfigurationManager.RefreshSection("system.web");
                // Only modified sections are written back; saving web.config normally makes
                // ASP.NET restart the application, after which this constructor runs again with
                // the new values.
                config.Save(ConfigurationSaveMode.Modified);
            }
            // Example: "90" gives 90, while "0", "-5", "abc" or a missing key all give
            // int.MaxValue.
            if (!int.TryParse(ConfigurationManager.AppSettings["PasswordExpireDays"], out PwdExpireDays) || PwdExpireDays <= 0)
                PwdExpireDays = int.MaxValue;
            Sidebars = Comm.getSidebars();
            Homes = Comm.getHomes();
            StartUrl = Comm.getFullUrl("login.aspx", false);   //Application_Start事件中，无法使用Request.RawUrl和Request.ApplicationPath
            // Custom format of unpadded day, 24-hour hour and minute, e.g. the 5th at 14:07 gives
            // "5147".
            BuildAt = Sys.BuildAt.ToString("dHm");
            FileInfo fi = new FileInfo(Sys.AppPath + @"App_Themes\plugin.css");
            // Seconds are added here, so the 5th at 14:07:09 gives "51479".
            CssPluginUpdated = fi.Exists ? fi.LastWriteTime.ToString("dHms") : null;
            fi = new FileInfo(Sys.AppPath + @"js\plugin.js");
            JsPluginUpdated = fi.Exists ? fi.LastWriteTime.ToString("dHms") : null;

            // The in-progress flag is cleared before the timer starts, so the first tick begins
            // from a not-backing-up state.
            Sys.AutoBackup.Backuping = false;
            // TryAutoBackup then runs every 90,000 ms on a thread-pool thread, independent of any
            // request.
            System.Timers.Timer timer = new System.Timers.Timer(90 * 1000);
            timer.Elapsed += TryAutoBackup;
            timer.Enabled = true;
            DbHelper.CheckSystemTask();

            //子网站的Cookie名称改成了ldx*，已登录用户的旧cookie与子网站冲突，所以要刷新
            if (newCookie)
            {
                // Reached only after the cookie name was rewritten; redirecting to login ends this
                // request and makes the user sign in again under the new cookie.
                HttpContext.Current.Response.Redirect("login.aspx?reload=1");
            }
        }

        #region 初始化里设置的函数
        /// <summary>
        /// Fills len bytes from the cryptographic random generator and returns them as uppercase
        /// two-digit hex, so the result has 2 × len characters; e.g. len 20 gives 40 characters.
        /// </summary>
        private static string CreateKey(int len)
        {
            byte[] buff = new byte[len];
            new RNGCryptoServiceProvider().GetBytes(buff);
            StringBuilder sb = new StringBuilder();
            for (var i = 0; i < buff.Length; i++)
                sb.Append(string.Format("{0:X2}", buff[i]));
            return sb.ToString();
        }
        #endregion

        #region 页面状态处理

        /// <summary>
        /// Counterpart of ParseReader, which refuses any text not starting with {"Way":, so Way
        /// must remain the first serialized property.
        /// </summary>
        public static string ReaderJson(getData_setting setting)
        {
            return Util.ToJson(setting, false);
        }

        public static getData_setting ParseReader(string json)
        {
            if (!json.StartsWith("{\"Way\":") || json.Contains("$type") || Regex.IsMatch(json, @"\\u00(24|74|79|70|65)", RegexOptions.IgnoreCase))
                throw new Exception("页面状态数据异常，请重试！");
            // Each replacement chooses the Argument's concrete type from its first property name:
            // Key gives KeyValuePair<int,string>, KeyWord gives SearchSetting, TempletID gives
            // Records, Name gives Filter and HostTempletID gives InnerLink. An argument object
            // whose first property is anything else gets no hint, so property order inside
            // Argument matters.
            json = json.Replace(",\"Argument\":{\"Key\":", ",\"Argument\":{\"$type\":\"System.Collections.Generic.KeyValuePair`2[System.Int32,System.String]\",\"Key\":");
            json = json.Replace(",\"Argument\":{\"KeyWord\":", ",\"Argument\":{\"$type\":\"velleno.Model.SearchSetting, velleno.Model\",\"KeyWord\":");
            json = json.Replace(",\"Argument\":{\"TempletID\":", ",\"Argument\":{\"$type\":\"velleno.Model.Records, velleno.Model\",\"TempletID\":");
            json = json.Replace(",\"Argument\":{\"Name\":", ",\"Argument\":{\"$type\":\"velleno.Model.Filter, velleno.Model\",\"Name\":");
            json = json.Replace(",\"Argument\":{\"HostTempletID\":", ",\"Argument\":{\"$type\":\"velleno.Model.InnerLink, velleno.Model\",\"HostTempletID\":");
            getData_setting setting = Util.ParseJson<getData_setting>(json, true);
            // A plain integer Argument comes back from Json.NET as Int64 and is narrowed to int,
            // with Convert.ToInt32 throwing OverflowException outside int range; a JSON array
            // becomes List<ObjIndex>.
            if (setting.Argument is Int64)
                setting.Argument = Convert.ToInt32(setting.Argument);
            else if (setting.Argument is Newtonsoft.Json.Linq.JArray) //记录索引列表（如收藏、缓存的记录）
                setting.Argument = ((Newtonsoft.Json.Linq.JArray)setting.Argument).ToObject<List<ObjIndex>>();
            return setting;
        }
        #endregion

        #region 处理当前用户上下文缓存
        /// <summary>
        /// 获取当前用户的会话。
        /// </summary>
        /// <returns></returns>
        public static UserContext My
        {
            // A cached context is reused only while its CachedTime is later than
            // Time.LastPowerChanged. Any power change after caching makes every older context
            // stale, and the next access stores a new UserContext under the same user name.
            get 
            {
                string userName = Util.getUserName();
                UserContext context;
                if (UserContexts.TryGetValue(userName, out context) && context.CachedTime > Time.LastPowerChanged)
                    return context;
                context = new UserContext();
                UserContexts[userName] = context;
                return context;
            }
        }
        #endregion

        #region 页首导航菜单html
        /// <summary>
        /// 获取页首导航菜单html
        /// </summary>
        /// <param name="rp"></param>
        /// <param name="templetAdmin"></param>
        /// <param name="dataAdmin"></param>
        /// <returns></returns>
        public static string getNavMenu_Pc(RolePower rp, bool templetAdmin, bool dataAdmin)
        {
            // header holds the top-level icon links and menus holds the dropdown panels they open,
            // matched by mid on the link and id on the panel; commSb collects a group's items so
            // that its heading is added only when the group is non-empty.
            StringBuilder header = new StringBuilder();
            StringBuilder commSb = new StringBuilder();
            StringBuilder menus = new StringBuilder();
            header.AppendLine("<div id=\"sestons\">");
            header.AppendLine("<div id=\"seston\">");
            header.AppendLine("<a class=\"si f-me\" mid=\"si-my\">我的</a>");
            menus.AppendLine("<div class=\"menu\" id=\"si-my\">");
            menus.AppendLine("<a class=\"f-tool\" href=\"tools.aspx\">工具箱</a>");
            menus.AppendLine("<a class=\"f-qrcode1\" onclick=\"convey()\">扫码传送</a>");
            menus.AppendLine("<a class=\"f-uinfo\" href=\"reg.aspx?mode=update\">个人资料</a>");
            if (Sys.EnFavorites)
                menus.AppendLine("<a class=\"f-fav\" href=\"dataHome.aspx?Area=favs\">收藏</a>");
            // Computed once and reused for the personal order and cart links and for the
            // order-management entry below.
            bool eshop = Sys.EnableEShop && eShop.hasEshopTemplet();
            if (eshop)
            {
                menus.AppendLine("<a class=\"f-order1\" href=\"orderAdmin.aspx?owner=my\">订单</a>");
                menus.AppendLine("<a class=\"f-cart\" href=\"cart.aspx\">购物车</a>");
            }
            menus.AppendLine("<a class=\"f-logout\" onclick=\"return logout()\">退出</a>");
            menus.AppendLine("</div>");
            //部分操作需要单独写一个菜单，因为它们是灰度菜单，使用asp:button或div+visible不利于缓存
            if (rp.SysAdmin || rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish)
                commSb.AppendLine("<a class=\"f-xinxi\" href=\"infolist.aspx\">" + Sys.InfoCenterText + "</a>");
            if (Sys.EnableMessage)
                commSb.AppendLine("<a class=\"f-comm\" href=\"msgs.aspx\">我的消息</a>");
            if (rp.InfoPower.AllowPublish)
                commSb.AppendLine("<a class=\"f-write\" href=\"infoedit.aspx\">发布" + Sys.InfoType + "</a>");
            if (Sys.EnableMessage && rp.MsgPower.AllowSend)
                commSb.AppendLine("<a class=\"f-msg5\" onclick=\"toSend('msg')\">发送消息</a>");
            if (rp.MailPower.AllowSend)
                commSb.AppendLine("<a class=\"f-mail2\" onclick=\"toSend('mail')\">发送邮件</a>");
            if (Sys.SmsSetting.Enabled && rp.SmsPower.AllowSend)
                commSb.AppendLine("<a class=\"f-fasong\" onclick=\"toSend('sms')\">发送短信</a>");
            if (Sys.Weixin.Enabled && rp.WeixinPower.AllowSend)
                commSb.AppendLine("<a class=\"f-wx\" onclick=\"toSend('weixin')\">发送微信</a>");
            // Example: a user with no info rights, no send powers, and messaging, SMS and Weixin
            // disabled leaves commSb empty, so neither a 沟通 heading nor its panel is emitted.
            if (commSb.Length > 0)
            {
                header.AppendLine("<a class=\"si f-happy\" mid=\"si-comm\">沟通</a>");
                menus.AppendLine("<div class=\"menu\" id=\"si-comm\">");
                menus.Append(commSb.ToString());
                menus.AppendLine("</div>");
            }

            if (Sys.WorkFlow.Enabled)
                header.AppendLine("<a class=\"si f-huan\" href=\"trans.aspx\">事务</a>");

            #region 目录
            if (Power.getDirPower(0) > 0)
                header.AppendLine("<a class=\"si f-dir2\" href=\"dir.aspx\">目录</a>");
            #endregion

            // A fresh builder is needed because the communication items were already copied into
            // menus.
            commSb = new StringBuilder();
            if (templetAdmin) commSb.AppendLine("<a class=\"f-s2\" href=\"templets.aspx\">设计中心</a>");
            if (dataAdmin) commSb.AppendLine("<a class=\"f-data\" href=\"templets.aspx?mode=data\">" + Sys.DataCenterText + "</a>");
            if (rp.SysAdmin)
                commSb.AppendLine("<a class=\"f-setting\" href=\"adminHome.aspx\">系统管理</a>");
            if (eshop)
            {
                if (rp.OrderAdmin)
                    commSb.AppendLine("<a class=\"f-orders\" href=\"orderAdmin.aspx\">订单管理</a>");
                // Listed only inside the e-shop branch, and only for users who hold UserAdmin
                // without SysAdmin.
                if (!rp.SysAdmin && rp.UserAdmin)
                    commSb.AppendLine("<a class=\"f-user2\" href=\"users.aspx\">用户管理</a>");
            }
            if (commSb.Length > 0)
            {
                header.AppendLine("<a class=\"si f-set2\" mid=\"si-admin\">管理</a>");
                menus.AppendLine("<div class=\"menu\" id=\"si-admin\">");
                menus.Append(commSb.ToString());
                menus.AppendLine("</div>");
            }

            if (dataAdmin)
                header.AppendLine("<a class=\"si f-add\" href=\"select.aspx\">添加</a>");
            header.AppendLine("<a class=\"si f-search1\" href=\"select.aspx?action=Search\">搜索</a>");
            header.AppendLine("<a class=\"si f-sanjiao\" href=\"select.aspx?action=View\">浏览</a>");
            header.AppendLine("<a class=\"si f-view\" mid=\"si-view\">视图</a>");
            menus.AppendLine("<div class=\"menu\" id=\"si-view\">");
            menus.AppendLine("<a class=\"one f-table\" href=\"table.aspx\">表格视图</a>");
            menus.AppendLine("<a class=\"f-detail\" href=\"detail.aspx\">详情视图</a>");
            menus.AppendLine("<a class=\"f-b9\" href=\"thumb.aspx\">缩略视图</a>");
            menus.AppendLine("<a class=\"f-ov\" href=\"summary.aspx\">概要视图</a>");
            menus.AppendLine("<a class=\"one f-chart\" href=\"chart.aspx\">图表视图</a>");
            menus.AppendLine("<a class=\"one f-report\" href=\"report.aspx\">报表视图</a>");
            menus.AppendLine("</div>");
            // The close button reuses the dropdown mechanism: its mid opens the si-tool panel with
            // refresh, back and help.
            header.AppendLine("<a class=\"si center f-del\" id=\"si-close\" mid=\"si-tool\" title=\"关闭菜单\"></a>");
            menus.AppendLine("<div class=\"menu\" id=\"si-tool\">");
            menus.AppendLine("<a class=\"f-refresh1\" onclick=\"location.reload(true)\">刷新</a>");
            menus.AppendLine("<a class=\"f-larrow\" onclick=\"history.go(-1)\">返回</a>");
            menus.AppendLine("<a class=\"f-ask\" onclick=\"return showHelp()\">帮助</a>");
            menus.AppendLine("</div>");
            header.AppendLine("</div>");
            // The panels are emitted after the header row closes, still inside the outer sestons
            // container.
            header.Append(menus.ToString());
            header.AppendLine("<div id=\"caller\" title=\"快捷菜单\"></div>");
            header.AppendLine("</div>");
            return header.ToString();
        }

        /// <summary>
        /// 获取底部导航菜单html
        /// </summary>
        /// <param name="user"></param>
        /// <param name="hasStartable">当前用户是否有发起流程权限</param>
        /// <param name="rp"></param>
        /// <param name="templetAdmin"></param>
        /// <param name="dataAdmin"></param>
        /// <returns></returns>
        public static string getNavMenu_Mobile(bool authed, UserInfo user, bool hasStartable, RolePower rp, bool templetAdmin, bool dataAdmin)
        {
            bool sysAdmin = rp.SysAdmin;
            // Workflow appears for authenticated users, or for anonymous ones who may start a
            // flow.
            bool workflow = Sys.WorkFlow.Enabled && (authed || hasStartable);
            bool hasInfo = rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
            bool publishInfo = rp.InfoPower.AllowPublish;
            bool comm = Sys.EnableMessage && rp.MsgPower.AllowSend;
            bool sendMail = rp.MailPower.AllowSend;
            bool reminder = Sys.SmsSetting.Enabled && rp.SmsPower.AllowSend;
            bool weixin = Sys.Weixin.Enabled && rp.WeixinPower.AllowSend;
            bool myMail = Sys.EnableMessage && authed;
            bool info1 = hasInfo || myMail;
            bool send1 = publishInfo || comm || sendMail || reminder || weixin;
            bool info2 = hasInfo && !myMail;
            // 沟通 appears when there is something to read or send, unless info2 holds. Trace:
            // hasInfo with messaging enabled and an authenticated user gives myMail true, info2
            // false and comm2 true; hasInfo with messaging off gives info2 true and comm2 false,
            // leaving info to the 信息 tab.
            bool comm2 = (info1 || send1) && !info2;
            bool eshop = Sys.EnableEShop && eShop.hasEshopTemplet();
            bool orderAdmin = eshop && rp.OrderAdmin;
            bool userAdmin = !rp.SysAdmin && rp.UserAdmin;
            bool admin = sysAdmin || templetAdmin || orderAdmin || userAdmin;
            bool dir = Power.getDirPower(0) > 0;
            // user must be non-null, because its UserName is read here even for anonymous
            // requests.
            bool data = dataAdmin || dir || Power.HasAnyTemplet(user.UserName, Roles.GetRolesForUser(user.UserName));

            // Starts at 1 for the always-present 我的 tab and adds one per enabled tab; e.g. data,
            // dir and hasInfo true give 4.
            int navCount = 1;
            foreach (bool b in new bool[] { data, workflow, comm2, admin, dir, hasInfo })
                if (b) ++navCount;
            // Example: only hasInfo true gives navCount 2 with data false, so null is returned and
            // no footer is drawn.
            if (!data && navCount < 3) return null;    //只有信息中心、我的这两个菜单时，不显示
            // Six or more tabs, e.g. data, workflow, comm2, admin and dir all true, add the lesser
            // class to the 目录 and 信息 tabs.
            string lesser = navCount > 5 ? " lesser" : "";
            StringBuilder menus = new StringBuilder();
            StringBuilder cMenus = new StringBuilder();

            #region 数据
            if (data)
            {
                // A tab with for="id" opens that panel from cMenus, while a tab with href
                // navigates directly.
                menus.AppendLine("<li class=\"f-dc\" for=\"nav-data\">数据</li>");
                // nav-vs is the view-type panel reached from the 视图 entry at the end of nav-data;
                // it is written before nav-data.
                cMenus.AppendLine("<div class=\"menu\" id=\"nav-vs\">");
                cMenus.AppendLine("<a class=\"one f-table\" href=\"table.aspx\">表格视图</a>");
                cMenus.AppendLine("<a class=\"f-detail\" href=\"detail.aspx\">详情视图</a>");
                cMenus.AppendLine("<a class=\"f-b9\" href=\"thumb.aspx\">缩略视图</a>");
                cMenus.AppendLine("<a class=\"f-ov\" href=\"summary.aspx\">概要视图</a>");
                cMenus.AppendLine("<a class=\"one f-chart\" href=\"chart.aspx\">图表视图</a>");
                cMenus.AppendLine("<a class=\"one f-report\" href=\"report.aspx\">报表视图</a>");
                cMenus.AppendLine("</div><div class=\"menu\" id=\"nav-data\">");
                if (dir) cMenus.AppendLine("<a class=\"f-dir2 mulesser\" href=\"dir.aspx\">目录</a>");
                if (dataAdmin) cMenus.AppendLine("<a class=\"f-data\" href=\"templets.aspx?mode=data\">" + Sys.DataCenterText + "</a>");
                if (dir || dataAdmin) cMenus.AppendLine("<div></div>");
                if (dataAdmin) cMenus.AppendLine("<a class=\"f-plus\" href=\"select.aspx\">添加</a>");
                cMenus.AppendLine("<a class=\"f-sanjiao\" href=\"select.aspx?action=View\">浏览</a>");
                cMenus.AppendLine("<a class=\"f-sou\" href=\"select.aspx?action=Search\">搜索</a>");
                cMenus.AppendLine("<a class=\"f-advsearch\" href=\"select.aspx?action=find\">快搜</a>");
                cMenus.AppendLine("<div></div>");
                cMenus.AppendLine("<a class=\"f-view\" onclick=\"return CanelEvent(event)\">视图<i></i></a>");
                cMenus.AppendLine("</div>");
            }
            #endregion
            #region 目录
            if (dir)
            {
                // Root subdirectories are sorted by the user's saved DirOrders profile value.
                DirOrders orders = (DirOrders)HttpContext.Current.Profile.GetPropertyValue("DirOrders");
                List<Dir> dirs = Dirs.getSubDirs(0, Dirs.getDirSort(0, orders));
                // With no subdirectories, the tab links straight to dir.aspx instead of opening a
                // panel.
                if (dirs.Count == 0)
                    menus.AppendLine("<li class=\"f-dir3" + lesser + "\" href=\"dir.aspx\">目录</li>");
                else
                {
                    menus.AppendLine("<li class=\"f-dir3" + lesser + "\" for=\"nav-dir\">目录</li>");
                    cMenus.AppendLine("<div class=\"menu\" id=\"nav-dir\">");
                    cMenus.AppendLine("<a class=\"f-dir2\" href=\"dir.aspx\">" + Sys.RootDirName + "</a>");
                    cMenus.AppendLine("<div></div>");
                    for (int i = 0; i < dirs.Count; i++)
                    {
                        Dir d = dirs[i];
                        cMenus.AppendLine("<a class=\"f-dir2\" href=\"dir.aspx?id=" + d.ID + "\">" + d.DirName + "</a>");
                        // The check comes after the append, so indices 0 to 4 are written: at most
                        // five subdirectories follow the root link.
                        if (i >= 4) break;
                    }
                    cMenus.AppendLine("</div>");
                }
            }
            #endregion

            #region 事务
            if (workflow)
            {
                menus.AppendLine("<li class=\"f-trans\" for=\"nav-trans\">事务<i id=\"newtask\"></i></li>");
                cMenus.AppendLine("<div class=\"menu\" id=\"nav-trans\">");
                cMenus.AppendLine("<a class=\"f-list\" href=\"trans.aspx?tab=pending\">待办事项</a>");
                cMenus.AppendLine("<a class=\"f-complete\" href=\"trans.aspx?tab=finished\">已办事项</a>");
                cMenus.AppendLine("<a class=\"f-my\" href=\"trans.aspx?tab=flows\">我发起的</a>");
                if (hasStartable)
                {
                    cMenus.AppendLine("<div></div>");
                    cMenus.AppendLine("<a class=\"f-wf\" href=\"select.aspx?action=AddFlow\">发起流程</a>");
                }
                cMenus.AppendLine("</div>");
            }
            #endregion

            #region 信息
            if (hasInfo)
            {
                int count = 0;
                StringBuilder infoSb = new StringBuilder();
                if (!string.IsNullOrEmpty(Sys.InfoCategory))
                {
                    // Categories are split on both ASCII and full-width commas; entries containing
                    // "/" are skipped, and the break after the fifth accepted entry caps the list
                    // at five.
                    string[] categories = Sys.InfoCategory.Split(new char[] { ',', '，' }, StringSplitOptions.RemoveEmptyEntries);
                    infoSb.AppendLine("<div class=\"menu\" id=\"nav-info\">");
                    infoSb.AppendLine("<a class=\"f-xinxi\" href=\"infolist.aspx\">" + Sys.InfoCenterText + "</a>");
                    infoSb.AppendLine("<div></div>");
                    foreach (string s in categories)
                        if (s.IndexOf("/") == -1)
                        {
                            infoSb.AppendLine("<a class=\"f-xinxi\" href=\"infolist.aspx?category=" + HttpUtility.UrlEncode(s) + "\">" + s + "</a>");
                            ++count;
                            if (count > 4) break;
                        }
                    infoSb.AppendLine("</div>");
                }
                // When no category qualified, infoSb is discarded and the tab links straight to
                // infolist.aspx.
                if (count > 0)
                {
                    cMenus.Append(infoSb.ToString());
                    menus.AppendLine("<li class=\"f-xinxi" + lesser + "\" for=\"nav-info\">信息</li>");
                }
                else
                    menus.AppendLine("<li class=\"f-xinxi" + lesser + "\" href=\"infolist.aspx\">信息</li>");
            }
            #endregion

            #region 沟通
            if (comm2)
            {
                menus.AppendLine("<li class=\"f-smile\" for=\"nav-comm\">沟通<i id=\"newmsg\"></i></li>");
                cMenus.AppendLine("<div class=\"menu\" id=\"nav-comm\">");
                if (hasInfo)
                    cMenus.AppendLine("<a class=\"f-xinxi mulesser\" href=\"infolist.aspx\">" + Sys.InfoCenterText + "</a>");
                if (myMail)
                    cMenus.AppendLine("<a class=\"f-comm\" href=\"msgs.aspx\">我的消息</a>");
                if (info1)
                {
                    // A divider separates the viewing links from the sending actions only when
                    // both groups exist.
                    if (send1) cMenus.AppendLine("<div></div>");  //分割线
                }
                if (publishInfo)
                    cMenus.AppendLine("<a class=\"f-write1\" href=\"infoedit.aspx\">发布" + Sys.InfoType + "</a>");
                if (comm)
                    cMenus.AppendLine("<a class=\"f-msg5\" onclick=\"toSend('msg')\">发送消息</a>");
                if (sendMail)
                    cMenus.AppendLine("<a class=\"f-mail2\" onclick=\"toSend('mail')\">发送邮件</a>");
                if (reminder)
                    cMenus.AppendLine("<a class=\"f-fasong\" onclick=\"toSend('sms')\">发送短信</a>");
                if (weixin)
                    cMenus.AppendLine("<a class=\"f-wx\" onclick=\"toSend('weixin')\">发送微信</a>");
                cMenus.AppendLine("</div>");
            }
            #endregion

            #region 管理
            if (admin)
            {
                menus.AppendLine("<li class=\"f-set\" for=\"nav-admin\">管理</li>");
                cMenus.AppendLine("<div class=\"menu\" id=\"nav-admin\">");
                if (sysAdmin)
                    cMenus.AppendLine("<a class=\"f-setting\" href=\"adminHome.aspx\">系统管理</a>");
                if (templetAdmin) cMenus.AppendLine("<a class=\"f-s2\" href=\"templets.aspx\">设计中心</a>");
                if (orderAdmin) cMenus.AppendLine("<a class=\"f-setpage\" href=\"orderAdmin.aspx\">订单管理</a>");
                if (userAdmin) cMenus.AppendLine("<a class=\"f-user2\" href=\"users.aspx\">用户管理</a>");
                cMenus.AppendLine("</div>");
            }
            #endregion

            #region 我的
            // The 我的 tab and panel are always rendered, for anonymous visitors too.
            menus.AppendLine("<li class=\"f-user5\" for=\"nav-my\">我的</li>");
            cMenus.AppendLine("<div class=\"menu\" id=\"nav-my\">");
            if (authed)
            {
                cMenus.AppendLine("<a class=\"f-me\" href=\"reg.aspx?mode=update\">" + Users.getDisplayName(user) + "</a>");
                cMenus.AppendLine("<a class=\"f-home\" href=\"home.aspx\">首页</a>");
            }
            ProfileBase profile = HttpContext.Current.Profile;
            if (eshop)
            {
                // The cart link appears only when the profile cart holds goods, while the order
                // link is shown whenever the shop is active.
                Cart cart = (Cart)profile.GetPropertyValue("ShoppingCart");
                if (cart != null && cart.Goods.Count > 0)
                    cMenus.AppendLine("<a class=\"f-cart\" href=\"cart.aspx\">购物车</a>");
                cMenus.AppendLine("<a class=\"f-copy\" href=\"orderAdmin.aspx?owner=my\">订单</a>");
            }
            if (Sys.EnFavorites && Util.Have(profile.GetPropertyValue("Favorites")))
                cMenus.AppendLine("<a class=\"f-fav\" href=\"dataHome.aspx?Area=favs\">收藏</a>");
            if (Util.Have(profile.GetPropertyValue("MyShortcuts")))
                cMenus.AppendLine("<a class=\"f-shortcut\" href=\"dataHome.aspx?Area=shortcuts\">捷径</a>");
            cMenus.AppendLine("<div></div>");
            // Authenticated users get back (or refresh while developing) and logout; anonymous
            // visitors get a login link instead.
            if (authed)
            {
                if (Sys.IsDeveloping) cMenus.AppendLine("<a class=\"f-refresh1 fs1\" onclick=\"location.reload(true)\">刷新</a>");
                else cMenus.AppendLine("<a class=\"f-rbold\" onclick=\"history.go(-1)\">返回</a>");
                cMenus.AppendLine("<a class=\"f-logout\" onclick=\"return logout()\">退出</a>");
            }
            else
                cMenus.AppendLine("<a class=\"f-login\" href=\"login.aspx\">登录</a>");
            cMenus.AppendLine("</div>");
            #endregion

            // Tabs go into the ul, followed by every panel, all inside nav#footnav.
            return "<nav id=\"footnav\">\n<ul>" + menus.ToString() + "</ul>\n" + cMenus.ToString() + "</nav>";
        }

        /// <summary>
        /// 清除用户的菜单Html.
        /// </summary>
        public static void ClearNavMenuCache()
        {
            // Removes every cache entry whose key ends with "_m", which covers each user's
            // userName + "_m" menu entry and any other key with that suffix.
            IDictionaryEnumerator em = HttpRuntime.Cache.GetEnumerator();
            while (em.MoveNext())
            {
                string key = em.Key.ToString();
                if (key.EndsWith("_m"))
                    HttpRuntime.Cache.Remove(key);
            }
        }

        /// <summary>
        /// Drops everything cached for one user: the UserContext (so My builds a new one), the
        /// "_pc" and "_m" entries, the flow-startable flag, and the power and template caches kept
        /// by Power and Templets.
        /// </summary>
        public static void ClearPowerCache(string userName)
        {
            UserContext context;
            UserContexts.TryRemove(userName, out context);
            HttpRuntime.Cache.Remove(userName + "_pc");
            HttpRuntime.Cache.Remove(userName + "_m");
            HttpRuntime.Cache.Remove(userName + "_FlowStartable");
            Power.ClearPowerCache(userName);
            Templets.ClearUserTempletCache(userName);
        }
        #endregion

        #region 子页调用函数
        /// <summary>
        /// 当无权限时给出的提示信息。
        /// </summary>
        public static string getNoRightMsg()
        {
            string msg = "没有权限！";
            // Anonymous users get a login link whose ReturnUrl leads back to the requested page;
            // with no HttpContext, the plain message is returned.
            if (HttpContext.Current != null && !HttpContext.Current.Request.IsAuthenticated)
                msg += " <a href='login.aspx?ReturnUrl=" + HttpUtility.UrlEncode(getRequestedRelUrl()) + "'>立即登录</a>";
            return msg;
        }
        #endregion

        /// <summary>
        /// 从页面调用的
        /// </summary>
        public static getData_setting getReader(HttpRequest request)
        {
            // Resolution order: a reader id from the session, then a tid with filters from the
            // query string, otherwise the last reader.
            int readerID;
            getData_setting setting;
            // reader indexes the session's LastReader dictionary; a missing dictionary or id means
            // the state is gone, so an exception is thrown rather than falling back.
            if (int.TryParse(request["reader"], out readerID))
            {
                Dictionary<int, getData_setting> lastReader = (Dictionary<int, getData_setting>)HttpContext.Current.Session["LastReader"];
                if (lastReader != null && lastReader.TryGetValue(readerID, out setting))
                    return setting;
                throw new Exception("会话过期，请重新操作！");
            }
            else
            {
                int tid;
                if (int.TryParse(request["tid"], out tid))
                {
                    // Response.Redirect(url) ends the response by aborting the thread, so code
                    // after each redirect for a missing template, field or filter does not run.
                    Templet templet = Templets.getTempletById(tid);
                    if (templet == null)
                        System.Web.HttpContext.Current.Response.Redirect("prompt.aspx?msg=" + HttpUtility.UrlEncode(Util.EncodeBase64("指定的模板不存在！")));
                    // A tree URL adds query-string conditions below and suppresses the template's
                    // default filter.
                    bool treeUrl = Regexes.treeNavUrl.IsMatch(request.RawUrl);
                    Filter filter = null;
                    string fname = request["filter"];
                    if (string.IsNullOrEmpty(fname))
                    {
                        int fid;
                        // Example: ?tid=3&fid=12&value=abc with no symbol builds one condition on
                        // field 12 with operator 等于 and Value1 "abc"; symbol is parsed
                        // case-insensitively as a CondOperator name.
                        if (int.TryParse(request["fid"], out fid))
                        {
                            filter = new Filter(tid);
                            Field f = Fields.getFieldById(fid);
                            if (f == null)
                                System.Web.HttpContext.Current.Response.Redirect("prompt.aspx?msg=" + HttpUtility.UrlEncode(Util.EncodeBase64("指定的字段不存在！")));
                            filter.TempletID = tid;
                            FilterCondition fc = new FilterCondition();
                            fc.FieldName = f.FieldName;
                            fc.DataType = Fields.getDataType(f);
                            CondOperator op;
                            if (!Enum.TryParse<CondOperator>(request["symbol"], true, out op))
                                op = CondOperator.等于;
                            fc.Operator = op;
                            if (fc.DataType == DataType.YesNo)
                            {
                                // For YesNo fields, an unparsable value becomes false rather than
                                // failing.
                                if (!Util.TryParseBool(request["value"], out fc.BoolValue)) fc.BoolValue = false;
                            }
                            else fc.Value1 = request["value"];
                            fc.CondIndex = 1;
                            filter.Filters.Add(fc);
                        }
                        else if (!treeUrl && string.IsNullOrEmpty(request["updated"]) && !string.IsNullOrEmpty(templet.ViewSetting.DefaultFilter))
                            filter = templet.FindFilter(templet.ViewSetting.DefaultFilter);
                    }
                    else
                    {
                        filter = templet.FindFilter(fname);
                        if (filter == null)
                            System.Web.HttpContext.Current.Response.Redirect("prompt.aspx?msg=" + HttpUtility.UrlEncode(Util.EncodeBase64("过滤器 " + fname + " 不存在！")));
                        // The stored filter is deep-cloned so the tree conditions and the name
                        // change below leave the template's copy untouched; clearing the name in
                        // tree mode makes the description show only the template name.
                        filter = Util.FullClone<Filter>(filter);
                        if (treeUrl) filter.Name = null;
                    }
                    #region treeUrl
                    if (treeUrl)
                    {
                        if (filter == null) filter = new Filter(tid);
                        // Each query key matching treeUrlArg adds conditions; the field comes from
                        // its fid group, or by name from the ba group within the template.
                        foreach (string fid_ in request.QueryString)
                        {
                            Match m = Regexes.treeUrlArg.Match(fid_);
                            if (m.Success)
                            {
                                Field f;
                                if (m.Groups["fid"].Success)
                                    f = Fields.getFieldById(int.Parse(m.Groups["fid"].Value));
                                else
                                {
                                    string ba = m.Groups["ba"].Value;   //详情url使用
                                    f = Fields.getField(tid, ba);
                                }
                                if (f == null)
                                    System.Web.HttpContext.Current.Response.Redirect("prompt.aspx?msg=" + HttpUtility.UrlEncode(Util.EncodeBase64("指定的字段不存在！")));
                                string value = request[fid_];
                                // betweenMode finds the range separator. A value made only of the
                                // separator is skipped; mode "=" gives one 介于 condition with both
                                // ends, otherwise two conditions, >= start and < end, joined by
                                // And.
                                Match bm = Regexes.betweenMode.Match(value);
                                if (bm.Success)
                                {
                                    if (value == bm.Value) continue;  //仅有分隔符，无任何数据
                                    if (bm.Groups["mode"].Value == "=")   //两端含有
                                        filter.Filters.Add(new FilterCondition { FieldName = f.FieldName, Operator = CondOperator.介于, Value1 = value.Substring(0, bm.Index), Value2 = value.Substring(bm.Index + bm.Length) });
                                    else  //含起点，不含终点（同分组的条件）
                                    {
                                        filter.Filters.Add(new FilterCondition { FieldName = f.FieldName, Operator = CondOperator.大于等于, Value1 = value.Substring(0, bm.Index) });
                                        filter.LogicOperators.Add(LogicOperator.And);
                                        filter.Filters.Add(new FilterCondition { FieldName = f.FieldName, Operator = CondOperator.小于, Value1 = value.Substring(bm.Index + bm.Length) });
                                    }
                                }
                                else
                                {
                                    FilterCondition fc = new FilterCondition();
                                    fc.FieldName = f.FieldName;
                                    // Text fields match with 包含 and all others with 等于; the Text
                                    // test reads f.DataType while the YesNo test uses
                                    // Fields.getDataType(f).
                                    fc.Operator = f.DataType == DataType.Text ? CondOperator.包含 : CondOperator.等于;
                                    if (Fields.getDataType(f) == DataType.YesNo)
                                    {
                                        if (!Util.TryParseBool(value, out fc.BoolValue)) fc.BoolValue = false;
                                    }
                                    else fc.Value1 = value;
                                    filter.Filters.Add(fc);
                                }
                                // Each accepted argument appends an And after its conditions, so
                                // LogicOperators ends with a trailing And; skipped separator-only
                                // values add none.
                                filter.LogicOperators.Add(LogicOperator.And);
                            }
                        }
                    }
                    #endregion
                    // With no filter, the setting reads the whole template by id; otherwise it
                    // reads by filter and is described as "template > filter" when the filter has
                    // a name.
                    if (filter == null)
                    {
                        setting = new getData_setting(GettingDataWay.Templet, tid);
                        setting.Description = templet.Name;
                    }
                    else
                    {
                        setting = new getData_setting(GettingDataWay.Filter, filter);
                        if (string.IsNullOrEmpty(filter.Name))
                            setting.Description = templet.Name;
                        else
                            setting.Description = templet.Name + " > " + filter.Name;
                    }
                    // The template's default sort applies in both cases.
                    setting.SortSetting = templet.ViewSetting.DefaultSort;
                }
                else
                {
                    // A Templet way with a null argument means nothing has been browsed yet, which
                    // is reported as an error instead of returning an empty setting.
                    setting = Data.GetLastReader(null);  //将每次页面加载后的reader返回给前端
                    if (setting.Way == GettingDataWay.Templet && setting.Argument == null) throw new Exception("尚未浏览任何数据！");   // as in Data.GetObjIndexes
                    setting.Fresh = false;
                }
            }
            return setting;
        }
    }
}
