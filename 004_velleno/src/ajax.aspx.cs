/*
 * Serves the site's Ajax calls from one page. Page_Load reads the action request value and either
 * handles it inline (autocomplete, overview, Excel import progress, SMS codes, profile settings,
 * logout) or calls a private helper that returns the reply text (duplicate check, layout and sort
 * saving, favorites, cart, download status, document export). State is shared through Session (SMS
 * codes, import progress, download status, content queued for sending), the application Cache
 * (export HTML) and the user's Profile, which handlers save after changing it. After the switch
 * the response is optionally flushed and then ended.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using velleno.Model;
using System.Web;
using System.Web.Caching;
using System.Web.Security;
using System.IO;
using System.Text;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;
using System.Security.Cryptography;
using Profile = velleno.ProfileCommon;
using System.Threading;
using Jil;

namespace velleno
{
    /// <summary>
    /// 处理 Ajax 请求的页面
    /// </summary>
    public partial class ajax : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Hides the base ApplicationInstance and Profile with casts of the current context's
        /// objects to the generated types, so handlers can reach ProfileCommon members such as
        /// CommProfile, Favorites and ShoppingCart directly.
        /// </summary>
        protected new global::ASP.global_asax ApplicationInstance { get { return (global::ASP.global_asax)this.Context.ApplicationInstance; } }
        protected new ProfileCommon Profile { get { return (ProfileCommon)this.Context.Profile; } }

        protected void Page_Load(object sender, EventArgs e)
        {
            // Replies must not be cached or stored, so repeated polls such as getProgress and
            // getDownloadStatus always reach the server. text/plain is the default; individual
            // cases switch to JSON or HTML.
            Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            Response.ContentType = "text/plain";

            // A missing or unknown action falls through to the default case.
            switch (Request["action"])
            {

                #region Autocomplete

                case "ac":

                    Response.ContentType = "application/json";
                    int count;
                    // A missing or non-numeric count becomes 30, and any value is then clamped to
                    // 1..99: "0" gives 1 and "500" gives 99.
                    if (!int.TryParse(Request["count"], out count))
                        count = 30;
                    count = Math.Max(1, Math.Min(99, count));
                    string term = Request["term"];
                    string acfid = Request["acfid"];
                    string exclude = Request["exclude"];
                    string context = Request["context"];
                    // The literal JSON null is written when the term is too long or no list comes
                    // back.
                    string resultTxt = "null";
                    // Null or empty terms are still looked up; only terms longer than 100
                    // characters are skipped.
                    if (string.IsNullOrEmpty(term) || term.Length <= 100)
                    {
                        var list = Data.GetCompletionList(term, count, acfid, context, exclude, null, ui.My.RolePower);
                        if (list != null)
                            resultTxt = Util.ToJson(list);
                    }
                    Response.Write(resultTxt);
                    break;

                #endregion

                #region 获取概览

                case "getOverView":

                    int tid, rid;
                    // Both ids must parse; otherwise nothing is written and the reply is empty.
                    if (int.TryParse(Request["tid"], out tid) && int.TryParse(Request["rid"], out rid))
                    {
                        string v = Data.getOverView(tid, rid, false);
                        Response.Write(v);
                    }

                    break;

                #endregion

                #region 检查重复

                case "chkRepeat":

                    Response.Write(chkRepeat());

                    break;

                #endregion

                #region 保存布局

                case "saveLayout":

                    Response.Write(saveLayout());

                    break;

                #endregion

                #region updateTempletOrder

                case "updateTempletOrder":

                    Response.Write(updateTempletOrder());

                    break;

                #endregion

                #region updateDirOrder

                case "updateDirOrder":

                    Response.Write(updateDirOrder());

                    break;

                #endregion

                #region 加入购物车

                case "addToCart":

                    Response.Write(addToCart());

                    break;

                #endregion

                #region 添加收藏

                case "addFavorite":

                    Response.Write(addFavorite());

                    break;

                #endregion

                #region 移除收藏

                case "delFavorite":

                    Response.Write(delFavorite());

                    break;

                #endregion

                #region 获取导入 Excel 进度

                case "getProgress":

                    Response.ContentType = "application/json";

                    ExcelImportDetail progress;
                    // A finished import is removed from Session once it has been reported, so the
                    // next import starts without stale progress. With nothing in Session the reply
                    // is a fresh object marked Completed, which tells a polling client there is
                    // nothing left to wait for.
                    if (Session["Progress"] != null)
                    {
                        progress = (ExcelImportDetail)Session["Progress"];
                        if (progress.Status == "Completed")
                            Session.Remove("Progress");
                    }
                    else
                    {
                        progress = new ExcelImportDetail();
                        progress.Status = "Completed";
                    }

                    Response.Write(Util.ToJson(progress));

                    break;

                #endregion

                case "getDownloadStatus":
                    Response.Write(getDownloadStatus());
                    break;

                #region 发送手机验证码

                case "sendSmsVcode":

                    string tel = Request["tel"];
                    if (Util.RegexValidate(Util.ValidateType.MobilePhone, tel))
                        try
                        {
                            // The upper bound is exclusive, so the code falls in 101002..998998
                            // and always has six digits.
                            int code = SecureRandomCode(101002, 998999);
                            string codeStr = code.ToString();
                            int vcodeValidDuration = 10;
                            // Session["SmsVcode"] maps each phone number to its issued codes, and
                            // each code to the time it was issued. Codes from every phone
                            // requested in this session are kept together.
                            var sessionCodes = (Dictionary<string, Dictionary<string, DateTime>>)Session["SmsVcode"];
                            Dictionary<string, DateTime> telCodes;
                            if (sessionCodes == null)
                            {
                                sessionCodes = new Dictionary<string, Dictionary<string, DateTime>>();
                                telCodes = new Dictionary<string, DateTime>();
                                sessionCodes[tel] = telCodes;
                                Session["SmsVcode"] = sessionCodes;
                            }
                            else
                            {
                                // Counts codes issued within the last 10 minutes across all phones
                                // in this session. Example: codes issued 2, 5 and 8 minutes ago
                                // give 3, so the request is refused unless the system is in
                                // developing mode; a code from 12 minutes ago is not counted.
                                int allNumber = 0;
                                var now = DateTime.Now;
                                var last10Minutes = now.AddMinutes(-1 * vcodeValidDuration);
                                foreach (var codes in sessionCodes.Values)
                                    foreach (var codeTime in codes.Values)
                                        if (codeTime > last10Minutes)
                                            allNumber++;

                                if (allNumber >= 3 && !Sys.IsDeveloping)
                                {
                                    Response.Write("您已连续发送 " + allNumber + " 次，请 " + vcodeValidDuration + " 分钟后再试！");
                                    // This break leaves the switch from inside the try, so no code
                                    // is generated, stored or sent.
                                    break;
                                }
                                else if (!sessionCodes.TryGetValue(tel, out telCodes))
                                {
                                    telCodes = new Dictionary<string, DateTime>();
                                    sessionCodes[tel] = telCodes;
                                }
                            }

                            string msg = "【" + Sys.FullName + "】您的验证码是：" + codeStr + "，" + vcodeValidDuration + " 分钟内有效！";
                            string result;
                            // In developing mode the code is returned in the reply and no SMS is
                            // sent.
                            if (Sys.IsDeveloping)
                                result = "本次验证码是：" + codeStr;
                            else
                            {
                                SmsTask task = new SmsTask(tel, msg, Sys.Identity.UserName);
                                // When SendSms returns false, result keeps the text SendSms placed
                                // in it, and that text becomes the reply.
                                if (task.SendSms(out result))
                                    result = "验证码已发送到 " + tel + " ！";
                            }
                            // The code is recorded whether or not sending succeeded, so it also
                            // counts toward the three-per-10-minutes limit.
                            telCodes[codeStr] = DateTime.Now;
                            Response.Write(result);
                        }
                        catch (Exception sendEx)
                        {
                            Response.Write(sendEx.Message);
                        }
                    else
                        Response.Write("手机号无效！");

                    break;

                #endregion

                #region 更新用户配置项

                case "setProfile":

                    string mpKey = Request["key"];
                    string mpValue = Request["value"];
                    // A missing key or value writes nothing and skips Profile.Save.
                    if (string.IsNullOrEmpty(mpKey) || string.IsNullOrEmpty(mpValue))
                        break;

                    switch (mpKey)
                    {
                        case "LeftBarClosed":

                            bool ready;
                            // The return value is not checked, so ready holds whatever
                            // TryParseBool output for unparseable input.
                            Util.TryParseBool(mpValue, out ready);
                            Profile.CommProfile.LeftBarClosed = ready;

                            break;
                        case "PagesizeInThumbnail":

                            int pagesize;
                            // A non-numeric value stores 50.
                            if (!int.TryParse(mpValue, out pagesize))
                                pagesize = 50;
                            Profile.CommProfile.PagesizeInThumbnail = pagesize;

                            break;
                        case "ShowAttrsInEditing":

                            bool showAttrsInEditing;
                            // An unparseable value stores true.
                            if (!Util.TryParseBool(mpValue, out showAttrsInEditing))
                                showAttrsInEditing = true;
                            Profile.CommProfile.ShowAttrsInEditing = showAttrsInEditing;

                            break;
                        case "DblClickBehave":

                            try
                            {
                                // Enum.Parse throws on a name that is not in RecordOpera; the
                                // empty catch keeps the previous setting, and the profile is still
                                // saved below.
                                Profile.CommProfile.DblClickBehave = (RecordOpera)Enum.Parse(typeof(RecordOpera), mpValue);
                            }
                            catch { }

                            break;
                        case "UiLayout":

                            try
                            {
                                // Choosing the layout that matches the current device is stored as
                                // Auto. A mobile client asking for Mobile, or a desktop client
                                // asking for PC, stores Auto; any other choice is stored as given.
                                var layout = (UiLayout)Enum.Parse(typeof(UiLayout), mpValue);
                                if (Util.IsMobile())
                                {
                                    if (layout == UiLayout.Mobile)
                                        layout = UiLayout.Auto;
                                }
                                else
                                {
                                    if (layout == UiLayout.PC)
                                        layout = UiLayout.Auto;
                                }
                                Profile.CommProfile.UiLayout = layout;
                            }
                            catch { }

                            break;
                    }

                    // Runs for every non-empty key, including keys not handled above, in which
                    // case the profile is saved unchanged.
                    Profile.Save();

                    break;

                #endregion

                #region 导出文档

                case "getDoc":

                    getDoc();
                    break;

                #endregion

                #region 退出
                case "logout":
                    // User.Identity.Name still holds this request's user after SignOut, so the
                    // power cache of the user who is logging out is the one cleared.
                    FormsAuthentication.SignOut();

                    //退出的时候也清除权限缓存，以后再次登录就不用沿用缓存了
                    ui.ClearPowerCache(User.Identity.Name);
                    //注销也清除用户会话
                    Session.Abandon();

                    break;
                #endregion

                default:

                    // Copies every query-string key except these two (compared ignoring case) into
                    // Session, including action itself. Request[key] searches query string, form,
                    // cookies and server variables in that order, so the stored value comes from
                    // the first collection that has the key.
                    string[] skipKeys = new string[] { "ProtectValidated", "AccessValidated" };
                    foreach (string key in Request.QueryString.Keys)
                        if (!skipKeys.Contains(key, StringComparer.OrdinalIgnoreCase))
                            Session[key] = Request[key];

                    break;
            }

            // Flushes only while the client is connected and the server-software variable does not
            // contain the given marker.
            if (Response.IsClientConnected && Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") == -1)
            {
                Response.Flush();
            }

            // Response.End stops the request by throwing ThreadAbortException, which is why getDoc
            // treats that exception as success.
            Response.End();
        }

        /// <summary>
        /// 生成指定范围内的安全随机数（不含上限）
        /// </summary>
        private static int SecureRandomCode(int minValue, int maxValue)
        {
            // Four random bytes read as an unsigned int, reduced modulo the span and added to
            // minValue, give a value in [minValue, maxValue). For 101002 and 998999 the span is
            // 897997, so the result lies between 101002 and 998998.
            byte[] bytes = new byte[4];
            using (var rng = new RNGCryptoServiceProvider())
                rng.GetBytes(bytes);
            return minValue + (int)(BitConverter.ToUInt32(bytes, 0) % (uint)(maxValue - minValue));
        }

        private string getDownloadStatus()
        {
            // "-2" means no download status has been put in Session; otherwise the stored Status
            // text is returned unchanged.
            if (HttpContext.Current.Session["DownloadPackageStatus"] == null)
                return "-2";

            var downloadPageStatus =((DownloadStatus)HttpContext.Current.Session["DownloadPackageStatus"]) ;

            return downloadPageStatus.Status;
        }

        #region 检查重复

        /// <summary>
        /// 检查重复
        /// </summary>
        /// <returns></returns>
        private string chkRepeat()
        {
            // arg is "fieldId" or "fieldId,excludeId", for example "12,345", which checks field 12
            // and passes 345 to getRepeatedID as the record to exclude. A missing arg, a bad
            // number or any lookup failure is swallowed and gives null, which writes an empty
            // reply.
            string arg = Request["arg"], value = Request["value"];
            try
            {
                string[] args = arg.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                int? excludeId = null;
                int fid = int.Parse(args[0]);
                if (args.Length > 1)
                    excludeId = int.Parse(args[1]);

                Field field = Fields.getFieldById(fid);
                int tempId = Data.getRepeatedID(field, value, excludeId);
                // A positive id means another record already holds the value; the reply is an HTML
                // message with a link to that record in a popup.
                if (tempId > 0)
                    return "\"" + field.Name + "\"不允许重复，现已存在\"" + value + "\"。<a href=\"detail.aspx?tid=" + field.TempletId + "&rid=" + tempId + "\" onclick=\"return toPopup(this.href);\">查看</a>";
            }
            catch { }

            return null;
        } 
        #endregion

        private void getDoc()
        {
            try
            {
                // 创建文档内容
                string filename = Request["filename"];
                // An empty name becomes 未命名.pdf, a bare extension such as ".docx" is prefixed with
                // 未命名, and any other name is filtered and stripped of HTML tags. A name ending in
                // lowercase ".doc" is then turned into ".docx".
                if (string.IsNullOrEmpty(filename))
                    filename = "未命名.pdf";
                else if (Regex.IsMatch(filename, @"^\.\w{3,5}$", RegexOptions.IgnoreCase))
                    filename = "未命名" + filename;
                else
                {
                    filename = Util.FilterFileName(filename.Replace("|", "｜"));
                    filename = Util.ClearHtmlTags(filename, false);
                }
                if (filename.EndsWith(".doc"))
                    filename += "x";
                string htmlCode = Request["html"];
                // sendPage only parks the raw HTML in Session["ForSend"] and replies "1", or an
                // error text if the HTML is empty; nothing is converted.
                if (Request["subAction"] == "sendPage")
                {
                    Session["ForSend"] = htmlCode;
                    if (string.IsNullOrEmpty(htmlCode))
                        Response.Write("获取页面内容失败！");
                    else
                        Response.Write("1");
                    return;
                }
                string cssRootID = Request["CssRootID"];
                //使用会话ID和URL的hash作为缓存键，因为URL已经包含了不同的查询条件，会话ID区分不同用户
                int hash = Request.RawUrl.GetHashCode();
                string cacheKey = Session.SessionID + "|" + hash.ToString();

                if (string.IsNullOrEmpty(htmlCode))
                {
                    htmlCode = Cache[cacheKey] as string;
                    if (string.IsNullOrEmpty(htmlCode))
                    {
                        Response.ContentType = "text/html";
                        Response.Write("<script>alert('操作失败：没有内容可供导出！');</script>");
                        return;
                    }
                }
                else
                    Cache.Insert(cacheKey, htmlCode, null, DateTime.MaxValue, TimeSpan.FromMinutes(10));

                // textpdf=1 selects the IE=8 compatibility mode in the page head below and is also
                // passed to HtmlConverter.
                bool textpdf = (Request["textpdf"] == "1");

                // 处理文件地址
                string srcMatchGroup = Regex.IsMatch(filename, @"\.(pdf|htm|doc|docx)$", RegexOptions.IgnoreCase) ? "(src|href)" : "src";
                string matchFilesRegex = "(\\s" + srcMatchGroup + @"=[""']?(?<relPath>.+?)[ ""'\>])|(?<relPath>Thumb.ashx\?src=)|(\burl\([""']?(?<relPath>.+?)[""']?\))";
                htmlCode = Regex.Replace(htmlCode, matchFilesRegex, ProcessFiles, RegexOptions.IgnoreCase);

                // 添加根节点样式
                StringBuilder html = new StringBuilder();
                html.AppendLine("<!DOCTYPE html>");
                // The caller's CssRootID and rootClass are placed on the html element together
                // with the "exported" class, so style rules keyed to the page root still apply to
                // the exported copy.
                html.AppendLine("<html id=\"" + cssRootID + "\" class=\"" + Request["rootClass"] + " exported\" style='overflow:hidden !important'>");
                html.Append("<head><meta charset=\"utf-8\" />");
                if (textpdf)
                    html.Append("<meta http-equiv=\"X-UA-Compatible\" content=\"IE=8\" />");
                else
                    html.Append("<meta http-equiv=\"X-UA-Compatible\" content=\"IE=edge\" />");
                html.Append("<meta name=\"viewport\" content=\"width=device-width,initial-scale=1\" />" +
                    "<link href=\"" + Comm.getFullUrl("App_Themes/Default/base.css") + "\" type=\"text/css\" rel=\"stylesheet\" />");
                // plugin.css is linked only when CssPluginUpdated is non-empty.
                if (!string.IsNullOrEmpty(ui.CssPluginUpdated))
                    html.AppendLine("<link href=\"" + Comm.getFullUrl("App_Themes/plugin.css") + "\" type=\"text/css\" rel=\"stylesheet\" />");
                html.AppendLine("</head>");
                html.AppendLine(htmlCode);
                html.AppendLine("</html>");
                htmlCode = html.ToString();

                // 从HTML文档中读取节点，转换成StyleSheet对象
                double width;
                // Width defaults to 800 and is rounded up, so 812.3 becomes 813.
                if (!double.TryParse(Request["width"], out width))
                    width = 800;
                int width0 = (int)Math.Ceiling(width);
                HtmlConverter converter = new HtmlConverter(htmlCode, textpdf, width0);
                if (Request["subAction"] == "sendDoc")
                {
                    // sendDoc removes invalid file-name characters and saves the file under Temp
                    // with a random name that keeps the extension. The (saved path, display name)
                    // pair goes into Session["ForSend"]; otherwise DownloadAs sends the file to
                    // the client.
                    foreach (char c in Path.GetInvalidFileNameChars())
                        filename = filename.Replace(c.ToString(), "");
                    string outPath = Sys.AppPath + "\\Temp\\F" + Util.RanCode(6) + Path.GetExtension(filename);
                    converter.SaveAs(outPath);
                    Session["ForSend"] = new KeyValuePair<string, string>(outPath, filename);
                    Response.Write("1");
                }
                else
                    converter.DownloadAs(filename);
            }
            catch (Exception ex)
            {
                if (ex is System.Threading.ThreadAbortException)
                    ;//导出成功会进入这个状态，无需特殊处理
                else
                {
                    // Any other error is logged with the request URL, then reported as plain text
                    // for sendDoc or as an alert script for a direct download.
                    string logText = "导出时出错: " + Request.RawUrl + Environment.NewLine + "错误: " + ex.Message + Environment.NewLine;
                    Users.SystemLog(logText);
                    if (Request["subAction"] == "sendDoc")
                        Response.Write("错误：" + ex.Message);
                    else
                    {
                        Response.ContentType = "text/html";
                        Response.Write("<script>alert('" + ui.ProcessMsgForJs(ex.Message) + "');</script>");
                    }
                }
            }
        }

        private string ProcessFiles(Match m)
        {
            // data: URIs (optionally preceded by a quote or &quot;) and URLs that are already full
            // are returned unchanged. A path wrapped in &quot; is trimmed first, and the relative
            // path inside the matched text is then replaced by its full URL, so ` src="img/a.png"`
            // keeps its attribute and quotes. For a Thumb.ashx match the path is the matched text
            // itself.
            string relPath = m.Groups["relPath"].Value;
            if (Regex.IsMatch(relPath, @"^(""|&quot;)?data\:", RegexOptions.IgnoreCase) || Util.IsFullUrl(relPath))
                return m.Value;

            if (relPath.StartsWith("&quot;"))
                relPath = Util.TrimEnd(Util.TrimStart(relPath, "&quot;"), "&quot;");
            return m.Value.Replace(relPath, Comm.getFullUrl(relPath));
        }

        /// <summary>
        /// 保存布局
        /// </summary>
        /// <returns></returns>
        private string saveLayout()
        {
            try
            {
                // layoutType arrives as a byte value. layout is a '|'-separated list of
                // "fieldId,a,b" entries, each turned into a FieldPosition from the second and
                // third numbers. A repeated field id makes Dictionary.Add throw, and like any
                // parse error it is returned as an error message with nothing saved.
                LayoutType layoutType = (LayoutType)byte.Parse(Request["layoutType"]);
                string layout = Request["layout"];
                List<string> fieldLayouts = Util.SplitToList(layout, new char[] { '|' }, true);
                var modifies = new Dictionary<int, FieldPosition>(fieldLayouts.Count);
                foreach (string arg in fieldLayouts)
                {
                    string[] argArray = arg.Split(',');
                    modifies.Add(int.Parse(argArray[0]), new FieldPosition(int.Parse(argArray[1]), int.Parse(argArray[2])));
                }
                Fields.UpdateLayout(modifies, layoutType);

                return "版面保存成功！";
            }
            catch (Exception ex)
            {
                return "错误：" + ex.Message;
            }
        }

        /// <summary>
        /// 更新模板的排序方式
        /// </summary>
        /// <returns></returns>
        private string updateTempletOrder()
        {
            try
            {
                string folder = Request["folder"];
                // System admins change the shared template order, save system settings and signal
                // a template change. Other users store the order in their own profile and clear
                // only their template cache. A non-numeric folder throws and is reported as an
                // error.
                var so = new SortSetting(SortAccording.Field, Request["orders"]);
                if (ui.My.RolePower.SysAdmin)
                {
                    Sys.TempletOrders.SetOrders(int.Parse(folder), so);
                    Sys.Save();
                    Templets.TempletChanged(null);
                }
                else
                {
                    Profile.TempletOrders.SetOrders(int.Parse(folder), so);
                    Profile.Save();
                    Templets.ClearUserTempletCache(ui.My.UserInfo.UserName);
                }

                return "排序结果已保存！";
            }
            catch (Exception ex)
            {
                return "错误：" + ex.Message;
            }
        }

        /// <summary>
        /// 更新数据分类的排序依据
        /// </summary>
        /// <returns></returns>
        private string updateDirOrder()
        {
            try
            {
                string dir = Request["dir"];
                string orders = Request["orders"];
                SortSetting so;
                // A value starting with a digit is treated as a field order list. Otherwise it
                // must be "According|Direction" using enum names; a missing second part or an
                // unknown name throws and is reported.
                if (Regex.IsMatch(orders, @"^\d+"))
                    so = new SortSetting(SortAccording.Field, orders);
                else
                {
                    var ords = orders.Split('|');
                    so = new SortSetting((SortAccording)Enum.Parse(typeof(SortAccording), ords[0]), null, (SortDirection)Enum.Parse(typeof(SortDirection), ords[1]));
                }
                // As in updateTempletOrder, admins write the system-wide setting and other users
                // their own profile.
                if (ui.My.RolePower.SysAdmin)
                {
                    Sys.DirOrders.SetOrders(int.Parse(dir), so);
                    Sys.Save();
                }
                else
                {
                    Profile.DirOrders.SetOrders(int.Parse(dir), so);
                    Profile.Save();
                }

                return "排序结果已保存！";
            }
            catch (Exception ex)
            {
                return "错误：" + ex.Message;
            }
        }

        #region 添加收藏

        /// <summary>
        /// 添加收藏
        /// </summary>
        /// <returns></returns>
        private string addFavorite()
        {
            if (Sys.EnFavorites)
            {
                int tempid, rid;
                if (!int.TryParse(Request["tid"], out tempid) || !int.TryParse(Request["rid"], out rid))
                    return "添加到收藏夹时，页面调用参数错误！";

                string title;
                // A positive tid builds the title from the record's identity string, and tid 0
                // takes the title of the compact info with that rid. A negative tid is rejected.
                if (tempid > 0)
                    title = Data.getIdenString(Templets.getTempletById(tempid), Data.getObjItem(tempid, rid, true), true, true);
                else if (tempid == 0)
                {
                    CompactInfo ci = Infos.getCompactInfo(rid);
                    if (ci == null)
                        return "要加入收藏的记录不存在，可能已被删除！";
                    title = ci.Title;
                }
                else
                    return "参数错误！";

                // Favorites are keyed by template and record, so adding the same record again only
                // replaces its title.
                Profile.Favorites[new ObjIndex(tempid, rid)] = title;
                Profile.Save();

                return "已加入收藏！ <a href='dataHome.aspx?Area=favs'>查看我的收藏</a>";
            }
            else
                return "系统已禁用收藏功能！";
        } 
        #endregion

        #region 移除收藏

        private string delFavorite()
        {
            if (Sys.EnFavorites)
            {
                int tempid, rid;
                if (!int.TryParse(Request["tid"], out tempid) || !int.TryParse(Request["rid"], out rid))
                    return "添加到收藏夹时，页面调用参数错误！";

                // The key is removed and the profile saved whether or not it was present.
                Profile.Favorites.Remove(new ObjIndex(tempid, rid));
                Profile.Save();

                return "已取消收藏！ <a href='dataHome.aspx?Area=favs'>查看我的收藏</a>";
            }
            else
                return "系统已禁用收藏功能！";
        } 
        #endregion

        #region 添加到购物车

        /// <summary>
        /// 添加到购物车
        /// </summary>
        /// <returns></returns>
        private string addToCart()
        {
            int tempid, rid;
            if (!int.TryParse(Request["tid"], out tempid) || !int.TryParse(Request["rid"], out rid))
                return "添加到购物车时，页面调用参数错误！";

            // The cart is created on first use.
            if (Profile.ShoppingCart == null)
                Profile.ShoppingCart = new Cart();

            Cart cart = Profile.ShoppingCart;
            // An item already in the cart only gets the two-argument Add; no record lookup or
            // price check is repeated.
            if (cart.Exist(tempid, rid))
                cart.Add(tempid, rid);
            else
            {
                string unit = "";
                double price = 0;

                ObjItem objItem = Data.getObjItem(tempid, rid);
                // A null record means it is gone or not visible to this user.
                if (objItem == null)
                    return "该商品可能已被删除，或者你无权查看！";

                Templet tp = Templets.getTempletById(tempid);
                string identity = Data.getIdenString(tp, objItem, true, false);
                // The price field comes from the template's PriceField. When that field is missing
                // from the record's data the user cannot see the price and the item is refused,
                // with a notice to the administrator when EmailNotifyOnError is set. A present but
                // null price leaves price at 0.
                Field priceField = Fields.getField(tempid, tp.PriceField);

                if (priceField != null)
                {
                    unit = Fields.getUnit(priceField);
                    if (objItem.Data.ContainsKey(priceField))
                    {
                        if (Util.NotNull(objItem.Data[priceField]))
                            price = Convert.ToDouble(objItem.Data[priceField]);
                    }
                    else if (Sys.EmailNotifyOnError)
                    {
                        Reminds.ErrorNotify("用户“" + Util.getUserName() + "”对商品“" + identity + "”的价格没有查看权限，因此无法订购！");
                        return "你的权限不足以查看该商品的价格，无法添加到购物车！系统已用邮件通知了管理员。";
                    }
                    else
                        return "你的权限不足以查看该商品的价格，无法添加到购物车！请与系统管理员联系。";
                }
                else if (Sys.EmailNotifyOnError)
                {
                    Reminds.ErrorNotify("商品“" + identity + "”所属的模板未设置有效的价格字段，客户无法订购！");
                    return "无法获取商品价格信息，因此未能将其加入到购物车！系统已用邮件通知了管理员。";
                }
                else
                    return "无法获取商品价格信息，因此未能将其加入到购物车！请与系统管理员联系。";

                try
                {
                    // An exception from Add is returned as the reply, and the profile is not
                    // saved.
                    cart.Add(tempid, rid, identity, price, unit);
                }
                catch (Exception ex)
                {
                    return ex.Message;
                }
            }

            // Reached only when the item was added, so an unchanged cart is never saved.
            Profile.Save();

            return "已添加到购物车！ <a href='cart.aspx'>查看购物车</a>";
        } 
        #endregion
    }
}
