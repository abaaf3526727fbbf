/*
 * Builds the top bar for the current user and handles the actions started from it: a quick search,
 * logout and, on demo sites, a reset to the initial files. Page_Load sets which menus and options
 * show from role powers, system settings and the user's profile. On first load it fills the search
 * lists through InitForSearch, which calls TempletsChanged to fill the field list for the chosen
 * target. doSearch reads those lists and stores the search in the profile so a later load can
 * restore it. It then either redirects elsewhere or runs a data search and picks a result page by
 * the number of hits, while getMobileUrl works out the address shown as a QR code.
 */
using System;
using System.Text;
using System.Net;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.IO;
using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// Implements IRequiresSessionState because logout and the demo reset abandon the session.
    /// </summary>
    public class topbar : MyPage, IRequiresSessionState
    {
        protected ScriptManager sm;
        protected HtmlGenericControl sepInfo;
        protected HtmlGenericControl info;
        protected HtmlGenericControl data;
        protected HtmlGenericControl sepTrans;
        protected HtmlGenericControl tran;
        protected HtmlGenericControl msg;
        protected HtmlGenericControl sepMsg;
        protected HtmlGenericControl sepAdmin;
        protected HtmlGenericControl admin;
        protected HtmlGenericControl sepUser;
        protected HtmlGenericControl userManage;
        protected HtmlImage qr;
        protected HtmlGenericControl tools;
        protected HtmlGenericControl optAdd;
        protected HtmlGenericControl oppFav;
        protected HtmlGenericControl optSc;
        protected HtmlGenericControl optDir;
        protected HtmlGenericControl optDesign;
        protected HtmlGenericControl other;
        protected HtmlImage qrcode;
        protected HtmlGenericControl links;
        protected HtmlGenericControl lr;
        protected LoginView lv;
        protected HtmlAnchor reset;
        protected UpdatePanel upLogout;
        protected HtmlGenericControl notify;
        /// <summary>
        /// tb and lr are the top-bar and side-bar toggles, whose text and title Page_Load sets from
        /// the profile.
        /// </summary>
        protected HtmlGenericControl tb;
        /// <summary>
        /// ddlts holds the search targets, ddlfs the fields of the chosen templet, and modes the
        /// condition operators.
        /// </summary>
        protected DropDownList ddlts;
        protected DropDownList ddlfs;
        protected DropDownList modes;
        protected UpdatePanel upRange;
        protected TextBox kw;
        protected Button btnDo;
        protected HtmlGenericControl find;
        protected HtmlForm form1;
        protected HtmlGenericControl bd;

        /// <summary>
        /// Shadows the base Profile with a cast to the typed profile so CommProfile, Favorites and
        /// MyShortcuts can be read directly; the cast throws if the context profile is of another
        /// type.
        /// </summary>
        protected new ProfileCommon Profile => (ProfileCommon)Context.Profile;
        protected new ASP.global_asax ApplicationInstance => (ASP.global_asax)Context.ApplicationInstance;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Menu visibility and the search lists are set only on the first request, so a
            // postback from the search lists does not reset the user's choices here.
            if (!IsPostBack)
            {
                if (!Request.IsAuthenticated) lv.FindControl("spanReg").Visible = Sys.EnableUserReg;
                RolePower rp = ui.UserContext.RolePower;
                ui.SetVisibility(rp.SysAdmin, admin, sepAdmin);
                // A system admin already gets the admin menu, so the user-management entry shows
                // only for user admins who are not system admins.
                ui.SetVisibility(rp.SysAdmin ? false : rp.UserAdmin, userManage, sepUser);

                bool showInfo = rp.SysAdmin ? true : rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
                ui.SetVisibility(showInfo, this.info, sepInfo);
                if (showInfo)
                {
                    var txt = Sys.InfoCenterText;
                    // Labels longer than five characters, as counted by CountCharsAsCHS, are cut
                    // to five by TrimStr and the full text goes into the title of the leading div;
                    // shorter labels get an empty div.
                    if (Util.CountCharsAsCHS(txt) > 5)
                        info.InnerHtml = "<div title='" + txt + "'></div>" + Util.TrimStr(txt, 5);
                    else
                        info.InnerHtml = "<div></div>" + txt;
                }
                // The data center label is built for every user, with no visibility check.
                var text = Sys.DataCenterText;
                if (Util.CountCharsAsCHS(text) > 5)
                    data.InnerHtml = "<div title='" + text + "'></div>" + Util.TrimStr(text, 5);
                else
                    data.InnerHtml = "<div></div>" + text;

                bool showTrans = Request.IsAuthenticated && Sys.WorkFlow.Enabled;
                ui.SetVisibility(showTrans, tran, sepTrans);
                if (showTrans)
                {
                    var txt = Sys.TransCenterText;
                    if (Util.CountCharsAsCHS(txt) > 5)
                        tran.InnerHtml = "<div title='" + txt + "'></div>" + Util.TrimStr(txt, 5);
                    else
                        tran.InnerHtml = "<div></div>" + txt;
                }
                ui.SetVisibility(Sys.EnableMessage && Request.IsAuthenticated, msg, sepMsg, notify);

                InitForSearch();
            }
            // Runs on every request, postbacks included. Entries skipped under HideCopyright do
            // not count toward the three shown, and a value with "://" after its first character
            // is treated as external and opens in a new window.
            if (Sys.Links.Count > 0)
            {
                StringBuilder links = new StringBuilder();
                int count = 0;
                foreach (var kv in Sys.Links)
                {
                    if (Sys.HideCopyright && kv.Value.IndexOf("http://vendor.example") > -1)
                        continue;
                    links.Append("·<a href='" + kv.Value + "'");
                    if (kv.Value.IndexOf("://") > 0)
                        links.Append(" target='_blank'");
                    links.Append(">" + kv.Key + "</a><br />");
                    // The pre-increment counts the link just appended, so the loop stops right
                    // after the third.
                    if (++count >= 3)
                        break;
                }
                this.links.InnerHtml = links.ToString();
            }
            // A null or empty address hides both the QR container and its image; otherwise the
            // address is URL-encoded into the query for barcode.ashx.
            string url = getMobileUrl();
            if (!String.IsNullOrEmpty(url))
            {
                qrcode.Src = "barcode.ashx?type=QrCode&size=smaller&text=" + Server.UrlEncode(url);
            }
            else
            {
                ui.SetVisibility(false, qr, qrcode);
            }
            // Restores a collapsed top bar from the profile: the body switches to a bar-only
            // class, the tools are hidden, and the toggle shows a down arrow whose title offers to
            // show the top bar again.
            if (Profile.CommProfile.TopBarClosed)
            {
                bd.Attributes["class"] = "onlybar";
                tools.Style["display"] = "none";
                tb.InnerText = "▼";
                tb.Attributes["title"] = "显示顶栏";
            }
            // A mobile user always starts with the side bar collapsed, whatever the profile says.
            if (Profile.CommProfile.LeftBarClosed || ui.UserContext.IsMobile)
            {
                lr.InnerText = "►";
                lr.Attributes["title"] = "显示侧栏";
                // links here is the field, since the StringBuilder of the same name exists only
                // inside the earlier if block.
                links.Attributes["class"] = "hide";
                other.Style["display"] = "inline";
            }

            optAdd.Visible = ui.UserContext.DataAdmin;
            oppFav.Visible = Sys.EnFavorites && Profile.Favorites != null && Profile.Favorites.Count > 0;
            optSc.Visible = Profile.MyShortcuts != null && Profile.MyShortcuts.Count > 0;
            optDir.Visible = (int)Power.getDirPower(0) > 0;
            optDesign.Visible = ui.UserContext.TempletAdmin;

            reset.Visible = Request.IsAuthenticated && Sys.IsDemo;

            DateTime now = DateTime.Now;
            // Passes the server's local time to the client as a JavaScript Date. The month is
            // lowered by one because JavaScript months start at zero, so March is sent as 2; the
            // commas in the format string are literals between day, hour, minute and second,
            // written without leading zeros.
            ClientScript.RegisterStartupScript(this.GetType(), "setTime", "openat=new Date(" + now.Year + "," + (now.Month - 1) + now.ToString(",d,H,m,s") + ");", true);
        }

        /// <summary>
        /// Fills the target list, restores the last search from the profile, then fills the field
        /// and operator lists. TempletsChanged must run before the saved field is restored, because
        /// it is what fills ddlfs.
        /// </summary>
        private void InitForSearch()
        {
#region 初始化搜索范围
            var templets = Templets.getTemplets(velleno.Model.OperatePower.更改, false);
            if (!ui.UserContext.RolePower.SysAdmin)
            {
                templets.RemoveAll(t => !Power.getTempletPower(t.ID).Visible);
            }
            // Templet items use their ID as value, while the special items below use SearchTarget
            // names; TempletsChanged and doSearch tell them apart by whether the value is an enum
            // name.
            ddlts.DataSource = templets;
            ddlts.DataTextField = "Name";
            ddlts.DataValueField = "ID";
            ddlts.DataBind();

            ListItem item = new ListItem(Sys.DataCenterText, SearchTarget.Data.ToString());
            item.Attributes["class"] = "special";
            // The data center entry is inserted first, so it is the selected item unless a saved
            // value is restored.
            ddlts.Items.Insert(0, item);

            RolePower rp = ui.UserContext.RolePower;
            bool showInfo = rp.SysAdmin ? true : rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
            if (showInfo)
            {
                item = new ListItem(Sys.InfoCenterText, SearchTarget.Info.ToString());
                item.Attributes["class"] = "special";
                ddlts.Items.Add(item);
            }
            item = new ListItem("Baidu", SearchTarget.Baidu.ToString());
            item.Attributes["class"] = "special";
            ddlts.Items.Add(item);
            item = new ListItem("共享文件", SearchTarget.File.ToString());
            item.Attributes["class"] = "special";
            ddlts.Items.Add(item);
#endregion

            TopbarSearch lastSearch = Profile.CommProfile.TopbarSearch;
            // A data search is saved with Target Data and its templet in TempletID, so the list
            // value to restore is that ID; other targets are saved by enum name, matching the
            // special items' values.
            if (lastSearch.Target == SearchTarget.Data)
                Util.TrySetListValue(ddlts, lastSearch.TempletID.ToString());
            else
                Util.TrySetListValue(ddlts, lastSearch.Target.ToString());
            TempletsChanged(null, null);

            ui.BindSearchCondOperators(modes);
            Util.TrySetListValue(ddlfs, lastSearch.FieldName);
            Util.TrySetListValue(modes, lastSearch.CondOperator.ToString());

            kw.Attributes["onkeyup"] = "kwKeyup();";
        }

        protected void AddScript(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(upRange, this.GetType(), "InitDdl", "InitDdl();", true);
        }

        /// <summary>
        /// Rebuilds the field list for the selected target. A string passed to Enum.IsDefined
        /// matches only member names, so special targets hide the field and operator lists, while
        /// numeric templet IDs go on to int.Parse. The first item, with an empty value, stands for
        /// all fields, which doSearch reads as no field restriction.
        /// </summary>
        protected void TempletsChanged(object sender, EventArgs e)
        {
            string selectedValue = ddlts.SelectedValue;
            if (Enum.IsDefined(typeof(SearchTarget), selectedValue))
            {
                ui.SetVisibility(false, ddlfs, modes);
                return;
            }
            Templet tplt = Templets.getTempletById(int.Parse(selectedValue));
            if (tplt == null) throw new Exception("此类数据已被删除，请重新选择！");
            var fields = Fields.getFields(tplt.ID, true, true);
            this.ddlfs.Items.Clear();
            var item = new ListItem("-包含-", "");
            this.ddlfs.Items.Add(item);
            foreach (Field f in fields)
            {
                item = new ListItem(f.Name, f.FieldName);
                // Each field item carries its database type in a type attribute for the page's
                // script; base attributes get DateTime for LastModified and String otherwise.
                item.Attributes["type"] = Fields.getDbtype(f).ToString();
                this.ddlfs.Items.Add(item);
            }

            var allPower = Power.getTempletPower(tplt.ID).MainPower == OperatePower.允许所有操作;
            foreach (string attrName in Enum.GetNames(typeof(BaseAttribute)))
            {
                BaseAttribute baseAttr = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), attrName);
                // Builder and LastModified are offered only when the user's main power on this
                // templet is 允许所有操作.
                if (!allPower && (baseAttr == BaseAttribute.Builder || baseAttr == BaseAttribute.LastModified)) continue;

                item = new ListItem(Fields.getBaseAttrName(baseAttr), attrName);
                item.Attributes["type"] = baseAttr == BaseAttribute.LastModified ? "DateTime" : "String";
                this.ddlfs.Items.Add(item);
            }
            // Each rebuild resets to the all-fields item; InitForSearch restores the saved field
            // afterwards.
            this.ddlfs.SelectedIndex = 0;

            ui.SetVisibility(true, ddlfs, modes);
        }

        /// <summary>
        /// Runs the top bar search. Non-data targets are saved and redirected at once. Data
        /// searches build a SearchSetting restricted by templet and field as chosen, and an empty
        /// keyword without a field restriction opens a plain listing instead of searching.
        /// Response.Redirect(string) ends the response, so code after each redirect does not run.
        /// </summary>
        protected void doSearch(object sender, EventArgs e)
        {
            string kw = this.kw.Text.Trim();
            string targetString = this.ddlts.SelectedValue;
            // The saved search keeps 包含 as its operator unless a specific field is searched, when
            // it takes the chosen operator.
            TopbarSearch search = new TopbarSearch { CondOperator = CondOperator.包含, KeyWord = kw };
            if (Enum.IsDefined(typeof(SearchTarget), targetString) && targetString != SearchTarget.Data.ToString())
            {
                SearchTarget target = (SearchTarget)Enum.Parse(typeof(SearchTarget), targetString);
                search.Target = target;
                Profile.CommProfile.TopbarSearch = search;
                switch (target)
                {
                    case SearchTarget.Info:
                        Response.Redirect("infoList.aspx?k=" + Server.UrlEncode(kw));
                        break;
                    case SearchTarget.Google:
                        Response.Redirect("http://www.google.com.tw/custom?hl=zh-CN&inlang=zh-CN&lr=lang_zh-CN&newwindow=0&ie=utf-8&q="
                            + Server.UrlEncode(kw));
                        break;
                    case SearchTarget.Baidu:
                        Response.Redirect("http://www.baidu.com/s?wd=" + Server.UrlEncode(kw));
                        break;
                    case SearchTarget.File:
                        Response.Redirect("dir.aspx?filekey=" + Server.UrlEncode(kw));
                        break;
                    default:
                        throw new Exception("意外的SearchTarget枚举值！");
                }
                return;
            }
            search.Target = SearchTarget.Data;
            SearchSetting setting = new SearchSetting();
            setting.KeyWord = kw;
            setting.RestrictLastModified = false;
            // Enum.Parse throws if the selected modes value is not a CondOperator name.
            setting.CondOperator = (CondOperator)Enum.Parse(typeof(CondOperator), this.modes.SelectedValue);

            if (targetString == SearchTarget.Data.ToString())
            {
                setting.RestrictTemplet = false;
                setting.RestrictField = false;
                setting.RestrictLastModified = false;
                // With no keyword the whole data center opens through templets.aspx instead of
                // running an empty search.
                if (String.IsNullOrEmpty(kw))
                {
                    Profile.CommProfile.TopbarSearch = search;
                    Response.Redirect("templets.aspx?mode=data");
                }
            }
            else //用指定类型搜索
            {
                int templetId = int.Parse(targetString);
                search.TempletID = templetId;
                setting.RestrictTemplet = true;
                Templet templet = Templets.getTempletById(templetId);
                if (templet == null) ToShowMsg("《" + ddlts.SelectedItem.Text + "》已被删除，请重新指定搜索目标。", PromptType.Info);
                setting.TempletId = templetId;

                string fieldName = ddlfs.SelectedValue;
                if (String.IsNullOrEmpty(fieldName)) //搜索所有字段
                {
                    setting.RestrictField = false;
                    search.FieldName = null;
                    // Likewise, an empty keyword on all fields opens the templet's own view page.
                    if (String.IsNullOrEmpty(kw))
                    {
                        Profile.CommProfile.TopbarSearch = search;
                        Response.Redirect("view.aspx?tid=" + targetString);
                    }
                }
                else
                {
                    Field field = Fields.getField(templetId, fieldName);
                    if (field == null) throw new Exception("《" + templet.Name + "》中“" + ddlfs.SelectedItem.Text + "”字段已被删除，请重新指定搜索字段。");

                    setting.RestrictField = true;
                    setting.FieldName = field.FieldName;
                    search.FieldName = field.FieldName;
                    search.CondOperator = setting.CondOperator;
                }
            }

            getData_setting gsetting = new getData_setting(GettingDataWay.搜索, setting);
            // Only a templet-restricted search gets that templet's default sort and a title naming
            // it; a data-center search gets only a generic description.
            if (setting.RestrictTemplet)
            {
                gsetting.SortSetting = Templets.getDefaultSort(setting.TempletId);
                gsetting.Description = "《" + Templets.getAttribute(setting.TempletId, "Name") + "》" + "- 搜索结果";
            }
            else
                gsetting.Description = "搜索结果";

            // The search is saved before it runs, so the next load restores it even if the search
            // fails.
            Profile.CommProfile.TopbarSearch = search;
            List<ObjIndex> indexes;
            try
            {
                indexes = Data.GetObjIndexes(gsetting, false);
            }
            catch (Exception ex)
            {
                // ToShowMsg gets the error text and the same text is then thrown, so the request
                // still ends in an error.
                ToShowMsg("执行搜索时出错：" + ex.Message, PromptType.Info);
                throw new Exception("执行搜索时出错：" + ex.Message);
            }

            // Only searches with at least one hit are written to the operation log.
            if (indexes.Count > 0) Users.OperaLog("搜索“" + ddlts.SelectedItem.Text + "”");
            if (indexes.Count == 0)
            {
                ToShowMsg("没有匹配的结果！", PromptType.Info);
            }
            else if (indexes.Count == 1)
            {
                // A single hit is cached and opens its detail page directly; with several, the
                // view from InSameTemplet is used when its Key is true, otherwise the list view.
                Data.CacheObjIndexes(indexes, gsetting);
                Response.Redirect("detail.aspx?tid=" + indexes[0].TempletID + "&rid=" + indexes[0].RecordID);
            }
            else
            {
                Data.CacheObjIndexes(indexes, gsetting);
                var sign = Data.InSameTemplet(gsetting);
                if (sign.Key) ui.ToViewPage(sign.Value);
                else ui.ToViewPage(DataViews.列表);
            }
        }

        /// <summary>
        /// The user name is read before SignOut and Session.Abandon, then removed from the shared
        /// onlineUsers collection under its lock. The redirect runs on the client through the
        /// update panel and changes the parent window, going to the login page when anonymous
        /// access is denied.
        /// </summary>
        protected void logout(object src, EventArgs e)
        {
            string username = ui.UserContext.UserInfo.UserName;
            FormsAuthentication.SignOut();
            Session.Abandon();
            lock (ui.onlineUsersLock)
            {
                ui.onlineUsers.Remove(username);
            }
            string target = Sys.DenyAnonymous ? "login.aspx" : "default.aspx";
            ScriptManager.RegisterStartupScript(upLogout, this.GetType(), "afterSignOut", "parent.location='" + target + "';", true);
        }

        /// <summary>
        /// Copies the files under App_Data/Init over the site root, signs out, drops the session
        /// and unloads the application domain so the application restarts with the copied files;
        /// the client then reloads the top window. Nothing happens when the Init folder is missing.
        /// </summary>
        protected void ResetDemo(object src, EventArgs e)
        {
            string initPath = Server.MapPath("~/App_Data/Init");
            if (Directory.Exists(initPath))
            {
                //停止自动保存配置增加保险，避免保存配置的flush操作会阻塞拷贝操作
                Context.Items["CancelProfileAutoSave"] = true;
                Util.CopyFiles(initPath, Server.MapPath("~/"), true, true);
                //强制重新载入配置到内存
                FormsAuthentication.SignOut();
                Session.Abandon();
                HttpRuntime.UnloadAppDomain();
                ScriptManager.RegisterStartupScript(upLogout, this.GetType(), "Reseted", "top.location.reload(true);", true);
            }
        }

        //对于内网机器应该能显示二维码
        private String getMobileUrl()
        {
            // Returns the address shown as the QR code, or null to hide it. A configured Inner URL
            // wins over Access, and either gets /default.aspx appended.
            String url = null;

            try
            {
                if (!Sys.PublicUrls.TryGetValue(UrlType.Inner, out url))
                {
                    Sys.PublicUrls.TryGetValue(UrlType.Access, out url);
                }

                if (!String.IsNullOrEmpty(url))
                    return url + "/default.aspx";

                //没有公开网址
                if (Util.IsLocalRequest(Request) || Util.IsPrivateIp(Request.Url.Host))
                {
                    IPAddress[] iPs = Dns.GetHostAddresses(Server.MachineName);
                    foreach (IPAddress ip in iPs)
                    {
                        String ipstr = ip.ToString();
                        if (ipstr != "127.0.0.1" && ipstr.Length <= 15 && ipstr.Length >= 7 && !Util.IsPrivateIp(ipstr))
                        {
                            url = Request.Url.AbsoluteUri.Replace(Request.Url.Host, ipstr);
                            break;
                        }
                    }
                }
                else
                {
                    // A request that came in by a public host is reused as it is.
                    url = Request.Url.AbsoluteUri;
                }
                if (String.IsNullOrEmpty(url)) return null;
                // Cuts the URL after its last slash and appends default.aspx, so a path ending in
                // /app/topbar.aspx becomes /app/default.aspx.
                return url.Substring(0, url.LastIndexOf("/")) + "/default.aspx";
            }
            catch //权限不足，主机名不能解析
            {
                // Returning null here hides the QR code instead of failing the whole top bar.
                return null;
            }
        }
    }
}
