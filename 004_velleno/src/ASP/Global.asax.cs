/*
 * Handles the ASP.NET application, session and profile lifecycle events for the site. At startup
 * it registers the Senparc CO2NET and Weixin libraries from web.config, sets up Web API with CORS,
 * a Jil formatter, an exception filter and an exception logger, and maps the api routes in
 * matching order. Unhandled errors are logged, then redirected either to a status-specific page
 * under HttpErrors or to the prompt page. Sessions try an automatic login when they start and drop
 * online-user, power and view-state cache entries when they end. Profile events merge a visitor's
 * anonymous profile into the signed-in one and can cancel the automatic profile save for a single
 * request.
 */
namespace ASP
{
    using System;
    using System.IO;
    using System.Text;
    using System.Web;
    using System.Web.Http;
    using System.Web.Http.Cors;
    using System.Web.Http.ExceptionHandling;
    using System.Web.Http.Filters;
    using System.Web.Profile;
    using System.Web.Routing;
    using System.Web.Security;
using System.Net;
using System.Threading;
    using velleno;
    using velleno.api;
    using velleno.Model;

    public class global_asax : HttpApplication
    {
        private void Application_Start(object sender, EventArgs e)
        {
            var senparcSetting = Senparc.CO2NET.SenparcSetting.BuildFromWebConfig(false);
            var senparcWeixinSetting = Senparc.Weixin.Entities.SenparcWeixinSetting.BuildFromWebConfig(false);

            // The register returned here is passed into the Weixin registration below, so CO2NET
            // has to be started first.
            var register = Senparc.CO2NET.RegisterServices.RegisterService.Start(
                    senparcSetting).UseSenparcGlobal(false);

            Senparc.Weixin.WeixinRegister.UseSenparcWeixin(register, senparcWeixinSetting, senparcSetting);

            HttpConfiguration config = GlobalConfiguration.Configuration;
            config.EnableCors();
            // Slot 0 holds Web API's default JSON formatter, so JSON output goes through Jil
            // instead.
            config.Formatters[0] = new JilFormatter();
            config.Filters.Add(new MyExceptionFilter());
            config.Services.Add(typeof(IExceptionLogger), new MyExceptionLogger());

            RouteCollection routes = RouteTable.Routes;
            // Routes are tried in the order added. For "api/5/compute" the rid constraint \d*
            // rejects "compute", so the request falls through to DataCompute; "api/5/count" falls
            // through in the same way to DataCount.
            routes.MapHttpRoute("Data", "api/{tid}/{rid}",
                    new { controller = "Data", rid = RouteParameter.Optional },
                    new { tid = @"\d+", rid = @"\d*" }
            );
            routes.MapHttpRoute("DataCompute", "api/{tid}/compute",
                    new { controller = "DataCompute" },
                    new { tid = @"\d+" }
            );
            routes.MapHttpRoute("DataQuery", "api/{tid}/{rid}/qs/{qid}",
                    new { controller = "DataQuery" },
                    new { tid = @"\d+", rid = @"\d+", qid = @"\d+" }
            );
            routes.MapHttpRoute("InfoComment", "api/infos/{infoid}/comments/{cid}",
                    new { controller = "InfoComment", cid = RouteParameter.Optional },
                    new { infoid = @"\d+", cid = @"\d*" }
            );
            // Unlike the neighbouring routes, tid and rid have no digit constraint here.
            routes.MapHttpRoute("DataComment", "api/{tid}/{rid}/comments/{cid}",
                    new { controller = "DataComment", cid = RouteParameter.Optional },
                    new { cid = @"\d*" }
            );
            routes.MapHttpRoute("DataAutoComplete", "api/list/{tid}/{fid}",
                    new { controller = "DataAutoComplete" },
                    new { tid = @"\d+", fid = @"\d+" }
            );
            // "api/list/3/7" is already taken by DataAutoComplete, so only single-segment paths
            // such as "api/list/3" reach this route, with source = "3".
            routes.MapHttpRoute("AutoComplete", "api/list/{source}",
                    new { controller = "AutoComplete" }
            );
            routes.MapHttpRoute("DataCount", "api/{tid}/count",
                    new { controller = "DataCount" },
                    new { tid = @"\d+" }
            );
            routes.MapHttpRoute("Fields", "api/{tid}/fields/{fid}",
                    new { controller = "Fields", fid = RouteParameter.Optional },
                    new { tid = @"\d+", fid = @"\d*" }
            );
            routes.MapHttpRoute("Upload", "api/upload/{type}",
                    new { controller = "Upload", type = RouteParameter.Optional }
            );
            // Catches any remaining "api/x" or "api/x/y" path and takes the controller name from
            // the first segment.
            routes.MapHttpRoute("Default", "api/{controller}/{id}",
                    new { id = RouteParameter.Optional }
            );
            routes.MapHttpRoute("Tasks", "api/tasks/{id}",
                    new { controller = "Tasks", id = RouteParameter.Optional },
                    new { id = @"\d*" }
            );
        }

        private void Application_End(object sender, EventArgs e)
        {
            // 关闭程序，记录日志

            try
            {
                // Any failure while writing the shutdown line, such as a missing Logs folder, is
                // swallowed so logging cannot break shutdown.
                string logfile = HttpRuntime.AppDomainAppPath + "Logs\\System.txt";
                DateTime now = DateTime.Now;
                string log = now.ToString("MM/dd HH:mm ") + "系统关闭" + Environment.NewLine;
                File.AppendAllText(logfile, log, Encoding.GetEncoding("UTF-8"));
            }
            catch { }

            // 通知管理端

            string url = velleno.ui.StartUrl;

            Thread.Sleep(1000);
            using (WebClient client = new WebClient())
            {
                try
                {
                    client.DownloadStringAsync(new Uri(url));
                }
                catch { } // 管理端可能已关闭
            }
        }

        private void Application_Error(object sender, EventArgs e)
        {
            Exception ext = Server.GetLastError();
            if (ext == null) return;

            // Only applies when an HttpErrors folder exists and holds a file named after the
            // status code, e.g. 404.htm. Response.Redirect ends the response, so the logging below
            // does not run on this path.
            if (ext is HttpException && Directory.Exists(HttpRuntime.AppDomainAppPath + "HttpErrors"))
            {
                int code = ((HttpException)ext).GetHttpCode();
                string[] errs = Directory.GetFiles(HttpRuntime.AppDomainAppPath + "HttpErrors", code + ".*");
                if (errs.Length > 0) Response.Redirect("~/HttpErrors/" + Path.GetFileName(errs[0]));
            }

            string title = "";
            // The HttpUnhandledException wrapper's own message is skipped, so the title starts
            // from the first inner exception.
            if (!(ext is HttpUnhandledException)) title = ext.Message;

            // These two types only skip the system log below; they are still redirected to the
            // prompt page.
            bool isWarning = ext is System.Threading.ThreadAbortException || ext is FileNotFoundException;

            string log = Util.NoneAs(Util.getUserName(), "页面") + ": " + Request.RawUrl + Environment.NewLine +
                "错误: " + ext.Message + Environment.NewLine;

            // Walks at most three inner levels. The log records all three, but the title joins
            // only the first two. Example: wrapper → A → B → C gives the title "A ➜ B" and log
            // lines for A, B and C.
            ext = ext.InnerException;
            if (ext != null)
            {
                log += "详细信息: " + ext.Message + Environment.NewLine;
                if (title == "") title = ext.Message;
                else title += " ➜ " + ext.Message;

                ext = ext.InnerException;
                if (ext != null)
                {
                    log += "上一级错误源信息: " + ext.Message + Environment.NewLine;
                    title += " ➜ " + ext.Message;

                    ext = ext.InnerException;
                    if (ext != null)
                        log += "上二级错误源信息: " + ext.Message + Environment.NewLine;
                }
            }

            if (!isWarning)
            {
                try { velleno.Users.SystemLog(log); }
                catch { }
            }

            // Clearing the error stops ASP.NET from rendering its own error page after this
            // handler.
            Server.ClearError();

            // Trimming happens before the admin log link is appended, so the link is never cut
            // off.
            if (title.Length > 280) title = Util.TrimStr(title, 280);

            string fileName = Path.GetFileNameWithoutExtension(Request.FilePath).ToLower();
            if (fileName == "prompt" || fileName == "notice") // 防止自己调自己，导致循环
            {
                // This fallback passes the plain title URL-encoded, not Base64 as on the prompt
                // page.
                Response.Redirect("error.htm?msg=" + Server.UrlEncode(title));
                return;
            }

            try
            {
                // System admins also get a link to their own log file. Failures while reading the
                // current user's role, such as no session, are ignored.
                if (ui.My.RolePower.SysAdmin) title += "\n<a href='Logs/" + Sys.Identity.UserName + ".txt' onclick='return toPopup(this.href);'>查看系统日志</a>";
            }
            catch { }

            // The title is Base64-encoded first and then URL-encoded for the query string.
            Response.Redirect("~/prompt.aspx?type=" + PromptType.Error.ToString() + "&msg=" + Server.UrlEncode(Util.EncodeBase64(title)));
        }

        private void Session_Start(object sender, EventArgs e)
        {
            // 自动登录会话

            string sid = Session.SessionID;

            // Local requests skip auto-login unless the Setup app setting is "true", compared
            // case-insensitively.
            if (Util.IsLocalRequest(Request) && !string.Equals(System.Configuration.ConfigurationManager.AppSettings["Setup"], "true", StringComparison.OrdinalIgnoreCase)) return;

            string user = User.Identity.Name;
            if (!string.IsNullOrEmpty(user)) // 以cookie记录为准
            {
                // Requests for the login page itself do not run the cookie check.
                if (Path.GetFileNameWithoutExtension(Request.FilePath).ToLower() == "login") return;

                MembershipUser u = Membership.GetUser(user);
                // A deleted user, a locked-out user, or a password changed since the last login
                // invalidates the remembered cookie. For example, a password changed on another
                // device forces this browser back to login.
                if (u == null || u.IsLockedOut || u.LastPasswordChangedDate > u.LastLoginDate)
                {
                    FormsAuthentication.SignOut();
                    Response.Redirect("login.aspx?top=1");
                }
                else
                {
                    ui.UserLogined(user, "浏览器自动登录…");
                }
                return;
            }

            // Without a cookie identity, auto-login is attempted only when Weixin is enabled.
            if (Sys.Weixin.Enabled)
            {
                ui.TryAutoLogin();
                return;
            }
        }

        private void Session_End(object sender, EventArgs e)
        {
            string user = Session["UserName"] as string;
            if (!string.IsNullOrEmpty(user))
            {
                // Removes the user from the online list, the power cache and the login-mark cache
                // entry.
                DateTime lastTime; ui.onlineUsers.TryRemove(user, out lastTime);
                ui.ClearPowerCache(user);
                HttpRuntime.Cache.Remove(ui.getLoginMark(user));
            }

            // 清除此会话相关的视图缓存

            if (Sys.CacheViewState)
            {
                // View-state cache keys for this session share the prefix "vs", then the hash of
                // the session ID, then "_". Every cache key with that prefix is removed.
                string prefix = "vs" + Session.SessionID.GetHashCode().ToString() + "_";
                var enumer = HttpRuntime.Cache.GetEnumerator();
                while (enumer.MoveNext())
                {
                    string k = enumer.Key.ToString();
                    if (k.StartsWith(prefix)) HttpRuntime.Cache.Remove(k);
                }
            }
        }

        # region 匿名 Profile 属性迁移

        /// <summary>
        /// Typed view over the current context's profile.
        /// </summary>
        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)this.Context.Profile; }
        }

        /// <summary>
        /// Runs when an anonymous visitor signs in and merges favorites, shortcuts and cart
        /// contents into the user's profile.
        /// </summary>
        private void Profile_MigrateAnonymous(Object sender, ProfileMigrateEventArgs pe)
        {
            // 获取匿名用户的配置文件信息

            ProfileCommon anoniProfile = Profile.GetProfile(pe.AnonymousID);
            // Set to true whenever any anonymous data was non-empty, so the profile is saved only
            // once at the end.
            bool save = false;

            // 收藏夹

            if (anoniProfile.Favorites.Count > 0)
            {
                // An empty user collection takes the anonymous one whole. Otherwise only keys not
                // already present are added, and an existing user entry wins.
                if (Profile.Favorites == null || Profile.Favorites.Count == 0)
                    Profile.Favorites = anoniProfile.Favorites;
                else
                {
                    foreach (var f in anoniProfile.Favorites)
                    {
                        ObjIndex idx = new ObjIndex(f.Key.TempletID, f.Key.RecordID);
                        if (!Profile.Favorites.ContainsKey(idx)) Profile.Favorites.Add(idx, f.Value);
                    }
                }
                save = true;
            }

            // 快捷方式

            if (anoniProfile.MyShortcuts.Count > 0)
            {
                if (Profile.MyShortcuts == null || Profile.MyShortcuts.Count == 0)
                    Profile.MyShortcuts = anoniProfile.MyShortcuts;
                else
                {
                    foreach (var s in anoniProfile.MyShortcuts)
                        if (!Profile.MyShortcuts.Contains(s)) Profile.MyShortcuts.Add(s);
                }
                save = true;
            }

            // 购物车

            if (anoniProfile.ShoppingCart.Goods.Count > 0)
            {
                // Carts merge only when their price units match, and amounts are summed. For
                // example, anonymous 2 plus user 1 of the same tid/rid becomes 3. With different
                // units the anonymous cart is dropped and the drop is logged.
                if (Profile.ShoppingCart == null || Profile.ShoppingCart.Goods.Count == 0)
                    Profile.ShoppingCart = anoniProfile.ShoppingCart;
                else if (anoniProfile.ShoppingCart.PriceUnit == Profile.ShoppingCart.PriceUnit)
                {
                    foreach (var i in anoniProfile.ShoppingCart.Goods)
                    {
                        OrderItem find = Profile.ShoppingCart.Find(i.Tid, i.Rid);
                        if (find != null) Profile.ShoppingCart.SetQuantity(i.Tid, i.Rid, find.Amount + i.Amount);
                        else Profile.ShoppingCart.Goods.Add(i);
                    }
                }
                else velleno.Users.SystemLog("系统中存在价格单位不一致的商品，导致用户登录前的购物车数据被丢弃！");
                save = true;
            }

            if (save) Profile.Save();

            // 删除匿名用户的记录

            Membership.DeleteUser(pe.AnonymousID);
            ProfileManager.DeleteProfile(pe.AnonymousID);

            // 删除匿名标识

            AnonymousIdentificationModule.ClearAnonymousIdentifier();
        }

        private void Profile_ProfileAutoSaving(Object sender, ProfileAutoSaveEventArgs e)
        {
            object b = e.Context.Items["CancelProfileAutoSave"];
            // A request can set Items["CancelProfileAutoSave"] to true to skip the automatic save.
            // Any non-bool value there would make the cast throw.
            if (b != null && (bool)b) e.ContinueWithProfileAutoSave = false;
        }

        #endregion
    }
}
