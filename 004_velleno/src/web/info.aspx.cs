/*
 * Code-behind for a page that shows one info item, chosen by the "id" query value. On the first
 * request it fills the title, tag links, body, previous/next links and comment list, and records
 * the view, the favourite and the read status. On every request it wires the set-top handler and
 * the edit link. Postback handlers delete the item, set it on top, save or edit a comment, and
 * show a popup of recent readers. The hidden field hdDId carries the item id across postbacks,
 * while Session["id"] stops the same item's view being recorded twice in a row.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Caching;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using velleno.BLL;
using velleno.Model;
//改时替换关键字
using KeyObject = velleno.Model.InfoDetailObject;

namespace velleno.web
{
    public partial class info : System.Web.UI.Page
    {
        KeyBll bll = new KeyBll();

        protected void Page_Load(object sender, EventArgs e)
        {
            // Attached on every request, postbacks included, so that the ServerClick event of aTop
            // is raised when the page posts back.
            aTop.ServerClick += new EventHandler(SetTop);
            // The loaders run only on the first request; postbacks rely on the control state kept
            // from that first render.
            if (!IsPostBack)
            {
                FillData();
                ShowAttrs();
                ShowList();
                SaveTraffic();
            }
            initPage();
        }

        private void initPage()
        {
            // Reads hdDId, so on a first request it must run after FillData has set the field.
            aEdit.Attributes["onclick"] = "editInfo('" + hdDId.Value + "',event);return false;";
            ckMent.Attributes["class"] = "input";

            if (HasLeft)
            {
                if (sm != null)
                    sm.IsInPartialRenderingMode = true;
            }
        }

        public void FillData()
        {
            string id = Request.QueryString["id"];
            // With no id the page is left unfilled and the session entry below is not cleared.
            if (string.IsNullOrEmpty(id)) return;

            InfoDetailObject info = bll.GetInfoDetail(id);
            //设置标题
            Title = pageTitle.InnerHtml = info.Title;
            //设置标签
            if (!string.IsNullOrEmpty(info.Tags))
            {
                string[] tags = info.Tags.Split(' ');
                string tagLinks = "";
                string url = "list.aspx?tag={0}&catetag=" + HttpUtility.UrlEncode(Cookie.Get("catetag"));
                foreach (string tag in tags)
                {
                    if (string.IsNullOrEmpty(tag)) continue;
                    // The tag is URL-encoded into the query, the whole URL is attribute-encoded,
                    // and the link text is HTML-encoded.
                    tagLinks += "<a href=\"" + HttpUtility.HtmlAttributeEncode(string.Format(url, HttpUtility.UrlEncode(tag))) + "\">" + HttpUtility.HtmlEncode(tag) + "</a>";
                }
                tdTags.InnerHtml = tagLinks;
            }

            // SetTop acts only while this entry is non-null, so a fresh view resets it.
            Session[InfoId] = null;

            // These hidden fields keep the item id and its last editor for Del, SetTop and
            // initPage on later postbacks.
            hdDId.Value = info.Id;
            hdAuthor.Value = info.LastUpdateUser;

            string text = Fun.RemoveStyle(info.InfoText, false, false, HttpContext.Current.Request.Url.ToString());
            //设置内容
            content.InnerHtml = text;

            // The attrs block stays visible only for a non-admin whose account matches the item's
            // last editor.
            if (IsAdmin)
            {
                attrs.Style["display"] = "none";
            }
            else
            {
                //隐藏当前用户以外的编辑人的操作区
                if (info.LastUpdateUser != Cookie.Account)
                {
                    attrs.Style["display"] = "none";
                    content.Style["border-bottom"] = "none";
                }
            }
        }

        public void SaveTraffic()
        {
            string id = Request.QueryString["id"];

            // The view is recorded only when the id differs from the last one stored in the
            // session, so reloading item A does nothing, but going A, B, A records three views.
            if (Session["id"] == null || id != (string)Session["id"])
            {
                // Admins collect the item under their account; everyone else is handled by SetFav
                // with the cookie UID.
                bool isAdmin = Cookie.Admin;
                if (isAdmin)
                {
                    //管理员可以记名收藏
                    UserBll ubll = new UserBll();
                    string user = Cookie.Account;
                    ubll.CollectInfo(user, id);
                }
                else
                {
                    //匿名用户可以直接收藏
                    SetFav(id, Cookie.UID);
                }
                //保存浏览记录
                bll.SaveTraffic(id, Cookie.UID, isAdmin);
                Session["id"] = id;
            }

            //记录用户的阅读状态
            UpdateReadStatus();

            // The parsed bad.xml is cached with a file dependency, so it is loaded again after the
            // file changes or the entry is dropped; a null XmlResolver stops external resources
            // from being resolved.
            object xmlObj = Cache["badlist"];
            if (xmlObj == null)
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(Server.MapPath("WebResource/bad.xml"));
                Cache.Insert("badlist", xmlDoc, new CacheDependency(Server.MapPath("WebResource/bad.xml")));
            }
        }

        public void UpdateReadStatus()
        {
            //记录用户的阅读状态
            string id = Request.QueryString["id"];
            string stati;
            // "from" overrides "auto": ?from=new gives Interested whatever auto is, a missing from
            // gives Recent, and Reading results only when auto is empty and from is some other
            // value, e.g. ?id=5&from=list.
            if (string.IsNullOrEmpty((string)Request.QueryString["auto"]))
                stati = KeyObject.ReadStatus.Reading;
            else
                stati = KeyObject.ReadStatus.Recent;

            //仅当查看推荐列表时，才能将状态修改为intested
            string from = Request.QueryString["from"];

            if (from == "new") stati = KeyObject.ReadStatus.Interested;
            else if (string.IsNullOrEmpty(from)) stati = KeyObject.ReadStatus.Recent;

            //更新用户表中的用户阅读状态
            Model.UserReadObject readObj = new Model.UserReadObject();
            readObj.DId = id;
            readObj.Account = Cookie.Account;
            readObj.ReadStatus = stati;
            // An empty "from" is stored as "auto".
            if (string.IsNullOrEmpty(from)) readObj.ReadFrom = "auto";
            else readObj.ReadFrom = from;

            UserReadBll urbll = new UserReadBll();
            urbll.AddItem(readObj);
        }

        public void Del(object sender, EventArgs e)
        {
            string id = hdDId.Value;
            bll.DelInfo(id);

            // Transfer ends the current request, so no code after it runs; the browser keeps its
            // old URL.
            Server.Transfer("list.aspx");
        }

        public void SetTop(object sender, EventArgs e)
        {
            object obj = Session[InfoId];
            if (obj != null)
            {
                // The action result must be a string, because it becomes the anchor's HTML; the
                // update panel is then hidden.
                object r = Fun.ActionResult(KeyObject.ActionType.SetTop, obj, hdAuthor.Value);
                upTop.Visible = false;
                aTop.InnerHtml = (string)r;
            }
        }

        public void SubmitComment(object sender, EventArgs e)
        {
            string id = editId.Value;

            // An empty editId means a new comment; otherwise only the text of the comment with
            // that id is replaced.
            if (string.IsNullOrEmpty(id))
            {
                System.Collections.Hashtable obj = new System.Collections.Hashtable(4);
                obj.Add(KeyObject.Columns.Item, Request.QueryString["id"]);
                obj.Add(KeyObject.Columns.Mentioner, Cookie.Nickname);
                obj.Add(KeyObject.Columns.MentionerIP, Fun.GetUserIp());
                obj.Add(KeyObject.Columns.Mention, ckMent.Text);
                DateTime mentionTime = DateTime.Now;
                // The time is stored as server-local DateTime.ToString text, so its format follows
                // the server culture.
                obj.Add(KeyObject.Columns.MentionTime, mentionTime.ToString());

                string user = Cookie.Account;
                //访客 admin 可以发表评论
                if (string.IsNullOrEmpty(user) && !IsAdmin) user = "visitor";
                obj.Add(KeyObject.Columns.Account, user);
                bll.SaveMention(obj);
            }
            else bll.UpdateMention(id, ckMent.Text);

            // Rebuilds the list so the saved comment appears in the response; the two scripts then
            // run on the client under separate keys.
            ShowList();

            ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "postSuccessFlag", "postSuccess();", true);
            ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "initScroll", "initScroll();", true);
        }

        public void ShowAttrs()
        {
            string id = Request.QueryString["id"];
            IList<KeyObject> ls = bll.GetNearby(id);

            //前后引用
            if (ls != null && ls.Count > 0)
            {
                string nb = "<span style=\"margin-right:20px;font-weight:bold;\">前后引用： </span>";
                foreach (KeyObject o in ls)
                {
                    nb += "<a href=\"" + HttpUtility.HtmlAttributeEncode(string.Format("info.aspx?id={0}&catetag=" + HttpUtility.UrlEncode(Cookie.Get("catetag")), o.Id)) + "\">" + HttpUtility.HtmlEncode(o.Title) + "</a> | ";
                }
                // Strips the trailing " | " after the last link; the trim stops at its closing
                // "</a>".
                nb = nb.TrimEnd(new char[] { ' ', '|', ' ' });
                nearby.InnerHtml = nb;
            }
            else nearby.Visible = false;

            // The related block is hidden in every case.
            rela.Visible = false;
        }

        public void ShowList()
        {
            string id = Request.QueryString["id"];
            IList<KeyObject> ls = bll.ListMention(id);

            // A null list leaves divMent as it was, while an empty list clears it.
            if (ls == null) return;

            string d = "";
            // The id is URL-encoded once here; the later query parts use "&amp;" because url goes
            // into href without further encoding.
            string url = "info.aspx?id=" + HttpUtility.UrlEncode(Request.QueryString["id"]);
            foreach (KeyObject o in ls)
            {
                string time = HttpUtility.HtmlAttributeEncode(o.MentionTime);
                d += "<div class=\"ment\">";
                d += "<div class=\"mothers\" title=\"点此拷贝其引用\"><a class=\"paster\" href=\"" + url + "&amp;tag=ment&amp;date=" + time + "\">#</a><p class=\"content\">" + HttpUtility.HtmlEncode(o.Mention) + "</p></div>";
                d += "<p class=\"reference\"><span>向上引用</span><a class=\"nickname\" href=\"" + url + "&amp;tag=" + HttpUtility.UrlEncode(o.Mentioner) + "\">" + HttpUtility.HtmlEncode(o.Mentioner) + "</a>	于";
                d += "<a href=\"" + url + "&amp;tag=ment&amp;date=" + time + "\">" + HttpUtility.HtmlEncode(o.MentionTime) + "</a>发表的评论";
                // An owner gets edit and 'revise' links and an admin gets edit and 'delete' links,
                // so an admin who wrote the comment sees both pairs.
                if (o.Account == Cookie.Account) d += "<a href=\"#\" class='edit' ref=\"" + HttpUtility.HtmlAttributeEncode(o.Id) + "\">修改</a><a href=\"#\" class='revise' ref=\"" + time + "\">删除</a>";
                if (Cookie.Admin) d += "<a href=\"#\" class='edit' ref=\"" + HttpUtility.HtmlAttributeEncode(o.Id) + "\">修改</a><a href=\"#\" class='delete' ref=\"" + time + "\">删除</a>";
                d += "</p>";
                d += "<p class=\"source\"><span>IP:</span>" + HttpUtility.HtmlEncode(o.MentionerIP) + "<span class=\"spliter\">|</span><span>浏览器类型:</span>" + HttpUtility.HtmlEncode(o.Browser) + "</p>";
                d += "</div>";
            }
            divMent.InnerHtml = d;
        }

        protected void ShowReader(object sender, EventArgs e)
        {
            string id = Request.QueryString["id"];

            // Asks for readers from the last day and closes the returned list markup with "</ul>".
            string t = bll.GetUserReading(id, DateTime.Now.AddDays(-1), true);
            t += "</ul>";

            readers.InnerHtml = t;

            // The popup is placed at mousex/mousey before it is shown.
            reader.Coord(mousex, mousey);
            reader.Show();
        }
    }
}
