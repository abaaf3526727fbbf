/*
 * Handles the search and favourites panels of the data home page. FillFields fills the field list
 * from the chosen template. doSearch turns the keyword box and option checkboxes into a redirect
 * to the data search, the info search or an external web search. AddScript and
 * OnUpdatePanelPreRender make the up panel refresh and rerun the client path display after a
 * partial postback. The favourites handlers remove or open entries and then rebuild their lists
 * for the logged-in user from MyFavorite or BLLShortcut, using list values that encode type, link
 * and item id.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.BLL;
using velleno.Model;
using velleno.Common;
using velleno.web.comm;
using System.Text;

namespace velleno.web
{
    public partial class dataHome : Page
    {
        #region 搜索 /////////////////////////

        protected void FillFields(object sender, EventArgs e)
        {
            // With a template selected, the list gets a placeholder item valued 0, followed by the
            // template's searchable fields in ascending ID order. With no template selected, or a
            // template without fields, the list is emptied.
            if (ddlTemplets.SelectedIndex >= 0)
            {
                List<FieldSimple> list1 = BLLTemplet.GetFullFields(int.Parse(ddlTemplets.SelectedValue));
                if (list1.Count > 0)
                {
                    List<FieldSimple> list = new List<FieldSimple>();
                    list.Add(new FieldSimple(0, "- 字段 -"));
                    list.AddRange(
                        from u in BLLTemplet.GetFullFields(int.Parse(ddlTemplets.SelectedValue))
                        where u.IsSearchable == true
                        orderby u.ID
                        select u);
                    ddlFields.DataSource = list;
                    ddlFields.DataTextField = "FieldCaption";
                    ddlFields.DataValueField = "ID";
                    ddlFields.DataBind();
                }
                else
                {
                    ddlFields.Items.Clear();
                }
            }
            else
            {
                ddlFields.Items.Clear();
            }
        }

        protected void doSearch(object sender, EventArgs e)
        {
            if (tbKeyWords.Text.Trim() == "")
                return;
            if (rbData.Checked)
            {
                // Example: keywords " a b " with only the template box checked on template 3 give
                // search.aspx?keyWords=a+b&type=3.
                string url = "search.aspx?keyWords=" + Server.UrlEncode(tbKeyWords.Text.Trim());
                // The template filter is added only when the directory filter is off, and the
                // field filter only when a real field is chosen rather than placeholder 0.
                if (!cbDir.Checked && cbTemplet.Checked) url += "&type=" + ddlTemplets.SelectedValue;
                if (cbField.Checked && ddlFields.SelectedValue != "0") url += "&field=" + ddlFields.SelectedValue;
                if (cbDir.Checked)
                {
                    // With subdirectories included, one dirID pair is appended for each directory
                    // that GetSubDirs returns for the selected dirID, so the parameter repeats.
                    // Otherwise only the selected directory's id is sent.
                    if (cbSubDir.Checked)
                    {
                        foreach(Dir d in BLLDir.GetSubDirs(int.Parse(selectDir.Attributes["dirID"])))
                            url += "&dirID=" + d.ID;
                    }
                    else
                        url += "&dirID=" + selectDir.Attributes["dirID"];
                }
                if (cbLastModified.Checked)
                {
                    // The two time boxes supply the min and max bounds of the last-modified
                    // filter.
                    url += "&min=" + tbTime1.Value;
                    url += "&max=" + tbTime2.Value;
                }
                Response.Redirect(url);
            }
            else if (rbInfo.Checked)
            {
                string url = "searchInfo.aspx?keyWords=" + Server.UrlEncode(tbKeyWords.Text.Trim());
                Response.Redirect(url);
            }
            else
            {
                // When neither the data nor the info option is selected, the keywords go to an
                // external web search.
                string url = "www.google.com/search?q=" + Server.UrlEncode(tbKeyWords.Text.Trim());
                Response.Redirect("http://"+url);
            }
        }

        protected void AddScript(object sender, EventArgs e)
        {
            // Each call hooks up's PreRender, so up is updated on every postback handled here.
            this.up.PreRender += new EventHandler(OnUpdatePanelPreRender);
            UpdatePanel vUpdatePanel = (UpdatePanel)sender;
            // A conditional panel that does not let its children trigger updates, and that is not
            // inside another UpdatePanel, is marked and hooked so that its PreRender also forces
            // up to update. A nested panel makes the method return early, so the path script below
            // is not registered in that case.
            if (vUpdatePanel.ChildrenAsTriggers == false && vUpdatePanel.UpdateMode == UpdatePanelUpdateMode.Conditional)
            {
                Control parent = vUpdatePanel.Parent;
                Control nextParent = null;
                while ((parent != null) && (!(parent is UpdatePanel)))
                {
                    nextParent = parent.Parent;
                    parent = nextParent;
                }
                if (parent != null)
                    return;
                vUpdatePanel.Attributes["__updatemode"] = "Conditional";
                vUpdatePanel.PreRender += new EventHandler(OnUpdatePanelPreRender);
            }
            //更新路径显示：通过Ajax生成路径----------------//
            StringBuilder oBuiler = new StringBuilder();
            oBuiler.Append("RefreshSelectedPath();");
            // The browser reruns RefreshSelectedPath after the postback completes.
            ScriptManager.RegisterStartupScript(this, this.GetType(), "RefreshSelectedPath", oBuiler.ToString(), true);
        }

        protected void OnUpdatePanelPreRender(object sender, EventArgs e)
        {
            this.up.Update();
        }

        #endregion

        #region 收藏 /////////////////////////

        protected void DelItems(object sender, EventArgs e)
        {
            // Each item value is "LinkType|LinkValue|ItemID" as FillFavItems builds it, so index 2
            // is the favourite's item id. The list is rebuilt after removal.
            foreach (ListItem item in cblFavorites.Items)
            {
                if (item.Selected == true)
                    MyFavorite.Remove(Vars.LoginUser.ID, int.Parse(item.Value.Split('|')[2]));
            }
            FillFavItems();
        }

        protected void OpenItems(object sender, EventArgs e)
        {
            ScriptManager scriptManager = ScriptManager.GetCurrent(this);
            // Encoding with quotes turns the selected value into a quoted JavaScript string
            // argument. During an async postback the script is registered on upFavs so that the
            // partial update carries it.
            string script=string.Format("open({0});", HttpUtility.JavaScriptStringEncode(cblFavorites.SelectedValue, true));
            if (scriptManager != null && scriptManager.IsInAsyncPostBack)
                ScriptManager.RegisterClientScriptBlock(upFavs, upFavs.GetType(), "JsNextStep", script, true);
            else
                Page.ClientScript.RegisterClientScriptBlock(this.GetType(), "jsNextStep", script, true);
        }

        protected void DelInfoFav(object sender, EventArgs e)
        {
            // The info id arrives as the postback event argument, and int.Parse throws if it is
            // missing or not numeric.
            string infoID = this.Request.Form["__EVENTARGUMENT"];
            MyFavorite.Remove(Vars.LoginUser.ID, SystemType.InfoSearch, int.Parse(infoID));
            FillFavInfos();
        }
        #region 显示信息收藏
        public void FillFavInfos()
        {
            // Nothing is rendered while the favourites zone is hidden. Captions are HTML-encoded,
            // ids are URL-encoded for the link, and ids for the delete handler are JavaScript- and
            // HTML-encoded.
            if (divFavs.Visible)
            {
                List<Item> list = MyFavorite.GetItems(Vars.LoginUser.ID, SystemType.InfoSearch);
                string strFavInfos = "";
                foreach (Item i in list)
                    strFavInfos += string.Format("<li><a href='showInfo.aspx?from=MyFav&id={0}' target='_blank'>{1}</a><a class='del' onclick='return delInfoFav(\"{2}\");' title='删除'>×</a></li>", HttpUtility.UrlEncode(Convert.ToString(i.ItemID)), HttpUtility.HtmlEncode(Convert.ToString(i.ItemCaption)), HttpUtility.HtmlEncode(HttpUtility.JavaScriptStringEncode(Convert.ToString(i.ItemID))));                
                infoFavs.InnerHtml = strFavInfos;
            }
        }
        private bool HasInfoFavs
        {
            get
            {
                // This is true whenever the cookie exists, whatever its value, unlike hasFavs.
                return (this.Request.Cookies["hasInfoFavs"] != null);
            }
        }
        #endregion

        #region 显示系统收藏
        public void FillFavItems()
        {
            List<Item> list = MyFavorite.GetItems(Vars.LoginUser.ID);
            // Once any favourite exists, the prompt is hidden and the zone styled. An empty list
            // leaves both as they were.
            if (list.Count > 0)
            {
                this.prompt.Visible = false;
                divFavs.Attributes["class"] = "favZone";
            }
            cblFavorites.Items.Clear();
            foreach (Item i in list)
            {
                ListItem item = new ListItem();
                item.Value = string.Format("{0}|{1}|{2}", i.LinkType, i.LinkValue,i.ItemID);
                item.Text = string.Format("<span class='ico_{0}' />&nbsp;", HttpUtility.HtmlEncode(i.LinkType.ToString())) + string.Format("<span title='{2}'>{0}</span><img class='imgBtn' id='{1}' src='images/star.gif' alt='取消收藏' title='取消收藏' onclick='return delFav(event);' />", HttpUtility.HtmlEncode(Convert.ToString(i.ItemCaption))
                    , HttpUtility.HtmlEncode(Convert.ToString(i.ItemID))
                    , HttpUtility.HtmlEncode(Convert.ToString(i.ItemPath)));
                cblFavorites.Items.Add(item);
            }
            // upFavs is updated explicitly so that the rebuilt list is sent back in a partial
            // postback.
            upFavs.Update();
        }

        protected bool hasFavs() {
            bool has = false;
            // Only a cookie whose value is exactly "true" counts, and a missing cookie or any
            // other value gives false.
            HttpCookie cookie = this.Request.Cookies["hasFavs"];
            if (cookie != null)
            {
                string isHas = cookie.Value;
                if(isHas=="true")
                    has=true;
            }
            return has;
        }
        #endregion

        #region 收藏快捷方式
        protected void DelShortcut(object sender, EventArgs e)
        {
            string scid = this.Request.Form["__EVENTARGUMENT"];
            // After removal the shortcut list is refilled, the empty-list message is shown when no
            // shortcuts remain, and up is updated to send the change.
            BLLShortcut.DelShortcuts(Vars.LoginUser.ID, int.Parse(scid));
            BLLShortcut.FillMyShortcut(this.myShortcuts);
            if (BLLShortcut.GetMyShortcuts(Vars.LoginUser.ID).Count == 0)
            {
                msg.Attributes["style"] = "display:block";
            }
            this.up.Update();
        }
        #endregion
        #endregion
    }
}
