/*
 * Static page helpers for the web UI, shared through the partial ui class. One group handles
 * sign-in. ValidateAutoLogin checks auto-login links against an MD5 code, a 15-minute window and a
 * replay set kept in HttpRuntime.Cache. TryAutoLogin also turns Feishu or Weixin OAuth codes into
 * a local user and hands off to afterAutoLogin, which signs the user in and redirects, or sends
 * the visitor to binding. Other helpers render HTML (search layout descriptions, two-column record
 * detail views, and uploaders that MakeUploader builds and InitUploader fills), parse chat query
 * commands into search settings, decide whether a filter can match at most one record, and derive
 * return, base and relative URLs from the current request.
 */
using System;
using System.Data.SqlClient;
using System.Data;
using System.Web.UI.HtmlControls;
using System.IO;
using System.Web.UI;
using System.Collections.Generic;
using System.Data.SqlTypes;
using System.Text;
using System.Web.UI.WebControls;
using System.Net;
using velleno.Model;
using System.Text.RegularExpressions;
using System.Collections.Concurrent;
using System.Configuration;
using System.Web.Caching;
using System.Web.Security;
using System.Web;

namespace velleno
{
    /// <summary>
    /// 界面相关业务类
    /// </summary>
    public partial class ui
    {
        /// <summary>
        /// Builds a per-device login key: on a mobile request the user name u01 gives u_1_u01,
        /// otherwise u_0_u01, so the same user name yields distinct marks on mobile and desktop.
        /// </summary>
        public static String getLoginMark(String userName)
        {
            return String.Format("u_{0}_{1}", Util.IsMobile() ? "1" : "0", userName);
        }

        /// <summary>
        /// 获取版式说明文字
        /// </summary>
        public static string getLayoutDescription(int tid, SearchLayout sl)
        {
            try
            {
                // The whole description sits in one outer div whose closing tag is added at the
                // return, and each condition becomes an inner div. Any exception thrown while
                // building makes the catch return the invalid-layout text instead.
                StringBuilder buf = new StringBuilder("<div style='line-height:1.6'>");
                var filter = sl.Filter;
                int count = filter.Filters.Count;
                for (int i = 0; i < count; i++)
                {
                    var fc = filter.Filters[i];
                    // Indexes listed in PlaceHolders are conditions whose value is supplied when
                    // the layout is used. They print in blue with only the field and operator
                    // followed by an ellipsis, and for a dynamic date range the operator word is
                    // replaced by 在.
                    if (sl.PlaceHolders.Contains(i))
                    {
                        buf.Append("<div style='color:#47AFFF'>▍ ");
                        var ff = Fields.getField(tid, fc.FieldName);
                        // Concatenating fc.Operator calls the enum's ToString, so the member name
                        // itself, such as 包含于, is what appears in the text.
                        if (fc.Operator == CondOperator.包含于 && Fields.getDbtype(ff) == DbType.DateTime && fc.Value1.StartsWith("{"))
                            buf.Append(ff.Name + "在 …");
                        else
                            buf.Append(ff.Name + fc.Operator + " …");
                    }
                    else
                    {
                        buf.Append("<div style='color:#fff'>▍ ");
                        var ff = Fields.getField(tid, fc.FieldName);
                        if (fc.Operator == CondOperator.包含于)
                        {
                            // A 包含于 date condition whose Value1 starts with "{" holds DateSpan
                            // JSON rather than two fixed dates. DatePart picks the prefix, and the
                            // relative parts also add SectionNum. For example, Previous with
                            // SectionNum 3 prints the field name, 在“过去3, the text
                            // getDateSectionText returns for the section, and a closing quote. A
                            // DatePart not listed appends nothing for this condition.
                            if (Fields.getDbtype(ff) == DbType.DateTime && fc.Value1.StartsWith("{")) //动态日期
                            {
                                var datespan = Util.ParseJson<DateSpan>(fc.Value1, false);
                                switch (datespan.DatePart)
                                {
                                    case DatePart.Last: buf.Append(ff.Name + "在“上" + getDateSectionText(datespan.DateSection) + "”"); break;
                                    case DatePart.Current: buf.Append(ff.Name + "在“本" + getDateSectionText(datespan.DateSection) + "”"); break;
                                    case DatePart.Next: buf.Append(ff.Name + "在“下" + getDateSectionText(datespan.DateSection) + "”"); break;
                                    case DatePart.Previous: buf.Append(ff.Name + "在“过去" + datespan.SectionNum + getDateSectionText(datespan.DateSection) + "”"); break;
                                    case DatePart.Future: buf.Append(ff.Name + "在“未来" + datespan.SectionNum + getDateSectionText(datespan.DateSection) + "”"); break;
                                    case DatePart.Before: buf.Append(ff.Name + "在“之前" + datespan.SectionNum + getDateSectionText(datespan.DateSection) + "”"); break;
                                    case DatePart.After: buf.Append(ff.Name + "在“之后" + datespan.SectionNum + getDateSectionText(datespan.DateSection) + "”"); break;
                                }
                            }
                            else buf.Append(ff.Name + fc.Operator + " \"" + Util.ToHtml(fc.Value1) + " ～ " + Util.ToHtml(fc.Value2) + "\"");
                        }
                        else if (fc.DataType == DataType.YesNo)
                            buf.Append(ff.Name + fc.Operator + " \"" + (fc.BoolValue ? "是" : "否") + "\"");
                        else if (fc.DataType == DataType.Numeric || fc.DataType == DataType.Numeric)
                            buf.Append(ff.Name + fc.Operator + " " + Util.ToHtml(fc.Value1) + " ");
                        else
                            buf.Append(ff.Name + fc.Operator + " \"" + Util.ToHtml(fc.Value1) + "\"");
                        // Max and min operators hold a record count in Value1, so 条记录 is appended.
                        // For a numeric field with Value1 "5" and operator 最大的, the line is the
                        // field name, 最大的, " 5 ", then 条记录.
                        if (fc.Operator == CondOperator.最大的 || fc.Operator == CondOperator.最小的)
                            buf.Append("条记录");
                    }
                    buf.Append("</div>");
                    // LogicOperators[i] joins condition i to condition i+1, so no connector
                    // follows the last condition. The checked radio is decoration showing 并且 for
                    // And and 或者 for anything else.
                    if (i < count - 1)
                        buf.Append("<div style='color:#fff'>　<input type='radio' checked='checked' />" + (filter.LogicOperators[i] == LogicOperator.And ? "并且" : "或者") + "</div>");
                }
                return buf.ToString() + "</div>";
            }
            catch { return "该版式已失效！"; }
        }

        /// <summary>
        /// 如果存在通知重置密码的文件，则进行批量修改。在站点启动时运行
        /// </summary>
        public static void ChangePasswordByFiles()
        {
            // Scans every App_Data\*.txt whose name starts with reset_ in any case; each file's
            // body is the new password for the user named in the file name.
            string[] files = Array.FindAll(Directory.GetFiles(Sys.AppPath + "App_Data\\", "*.txt"), f => Path.GetFileName(f).StartsWith("reset_", StringComparison.OrdinalIgnoreCase));
            foreach (var file in files)
            {
                var fi = new FileInfo(file);
                // Strips the six-character reset_ prefix and then one trailing .txt or .txt.txt,
                // so reset_u01.txt.txt becomes u01. Users.getUserName then maps this to the
                // account name, and an empty result skips the file.
                string userId = new Regex(@"(\.txt)?\.txt$", RegexOptions.IgnoreCase).Replace(fi.Name.Remove(0, 6), "");
                userId = Users.getUserName(userId);
                if (!String.IsNullOrEmpty(userId))
                {
                    MembershipUser mu = Membership.GetUser(userId);
                    if (mu != null)
                    {
                        // The account is unlocked before the password is checked, so a locked user
                        // is unlocked even when the reset below is rejected.
                        mu.UnlockUser();
                        // Trimming and then removing every CR and LF joins a multi-line body into
                        // one string, and the result must be 6 to 64 characters long.
                        string pwd = File.ReadAllText(file).Trim();
                        pwd = Regex.Replace(pwd, @"\r|\n", "");
                        if (pwd.Length < 6 || pwd.Length > 64)
                            Users.SystemLog("为" + userId + "重置密码失败：密码太短或太长。");
                        else
                        {
                            // The file is deleted only after SetPassword succeeds; on any failure
                            // it stays in App_Data and is processed again on the next run.
                            if (Users.SetPassword(mu, pwd))
                                fi.Delete();
                            else
                                Users.SystemLog("尝试为" + userId + "重置密码时操作失败！");
                        }
                    }
                }
            }
        }

        public static String getReturnUrl()
        {
            // Request["returnUrl"] looks in the query string, form, cookies and server variables
            // in turn. An empty value, or one pointing at the login, topbar, sidebar or prompt
            // pages, falls back to default.aspx.
            string ret = HttpContext.Current.Request["returnUrl"];
            if (String.IsNullOrEmpty(ret) || Regex.IsMatch(ret, @"\b(login|topbar|sidebar|prompt)\.aspx\b", RegexOptions.IgnoreCase))
                return "default.aspx";
            // Any target that is neither marked alone=1 nor already default.aspx is wrapped as the
            // src parameter of default.aspx: velleno.aspx?tid=1 becomes
            // default.aspx?src=velleno.aspx%3ftid%3d1. Only the remaining targets reach the host
            // check below.
            if (ret.IndexOf("alone=1", StringComparison.OrdinalIgnoreCase) == -1 && ret.IndexOf("default.aspx", StringComparison.OrdinalIgnoreCase) == -1)
                return "default.aspx?src=" + HttpUtility.UrlEncode(ret);
            Uri abs;
            // Targets starting with //, /\ or \, and absolute URLs whose host differs from the
            // request host, are replaced by default.aspx. Paths starting with a single / are
            // returned unchanged.
            if (ret.StartsWith("//") || ret.StartsWith("/\\") || ret.StartsWith("\\") || (!ret.StartsWith("/") && Uri.TryCreate(ret, UriKind.Absolute, out abs) && !String.Equals(abs.Host, HttpContext.Current.Request.Url.Host, StringComparison.OrdinalIgnoreCase)))
                return "default.aspx";
            return ret;
        }

        public static bool ValidateAutoLogin(String userName, string timestamp, String code)
        {
            // Every failure path returns false, and an unset AutoLoginKey in appSettings disables
            // auto-login entirely. A missing or locked-out account fails before the timestamp is
            // examined.
            if (String.IsNullOrEmpty(userName) || String.IsNullOrEmpty(code))
                return false;
            var key = ConfigurationManager.AppSettings["AutoLoginKey"];
            if (String.IsNullOrEmpty(key))
                return false;

            MembershipUser mu = Membership.GetUser(userName);
            if (mu == null || mu.IsLockedOut) return false;

            double ts;
            if (double.TryParse(timestamp, out ts))
            {
                var datetime = Time.FromTimestamp(ts);
                // The timestamp must lie within 15 minutes of the server clock in either
                // direction, so an old link or one dated too far ahead is refused. An unparsable
                // timestamp fails through the else branch.
                if (Math.Abs(DateTime.Now.Subtract(datetime).TotalMinutes) > 15)
                    return false;

                // The replay set is one ConcurrentDictionary shared by all requests through the
                // cache. Its sliding expiration restarts on each read, and NotRemovable keeps
                // memory pressure from evicting it.
                ConcurrentDictionary<string, DateTime> loggedIns = (ConcurrentDictionary<string, DateTime>)HttpRuntime.Cache["LoginTimeStamp"];
                if (loggedIns == null)
                {
                    loggedIns = new ConcurrentDictionary<string, DateTime>();
                    //有效期最多为12小时，超过12小时只允许登录一次
                    HttpRuntime.Cache.Insert("LoginTimeStamp", loggedIns, null, DateTime.MaxValue, TimeSpan.FromHours(12), CacheItemPriority.NotRemovable, null);
                }

                // The code must equal Util.MD5 of userName + key + timestamp, and the comparison
                // ignores case.
                if (!String.Equals(Util.MD5(userName + key + timestamp, false), code, StringComparison.OrdinalIgnoreCase))
                    return false;

                // Each userName+timestamp pair is accepted once. The pair is recorded only after
                // the code matches, so a wrong code leaves no entry, and a second use of the same
                // link is refused.
                var item = userName + timestamp;
                DateTime dt;
                if (loggedIns.TryGetValue(item, out dt))
                    return false;

                loggedIns.AddOrUpdate(item, DateTime.Now, (string _item, DateTime _dt) => DateTime.Now);
            }
            else
                return false;

            // Repeats the comparison that already passed above; on success, LastLoginDate is
            // stamped through Membership.UpdateUser.
            bool ret = String.Equals(Util.MD5(userName + key + timestamp, false), code, StringComparison.OrdinalIgnoreCase);

            if (ret)
            {
                mu.LastLoginDate = DateTime.Now;
                Membership.UpdateUser(mu);
            }

            return ret;
        }

        public static void TryAutoLogin()
        {
            HttpContext current = HttpContext.Current;
            if (current == null) return;

            // Two entry modes exist. A user parameter means a signed auto-login link checked by
            // ValidateAutoLogin; otherwise a code parameter is treated as an OAuth callback from
            // Feishu or Weixin. With neither, the method returns and the request continues
            // normally.
            HttpRequest req = current.Request;
            var code = req["code"];
            var user = req["user"];
            String userName = null;
            string appuser = null;
            if (!String.IsNullOrEmpty(user))
            {
                user = Users.getUserName(user);
                if (!ValidateAutoLogin(user, req["timestamp"], code))
                {
                    return;
                }
                // The old session and forms ticket are cleared before the new non-persistent
                // cookie is set, so nothing from a previous user carries into this login.
                if (current.Session != null) current.Session.Abandon();
                FormsAuthentication.SignOut();
                FormsAuthentication.SetAuthCookie(user, false);
                UserLogined(user, "通过自动登录链接自动登录…");
                string url;
                // On the login page itself the target comes from getReturnUrl. Elsewhere the same
                // page is reloaded without code and user, so the reload does not carry the link
                // parameters again.
                if (Path.GetFileNameWithoutExtension(req.FilePath).ToLower() == "login")
                    url = getReturnUrl();
                else
                    url = Util.RemoveUrlParams(req, new string[] { "code", "user" });
                current.Response.Redirect(url);
            }
            else if (!String.IsNullOrEmpty(code))
            {
                var appid = "";
                var state = req["state"];
                // A state beginning with fs_ selects Feishu and also names the app. An unknown
                // state falls back to the default app, and with no app configured the method
                // returns without redirecting.
                if (state != null && state.StartsWith("fs_") && Sys.Feishu.Enabled)
                {
                    try
                    {
                        var app = Sys.Feishu.getApp(state) ?? Sys.Feishu.getDefaultApp();
                        if (app == null) return;
                        appid = app.AppID;
                        // The code is exchanged through Feishus for the provider's user id, which
                        // Users.getUser maps to a local account by app id; an unbound id yields no
                        // name.
                        appuser = Feishus.GetUserId(code, app);
                        userName = Users.getUser(appid, appuser);
                    }
                    catch (Exception ex)
                    {
                        // Response.Redirect ends the response by default, so after a provider
                        // error the afterAutoLogin call below is not reached.
                        current.Response.Redirect("prompt.aspx?type=Error&msg=" + System.Web.HttpUtility.UrlEncode(Util.EncodeBase64("飞书登录失败：" + ex.Message)));
                    }
                    afterAutoLogin(current, userName, appid, appuser, NotifyWay.Feishu);
                }
                else if (Sys.Weixin.Enabled)
                {
                    try
                    {
                        var app = Sys.Weixin.getQyApp(state) ?? Sys.Weixin.getDefaultQyApp();
                        if (app == null) return;
                        // Work apps resolve the code through the corp access token to a member
                        // UserId keyed by CorpID. Other apps exchange the code for an MP OAuth
                        // token whose openid is keyed by Account. A non-success errcode leaves
                        // userName null, which afterAutoLogin treats as an unbound user.
                        if (app.Type == WeixinAppType.Work)
                        {
                            appid = app.CorpID;
                            var accessToken = Senparc.Weixin.Work.Containers.AccessTokenContainer.TryGetToken(app.CorpID, app.Secret);
                            var rst = Senparc.Weixin.Work.AdvancedAPIs.OAuth2Api.GetUserId(accessToken, code);
                            if (rst.errcode == Senparc.Weixin.ReturnCode_Work.请求成功)
                            {
                                appuser = rst.UserId;
                                userName = Users.getUser(app.CorpID, appuser);
                            }
                        }
                        else
                        {
                            appid = app.Account;
                            var rst = Senparc.Weixin.MP.AdvancedAPIs.OAuthApi.GetAccessToken(app.CorpID, app.Secret, code);
                            if (rst.errcode == Senparc.Weixin.ReturnCode.请求成功)
                            {
                                appuser = rst.openid;
                                userName = Users.getUser(app.Account, appuser);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        current.Response.Redirect("prompt.aspx?type=Error&msg=" + System.Web.HttpUtility.UrlEncode(Util.EncodeBase64("微信登录失败：" + ex.Message)));
                    }
                    afterAutoLogin(current, userName, appid, appuser, NotifyWay.Weixin);
                }
            }
        }

        private static void afterAutoLogin(HttpContext current, String userName, string appid, string appuser, NotifyWay way = NotifyWay.Weixin)
        {
            string url;
            if (!String.IsNullOrEmpty(userName))
            {
                //有关联的用户，则自动登录
                FormsAuthentication.SignOut();
                // Unlike the link login in TryAutoLogin, OAuth sign-in sets a persistent cookie.
                FormsAuthentication.SetAuthCookie(userName, true);
                UserLogined(userName, way == NotifyWay.Weixin ? "微信登录…" : "飞书登录…");
                if (Path.GetFileNameWithoutExtension(current.Request.FilePath).ToLower() == "login")
                    url = getReturnUrl();
                else
                    url = Util.RemoveUrlParams(current.Request, new string[] { "code" });
                // When an Internet URL is configured with a different port, the request's
                // host:port in the target is rewritten to that port. For example, host:8080
                // becomes host:8443 for an InternetUrl on 8443; a target without the request
                // authority is left as is.
                if (!String.IsNullOrEmpty(Sys.InternetUrl))
                {
                    var originalUrl = current.Request.Url;
                    var iurl = new Uri(Sys.InternetUrl);
                    if (iurl.Port != originalUrl.Port)
                        url = url.Replace(originalUrl.Authority, originalUrl.Host + ":" + iurl.Port);
                }
            }
            else
            {
                //没有关联的用户，可能是由于没有退出
                userName = HttpContext.Current.User.Identity.Name;
                // With no bound account, a user still signed in from before is signed out and
                // their power cache is cleared, so the binding page starts anonymous.
                if (!String.IsNullOrEmpty(userName))
                {
                    FormsAuthentication.SignOut();
                    ClearPowerCache(userName);
                }
                // The provider user id goes into the session as well as the query string of
                // userbind.aspx. type=feishu is added only for Feishu, so Weixin is the default
                // binding type.
                current.Session["appuser"] = appuser;
                url = "userbind.aspx?app=" + System.Web.HttpUtility.UrlEncode(appid) + "&appuser=" + System.Web.HttpUtility.UrlEncode(appuser);
                if (way == NotifyWay.Feishu) url += "&type=feishu";
            }
            current.Response.Redirect(url);
        }

        /// <summary>
        /// 获取记录简洁查看时的Html，curLayout为null时自动化布局
        /// </summary>
        /// <param name="tp">如果没有Readable权限则其字段相关值不输出</param>
        public static string getDetailHtml(Templet t, ObjItem objItem, FreeLayout curLayout, TempletPower tp)
        {
            // A free layout replaces the automatic grid entirely and is rendered from its own HTML
            // template by the other getDetailHtml overload; tp is not passed on in that case.
            if (curLayout != null)
                return getDetailHtml(curLayout.HtmlTemplet, objItem, null);

            StringBuilder html = new StringBuilder();
            List<Field> fields = new List<Field>(objItem.Data.Count);
            foreach (Field f in objItem.Data.Keys)
                if (f.Visible) fields.Add(f);
            // Only visible fields of the record are laid out, sorted in multi-column edit order.
            Fields.SortFields(fields, LayoutType.MultiColEdit);

            bool isLeft = true, allHide;
            // allHide is true when no field has a display column or row index above -1. The grid
            // is then built automatically: ordinary fields alternate left and right, and rich-text
            // and file/photo fields go full width. Otherwise ColIndex_Display decides: 0 is left,
            // 1 is right, -1 or 2 is full width, and a field with any other index is not shown.
            allHide = fields.FindIndex(f => f.ColIndex_Display > -1 || f.RowIndex_Display > -1) == -1;
            List<Field> leftCol = new List<Field>(), rightCol = new List<Field>(), fullCol = new List<Field>();
            int adjustColIndex;
            foreach (var f in fields)
            {
                if (allHide)
                {
                    if (f.IsRichText || f.IsFilePhoto) adjustColIndex = 2;
                    else { adjustColIndex = (isLeft ? 0 : 1); isLeft = !isLeft; }
                }
                else
                    adjustColIndex = f.ColIndex_Display;
                switch (adjustColIndex)
                {
                    case 0: leftCol.Add(f); break;
                    case 1: rightCol.Add(f); break;
                    case -1:
                    case 2: fullCol.Add(f); break;
                }
            }
            // In automatic mode an odd field count leaves the last right cell empty, so the first
            // full-width field moves into it. Three ordinary fields plus one rich-text field give
            // left 2 and right 1, and the rich text fills the second right cell.
            if (allHide && leftCol.Count > rightCol.Count && fullCol.Count > 0)
            {
                //调整最后一行是空的问题
                var item = fullCol[0];
                fullCol.Remove(item);
                rightCol.Add(item);
            }
            int maxCount = Math.Max(leftCol.Count, rightCol.Count);
            // The header shows the record's identifying text, then the builder and last-modified
            // time, and the last mender only when that is a different user.
            html.AppendLine("<div class='detailTitle'>" + Data.getIdenString(t, objItem, true, false));
            html.AppendLine("<div class='attr'>" + Users.getDisplayName(objItem.Builder) + " · " + Time.getTimeText(objItem.LastModified, DateTimeType.DateTime) + " 更新"
                + (objItem.Builder == objItem.LastMender ? "" : " by " + Users.getDisplayName(objItem.LastMender)) + "</div>");
            html.AppendLine("</div>");
            var dataId = objItem.ID;
            Dictionary<Field, object> objData = objItem.Data;
            var table = new HtmlGenericControl("div");
            table.ID = "layoutTable";
            // Each row pairs the i-th left and right fields. A side that has run out still gets an
            // empty-classed half cell, so columns stay aligned. Each half holds a key cell of 2
            // and a value cell of 10 grid units.
            for (int i = 0; i < maxCount; i++)
            {
                //二列布局,i行
                var tr = MakeHtmlCtl("div", "row");
                table.Controls.Add(tr);
                var td = MakeHtmlCtl("div", i < leftCol.Count ? "col-md-6" : "col-md-6 empty");
                tr.Controls.Add(td);

                //第一列数据
                var tr2 = MakeHtmlCtl("div", "row");
                var td2 = MakeHtmlCtl("div", "col-sm-2 keycell");
                var td3 = MakeHtmlCtl("div", "col-sm-10 valcell");
                tr2.Controls.Add(td2);
                tr2.Controls.Add(td3);
                td.Controls.Add(tr2);
                if (i < leftCol.Count)
                {
                    var f = leftCol[i];
                    // Values are rendered only when the field is readable under tp; otherwise
                    // setHiddenField shows placeholders in its position. objData[f] always
                    // resolves because the fields came from the same Data keys.
                    if (Power.FieldReadable(f, tp))
                    {
                        td2.InnerText = f.Name;
                        td3.InnerHtml = makeValueHtml(f, dataId, objData[f], PhotoDisplay.Photo);
                    }
                    else
                        setHiddenField(td2, td3);
                }
                //第二列数据
                var td_2 = MakeHtmlCtl("div", i < rightCol.Count ? "col-md-6" : "col-md-6 empty");
                tr2 = MakeHtmlCtl("div", "row");
                td2 = MakeHtmlCtl("div", "col-sm-2 keycell");
                td3 = MakeHtmlCtl("div", "col-sm-10 valcell");
                tr2.Controls.Add(td2);
                tr2.Controls.Add(td3);
                td_2.Controls.Add(tr2);
                tr.Controls.Add(td_2);
                if (i < rightCol.Count)
                {
                    var f = rightCol[i];
                    if (Power.FieldReadable(f, tp))
                    {
                        td2.InnerText = f.Name;
                        td3.InnerHtml = makeValueHtml(f, dataId, objData[f], PhotoDisplay.Photo);
                    }
                    else
                        setHiddenField(td2, td3);
                }
            }

            //通栏的数据
            foreach (var f in fullCol)
            {
                // Full-width fields each take a whole row below the paired rows, with a narrower
                // 1/11 key/value split.
                var tr = MakeHtmlCtl("div", "row");
                table.Controls.Add(tr);
                var td = MakeHtmlCtl("div", "col-md-12");
                tr.Controls.Add(td);

                var tr2 = MakeHtmlCtl("div", "row");
                var td2 = MakeHtmlCtl("div", "col-sm-1 keycell");
                var td3 = MakeHtmlCtl("div", "col-sm-11 valcell");
                tr2.Controls.Add(td2);
                tr2.Controls.Add(td3);
                td.Controls.Add(tr2);

                if (Power.FieldReadable(f, tp))
                {
                    td2.InnerText = f.Name;
                    td3.InnerHtml = makeValueHtml(f, dataId, objData[f], PhotoDisplay.Photo);
                }
                else
                    setHiddenField(td2, td3);
            }
            // The control tree is rendered to HTML text and appended after the header.
            html.Append(Util.RenderControlHTML(table));
            return html.ToString();
        }

        public static void setHiddenField(HtmlGenericControl tdKey, HtmlGenericControl tdVal)
        {
            // Both the field name and its value are replaced by fixed markers, so an unreadable
            // field shows neither.
            tdKey.InnerHtml = "<div class='hideKey' title='没有权限'>☆☆☆</div>";
            tdVal.InnerHtml = "<span class='hideValue'>***</span>";
        }

        public static string ProcessMsgForJs(string msg)
        {
            if (string.IsNullOrEmpty(msg)) return "";
            // Backslashes are doubled before quotes are escaped, so the backslash added before
            // each quote is not doubled again. Each run of CR/LF then becomes a literal \n:
            // a'b\r\n\r\nc becomes a\'b\nc, which fits inside a single-quoted JavaScript string.
            msg = msg.Replace(@"\", @"\\").Replace(@"'", @"\'");
            return System.Text.RegularExpressions.Regex.Replace(msg, @"[\n\r]+", @"\n");
        }

        public static string getBaseUrl()
        {
            // Lookup order is the configured InternetUrl, then the Public entry of PublicUrls,
            // both returned as stored; only a URL derived from the request is cut back to its last
            // slash.
            var baseUrl = Sys.InternetUrl;
            if (!string.IsNullOrEmpty(baseUrl)) return baseUrl;

            try
            {
                if (Sys.PublicUrls.TryGetValue(UrlType.Public, out baseUrl)) return baseUrl;
                var req = HttpContext.Current.Request;
                if (Util.IsLocalRequest(req) || Util.IsPrivateIp(req.Url.Host))
                {
                    //需要对内网地址做一定的处理以得到外网可访问的地址
                    var iphs = Dns.GetHostAddresses(HttpContext.Current.Server.MachineName);
                    foreach (var iph in iphs)
                    {
                        var ip = iph.ToString();
                        if (ip != "127.0.0.1" && ip.Length <= 15 && ip.Length >= 7 && !Util.IsPrivateIp(ip))
                        {
                            baseUrl = req.Url.AbsoluteUri.Replace(req.Url.Host, ip);
                            break;
                        }
                    }
                }
                else
                    baseUrl = req.Url.AbsoluteUri;

                if (string.IsNullOrEmpty(baseUrl)) return null;

                return baseUrl.Substring(0, baseUrl.LastIndexOf("/")) + "/";
            }
            catch { return null; }
        }

        /// <summary>
        /// 可以获取诸如：velleno.aspx?tid=1&id=xxxx，不包含IP
        /// </summary>
        public static string getRequestedRelUrl()
        {
            var url = HttpContext.Current.Request.RawUrl;
            // If Sys.VirtualPath is /app/, the RawUrl /app/velleno.aspx?tid=1 becomes
            // velleno.aspx?tid=1. The prefix test ignores case, and a URL outside the virtual path
            // is returned unchanged.
            if (url.StartsWith(Sys.VirtualPath, StringComparison.OrdinalIgnoreCase))
                url = url.Remove(0, Sys.VirtualPath.Length);
            return url;
        }

        /// <summary>
        /// 创建上传器
        /// </summary>
        /// <param name="strValue">文件值，每项格式为 名称#文件，多个值之间用|分隔</param>
        public static HtmlGenericControl MakeUploader(Field f, string ctlid, bool readOnly, string strValue, bool small = false)
        {
            // The outer div carries the control id and the field's id and name. The files div must
            // be its first child before InitUploader runs, because InitUploader writes the file
            // list into Controls[0].
            var div = new HtmlGenericControl("div");
            var df = new HtmlGenericControl("div");
            div.ID = ctlid;
            div.Attributes["fid"] = f.ID.ToString();
            div.Attributes["name"] = f.Name;
            df.Attributes["class"] = "files";
            div.Controls.Add(df);

            InitUploader(div, strValue, f.DataType == DataType.Photo, readOnly, small);

            // The file picker is added after the list and only in editable mode; its id and name
            // are ctlid + "_f", and toUpload handles the selection on the client.
            if (!readOnly)
            {
                var di = new HtmlGenericControl("div");
                di.Attributes["class"] = "icon";
                di.InnerHtml = "<input id=\"" + ctlid + "_f\" name=\"" + ctlid + "_f\" class=\"f\" contenteditable=\"false\" multiple=\"multiple\" title=\"上传(可多选)\" onchange=\"return toUpload(this);\" type=\"file\" />";
                div.Controls.Add(di);
            }
            return div;
        }

        public static void InitUploader(HtmlGenericControl div, string strValue, bool photo, bool readOnly, bool small = false)
        {
            var cls = photo ? "filer photo" : "filer file";
            if (small) cls += " small";
            div.Attributes["class"] = cls;
            // The class is set on the outer div even without children. The list is written only
            // when a first child exists, and a blank value clears it.
            if (div.Controls.Count > 0)
            {
                div = (HtmlGenericControl)div.Controls[0];

                if (!String.IsNullOrWhiteSpace(strValue))
                {
                    var buf = new StringBuilder();
                    var dir = Sys.DatabaseType.ToString();
                    // In read-only mode neither the drag hint nor the delete mark is emitted, and
                    // each item's dir attribute carries the database type name.
                    var dragTitle = readOnly ? "" : " title=\"拖动调整顺序" + (photo ? "，点击查看预览" : "") + "\"";
                    var delDiv = readOnly ? "" : "<span title=\"删除\" class=\"delFile\" onclick=\"delFile(this, event);\">×</span>";
                    // Each |-separated item must split on # into exactly two parts, the display
                    // name and the stored file; other items are skipped. "报告#a1.pdf|x" shows one
                    // item labelled 报告.pdf and drops x. Both parts are HTML-encoded, and photos
                    // get a thumb.ashx thumbnail of the stored file.
                    var fileIds = strValue.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    foreach (var fileId in fileIds)
                    {
                        var kv = fileId.Split('#');
                        if (kv.Length == 2)
                        {
                            var fileName = HttpUtility.HtmlEncode(kv[1]);
                            var showName = HttpUtility.HtmlEncode(kv[0]);
                            if (photo)
                                buf.Append("<span" + dragTitle + " dir=\"" + dir + "\" class=\"imgBlock\" name=\"" + showName + "\" file=\"" + fileName + "\"><img src='thumb.ashx?src=" + fileName + "' />" + delDiv + "</span>");
                            else
                                buf.Append("<span" + dragTitle + " dir=\"" + dir + "\" class=\"fileItem\" name=\"" + showName + "\" file=\"" + fileName + "\"><b>" + showName + Path.GetExtension(fileName) + "</b>" + delDiv + "</span>");
                        }
                    }
                    div.InnerHtml = buf.ToString();
                }
                else
                    div.InnerHtml = "";
            }
        }

        public static bool AllowFullSearch()
        {
            // FullSearch in appSettings: unset or any unrecognized value allows full search, false
            // in any case forbids it, and auto defers to Data.AllowFullSearch.
            string strAllow = ConfigurationManager.AppSettings["FullSearch"];
            if (String.IsNullOrEmpty(strAllow)) return true;
            if (String.Equals(strAllow, "false", StringComparison.OrdinalIgnoreCase)) return false;
            if (String.Equals(strAllow, "auto", StringComparison.OrdinalIgnoreCase)) return Data.AllowFullSearch();
            return true;
        }

        /// <summary>
        /// 创建html控件
        /// </summary>
        /// <param name="tag">标签，如div或table</param>
        /// <param name="cssName">样式类名</param>
        public static HtmlGenericControl MakeHtmlCtl(string tag, String cssName)
        {
            HtmlGenericControl div = new HtmlGenericControl(tag);
            div.Attributes["class"] = cssName;
            return div;
        }


        /// <summary>
        /// 当前用户是否有可管理的含工作流的模板
        /// </summary>
        public static bool HasAdminableFlow()
        {
            // True only for a templet administrator who holds full main power on at least one
            // templet that has a workflow.
            return My.TempletAdmin && Templets.getTemplets().Exists(t => t.WorkFlow != null && Power.getTempletPower(t.ID).MainPower == OperatePower.All);
        }

        public static string toTitle(string title)
        {
            if (String.IsNullOrEmpty(title)) return "";
            // The title text is inserted as given, with a leading space so the result can follow
            // another attribute directly.
            return " title=\"" + title + "\"";
        }

        const string popLnkAttr = " onclick='return toPopup(this.href);'";
        private static string getPopLink()
        {
            // Returns null when inner links open in the same window, which adds nothing when
            // concatenated; otherwise links get an onclick that opens them through toPopup.
            return Sys.InnerLinkToSelf ? null : popLnkAttr;
        }

        public static getData_setting parseWeixinCmd(String input, out Templet t, out bool uniquedEquals)
        {
            // A leading Q or q is dropped. regQf then tries the form naming templet, field and an
            // optional operator mode; failing that, regQt tries the templet-only form, and
            // anything else throws.
            input = input.TrimStart('Q', 'q');
            Field f = null;
            SearchSetting ss = new SearchSetting();
            Match mc = Regexes.regQf.Match(input);
            if (mc.Success)
            {
                input = input.TrimStart('Q', 'q');
                Group gMode = mc.Groups["mode"], gTid = mc.Groups["tid"], gFid = mc.Groups["fid"];
                int tid = Int32.Parse(gTid.Value);
                t = Templets.getTempletById(tid);
                int fid = Int32.Parse(gFid.Value);
                f = Fields.getFieldById(fid);
                if (f == null) throw new Exception("指定的字段不存在！");

                // The keyword is everything after the mode, or after the field id when no mode is
                // given.
                string mode = "", keyword;
                if (gMode.Success)
                {
                    mode = gMode.Value;
                    keyword = input.Remove(0, gMode.Index + gMode.Length);
                }
                else
                    keyword = input.Remove(0, gFid.Index + gFid.Length);

                ss.KeyWord = keyword;
                // No mode means 等于 for date fields and 包含 otherwise. Modes accept ASCII or
                // full-width = and !, so !=, ！＝ and ！= all give 不等于.
                if (String.IsNullOrWhiteSpace(mode))
                {
                    if (Fields.getDbtype(f) == DbType.DateTime)
                        ss.CondOperator = CondOperator.等于;
                    else
                        ss.CondOperator = CondOperator.包含;
                }
                else if (mode == "=" || mode == "＝")
                    ss.CondOperator = CondOperator.等于;
                else if (mode == "-")
                    ss.CondOperator = CondOperator.包含于;
                else if (Regex.IsMatch(mode, @"^[!！][=＝]$"))
                    ss.CondOperator = CondOperator.不等于;
                else if (Regex.IsMatch(mode, @"^[!！]$"))
                    ss.CondOperator = CondOperator.不包含;
                else if (mode == ">")
                    ss.CondOperator = CondOperator.大于;
                else if (Regex.IsMatch(mode, @"^\>[=＝]$"))
                    ss.CondOperator = CondOperator.大于等于;
                else if (mode == "<")
                    ss.CondOperator = CondOperator.小于;
                else if (Regex.IsMatch(mode, @"^\<[=＝]$"))
                    ss.CondOperator = CondOperator.小于等于;
                else if (Regex.IsMatch(mode, @"^max\d+$", RegexOptions.IgnoreCase))
                {
                    // For maxN and minN the keyword is replaced by the number N, so max10 asks for
                    // the 10 records with the largest value, and any text typed after it is
                    // ignored.
                    ss.CondOperator = CondOperator.最大的;
                    ss.KeyWord = mode.Substring(3);
                }
                else if (Regex.IsMatch(mode, @"^min\d+$", RegexOptions.IgnoreCase))
                {
                    ss.CondOperator = CondOperator.最小的;
                    ss.KeyWord = mode.Substring(3);
                }
                else
                    throw new Exception("不可识别的查询命令！");
                // Field commands restrict the search to the named field; an unknown mode has
                // already thrown.
                ss.RestrictField = true;
                ss.FieldName = f.FieldName;
            }
            else
            {
                mc = Regexes.regQt.Match(input);
                if (mc.Success) //只指定模板ID，全库搜索
                {
                    Group gMode = mc.Groups["mode"], gTid = mc.Groups["tid"];
                    string keyword;
                    if (gMode.Success)
                        keyword = input.Remove(0, gMode.Index + gMode.Length);
                    else
                        keyword = Regex.Replace(input, @"^\d+", "");
                    // Without a mode, the keyword is the input with its leading digits removed.
                    // Templet-only commands search all fields with 包含.
                    int tid = Int32.Parse(gTid.Value);
                    t = Templets.getTempletById(tid);
                    ss.KeyWord = keyword;
                    ss.CondOperator = CondOperator.包含;
                    ss.RestrictField = false;
                }
                else
                    throw new Exception("无效的查询命令！");
            }
            // Both branches reach here only with t assigned, and an unknown templet id throws.
            if (t == null)
                throw new Exception("指定的模板不存在！");

            ss.TempletId = t.ID;
            ss.RestrictTemplet = true;
            getData_setting gds = new getData_setting(GettingDataWay.Templet, ss);
            // Results use the templet's default sort and carry the templet name as their
            // description.
            gds.SortSetting = Templets.getDefaultSort(ss.TempletId);
            gds.Description = t.Name;

            // uniquedEquals tells the caller that the command can match at most one record. Only a
            // field command with 等于 on a field that does not allow repeats sets it; templet-only
            // commands leave f null and always give false.
            uniquedEquals = (ss.CondOperator == CondOperator.等于 && f != null && !f.AllowRepeat);
            return gds;
        }

        public static bool UniquedMatch(Templet t, Filter filter)
        {
            if (filter == null)
                return false;
            var filters = filter.Filters;
            // One condition qualifies when it is 等于 on a field that disallows repeats. Several
            // conditions qualify when their count equals the templet's union key count, all
            // joiners are And, and all operators are 等于; with two union keys, A 等于 x And B 等于 y
            // gives true. Only the counts are compared with UnionKeys, not the field names. A null
            // or empty filter gives false.
            if (filters.Count == 1) //只有一个条件的情况
            {
                if (filters[0].Operator == CondOperator.等于)//等于某一个值
                {
                    var f = Fields.getField(t.ID, filters[0].FieldName);
                    if (f != null && !f.AllowRepeat)//唯一索引
                        return true;
                }
            }
            else if (filters.Count > 1 && t.UnionKeys != null && t.UnionKeys.Count == filters.Count)//多个条件的情况
            {
                if (!filter.LogicOperators.Exists(l => l != LogicOperator.And))//条件之间都是“与”关系
                {
                    return !filters.Exists(fc => fc.Operator != CondOperator.等于);//条件都是等于的关系
                }
            }
            return false;
        }

        public static bool UniquedMatch(Templet t, InnerLink innerLink)
        {
            // Applies only to links that have no fixed filter and open query results. The
            // one-field and union-key rules of the Filter overload are applied to DynConditions,
            // using SourceField to find the field.
            if (String.IsNullOrEmpty(innerLink.Filter) && innerLink.Target == InnerLinkTarget.QueryResults)
            {
                var dynConditions = innerLink.DynConditions;
                if (dynConditions == null)
                    return false;
                if (dynConditions.Count == 1) //只有一个条件的情况
                {
                    if (dynConditions[0].Operator == CondOperator.等于)//等于某一个值
                    {
                        var f = Fields.getField(t.ID, dynConditions[0].SourceField);
                        if (f != null && !f.AllowRepeat)//唯一索引
                            return true;
                    }
                }
                else if (dynConditions.Count > 1 && t.UnionKeys != null && t.UnionKeys.Count == dynConditions.Count)//多个条件的情况
                {
                    if (!innerLink.LogicOperators.Exists(l => l != LogicOperator.And))//条件之间都是“与”关系
                    {
                        return !dynConditions.Exists(fc => fc.Operator != CondOperator.等于);//条件都是等于的关系
                    }
                }
            }
            return false;
        }

    }
}
