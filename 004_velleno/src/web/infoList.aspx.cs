/*
 * Code-behind for a list page of info records. On first load it uses the user's role powers to
 * choose which buttons and filters show, restores the saved sort mode and page size from the
 * profile, and writes the query-string filter into the hidden filter field before binding.
 * BindList reads that field as "Source:argument" and builds an InfoReadCommand, which it also
 * stores in session state. It then fetches one page through Infos.getInfoList and renders the
 * repeater, the pager and the category breadcrumb. The zero-based page index lives in the
 * curPageIndex hidden field. SetTop and Del change a record and then call BindList again, so the
 * current filter and page are kept.
 */
using System;
using System.Text;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

using velleno.Model;

namespace velleno.web
{
    public partial class infoList : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                RolePower power = ui.UserContext.RolePower;
                // The no-right message is shown only when the user is neither a system admin nor
                // allowed to read or publish info.
                if (!power.SysAdmin && !power.InfoPower.AllowRead && !power.InfoPower.AllowPublish)
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                ui.SetVisibility(power.InfoPower.AllowPublish, btnPublish);
                ui.SetVisibility(power.InfoPower.AllowPublish && Request.IsAuthenticated, btnPrivate, my, privacy);
                // When both publish-related buttons are hidden, the advanced search button
                // switches to the "btn big" class.
                if (!btnPublish.Visible && !btnPrivate.Visible) {
                    btnAdvSearch.Attributes["class"] = "btn big";
                }
                ui.SetVisibility(power.InfoPower.AllowRead && power.InfoPower.AllowComment && Request.IsAuthenticated, commentBy);
                ui.SetVisibility(power.InfoPower.AllowRead, today, yesterday);

                // The start-time box passes the end-time box's client ID to timeChanged; the
                // end-time box calls it with no argument.
                tbTime1.Attributes["onfocus"] = "timeChanged('" + tbTime2.ClientID + "');";
                tbTime2.Attributes["onfocus"] = "timeChanged();";

                if (Request.IsAuthenticated) {
                    // These attributes are set only for signed-in users; chars lists the
                    // separators accepted between author names, including the full-width
                    // semicolon, full-width comma and ideographic comma.
                    tbAuthor.Attributes["acfid"] = "UserName";
                    tbAuthor.Attributes["chars"] = ";；,，、";

                    InfoListSetting setting = Profile.InfoListSetting;
                    if (setting != null) {
                        Util.TrySetListValue(ddlSort, setting.SortMode.ToString());
                        Util.TrySetListValue(ddlPagesize, setting.PageSize.ToString());
                    }
                } else {
                    // Anonymous users lose the range choice; getSearchSetting also forces
                    // InPrivate to false for them.
                    divRange.Visible = false;
                }

                // URL过滤器优先
                if (!string.IsNullOrEmpty(Request["u"]))
                    filter.Value = "Own:" + Request["u"];                   
                else if (!string.IsNullOrEmpty(Request["tag"]))
                    filter.Value = "Tag:" + Request["tag"];
                else if (!string.IsNullOrEmpty(Request["k"])) {
                    // A keyword in the query string is routed through the advanced search path,
                    // and the keyword box is filled so that getSearchSetting reads it; field "All"
                    // makes InTitleOnly false.
                    filter.Value = "Search";
                    tbKeyword.Text = Request["k"];
                    rblField.SelectedValue = "All";
                } else if (Request["category"] != null)
                    filter.Value = "Category:" + Request["category"];
                // A null sender never resets the page index, so the first bind uses whatever
                // curPageIndex holds.
                BindList(null, null);
                showMostTags();
                if (!string.IsNullOrEmpty(Sys.InfoCategory)) {
                    ulCategory.Attributes["treedata"] = ui.getInfoTree();
                    // Category entries are split on ASCII and full-width commas, and empty entries
                    // are dropped; an empty-valued first item labelled with InfoCenterText stands
                    // for no category.
                    ddlCats.DataSource = Sys.InfoCategory.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    ddlCats.DataBind();
                    ddlCats.Items.Insert(0, new ListItem(Sys.InfoCenterText, ""));
                } else {
                    ui.SetVisibility(false, cats, divType);
                }
            }

            // This runs on every request, postbacks included, so changing sort or page size always
            // posts back asynchronously and reaches BindList.
            sm.RegisterAsyncPostBackControl(ddlSort);
            sm.RegisterAsyncPostBackControl(ddlPagesize);
        }

        /// <summary>
        /// Builds the breadcrumb and child-category links for dir. Example: with InfoCategory
        /// "A/B,A/C,D" and an empty dir, the child links are A and D; with dir "A", they are B and
        /// C, whose targets are "A/B" and "A/C". The dictionary keeps each child key once.
        /// </summary>
        private void BindCategories(string dir) {
            Dictionary<string, string> subCats = new Dictionary<string, string>();
            string infoCategory = Sys.InfoCategory;
            if (!string.IsNullOrEmpty(infoCategory)) {
                pageTitle.Visible = false;
                children.Visible = true;
                string[] cats = infoCategory.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                if (string.IsNullOrEmpty(dir)) {
                    foreach (string c in cats) {
                        string key = c.Split('/')[0];
                        if (!string.IsNullOrEmpty(key) && !subCats.ContainsKey(key))
                            subCats.Add(key, key);
                    }
                } else {
                    foreach (string c in cats) {
                        if (c.StartsWith(dir + "/")) {
                            // Only entries below dir count, and the key is their first path
                            // segment under dir.
                            string key = Util.TrimStart(c, dir + "/").Trim('/').Split('/')[0];
                            if (!string.IsNullOrEmpty(key) && !subCats.ContainsKey(key))
                                subCats.Add(key, dir + "/" + key);
                        }
                    }
                }
                // The root link is marked current only when no directory is selected.
                StringBuilder sbCats = new StringBuilder("<a href='#'" +
                    (!string.IsNullOrEmpty(dir) ? "" : " class='cur'") +
                    " onclick='return showCategory(\"\");'>" +
                    Sys.InfoCenterText + "</a><b>&gt;</b>");
                if (!string.IsNullOrEmpty(dir)) {
                    cats = dir.Split(new char[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
                    for (int i = 0; i < cats.Length; i++) {
                        string cat = cats[i];
                        // Prepends the earlier segments, so each crumb targets its cumulative
                        // path; for dir "A/B" the second crumb links to "A/B" and shows "B".
                        for (int j = i - 1; j >= 0; j--)
                            cat = cat.Insert(0, cats[j] + "/");
                        sbCats.Append("<a href='#'" +
                            (i != cats.Length - 1 ? "" : " class='cur'") +
                            " onclick='return showCategory(\"" +
                            JsString(cat) + "\");'>" + HttpUtility.HtmlEncode(cats[i]) + "</a><b>&gt;</b>");
                    }
                }
                if (subCats.Count > 0) {
                    // Child links follow a full-width space, and the trailing separator is
                    // trimmed. With no children, the last "&gt;" after the final crumb is trimmed
                    // instead.
                    sbCats.Append("　");
                    string sep = "<span>|</span>";
                    foreach (KeyValuePair<string, string> pair in subCats) {
                        sbCats.Append("<a href='#' onclick='return showCategory(\"" + JsString(pair.Value) + "\");'>" +
                            HttpUtility.HtmlEncode(pair.Key) + "</a>" + sep);
                    }
                    children.InnerHtml = Util.TrimEnd(sbCats.ToString(), sep);
                } else {
                    children.InnerHtml = Util.TrimEnd(sbCats.ToString(), "<b>&gt;</b>");
                }
            } else {
                pageTitle.Visible = true;
                children.Visible = false;
            }
        }

        private static string JsString(string s) {
            if (string.IsNullOrEmpty(s)) return s ?? "";
            StringBuilder sb = new StringBuilder(s.Length);
            foreach (char c in s) {
                if (c < 0x20 || c == '\\' || c == '\'' || c == '"' || c == '<' || c == '>' || c == '&' || c == '\u2028' || c == '\u2029')
                    sb.AppendFormat("\\u{0:x4}", (int)c);
                else
                    sb.Append(c);
            }
            return sb.ToString();
        }

        /// <summary>
        /// 此方法将在【数据列表区域的每次刷新后】执行。
        /// 也就是说，AJAX刷新数据列表区域后，自动执行此方法。
        /// 数据列表区域的AJAX刷新动作包括：根据某条件筛选、分页浏览。
        /// 这种特性可用于在AJAX刷新后执行客户端代码。
        /// </summary>
        protected void ListPreRender(object sender, EventArgs e) {
            // Registering on listArea ties ListUpdated() to each partial refresh of that panel.
            ScriptManager.RegisterStartupScript(listArea, this.GetType(), "SetTags", "ListUpdated();", true);
        }

        private void showMostTags() {
            // Of up to 30 top tags, the first 14 become links and the rest go into a "more"
            // drop-down. For example, 20 tags give 14 links and 6 options. No tags shows a gray
            // notice.
            StringCollection tagList = Infos.getTopTags(30);
            if (tagList.Count > 0) {
                StringBuilder sbTags = new StringBuilder("<ul>");
                int n = Math.Min(14, tagList.Count);
                for (int i = 0; i < n; i++)
                    sbTags.AppendLine("<li><a>" + HttpUtility.HtmlEncode(tagList[i]) + "</a></li>");
                if (tagList.Count > n) {
                    sbTags.Append("<li><select onchange='tagsDdlChanged(this)'><option value=''>-更多-</option>");
                    for (int i = n; i < tagList.Count; i++) {
                        string item = tagList[i];
                        sbTags.AppendLine("<option value=\"" + HttpUtility.HtmlEncode(item) +
                            "\">" + HttpUtility.HtmlEncode(item) + "</option>");
                    }
                    sbTags.Append("</select></li>");
                }
                sbTags.Append("</ul>");
                divTags.InnerHtml = sbTags.ToString();
            } else {
                divTags.InnerHtml = "<div class='gray'>无标签</div>";
            }
        }

        /// <summary>
        /// 绑定数据列表
        /// 此方法可刷新页面中的整个数据列表区域
        /// </summary>
        /// <param name="sender">触发刷新的事件源对象，以当前值传递，可为null</param>
        /// <param name="e">触发刷新的事件参数，以当前值传递，可为null</param>
        protected void BindList(object sender, EventArgs e) {
            // 读取列表显示设置
            InfoListSetting setting = new InfoListSetting();
            // Enum.Parse and int.Parse throw if the drop-downs carry values outside InfoSortMode
            // or non-numbers.
            setting.SortMode = (InfoSortMode)Enum.Parse(typeof(InfoSortMode), ddlSort.SelectedValue);
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);

            // 点击筛选按钮、修改排序方式、修改每页显示记录数三种动作，都会出现页码归零
            if (sender == ddlSort || sender == ddlPagesize || (sender == btnFilter && Request.Form[postEventArgumentID] != "Page"))
                curPageIndex.Value = "0";

            // 解析筛选器，生成数据操作命令
            InfoReadCommand command = new InfoReadCommand();
            // The filter is "Source" or "Source:argument". An argument may itself hold colons,
            // which is why Tag and Own take everything after the first colon instead of fargs[1].
            string[] fargs = filter.Value.Split(':');
            bool isFastSearch = fargs[0] == "FastSearch";
            InfoReadEnum itemsSource;
            try {
                // "FastSearch" maps to Search with title-only keyword settings. Any name that is
                // not an InfoReadEnum member falls back to Category.
                itemsSource = isFastSearch ? InfoReadEnum.Search : (InfoReadEnum)Enum.Parse(typeof(InfoReadEnum), fargs[0]);
            } catch {
                itemsSource = InfoReadEnum.Category;
            }
            string dir = "";
            switch (itemsSource) {
                case InfoReadEnum.Category:
                    pageTitle.InnerText = Page.Title = Sys.InfoCenterText;
                    break;
                case InfoReadEnum.Tag:
                    if (fargs.Length < 2) throw new Exception("意外的筛选参数！");
                    string tagID = filter.Value.Substring(filter.Value.IndexOf(":") + 1);
                    command.Argument = tagID;
                    pageTitle.InnerText = Page.Title = "标记为“" + tagID + "”的" + Sys.InfoType;
                    break;
                case InfoReadEnum.Own:
                    // "Own" with no argument means the current user's own records.
                    if (fargs.Length > 1) {
                        string user = filter.Value.Substring(filter.Value.IndexOf(":") + 1);
                        command.Argument = user;
                        pageTitle.InnerText = Page.Title = Users.getDisplayName(user) + "发布的" + Sys.InfoType;
                    } else {
                        command.Argument = Page.User.Identity.Name;
                        pageTitle.InnerText = Page.Title = "我发布的" + Sys.InfoType;
                    }
                    break;
                case InfoReadEnum.My:
                    command.Argument = Page.User.Identity.Name;
                    pageTitle.InnerText = Page.Title = "我的私人记录";
                    break;
                case InfoReadEnum.Comment:
                    command.Argument = Page.User.Identity.Name;
                    pageTitle.InnerText = Page.Title = "我评论过的" + Sys.InfoType;
                    break;
                case InfoReadEnum.Today:
                    pageTitle.InnerText = Page.Title = "今天发布的" + Sys.InfoType;
                    break;
                case InfoReadEnum.Yesterday:
                    pageTitle.InnerText = Page.Title = "昨天发布的" + Sys.InfoType;
                    break;
                case InfoReadEnum.Search:
                    if (isFastSearch) {
                        InfoSearchSetting p = new InfoSearchSetting();
                        p.Keyword = tbKey.Value.Trim();
                        p.InTitleOnly = true;
                        p.InPrivate = false;
                        p.LimitPublishTime = false;
                        command.Argument = p;
                    } else {
                        command.Argument = getSearchSetting();
                    }
                    pageTitle.InnerText = Page.Title = "搜索结果";
                    s.Hide();
                    break;
                case InfoReadEnum.Default:
                    if (fargs.Length < 2) throw new Exception("意外的操作参数！");
                    // Default uses only the text between the first and second colon as the
                    // directory. An empty directory titles the page with InfoCenterText.
                    dir = fargs[1];
                    command.Argument = dir;
                    pageTitle.InnerText = Page.Title = (string.IsNullOrEmpty(dir) ? Sys.InfoCenterText : dir);
                    break;
                default:
                    throw new Exception("意外的InfoReadEnum枚举值！");
            }
            command.Command = itemsSource;
            // The last command built is kept in session state under "InfoReadCommand".
            Session["InfoReadCommand"] = command;

            // 获取数据列表
            int pageIndex = int.Parse(curPageIndex.Value);
            int pageCount;
            // pageCount comes back from the data call and drives the pager below.
            List<Info> infoList = Infos.getInfoList(setting, command, pageIndex, out pageCount);

            // 记录条数为0
            EmptyPrompt.Visible = infoList.Count == 0;
            // The empty message depends on the source: category, tag and directory views have
            // their own wording, and every other source shares one message.
            if (EmptyPrompt.Visible) {
                string str;
                switch (itemsSource) {
                    case InfoReadEnum.Category:
                        str = "没有可浏览的" + Sys.InfoType + "！";
                        break;
                    case InfoReadEnum.Tag:
                        str = "该标签下没有可浏览的" + Sys.InfoType + "！";
                        break;
                    case InfoReadEnum.Default:
                        str = "该栏目下没有内容！";
                        break;
                    default:
                        str = "没有符合条件的" + Sys.InfoType + "！";
                        break;
                }
                EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> " + str;
            }

            // 绑定数据列表
            r.DataSource = infoList;
            r.DataBind();

            // 生成分页条
            if (pageCount > 1) {
                StringBuilder sbPager = new StringBuilder();
                if (pageIndex > 0) sbPager.AppendLine("<a title='上一页' onclick='toPage(" + (pageIndex - 1) + ");'>&lt; Prev</a>");

                // The window starts up to 5 pages before the current one and spans at most 11
                // pages. Example: pageIndex 20 of 40 gives start 15 and end 26, so links 16–26
                // show. They are preceded by "1" and an ellipsis, since start > 1, and followed by
                // an ellipsis and "40", since 26 < 39.
                int start = Math.Max(0, pageIndex - 5);
                int end = Math.Min(pageCount, start + 11);
                if (start > 0) {
                    sbPager.AppendLine("<a onclick='toPage(0);'>1</a>");
                    if (start > 1) sbPager.AppendLine("…");
                }
                for (int i = start; i < end; i++) {
                    // toPage takes zero-based indexes, while the link text is one-based.
                    if (i == pageIndex) sbPager.AppendLine("<a class='current'>" + (i + 1) + "</a>");
                    else sbPager.AppendLine("<a onclick='toPage(" + i + ");'>" + (i + 1) + "</a>");
                }
                if (end < pageCount) {
                    if (end < pageCount - 1) sbPager.AppendLine("…");
                    sbPager.AppendLine("<a href='###' onclick='toPage(" + (pageCount - 1) + ");'>" + pageCount + "</a>");
                }
                if (pageIndex < pageCount - 1) sbPager.AppendLine("<a href='###' title='下一页' onclick='toPage(" + (pageIndex + 1) + ");'>Next &gt;</a>");
                pager.InnerHtml = sbPager.ToString();
            } else {
                pager.InnerHtml = "&nbsp;";
            }

            // Only category and directory views show the breadcrumb; for Category, dir is empty,
            // so top-level categories are listed.
            if (itemsSource == InfoReadEnum.Category || itemsSource == InfoReadEnum.Default)
                BindCategories(dir);
            else {
                children.Visible = false;
                pageTitle.Visible = true;
            }

            // 当发生回发（如：点击了搜索）时，可以标记部分控件为UpdatePanel的局部更新对象
            // 使回发时进行局部刷新，提高响应速度
            if (IsPostBack) listArea.Update();

            // Publishes the current directory to the client variable cat after every bind, escaped
            // by JsString.
            ScriptManager.RegisterStartupScript(listArea, this.GetType(), "setcat", "cat='" + JsString(dir) + "';", true);

            // 保存设置
            if (Request.IsAuthenticated) {
                // The profile is written only when the user changes sort or page size, not when
                // the first load applies the stored values.
                if (sender == ddlSort || sender == ddlPagesize)
                    Profile.InfoListSetting = setting;
            }
        }

        private InfoSearchSetting getSearchSetting() {
            InfoSearchSetting p = new InfoSearchSetting();
            p.Keyword = tbKeyword.Text.Trim();
            p.InTitleOnly = rblField.SelectedValue == "Title";
            p.InPrivate = Request.IsAuthenticated ? rblRange.SelectedValue == "Private" : false;
            // A category restriction applies only when the type panel is visible and "nolimit" is
            // not chosen.
            if (divType.Visible && rblType.SelectedValue != "nolimit")
                p.Category = ddlCats.SelectedValue;
            else
                p.Category = null;
            p.Author = tbAuthor.Text.Trim();

            p.LimitPublishTime = rbLimit.Checked;
            if (p.LimitPublishTime) {
                string sTime1 = tbTime1.Text.Trim();
                string sTime2 = tbTime2.Text.Trim();
                if (sTime1 != "") {
                    DateTime time1;
                    // An unparsable time throws instead of being ignored.
                    if (DateTime.TryParse(sTime1, out time1)) p.StartTime = time1;
                    else throw new Exception("要限定的发布时间输入错误！");
                } else {
                    p.StartTime = null;
                }
                if (sTime2 != "") {
                    DateTime time2;
                    if (DateTime.TryParse(sTime2, out time2)) p.EndTime = time2;
                    else throw new Exception("要限定的发布时间输入错误！");
                } else {
                    p.EndTime = null;
                }
                // Turning on the time limit requires at least one bound; either bound may be left
                // open.
                if (!p.StartTime.HasValue && !p.EndTime.HasValue) throw new Exception("要限定发布时间，至少需要输入起始时间或截止时间！");
            }
            return p;
        }

        /// <summary>
        /// Fills one repeater row. Admins get the top toggle and delete buttons, and authors get
        /// delete on their own records. Each button carries the record ID that SetTop or Del later
        /// parses.
        /// </summary>
        protected void ItemBound(object sender, RepeaterItemEventArgs e) {
            Info i = (Info)e.Item.DataItem;

            HtmlAnchor a = (HtmlAnchor)e.Item.FindControl("aTitle");
            a.HRef = "info.aspx?id=" + i.ID;
            a.InnerText = i.Title;

            if (!i.AllowComment) e.Item.FindControl("ment").Visible = false;

            ImageButton ibTop = (ImageButton)e.Item.FindControl("ibTop");
            ibTop.Visible = ui.UserContext.RolePower.InfoPower.AllowAdmin;
            if (ibTop.Visible) {
                ibTop.CommandArgument = i.ID.ToString();
                // Already-topped records show the "cancel top" tooltip and image.
                if (i.AtTop) {
                    ibTop.ToolTip = "取消置顶";
                    ibTop.ImageUrl = "images/untop.gif";
                }
            }
            a.Attributes["class"] = !i.AtTop ? "title" : "title top";

            e.Item.FindControl("iconNew").Visible = i.IsNew;

            ImageButton ibDel = (ImageButton)e.Item.FindControl("ibDel");
            ibDel.Visible = ui.UserContext.RolePower.InfoPower.AllowAdmin || i.Author == Page.User.Identity.Name;
            if (ibDel.Visible) ibDel.CommandArgument = i.ID.ToString();

            // At most the first three tags are shown, split on ASCII and full-width commas. The
            // tag container is hidden when there are none.
            string[] tags = i.Tags.Split(new char[] { ',', '，' }, StringSplitOptions.RemoveEmptyEntries);
            int t = tags.Length;
            if (t > 3) t = 3;
            HtmlGenericControl div = (HtmlGenericControl)e.Item.FindControl("tag");
            if (t > 0) {
                StringBuilder sb = new StringBuilder();
                for (int j = 0; j < t; j++) sb.Append("<a>" + HttpUtility.HtmlEncode(tags[j]) + "</a>");
                div.InnerHtml = sb.ToString();
            } else {
                div.Visible = false;
            }
        }

        protected void SetTop(object sender, ImageClickEventArgs e) {
            ImageButton ib = (ImageButton)sender;
            // CommandArgument holds the record ID set in ItemBound. Rebinding with a null sender
            // keeps the current filter and page.
            int iid = int.Parse(ib.CommandArgument);
            Infos.SwitchTopStatus(iid);
            BindList(null, null);
        }

        protected void Del(object sender, EventArgs e) {
            ImageButton ib = (ImageButton)sender;
            int iid = int.Parse(ib.CommandArgument);
            // After deletion the list is rebound with the same filter and page index.
            Infos.DelInfo(iid);
            BindList(null, null);
        }
    }
}
