/*
 * Renders the detail view of one info item and handles every postback made from it. BindDetail
 * loads the item, its previous and next neighbours and its related items through
 * Infos.getInfoContext. It writes the header, body, attachments, category and tag links, action
 * buttons and related links as HTML strings, then calls BindComments for a paged comment list.
 * BindDetail stores the author and the commentable flag in ViewState, and the later comment
 * handlers read them back on postbacks. Session keeps per-item view times (LastBrowse), used to
 * throttle view counting, and comment submission times (LastComments), used to throttle posting.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Text;
using System.Collections.Generic;
using System.IO;
using velleno.Model;

namespace velleno
{
    public partial class info : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Parsed again from the request on every load, postbacks included, so each handler acts on
        /// the item named in the URL; it stays 0 when parsing fails.
        /// </summary>
        private int infoid = 0;     //信息ID
        //*******************************页面加载********************
        protected void Page_Load(object sender, EventArgs e)
        {
            if(!int.TryParse(Request["id"] , out infoid)) ToShowMsg("参数错误！" , PromptType.Error);
            
            // Only the first GET builds the page; postback handlers depend on the ViewState values
            // that BindDetail leaves behind.
            if (!IsPostBack) BindDetail();

            sm.RegisterAsyncPostBackControl(lbReader);  //异步回送不能直接调用pop的show方法
            sm.RegisterAsyncPostBackControl(btnMent);
        }

        #region 当前主题
        private void BindDetail()
        {
            // Reuses any InfoReadCommand kept in Session, or a default one, and passes it with the
            // profile's list setting and the role's info power to getInfoContext.
            InfoReadCommand irc = (Session["InfoReadCommand"] as InfoReadCommand) ?? new InfoReadCommand();
            InfoPower cip = ui.My.RolePower.InfoPower;
            InfoContext iContext = Infos.getInfoContext(infoid, Profile.InfoListSetting, irc, cip);
            if (iContext == null || iContext.CurrentInfo == null) ToShowMsg("指定的"+Sys.InfoType+"不存在，可能已删除" + (Sys.InfoAudit.ArticleAudit ? "或尚未审核" : "") + "。", PromptType.Alert);
            Info curInfo = iContext.CurrentInfo;

            string author = curInfo.Author;
            // Exact, case-sensitive match of the stored author name against the signed-in identity
            // name.
            bool isMine = author == this.Page.User.Identity.Name;

            // Reading needs both the read right and a ReadLevel at least the item's SecLevel. For
            // example, ReadLevel 2 against SecLevel 3 is refused unless the viewer is the author.
            if (!cip.AllowRead || cip.ReadLevel < curInfo.SecLevel)
            {
                if (!isMine) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            }
            pageTitle.InnerText = this.Page.Title = curInfo.Title;
            if (!curInfo.Audited) pageTitle.Attributes["class"] = "pageTitle unaudit"; //尚未审核
            // Admins may manage any item; authors may manage their own only while its SecLevel is
            // below int.MaxValue.
            bool allowAdmin = cip.AllowAdmin || (curInfo.SecLevel < int.MaxValue && isMine);

            StringBuilder sb = new StringBuilder();
            if (curInfo.AllowComment) sb.Append("<a href='#ments'><i class='f-msg5 greenish'></i>评论(" + curInfo.CommentCount + ")</a>");
            // Posts back with event target lbReader, the LinkButton registered for async postback
            // in Page_Load.
            if (allowAdmin) sb.Append("<a href=\"javascript:__doPostBack('lbReader','')\" title='点击查看已读用户'><i class='f-foot green'></i>浏览(" + curInfo.ClickTimes + ")</a>"); //下划线式添加点击事件会导致回发后文本中的空格及换行将被移除
            else sb.Append("<a class='cyan'><i class='f-foot green'></i>浏览(" + curInfo.ClickTimes + ")</a>");

            // Util.RanCode(3) adds a random value to each list link; the author name is
            // URL-encoded for the query string.
            sb.Append("<a href='infoList.aspx?v=" + Util.RanCode(3) + "&u=" + Server.UrlEncode(author) + "' title='查看该用户发布的"+Sys.InfoType+"'><i class='f-user orange'></i>" + Users.getDisplayName(author) + "</a>");
            sb.Append(Time.getShortTimeText(curInfo.PublishTime , false));
            // The security level is appended to the attribute line only while the item is
            // unaudited.
            if (!curInfo.Audited) sb.Append("　<i class='f-sec blue'></i>密级 " + curInfo.SecLevel.ToString());
            attrs.InnerHtml = sb.ToString();
            //--正文
            string preContent = curInfo.Content;
            // The "g" format gives the current culture's general short date and time.
            if (curInfo.LastModified.HasValue) preContent += "<div class='infoico right gray smalltxt mtop_m'>更新于 " + curInfo.LastModified.Value.ToString("g") + "</div>";
            if (curInfo.Attachments != null && curInfo.Attachments.Count > 0)
            {//附件
                sb = new StringBuilder("<div class='blockTitle attach'>附件：</div><div>");
                foreach (var kv in curInfo.Attachments)
                {
                    // The icon name is the text after the last dot, so "plan.pdf" asks for
                    // pdf.gif. A key without a dot makes LastIndexOf return -1, so the whole key
                    // is used, and onerror falls back to unknown.gif.
                    sb.Append("<div class='fileBlock'><img src='images/fileico/" + kv.Key.Substring(kv.Key.LastIndexOf(".") + 1) + ".gif' onerror=\"this.src='images/fileico/unknown.gif'\" class='fileico' />");
                    // Key is the stored file name under InfoAttach\<DatabaseType>\ in the
                    // application path; Value is the name shown to the reader.
                    FileInfo fi = new FileInfo(Sys.AppPath + "InfoAttach\\" + Sys.DatabaseType + "\\" + kv.Key);
                    // Names are JavaScript-escaped and then HTML-attribute-encoded because they
                    // sit inside JS string literals within an onclick attribute. The size comes
                    // from the file actually on disk.
                    if (fi.Exists) sb.Append("<a href='###' onclick='return filebox(\"" + HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(kv.Key)) + "\",\"" + HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(kv.Value)) + "\",\"InfoAttach\",\"" + Sys.DatabaseType + "\",\"" + Util.FormatSize(fi.Length) + "\",\"" + Sys.InternetUrl + "\");'>" + HttpUtility.HtmlEncode(kv.Value) + "</a>");
                    else sb.Append("<span title='该文件已不存在' class='gray'>" + HttpUtility.HtmlEncode(kv.Value) + "</span>");
                    sb.Append("</div>");
                }
                sb.Append("</div>");
                preContent += sb.ToString();
            }
            content.InnerHtml = preContent;

            // The comment list and the write form appear only when the role may comment and the
            // item accepts comments.
            ui.SetVisible(cip.AllowComment && curInfo.AllowComment , comments , writeMent);

            //--底部
            sb = new StringBuilder();
            //栏目及标签
            if (!string.IsNullOrEmpty(Sys.InfoCategory)) //有启用栏目
                if(string.IsNullOrEmpty(curInfo.Category)) sb.Append("<a href='infoList.aspx?v=" + Util.RanCode(3) + "&category=' title='栏目'><i class='f-location fb1 greenish'></i>" + Sys.InfoCenterText + "</a>　");
                else sb.Append("<a href='infoList.aspx?v=" + Util.RanCode(3) + "&category=" + Server.UrlEncode(curInfo.Category) + "' title='栏目'><i class='f-location fb1 greenish'></i>" + HttpUtility.HtmlEncode(curInfo.Category) + "</a>　");
            if (!string.IsNullOrEmpty(curInfo.Tags))
            {
                // Splits on both the ASCII comma and the full-width comma and drops empty pieces,
                // so "a，b,,c" yields a, b and c.
                string[] tags = curInfo.Tags.Split(new char[] { ',' , '，' } , StringSplitOptions.RemoveEmptyEntries);
                if (tags.Length > 0)
                {
                    sb.Append("<i class='f-tags greenish' title='标签'></i>");
                    for (int i = 0; i < tags.Length; i++)
                    {
                        sb.Append("<a href='infoList.aspx?v=" + Util.RanCode(3) + "&tag=" + Server.UrlEncode(tags[i]) + "'>" + HttpUtility.HtmlEncode(tags[i]) + "</a>");
                        // The separator goes only between tags, never after the last one.
                        if (i < tags.Length - 1) sb.Append("，");
                    }
                }
            }
            tdTags.InnerHtml = sb.ToString();

            //按钮区
            lbReader.Visible = allowAdmin; //已浏览
            // The "untop" class marks the button as currently meaning "cancel top"; SetTop reads
            // that class to decide how to flip it.
            upTop.Visible = cip.AllowAdmin; //置顶
            if (upTop.Visible && curInfo.AtTop)
            {
                aTop.Attributes["title"] = "取消置顶";
                aTop.Attributes["class"] = "btn rd small f0 untop"; //标记为非置顶按钮
            }
            aAudit.Visible = !curInfo.Audited && cip.AllowAdmin; //审核
            // The audit popup is offered only when the author is a real user who can be notified.
            // Otherwise no onclick is attached to aAudit here.
            aud.Visible = !curInfo.Audited && cip.AllowAdmin && !Users.IsAnonymous(curInfo.Author);
            if(aud.Visible) aAudit.Attributes["onclick"] = "return ShowPop('aud_popup');";
            aFav.Visible = Sys.EnFavorites && (!IsMobile || Request.IsAuthenticated); //收藏
            if (aFav.Visible)
            {
                // The leading 0 is the same type argument that is passed to addToFav and
                // Data.SetRead for info items.
                if (Profile.Favorites.ContainsKey(new ObjIndex(0, infoid))) aFav.Attributes["rel"] = "1"; //标记该文件已经添加到收藏夹，rel属性将被存到ViewState
                aFav.Attributes["onclick"] = "return addToFav(0," + infoid + ",this);";
            }
            aEdit.Visible = isMine; //编辑
            if (aEdit.Visible) aEdit.Attributes["onclick"] = "toEdit(" + infoid + ");";
            lbDel.Visible = isMine || cip.AllowAdmin; //删除
            // Del reads this attribute back on postback and redirects to the next item after
            // deleting.
            if (lbDel.Visible && iContext.NextInfo != null) lbDel.Attributes["nextid"] = iContext.NextInfo.ID.ToString();

            //相关信息
            nearby.Visible = iContext.PrevInfo != null || iContext.NextInfo != null; //附近
            if (nearby.Visible)
            {
                // Next is added before prev, so it appears first inside the nearby block.
                AddRelatedLink("next" , iContext.NextInfo);
                AddRelatedLink("prev" , iContext.PrevInfo);
            }
            rela.Visible = iContext.Related.Count > 0; //相关链接
            if (rela.Visible)
            {
                foreach (var ci in iContext.Related)      // 绑定到列表而不是ListView，以取得DataSource对象
                    AddRelatedLink("related" , ci);
            }

            // These values survive postbacks, so BindComments and DelComment know the author and
            // whether commenting is allowed without reloading the item.
            ViewState["Author"] = author; //用于评论若删除所需之作者名
            ViewState["Commentable"] = curInfo.AllowComment; //is article commentable or not.

            BindComments(); //绑定评论

            // When the author views their own commentable item, it is marked as read for them.
            if (isMine && curInfo.AllowComment) Data.SetRead(0 , infoid , ui.My.UserInfo.ID); //标记至已阅读
            // The frequency check must run before SetLastBrowse; otherwise the current visit would
            // always look like a repeat and never be counted.
            if (!IsFrequentBrowse()) Infos.setReadTimes(infoid); //非10分钟内的重复浏览才会累加浏览数
            SetLastBrowse();
        }

        //刷新内容，指示10分钟内的反复浏览
        private bool IsFrequentBrowse()
        {
            if (Session["LastBrowse"] == null) return false;
            var lb = (Dictionary<int,DateTime>)Session["LastBrowse"];
            // Example: last viewed at 10:00, now 10:09. Then 10:10 > 10:09, so the view is not
            // counted; at 10:11 it is counted again.
            if (lb.ContainsKey(infoid)) return lb[infoid].AddMinutes(10) > DateTime.Now;
            return false;
        }
        // 刷新内容，更新浏览时间
        private void SetLastBrowse()
        {
            Dictionary<int,DateTime> lb;
            if (Session["LastBrowse"] == null)
            {
                // The same dictionary instance stays in Session, so the assignment below updates
                // the stored timestamps directly.
                lb = new Dictionary<int,DateTime>(1);
                Session["LastBrowse"] = lb;
            }
            else lb = (Dictionary<int,DateTime>)Session["LastBrowse"];
            lb[infoid] = DateTime.Now;
        }

        private void BindComments() //评论
        {
            var cip = ui.My.RolePower.InfoPower;
            // Unboxes the flag that BindDetail stored, so BindDetail must have run earlier in this
            // page's ViewState lifetime.
            bool commentable = (bool)ViewState["Commentable"] && cip.AllowComment;
            string me = Page.User.Identity.Name;
            int curPage;
            // The hidden field is set by the client's toPage call; an empty or invalid value means
            // page 0.
            if (!int.TryParse(curPageIndex.Value , out curPage)) curPage = 0;
            const int pageSize = 15;
            int pageCount , count;
            var comts = Infos.getComments(infoid, curPage, pageSize, out pageCount, out count, me, cip);
            // getComments has already run with the requested page; this clamp only fixes the pager
            // and floor numbers. For example, pageCount 3 with a request for page 7 renders as
            // page 2, and pageCount 0 gives -1.
            if (curPage > pageCount - 1) curPage = pageCount - 1; //某条评论被删除时
            MakePager(curPage, pageCount);
            
            comments.Visible = comts.Count > 0; //是否绑定评论列表
            if (comments.Visible) //绑定评论列表
            {
                mCount.Text = "(" + count + ")";
                // Admins may always delete comments; the item's author may too when
                // Sys.AllowAuthorDelComment is on.
                bool allowDelComt = cip.AllowAdmin || (Sys.AllowAuthorDelComment && (string)ViewState["Author"] == me); //author or admin
                write.Visible = commentable; //撰写评论
                delAll.Visible = allowDelComt;  //全部删除
                StringBuilder sb = new StringBuilder();
                for (int i = 0; i < comts.Count; i++)
                {
                    var c = comts[i];
                    // Floor numbers continue across pages. On page index 1, the third row is
                    // 15*1+2+1 = 18.
                    int floorNum = pageSize * curPage + i + 1;
                    bool isMine = c.UserName == Page.User.Identity.Name;
                    // The styling marks the viewer's own comments, the item author's comments and
                    // everyone else's, with an extra class for unaudited comments.
                    string cssClass = "ment"; //已通过审核
                    if(isMine)cssClass +=" mine";
                    else if (c.UserName == (ViewState["Author"] as string)) cssClass += " builder";
                    else cssClass += " other";
                    if (!c.Audited) cssClass += " unaudit";

                    sb.Append("<table class='"+cssClass + "' rid='" + c.ID + "'><tr class='attr'><td>");
                    sb.Append("#" + floorNum);
                    // A clickable user link is offered only to signed-in viewers, for other
                    // non-anonymous commenters; everyone else gets a bold name.
                    if (!isMine && Request.IsAuthenticated && !Users.IsAnonymous(c.UserName)) sb.Append("<a href='#' onclick='return user(\"" + c.UserName + "\");'>" + Users.getDisplayName(c.UserName) + "</a>");
                    //框架页下 在页面中点击链接可能会导致读取该用户失败，直接在地址栏输入则可
                    else sb.Append("<b>" + Users.getDisplayName(c.UserName) + "</b>");
                    if (c.LastModified.HasValue)
                        sb.Append(Time.getShortTimeText(c.Time, false)+"<span class='hide3'>（"+c.LastModified.Value.ToString(Time.CN_Short)+" 修改）</span>");
                    else sb.Append(c.Time.ToString(Time.CN_Short));
                    sb.Append("</td><td class='toolbtns'>");
                    // Admins get an inline audit button that calls the static AuditCmnt page
                    // method.
                    if (!c.Audited && cip.AllowAdmin) sb.Append("<i title='审核通过' class='f-check2 green' onclick='auditCmnt(" + c.ID + ");'></i>");
                    if(commentable) sb.Append("<i class='f-reply blue' title='回复' onclick='reply(this);'></i><i class='f-quote orange' title='引用' onclick='quote(this);'></i>");
                    // A user may edit and delete their own comment only when
                    // Sys.AllowAdminCommentOwn and the comment right are both on, which is the
                    // same rule DelComment enforces for single deletes.
                    bool isAdminEditOwn = Sys.AllowAdminCommentOwn && cip.AllowComment && c.UserName == me; //管理员编辑自已发表的评论
                    if (isAdminEditOwn)
                    {
                        if (commentable) sb.Append("<i class='f-write green' onclick='edit(this);' title='修改'></i>");
                    }
                    if(isAdminEditOwn || allowDelComt)
                        sb.Append("<i class='f-bin red' onclick='del(this);' title='删除'></i>");
                    sb.Append("</td></tr><tr><td colspan='2' class='con'>");
                    sb.Append("<div class=\"bubble\"><div class=\"arrow\"><em></em><span></span></div><div class=\"inbubble\">");
                    sb.Append(c.Content);
                    sb.AppendLine("</div></div></td></tr></table>");
                }
                divMent.InnerHtml = sb.ToString();
            } //绑定评论列表 Comments Section
            // On postbacks the comments UpdatePanel is refreshed explicitly, so the new list
            // reaches the browser.
            if (IsPostBack) ments.Update();
        }
        private void MakePager(int curPage,int pageCount)
        {
            // The pager shows a window of up to 11 pages, starting 5 before the current one, plus
            // the first and last pages. Example: 20 pages, current index 8 → loop1 3, loop2 14,
            // rendering 1 … 4–14 … 20.
            pager.Visible = pageCount > 1;
            if (pageCount > 1)
            {
                StringBuilder sb = new StringBuilder();
                // toPage takes zero-based indexes, while the visible labels are index+1.
                if (curPage > 0) sb.AppendLine("<a href='###' onclick='toPage(" + (curPage - 1) + ");' title='上一页'>&lt;</a>");
                int loop1, loop2;
                loop1 = Math.Max(0, curPage - 5);
                loop2 = Math.Min(pageCount, loop1 + 11);
                if (loop1 > 0)
                {
                    sb.AppendLine("<a href='###' onclick='toPage(0);'>1</a>");
                    // An ellipsis appears only when pages are skipped between page 1 and the
                    // window start.
                    if (loop1 > 1) sb.AppendLine("…");
                }
                for (int i = loop1; i < loop2; i++)
                    if (i == curPage) sb.AppendLine("<a href='###' class='current'>" + (i + 1) + "</a>");
                    else sb.AppendLine("<a href='###' onclick='toPage(" + i + ");'>" + (i + 1) + "</a>");
                if (loop2 < pageCount)
                {
                    // Likewise, an ellipsis appears only when a gap exists between the window end
                    // and the last page.
                    if (loop2 < pageCount - 1) sb.AppendLine("…");
                    sb.AppendLine("<a href='###' onclick='toPage(" + (pageCount - 1) + ");'>" + pageCount + "</a>");
                }
                if (curPage < pageCount - 1) sb.AppendLine("<a href='###' onclick='toPage(" + (curPage + 1) + ");' title='下一页'>&gt;</a>");
                pager.InnerHtml = sb.ToString();
            }
        }
        protected void toCommentPage(object sender,EventArgs e) //跳转到评论某页
        {
            BindComments();
            // After the partial postback, the client's loading indicator is hidden.
            System.Web.UI.ScriptManager.RegisterStartupScript(ments, this.GetType(), "hideLoading", "hideLoading();", true);
        }
        private void AddRelatedLink(string strClass,CompactInfo ci) //strClass: prev,next,related
        {
            if (ci == null) return;
            string html;
            switch (strClass)
            {
                // Prev and next entries become divs placed in nearby; anything else becomes a list
                // item placed in relaLinks.
                case "prev": html = "<div class='mtop_s'><i class='f-rbold r2 green'></i><span class='hide2'>上一篇：</span>"; break;
                case "next": html = "<div><i class='f-rbold green'></i><span class='hide2'>下一篇：</span>"; break;
                default: html = "<li>"; break;
            }
            // The author prefix is shown only to signed-in desktop viewers, and never for
            // anonymous authors.
            if (!IsMobile && Request.IsAuthenticated && !Users.IsAnonymous(ci.Author)) html += Users.getDisplayName(ci.Author) + " | ";
            html += "<a href='info.aspx?id=" + ci.ID + "'>" + HttpUtility.HtmlEncode(ci.Title) + "</a><span class='date'>" + Time.getShortTimeText(ci.PublishTime,false) + "</span>";
            if (strClass == "related")
                relaLinks.Controls.Add(new LiteralControl(html + "</li>"));
            else nearby.Controls.Add(new LiteralControl(html + "</div>"));
        }

        #endregion

        #region 标题主题区域的控制按钮
        protected void SetTop(object sender, EventArgs e) //切换置顶
        {
            Infos.SwitchTopStatus(infoid);
            // The button flips according to its current CSS class, which is kept in the control's
            // attributes, rather than by reloading the item.
            if (aTop.Attributes["class"].IndexOf("untop") > -1)
            {
                aTop.Attributes["title"] = "置顶";
                aTop.Attributes["class"] = "btn rd small f0 top";
            }
            else
            {
                aTop.Attributes["title"] = "取消置顶";
                aTop.Attributes["class"] = "btn rd small f0 untop";
            }
        }
        protected void Del(object sender, EventArgs e) //删除本文
        {
            // This reads the nextid attribute that BindDetail set; button attributes are carried
            // across the postback in ViewState.
            string nextid = ((HtmlButton)sender).Attributes["nextid"];
            // The id is parsed again from the request; DelInfo receives the role's power and the
            // current user name.
            Infos.DelInfo(int.Parse(Request["ID"]) , ui.My.RolePower.InfoPower , ui.My.UserInfo.UserName);
            int nId;
            // If a next item exists, the page moves to it; otherwise a success message with a link
            // back to the list is shown.
            if (int.TryParse(nextid, out nId)) Response.Redirect("info.aspx?id=" + nextid);
            else ToShowMsg("删除成功！ 您现在可以：<div style='margin:8px 0 0 22px'><a href='infoList.aspx'>返回"+Sys.InfoCenterText+"</a></div>" , PromptType.Success);
            
        }

        protected void ShowReader(object sender , EventArgs e)
        {
            string userlist = Infos.getReaders(infoid);
            readers.InnerText = userlist;
            reader.Visible = true;
            reader.Show();
        }
        #endregion

        #region 发表评论
        protected void SubmitComment(object sender , EventArgs e) //保存评论
        {
            string content = ckMent.Text; //IE7,8下，ckEditor4.3.2存在兼容性问题，不能通过ckEditor4.3.2的getData获取数据
            if (string.IsNullOrEmpty(content)) throw new Exception("必须输入评论内容！");
            // The length limit counts text only, with tags stripped: at most 5000 characters.
            if (Util.ClearHtmlTags(content,false).Length>5000) throw new Exception("评论内容过长，请删除部份内容后再试！");
            var cip = ui.My.RolePower.InfoPower;
            if (!cip.AllowComment) throw new Exception("没有权限！");
            // The flag only tells SaveOkPrompt whether the comment shows at once or waits for
            // audit.
            bool audited = cip.AllowAdmin || !Sys.InfoAudit.CommentAudit;
            int editID;
            // A numeric editId means the client is editing an existing comment; an empty value
            // means a new comment.
            if (int.TryParse(editId.Value, out editID))
            {
                Infos.UpdateComment(editID, content,Page.User.Identity.Name,cip);
                ScriptManager.RegisterStartupScript(ments, this.GetType(), "Success", "SaveOkPrompt('edit', " + audited.ToString().ToLower() + ");", true);
            }
            else
            {
                if (!cip.AllowAdmin && IsTooFrequent()) throw new Exception("您的评论过于频繁，请稍后再试！"); //防止恶意灌水（每10分钟只能发5条评论；每5小时只能发10条评论）
                Infos.AddComment(infoid,content,Util.getUserName(),cip);
                // Without braces, the else belongs to the inner if. Admin posts are neither
                // throttled nor recorded.
                if(!cip.AllowAdmin) // save occurence when post precondition
                    if(Session["LastComments"]==null)Session["LastComments"] = new List<DateTime>(){ DateTime.Now };
                    else ((List<DateTime>)Session["LastComments"]).Add(DateTime.Now);

                ScriptManager.RegisterStartupScript(ments, this.GetType(), "Success", "SaveOkPrompt('add', " + audited.ToString().ToLower() + ");", true);
                // int.MaxValue makes BindComments clamp to the last page, where the new comment
                // appears.
                curPageIndex.Value = int.MaxValue.ToString(); //显示最后一页
            }
            toCommentPage(null, null); //绑定评论
        }
        private bool IsTooFrequent()
        {
            var last = Session["LastComments"] as List<DateTime>;
            if (last != null)
            {
                DateTime dt = DateTime.Now.AddMinutes(-10);
                // Example: a signed-in user with 5 posts in the last 10 minutes is refused;
                // anonymous users are refused at 3.
                if (last.FindAll(x => x > dt).Count >= (Request.IsAuthenticated ? 5 : 3)) return true;
                dt = DateTime.Now.AddHours(-5);
                // Entries older than 5 hours are pruned from the session list itself, which keeps
                // it bounded. The 5-hour cap is 10 posts signed in and 5 anonymous.
                last.RemoveAll(d => d < dt);
                return last.Count >= (Request.IsAuthenticated ? 10 : 5);

            }
            else return false;
        }
        protected void DelComment(object sender , EventArgs e) //删除评论
        {
            int cid;
            // The comment id comes from the postback event argument. A positive id deletes one
            // comment; 0 or less deletes all of them.
            if(!int.TryParse(Request.Form[postEventArgumentID] , out cid)) throw new Exception("操作失败：参数错误！");
            bool isAuthorOrAdmin = ui.My.RolePower.InfoPower.AllowAdmin || (Sys.AllowAuthorDelComment && (string)ViewState["Author"] == Page.User.Identity.Name);
            if (cid > 0) //删单条
            {
                // Besides admins and the item author, a commenter may delete their own comment.
                // The name is compared case-insensitively against the stored comment author.
                if (!isAuthorOrAdmin && !(Sys.AllowAdminCommentOwn && ui.My.RolePower.InfoPower.AllowComment && ui.My.UserInfo.UserName.Equals(Infos.getCommentAuthor(cid), StringComparison.OrdinalIgnoreCase)))
                    throw new Exception("操作失败：没有权限！");
                Infos.DelComment(cid);
            }
            else //删全部
            {
                if(!isAuthorOrAdmin) throw new Exception("操作失败：没有权限！");
                Infos.DelAllComment(infoid);
            }
            BindComments(); //重新绑定
        }
        protected void DoAudit(object sender,EventArgs e) //保存审核意见，通过或不通过
        {
            // The radio list's value "true" passes the item; any other value rejects it and
            // notifies the author.
            if (rblAudit.SelectedValue == "true") //通过
            {
                AuditPass(null, null);
                upTop.Update();
            }
            else //不通过则通知作者
            {
                CompactInfo ci = Infos.getCompactInfo(infoid);
                if (ci != null && !Users.IsAnonymous(ci.Author))
                {
                    string deny_reason = tbOpn.Text.Trim();
                    // The title is HTML-encoded inside the message body; the subject uses the raw
                    // title.
                    string content = "<p>您发布的《<a href=\"info.aspx?id=" + infoid.ToString() + "\" class=\"u\">" + HttpUtility.HtmlEncode(ci.Title) + "</a>》未通过审核";
                    if (!string.IsNullOrEmpty(deny_reason)) content += "：</p>" + deny_reason;
                    else content += "。</p>";
                    content += "<p style=\"border-top:1px #bbb dotted;text-align:right\">审核人：" + Users.getDisplayName(ui.My.UserInfo) + "，" + DateTime.Now.ToString(Time.CN) + "</p>";
                    var info = new Message() { Subject = "您发布的《" + ci.Title + "》未通过审核！", Content = content, SendTime = DateTime.Now, Sender = Sys.Identity.UserName };
                    // Passing false to getUserID gets the numeric receiver id for the author.
                    var receivers = new List<int>() { Users.getUserID(ci.Author,false) }; //内部调用，允数字id

                    // A confirmation popup appears only when SendMsg reports at least one message
                    // sent.
                    if (Messages.SendMsg(info, receivers) > 0) aud.RegisterScript("ShowMsgPop('已发送消息通知作者！');");
                }
            }
            // The audit popup closes in both branches.
            aud.Hide();
        }
        protected void AuditPass(object sender , EventArgs e) //本文通过审核
        {
            Infos.Audit(((infoid).ToString()));
            aAudit.Visible = false;
            // The page title's unaudit class is removed on the client, so the title matches the
            // new state without a reload.
            System.Web.UI.ScriptManager.RegisterStartupScript(this, this.GetType(), "Audited", "$('#pageTitle').removeClass('unaudit');ShowMsgPop('本文已通过审核！');", true);
        }
        /// <summary>
        /// A static page method called from client script. It checks the admin right itself and
        /// returns the comment id on success, or a message otherwise.
        /// </summary>
        [WebMethod]
        public static string AuditCmnt(string cmntid)
        {
            if (!ui.My.RolePower.InfoPower.AllowAdmin) return "没有权限！";
            Infos.AuditCmnt(cmntid);
            return cmntid;
        }
        #endregion
    }
}
