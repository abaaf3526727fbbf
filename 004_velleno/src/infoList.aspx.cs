/*
 * Renders a paged, filterable list of info records and keeps it current through partial postbacks.
 * On a first request, Page_Load shows or hides controls according to the user's info permissions
 * and loads sort order and page size from the profile. It then takes the starting filter from a
 * session-held PageState when that state's Ver matches the "v" query value, and from query
 * parameters otherwise. BindList does the main work: it reads the filter hidden field ("Type" or
 * "Type:argument") and builds a read command. It then fetches one page, binds the repeater
 * (decorated row by row in ItemBound), builds the pager and breadcrumb, and saves a fresh
 * PageState.
 */
using System;
using System.Collections.Specialized;
using System.Configuration;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Text;

namespace velleno
{
    public partial class infoList : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Snapshot kept in session under "PageState_Infos", so a later first-time visit that
        /// carries the same "v" value gets back its filter, search form, sort, page size and page
        /// index; the Serializable mark lets out-of-process session state store it.
        /// </summary>
        [Serializable]
        private class PageState
        {
            public velleno.Model.InfoListSetting Setting;
            /// <summary>
            /// Holds a value only for advanced searches; every other filter, fast search included,
            /// stores null here and restores through FastSearchKey instead.
            /// </summary>
            public velleno.Model.InfoSearchSetting? Search;
            public string FastSearchKey;
            /// <summary>
            /// Raw value of the filter hidden field, such as "Tag:x" or "Search", written back
            /// unchanged on restore.
            /// </summary>
            public string Args;
            /// <summary>
            /// The "v" query value at save time; Page_Load restores only when the next request's
            /// "v" equals it, and two nulls also count as equal.
            /// </summary>
            public string Ver;
            public int PageIndex;

            public PageState(velleno.Model.InfoListSetting setting, velleno.Model.InfoSearchSetting? search, string fastKey, string args, string ver, int pageIndex)
            {
                this.Setting = setting;
                this.Search = search;
                this.FastSearchKey = fastKey;
                this.Args = args;
                this.Ver = ver;
                this.PageIndex = pageIndex;
            }
        }

        /// <summary>
        /// Setup runs only on the first request, but the two async postback registrations at the
        /// end run on every request because the ScriptManager does not keep them between requests;
        /// they make sort and page-size changes rebind through a partial postback.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // With no-cache and no-store the browser asks for the page again instead of
                // showing a stored copy of an older list.
                this.Response.Cache.SetCacheability(HttpCacheability.NoCache);
                this.Response.Cache.SetNoStore();
                var my = ui.My.RolePower;
                var power = my.InfoPower;
                // A user who is not a system admin and has neither read nor publish rights gets
                // the no-right message as an alert.
                if (!my.SysAdmin && !power.AllowRead && !power.AllowPublish)
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                ui.SetVisible(power.AllowPublish, this.btnPublish);
                ui.SetVisible(power.AllowPublish && Request.IsAuthenticated, this.my, this.privacy);
                // When the publish button is hidden, the advanced search button takes the big
                // button style in its place.
                if (!btnPublish.Visible)
                    btnAdvSearch.Attributes["class"] = "btn big";

                ui.SetVisible(power.AllowRead && power.AllowComment && Request.IsAuthenticated, commentBy);
                ui.SetVisible(power.AllowRead, this.today, this.yesterday);
                // The pending-audit shortcut appears only when article audit is on and the user
                // has info admin rights.
                unaudit.Visible = Sys.InfoAudit.ArticleAudit && power.AllowAdmin;

                if (Request.IsAuthenticated)
                {
                    // A null setting means nothing was saved yet, so the dropdowns keep the
                    // defaults from the markup.
                    Model.InfoListSetting setting = Profile.InfoListSetting;
                    if (setting != null)
                    {
                        Util.TrySetListValue(this.ddlSort, setting.SortMode.ToString());
                        Util.TrySetListValue(this.ddlPagesize, setting.PageSize.ToString());
                    }
                    tbAuthor.Attributes["acfid"] = "UserName";
                    tbAuthor.Attributes["chars"] = Comm.Spliter;

                    showMostTags();

                    if (!string.IsNullOrEmpty(Sys.InfoCategory))
                    {
                        ulInfoTree.Attributes["treedata"] = ui.getInfoTree();
                        // Categories come from one setting split on both the ASCII and the
                        // full-width comma, with empty entries dropped, so "News,Tech，News/Local"
                        // gives three items; the inserted first item with an empty value stands
                        // for no category.
                        this.ddlCats.DataSource = Sys.InfoCategory.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        ddlCats.DataBind();
                        ddlCats.Items.Insert(0, new ListItem(Sys.InfoCenterText, ""));
                    }
                    else
                    {
                        ui.SetVisible(false, this.cats, this.divType);
                    }
                }
                else
                {
                    // Anonymous users get the default sort mode and 10 rows per page, and lose the
                    // navigation, range, author and type sections.
                    Util.TrySetListValue(this.ddlSort, default(Model.InfoSortMode).ToString());
                    Util.TrySetListValue(this.ddlPagesize, "10");
                    ui.SetVisible(false, this.navArea, this.divRange, this.divAuthor, this.divType);
                    // Mono's UpdatePanel has no Attributes: the class goes on its element from the client
                    ScriptManager.RegisterStartupScript(this, GetType(), "alone", "document.getElementById('" + listArea.ClientID + "').className='alone';", true);
                }
                // Restored state takes priority over the query string. Otherwise the first
                // parameter present among u, tag, k, category and unaudit sets the filter, so
                // "?tag=a&k=b" gives "Tag:a".
                PageState state = Session["PageState_Infos"] as PageState;
                if (state != null && state.Ver == Request["v"])//external url维持
                {
                    filter.Value = state.Args;
                    Util.TrySetListValue(this.ddlSort, state.Setting.SortMode.ToString());
                    Util.TrySetListValue(this.ddlPagesize, state.Setting.PageSize.ToString());
                    // BindList reads the page index from this hidden field, so the restored list
                    // opens on the same page.
                    this.curPageIndex.Value = state.PageIndex.ToString();
                    if (state.Search.HasValue)
                    {
                        var s = state.Search.Value;
                        tbKeyword.Text = s.Keyword;
                        // An advanced search refills the whole search form; any other restored
                        // state only refills the fast search box.
                        rblField.SelectedValue = s.InTitleOnly ? "Title" : "All";
                        Util.TrySetListValue(ddlCats, s.Category);
                        tbAuthor.Text = s.Author;
                        rbLimit.Checked = s.LimitPublishTime;
                        if (s.StartTime.HasValue)
                            tbTime1.Text = Time.getTimeText(s.StartTime.Value, Model.DateTimeType.Date);
                        if (s.EndTime.HasValue)
                            tbTime2.Text = Time.getTimeText(s.EndTime.Value, Model.DateTimeType.Date);
                    }
                    else
                        tbKey.Value = state.FastSearchKey;
                }
                else if (!string.IsNullOrEmpty(Request["u"]))//external url
                    filter.Value = "Own:" + Request["u"];
                else if (!string.IsNullOrEmpty(Request["tag"]))//external url
                    filter.Value = "Tag:" + Request["tag"];
                else if (!string.IsNullOrEmpty(Request["k"]))//external url
                {
                    // "Search" carries no argument, so BindList calls getSearchSetting, which
                    // reads the keyword put into tbKeyword here.
                    filter.Value = "Search";
                    tbKeyword.Text = Request["k"];
                    rblField.SelectedValue = "All";
                }
                else if (Request["category"] != null)//external url
                    filter.Value = "Category:" + Request["category"];
                else if (Util.Is(Request["unaudit"], "1", "true"))//external url
                    filter.Value = "UnAudit";

                // A null sender does not count as a filter change, so the page index in
                // curPageIndex, restored or initial, is kept and the client scrolls to the top.
                BindList(null, null);
            }
            sm.RegisterAsyncPostBackControl(ddlSort);
            sm.RegisterAsyncPostBackControl(ddlPagesize);
        }

        /// <summary>
        /// 绑定栏目
        /// </summary>
        private void BindCategories(string dir)
        {
            // Maps each child's display segment to the full path sent to showCategory; the key
            // check makes each segment appear once even when it is shared by many paths.
            var categories = new System.Collections.Generic.Dictionary<string, string>();
            string cats = Sys.InfoCategory;
            if (!string.IsNullOrEmpty(cats))
            {
                pageTitle.Visible = false;
                children.Visible = true;
                var names = cats.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                // At the top level each path adds its first segment, so "A/B", "A/C" and "D" give
                // A and D.
                if (string.IsNullOrEmpty(dir))
                {
                    foreach (var cat in names)
                    {
                        var p = cat.Split('/')[0];
                        if (!string.IsNullOrEmpty(p) && !categories.ContainsKey(p))
                        {
                            categories.Add(p, p);
                        }
                    }
                }
                else
                {
                    // Below dir only paths that start with dir plus "/" count, so for dir "A" the
                    // paths "A/B/X", "A/C" and "AB" give B (path A/B) and C, while "AB" and "A"
                    // itself are left out.
                    foreach (var cat in names) if (cat.StartsWith(dir + "/"))
                        {
                            var p = Util.TrimStart(cat, dir + "/").Trim('/');
                            p = p.Split('/')[0];
                            if (!string.IsNullOrEmpty(p) && !categories.ContainsKey(p))
                            {
                                categories.Add(p, dir + "/" + p);
                            }
                        }
                }

                // The breadcrumb always starts with a root link, which carries the current-level
                // class only at the top level.
                StringBuilder sb = new StringBuilder("<a href='#'" + (string.IsNullOrEmpty(dir) ? " class='cur'" : "") + " onclick='return showCategory(\"\");'>" + Sys.InfoCenterText + "</a><b>&gt;</b>");
                if (!string.IsNullOrEmpty(dir))
                {
                    // Each crumb rebuilds its path from the segments before it, so for dir "A/B/C"
                    // the third link passes "A/B/C" and is the one marked current.
                    names = dir.Split(new char[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
                    for (int i = 0; i < names.Length; i++)
                    {
                        var cat = names[i];
                        for (int k = i - 1; k >= 0; k--)
                            cat = cat.Insert(0, names[k] + "/");
                        sb.Append("<a href='#'" + (i == names.Length - 1 ? " class='cur'" : "") + " onclick='return showCategory(\"" + JsAttributeValue(cat) + "\");'>" + HttpUtility.HtmlEncode(names[i]) + "</a><b>&gt;</b>");
                    }
                }
                // Child links are joined by a bar separator and the trailing one is cut off; with
                // no children the trailing arrow is cut instead, so the breadcrumb ends on the
                // current level.
                if (categories.Count > 0)
                {
                    var spl = "<span>|</span>";
                    foreach (var item in categories)
                        sb.Append("<a href='#' onclick='return showCategory(\"" + JsAttributeValue(item.Value) + "\");'>" + HttpUtility.HtmlEncode(item.Key) + "</a>" + spl);
                    children.InnerHtml = Util.TrimEnd(sb.ToString(), spl);
                }
                else
                {
                    children.InnerHtml = Util.TrimEnd(sb.ToString(), "<b>&gt;</b>");
                }
            }
            else
            {
                pageTitle.Visible = true;
                children.Visible = false;
            }
        }

        /// <summary>
        /// The value sits in a JavaScript string literal inside a single-quoted onclick attribute.
        /// The browser decodes the attribute before it parses the script, so JavaScript encoding is
        /// applied first and attribute encoding is applied over it.
        /// </summary>
        private static string JsAttributeValue(string value)
        {
            return HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(value));
        }

        /// <summary>
        /// Runs on every render of the list area, partial updates included, so the client-side
        /// ListUpdated call follows each rebind.
        /// </summary>
        protected void ListPreRender(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(listArea, this.GetType(), "SetTags", "ListUpdated();", true);
        }

        /// <summary>
        /// Of up to 30 top tags, the first 14 become list items and the rest go into a dropdown, so
        /// 20 tags give 14 items and 6 options.
        /// </summary>
        private void showMostTags()
        {
            StringCollection tags = Infos.getTopTags(30);
            bool exists = tags.Count > 0;
            ui.SetVisible(exists, this.tagTitle, this.divTags);
            if (exists)
            {
                StringBuilder sb = new StringBuilder("<ul id='ulTags'>");
                int showCount = Math.Min(14, tags.Count);
                for (int i = 0; i < showCount; i++)
                    sb.Append("<li>" + HttpUtility.HtmlEncode(tags[i]) + "</li>");
                sb.Append("</ul>");
                if (tags.Count > showCount)
                {
                    sb.Append("<select onchange='tagsDdlChanged(this)' class='mtop_m'><option value=''>-更多-</option>");
                    for (int i = showCount; i < tags.Count; i++)
                    {
                        string tag = tags[i];
                        sb.AppendLine("<option value=\"" + HttpUtility.HtmlAttributeEncode(tag) + "\">" + HttpUtility.HtmlEncode(tag) + "</option>");
                    }
                    sb.Append("</select>");
                }
                divTags.InnerHtml = sb.ToString();
            }
            else
            {
                divTags.InnerHtml = "<div class='gray'>无标签</div>";
            }
        }

        /// <summary>
        /// Also the handler for the sort and page-size dropdowns and the filter button; SetTop and
        /// Del call it with their own button as sender.
        /// </summary>
        protected void BindList(object sender, EventArgs e)
        {
            var ls = new Model.InfoListSetting();
            ls.SortMode = (Model.InfoSortMode)Enum.Parse(typeof(Model.InfoSortMode), ddlSort.SelectedValue);
            ls.PageSize = int.Parse(ddlPagesize.SelectedValue);
            // Because && binds tighter than ||, the "Page" test applies only to btnFilter. A
            // btnFilter postback whose event argument is "Page" keeps the page index for paging,
            // while any other btnFilter postback and every sort or page-size change go back to
            // page 0.
            bool isFilterChanged = sender == ddlSort || sender == ddlPagesize || sender == btnFilter && Request.Form[postEventArgumentID] != "Page";
            if (isFilterChanged)
                curPageIndex.Value = "0";

            var cmd = new velleno.Model.InfoReadCommand();
            Model.InfoSearchSetting? search = null;
            // The part before the first colon names the read type; an empty filter gives "", which
            // fails the parse below and falls back to Default.
            var splt = filter.Value.Split(':');//Execute Search Action will update filter value.            
            bool isFast = splt[0] == "FastSearch";

            Model.InfoReadEnum type;
            try
            {
                // Enum.Parse throws on names it does not know, and the catch turns those into
                // Default; a numeric string parses even when no member has that value, and that
                // value then reaches the default case and throws.
                type = isFast ? Model.InfoReadEnum.Search : (Model.InfoReadEnum)Enum.Parse(typeof(Model.InfoReadEnum), splt[0]);
            }
            catch
            {
                type = Model.InfoReadEnum.Default;
            }

            string categoryForSearch = "";

            string desc;
            switch (type)
            {
                case Model.InfoReadEnum.Default://默认:所有
                    desc = Sys.InfoCenterText;
                    break;
                case Model.InfoReadEnum.Category://根据栏目
                {
                    // "Category:" with nothing after it gives an empty argument, which is the top
                    // level, and the title then falls back to the center text.
                    if (splt.Length < 2) throw new Exception("意外的操作参数！");
                    desc = splt[1];
                    categoryForSearch = desc;
                    cmd.Argument = desc;
                    if (string.IsNullOrEmpty(desc)) desc = Sys.InfoCenterText;
                    break;
                }
                case Model.InfoReadEnum.Tag://按标签
                    if (splt.Length < 2)
                        throw new Exception("意外的筛选参数！");
                    // Tag and Own take everything after the first colon, so "Tag:a:b" reads tag
                    // "a:b"; Category uses splt[1] only, so "Category:a:b" reads "a".
                    string tag = filter.Value.Substring(filter.Value.IndexOf(":") + 1);
                    cmd.Argument = tag;
                    desc = tag;
                    break;
                case Model.InfoReadEnum.Own://个人信息
                {
                    // Own with no argument lists the current user's own records.
                    if (splt.Length > 1)
                    {
                        string user = filter.Value.Substring(filter.Value.IndexOf(":") + 1);
                        cmd.Argument = user;
                        desc = Users.getDisplayName(user) + "发布的" + Sys.InfoType;
                    }
                    else
                    {
                        cmd.Argument = User.Identity.Name;
                        desc = "我发布的" + Sys.InfoType;
                    }
                }
                    break;
                case Model.InfoReadEnum.My://个人信息
                    cmd.Argument = User.Identity.Name;
                    desc = "我的私人记录";
                    break;
                case Model.InfoReadEnum.Comment://我评论过的
                    cmd.Argument = User.Identity.Name;
                    desc = "我评论过的" + Sys.InfoType;
                    break;
                case Model.InfoReadEnum.Search:
                    Model.InfoSearchSetting setting;
                    // A fast search is title-only, public and has no time limit, and leaves search
                    // null so PageState keeps the box text instead; an advanced search reads the
                    // full form and can throw on bad dates.
                    if (isFast)
                    {
                        setting = new Model.InfoSearchSetting();
                        setting.Keyword = tbKey.Value.Trim();
                        setting.InTitleOnly = true;
                        setting.InPrivate = false;
                        setting.LimitPublishTime = false;
                    }
                    else
                    {
                        setting = getSearchSetting();
                        search = setting;
                    }
                    cmd.Argument = setting;
                    desc = "搜索结果";
                    s.Hide();
                    break;
                case Model.InfoReadEnum.Today://今天发布的所有Info
                    desc = "今天发布的" + Sys.InfoType;
                    break;
                case Model.InfoReadEnum.Yesterday://昨天发布的所有Info
                    desc = "昨天发布的" + Sys.InfoType;
                    break;
                case Model.InfoReadEnum.UnAudit://待审核的所有Info
                    desc = "待审核的" + Sys.InfoType;
                    break;
                default:
                    throw new Exception("意外的InfoReadEnum枚举值！");
            }
            //----
            cmd.Command = type;
            // The finished command is stored in session as well as passed to getInfoList below.
            this.Session["InfoReadCommand"] = cmd;
            pageTitle.InnerText = this.Page.Title = desc;

            // getInfoList returns only the requested page and reports the total page and record
            // counts through its out parameters.
            int pageIndex = int.Parse(curPageIndex.Value);
            int pagecount;
            int recordcount;
            var list = Infos.getInfoList(ls, cmd, ui.My.RolePower.InfoPower, pageIndex, out pagecount, out recordcount);

            EmptyPrompt.Visible = list.Count == 0;
            if (EmptyPrompt.Visible)
            {
                string pt;
                switch (type)
                {
                    case Model.InfoReadEnum.Default:
                        pt = "没有可浏览的" + Sys.InfoType + "！";
                        break;
                    case Model.InfoReadEnum.Category:
                        pt = "该栏目下没有内容！";
                        break;
                    case Model.InfoReadEnum.Tag:
                        pt = "该标签下没有可浏览的" + Sys.InfoType + "！";
                        break;
                    default:
                        pt = "没有符合条件的" + Sys.InfoType + "！";
                        break;
                }
                EmptyPrompt.InnerHtml = "<i class='f-infofill'></i>" + pt;
            }
            this.r.DataSource = list;
            this.r.DataBind();

            // The page window starts four pages before the current one and shows 7 links on mobile
            // or 10 otherwise. With 20 pages on desktop and pageIndex 8 it shows previous, 1, an
            // ellipsis, pages 5 to 14 with 9 current, an ellipsis, 20 and next.
            if (pagecount > 1)
            {
                var sb = new StringBuilder();
                if (pageIndex > 0)
                    sb.AppendLine("<a onclick='toPage(" + (pageIndex - 1) + ");' title='上一页'>&lt;</a>");
                int start = Math.Max(0, pageIndex - 4);
                int showCount = IsMobile ? 7 : 10;
                int end = Math.Min(pagecount, start + showCount);
                if (start > 0)
                {
                    sb.AppendLine("<a onclick='toPage(0);'>1</a>");
                    if (start > 1)
                        sb.AppendLine("…");
                }
                for (int i = start; i < end; i++)
                    if (i == pageIndex)
                        sb.AppendLine("<a class='current'>" + (i + 1) + "</a>");
                    else
                        sb.AppendLine("<a onclick='toPage(" + i + ");'>" + (i + 1) + "</a>");
                if (end < pagecount)
                {
                    if (end < pagecount - 1)
                        sb.AppendLine("…");
                    sb.AppendLine("<a href='###' onclick='toPage(" + (pagecount - 1) + ");'>" + pagecount + "</a>");
                }
                if (pageIndex < pagecount - 1)
                    sb.AppendLine("<a href='###' onclick='toPage(" + (pageIndex + 1) + ");' title='下一页'>&gt;</a>");
                this.pager.InnerHtml = sb.ToString();
            }
            else
            {
                // With one page or none the pager holds a non-breaking space in place of links.
                this.pager.InnerHtml = "&nbsp;";
            }

            // The breadcrumb appears only for the default and category views; Default passes an
            // empty category, which is the top level.
            if (type == Model.InfoReadEnum.Default || type == Model.InfoReadEnum.Category)
                BindCategories(categoryForSearch);
            else
            {
                children.Visible = false;
                pageTitle.Visible = true;
            }

            // On postbacks the panel is refreshed through an explicit Update call, and the sort
            // and page size are written to the profile when they differ from the stored setting.
            if (IsPostBack)
            {
                listArea.Update();
                if (ls != Profile.InfoListSetting)
                {
                    Profile.InfoListSetting = ls;
                    Profile.Save();
                }
            }
            // Saved on every bind, so a revisit with the same "v" value returns to exactly this
            // filter and page.
            Session["PageState_Infos"] = new PageState(ls, search, this.tbKey.Value, filter.Value, Request["v"], pageIndex);
            // Passes the current category to the client as cat; the scroll to the top is skipped
            // after a delete or top toggle, so the user stays where they clicked.
            string sc = "cat='" + HttpUtility.JavaScriptStringEncode(categoryForSearch) + "';";
            if (sender == null || !Util.Is(((Control)sender).ID, "ibDel", "ibTop"))
                sc += "scrollToTop();";
            ScriptManager.RegisterStartupScript(listArea, this.GetType(), "setcat", sc, true);
        }

        /// <summary>
        /// Private range applies only to signed-in users, and the category is used only while the
        /// type section is visible and "nolimit" is not selected.
        /// </summary>
        private Model.InfoSearchSetting getSearchSetting()
        {
            var setting = new Model.InfoSearchSetting();
            setting.Keyword = tbKeyword.Text.Trim();
            setting.InTitleOnly = rblField.SelectedValue == "Title";
            if (Request.IsAuthenticated)
                setting.InPrivate = rblRange.SelectedValue == "Private";
            else
                setting.InPrivate = false;
            if (this.divType.Visible && rblType.SelectedValue != "nolimit") setting.Category = ddlCats.SelectedValue;
            setting.Author = tbAuthor.Text.Trim();
            setting.LimitPublishTime = rbLimit.Checked;
            // A time limit needs at least one bound, and text that DateTime.TryParse rejects under
            // the current culture throws instead of being ignored.
            if (setting.LimitPublishTime)
            {
                string startText = tbTime1.Text.Trim();
                string endText = tbTime2.Text.Trim();
                if (startText != "")
                {
                    DateTime dt;
                    if (DateTime.TryParse(startText, out dt))
                        setting.StartTime = dt;
                    else
                        throw new Exception("要限定的发布时间输入错误！");
                }
                else
                    setting.StartTime = null;
                if (endText != "")
                {
                    DateTime dt;
                    if (DateTime.TryParse(endText, out dt))
                        setting.EndTime = dt;
                    else
                        throw new Exception("要限定的发布时间输入错误！");
                }
                else
                    setting.EndTime = null;
                if (setting.StartTime == null && setting.EndTime == null)
                    throw new Exception("要限定发布时间，至少需要输入起始时间或截止时间！");
            }
            return setting;
        }

        /// <summary>
        /// Runs once per row of the repeater and fills its link, icons, action buttons, tags and
        /// author line from the bound record.
        /// </summary>
        protected void ItemBound(object sender, RepeaterItemEventArgs e)
        {
            var dt = (Model.Info)e.Item.DataItem;
            var aTitle = (HtmlAnchor)e.Item.FindControl("aTitle");
            aTitle.HRef = "info.aspx?id=" + dt.ID;
            aTitle.InnerText = dt.Title;
            if (!dt.AllowComment)
                e.Item.FindControl("ment").Visible = false;

            LinkButton ibTop = (LinkButton)e.Item.FindControl("ibTop");
            // The top toggle is shown only to info admins, and its CommandArgument carries the
            // record ID that SetTop reads back.
            ibTop.Visible = ui.My.RolePower.InfoPower.AllowAdmin;
            if (ibTop.Visible)
            {
                ibTop.CommandArgument = dt.ID.ToString();
                if (dt.AtTop)
                {
                    ibTop.ToolTip = "取消置顶";
                    ibTop.CssClass = "f-zhiding r2 toolicon";
                }
                else
                    ibTop.CssClass = "f-zhiding toolicon";
            }
            // Pinned records add the "top" class and records not yet audited add "unaudit" to the
            // title link.
            string classof = dt.AtTop ? "title top" : "title";
            if (!dt.Audited) classof += " unaudit";
            aTitle.Attributes["class"] = classof;
            e.Item.FindControl("iconNew").Visible = dt.IsNew;

            LinkButton ibDel = (LinkButton)e.Item.FindControl("ibDel");
            // Delete is offered to info admins and to the record's own author.
            ibDel.Visible = ui.My.RolePower.InfoPower.AllowAdmin || dt.Author == User.Identity.Name;
            if (ibDel.Visible)
                ibDel.CommandArgument = dt.ID.ToString();
            // At most the first three tags are shown, and none on mobile, where the tag element is
            // hidden.
            string[] tgs = dt.Tags.Split(new char[] { ',', '，' }, StringSplitOptions.RemoveEmptyEntries);
            int tagCount = tgs.Length;
            if (tagCount > 3) tagCount = 3;
            var divtags = (HtmlGenericControl)e.Item.FindControl("tag");
            if (tagCount > 0 && !IsMobile)
            {
                var sb = new StringBuilder();
                for (int i = 0; i < tagCount; i++)
                    sb.Append("<a>" + HttpUtility.HtmlEncode(tgs[i]) + "</a>");
                divtags.InnerHtml = sb.ToString();
            }
            else
                divtags.Visible = false;

            var divAuthor = (HtmlGenericControl)e.Item.FindControl("author");
            string author = "";
            // The author link appears only to signed-in viewers and only for authors who are not
            // anonymous; the short publish time is appended in every case.
            if (Request.IsAuthenticated && !Users.IsAnonymous(dt.Author)) author = "<a rel=\"" + HttpUtility.HtmlAttributeEncode(dt.Author) + "\"><i class=\"f-user orange\"></i>" + HttpUtility.HtmlEncode(Users.getDisplayName(dt.Author)) + "</a>";
            author = author + " " + Time.getShortTimeText(dt.PublishTime, false);
            divAuthor.InnerHtml = author;
        }

        /// <summary>
        /// Flips the pinned state, then rebinds with the button as sender, which keeps the current
        /// page (not a filter change) and skips the scroll to the top.
        /// </summary>
        protected void SetTop(object sender, EventArgs e)
        {
            LinkButton ibTop = (LinkButton)sender;
            int id = int.Parse(ibTop.CommandArgument);
            Infos.SwitchTopStatus(id);
            BindList(sender, e);
        }

        /// <summary>
        /// Passes the user's info permissions and user name along with the ID to the delete call,
        /// then rebinds on the same page without scrolling.
        /// </summary>
        protected void Del(object sender, EventArgs e)
        {
            LinkButton ibDel = (LinkButton)sender;
            int infoID = int.Parse(ibDel.CommandArgument);
            Infos.DelInfo(infoID, ui.My.RolePower.InfoPower, ui.My.UserInfo.UserName);
            BindList(sender, e);
        }
    }
}
