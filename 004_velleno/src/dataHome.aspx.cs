/*
 * Runs a search home page where a user picks a search target (one templet, the whole data center,
 * the info center or shared files), gets the last search back from the profile and runs it. On
 * first load, Page_Load fills the target list, restores the saved SearchProfile and calls
 * TempletsChanged to build the field list. On postback, doSearch saves a new SearchProfile and
 * then either redirects or caches the matching ObjIndex list for a view page. The chosen directory
 * lives in a dirid attribute on the selectDir anchor, which DirChanged sets and doSearch reads.
 * Shortcut and favorite panels come from the profile, and after deletes a startup script makes the
 * left frame reload.
 */
using System;
using System.Data;
using System.IO;
using System.Collections.Generic;
using System.Web;
using System.Web.SessionState;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Xml.XPath;
using velleno.Model;
using System.Xml.Linq;
using System.IO.Compression;
using System.Security;

namespace velleno
{
    public partial class dataHome : MyPage, System.Web.SessionState.IRequiresSessionState
    {

        protected System.Web.UI.ScriptManager s1;
        protected System.Web.UI.HtmlControls.HtmlGenericControl tabFavs;
        protected System.Web.UI.WebControls.DropDownList ddlts;
        protected System.Web.UI.WebControls.DropDownList ddlfs;
        protected System.Web.UI.WebControls.DropDownList modes;
        protected System.Web.UI.UpdatePanel upRange;
        protected System.Web.UI.WebControls.TextBox kw;
        protected System.Web.UI.WebControls.Button btnDo;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbDir;
        protected System.Web.UI.HtmlControls.HtmlAnchor selectDir;
        protected System.Web.UI.WebControls.CheckBox cbSubDir;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divSubDir;
        protected System.Web.UI.UpdatePanel divDir;
        protected System.Web.UI.HtmlControls.HtmlGenericControl prompt;
        protected System.Web.UI.WebControls.CheckBoxList favObj;
        protected System.Web.UI.WebControls.CheckBoxList favInfo;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divFavs;
        protected System.Web.UI.HtmlControls.HtmlButton btnEdit;
        protected System.Web.UI.HtmlControls.HtmlButton btnOpen;
        protected System.Web.UI.HtmlControls.HtmlButton btnDel;
        protected System.Web.UI.HtmlControls.HtmlGenericControl toolzone;
        protected System.Web.UI.UpdatePanel favs;
        protected System.Web.UI.WebControls.Repeater myShortcuts;
        protected System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected System.Web.UI.WebControls.Button btnDelSc;
        protected System.Web.UI.UpdatePanel shortcuts;
        protected System.Web.UI.HtmlControls.HtmlForm form1;

        /// <summary>
        /// All list filling and restoring of saved state happens only on the first GET. Postbacks
        /// keep their control state and run only the async registration at the end.
        /// </summary>
        protected void Page_Load(object sender, System.EventArgs e)
        {
            if (!IsPostBack)
            {
                BindShortcuts();

                // When favorites are turned off system-wide, both the tab and its update panel are
                // hidden and never bound.
                if (Sys.EnFavorites) BindFavorites();
                else ui.SetVisible(false, tabFavs, favs);

                List<Templet> tempTemplets = Templets.getTemplets(OperatePower.Read, false);
                // Non-admins keep only the templets whose templet power is Visible. Admins see
                // every readable templet.
                if (!ui.My.RolePower.SysAdmin) tempTemplets.RemoveAll(t => !Power.getTempletPower(t.ID).Visible);
                ddlts.DataSource = tempTemplets;
                ddlts.DataTextField = "Name";
                ddlts.DataValueField = "ID";
                ddlts.DataBind();

                ListItem litem;
                // The special targets use SearchTarget names as values, and templets use numeric
                // IDs. TempletsChanged and doSearch tell the two apart with Enum.IsDefined, which
                // on a string matches only enum names, so an ID such as "3" is never taken for a
                // target.
                if (ui.AllowFullSearch())
                {
                    litem = new ListItem(Sys.DataCenterText, SearchTarget.Data.ToString());
                    litem.Attributes["class"] = "special";
                    ddlts.Items.Insert(0, litem);
                }

                RolePower rp = ui.My.RolePower;
                if (rp.SysAdmin || rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish)
                {
                    litem = new ListItem(Sys.InfoCenterText, SearchTarget.Info.ToString());
                    litem.Attributes["class"] = "special";
                    ddlts.Items.Add(litem);
                }

                litem = new ListItem("共享文件", SearchTarget.File.ToString());
                litem.Attributes["class"] = "special";
                ddlts.Items.Add(litem);

                SearchProfile sp = Profile.SearchProfile;

                int dirId = 0;
                // A dirid query parameter takes precedence over everything else. It forces a
                // whole-data-center search limited to that directory with subdirectories off. If
                // TryParse fails, dirId is left at 0.
                if (int.TryParse(Request["dirid"], out dirId))
                {
                    cbDir.Checked = true;
                    Util.TrySetListValue(ddlts, SearchTarget.Data.ToString());
                    divSubDir.Style["display"] = "block";
                    cbSubDir.Checked = false;
                }
                else if (!string.IsNullOrEmpty(Request["target"]))
                    Util.TrySetListValue(ddlts, Request["target"]);
                else
                {
                    // With no query parameters, the page restores the last saved SearchProfile:
                    // its directory restriction, and its target or templet.
                    if (sp.DirID.HasValue)
                    {
                        dirId = sp.DirID.Value;
                        cbDir.Checked = true;
                        cbSubDir.Checked = sp.InChildrenDir;
                        divSubDir.Style["display"] = "block";
                    }

                    // For a data search the list value is the templet ID, because doSearch stores
                    // the chosen templet in TempletID and not in Target.
                    if (sp.Target == SearchTarget.Data)
                        Util.TrySetListValue(ddlts, sp.TempletID.ToString());
                    else
                        Util.TrySetListValue(ddlts, sp.Target.ToString());
                }

                //searchin
                Dir dir = Dirs.getDirById(dirId);
                // An unknown directory ID falls back to directory 0 for the displayed name only.
                // The dirid attribute still gets dirId.
                if (dir == null)
                    dir = Dirs.getDirById(0);
                selectDir.InnerText = dir.DirName;
                selectDir.Attributes.Add("dirid", dirId.ToString());

                // This must run before ddlfs is restored below, because it rebuilds the field list
                // (or hides it) for whatever target was just selected.
                TempletsChanged(null, null);
                ui.BindSearchCondOperators(modes);

                // TrySetListValue is used so that a saved field or operator missing from the
                // rebuilt lists does not fail the page.
                Util.TrySetListValue(ddlfs, sp.FieldName);
                Util.TrySetListValue(modes, sp.CondOperator.ToString());
                // An explicit target parameter starts with an empty keyword rather than the saved
                // one.
                if (string.IsNullOrEmpty(Request["target"]))
                    kw.Text = sp.KeyWord;
                kw.Attributes["onkeyup"] = "kwKeyup();";
            }
            // This runs on every request so that btnDo always posts back asynchronously through
            // the ScriptManager.
            s1.RegisterAsyncPostBackControl(btnDo);
        }

        /// <summary>
        /// Sizes each dropdown to its selected text. For example, if getStringWidth returns 40 the
        /// width is 68px, and with no selection it is a flat 52px. It then asks the client to run
        /// InitDdl after the update panel refreshes.
        /// </summary>
        protected void AddScript(object sender, System.EventArgs e)
        {
            //fmtWidth
            DropDownList[] ddlList = new DropDownList[] { ddlts, ddlfs, modes };
            foreach (DropDownList ddl in ddlList)
            {
                int w;
                if (ddl.SelectedItem != null)
                    w = Util.getStringWidth(ddl.SelectedItem.Text) + 28;
                else
                    w = 52;
                ddl.Style["width"] = w + "px";
            }

            ScriptManager.RegisterStartupScript(upRange, this.GetType(), "InitDdl", "InitDdl();", true);
        }

        /// <summary>
        /// Rebuilds the field dropdown for the selected templet, or hides the field and operator
        /// lists for special targets. Page_Load calls it with null arguments, so it must not use
        /// sender or e.
        /// </summary>
        protected void TempletsChanged(object sender, System.EventArgs e)
        {
            string selectedValue = ddlts.SelectedValue;

            if (Enum.IsDefined(typeof(SearchTarget), selectedValue))
            {
                ui.SetVisible(false, ddlfs, modes);
                return;
            }

            // At this point the value must be a numeric templet ID. A deleted templet stops the
            // request with a message asking for a new choice.
            Templet templet = Templets.getTempletById(int.Parse(selectedValue));
            if (templet == null) throw new Exception("此类数据已被删除，请重新选择！");
            List<Field> fieldLst = Fields.getFields(templet.ID, true, true);
            ddlfs.Items.Clear();
            ListItem li = new ListItem("-包含-", "");          //“无”意味着：搜索时以逗号为分隔符再用from in查询
            ddlfs.Items.Add(li);
            // Rich-text fields are skipped. Each other field carries its DbType in a "type"
            // attribute, and date fields of the listed kinds also carry a display format in "fmt"
            // for client-side input.
            foreach (Field f in fieldLst)
                if (f.IsRichText) continue;
                else
                {
                    li = new ListItem(f.Name, f.FieldName);
                    DbType dt = Fields.getDbtype(f);
                    li.Attributes["type"] = dt.ToString();
                    if (dt == DbType.DateTime)
                    {
                        DateTimeType fieldType = Fields.getDateTimeType(f);
                        if (Util.Is<DateTimeType>(fieldType, DateTimeType.DateTime, DateTimeType.DateTime, DateTimeType.Year, DateTimeType.YearMonth))
                            li.Attributes["fmt"] = Time.getFormat(fieldType, false);
                    }
                    ddlfs.Items.Add(li);
                }

            // The Builder and ID base attributes are offered only when the user's main power on
            // this templet is All. Every other base attribute is always appended after the
            // templet's own fields.
            bool rtOfficeRelated = Power.getTempletPower(templet.ID).MainPower == OperatePower.All;
            foreach (BaseAttribute ba in Enum.GetValues(typeof(BaseAttribute)))
            {
                if (!rtOfficeRelated && (ba == BaseAttribute.Builder || ba == BaseAttribute.ID)) continue;
                li = new ListItem(Fields.getBaseAttrName(ba), ba.ToString());
                li.Attributes["type"] = ba == BaseAttribute.LastModified ? "DateTime" : "String";           //为了将下拉列表类型的过滤选项和其他的区分开
                ddlfs.Items.Add(li);
            }

            // Index 0 is the empty "contains" entry, so a changed templet always starts with no
            // field restriction.
            ddlfs.SelectedIndex = 0;
            ui.SetVisible(true, ddlfs, modes);
        }

        /*******************LeftFrame*********************************/

        private void BindShortcuts()
        {
            // The message panel shows only when the profile has no shortcuts.
            myShortcuts.DataSource = Profile.MyShortcuts;
            myShortcuts.DataBind();
            msg.Visible = (myShortcuts.Items.Count == 0);
        }

        /// <summary>
        /// The clicked LinkButton's CommandArgument holds the shortcut ID, which is matched against
        /// the profile list before showing its saved reader.
        /// </summary>
        protected void Shortcut_Click(object sender, System.EventArgs e)
        {
            var send = (LinkButton)sender;
            string shortcutId = send.CommandArgument;
            var shortcut = Profile.MyShortcuts.Find(Shortcut => Shortcut.ID == shortcutId);
            if (shortcut.ID == shortcutId)
            {
                ui.toShowData(shortcut.Reader);
                return;
            }

            ToShowMsg("该捷径已不存在！", PromptType.Alert);
        }

        protected void DelShortcut(object sender, System.EventArgs e)
        {
            // The shortcut ID arrives as the client's postback event argument, not from a control.
            var scid = Request.Form[postEventArgumentID];

            // Every entry with that ID is removed, so duplicates go too. The profile is saved
            // before the list is rebound.
            Profile.MyShortcuts.RemoveAll(shortcut => shortcut.ID == scid);
            Profile.Save();
            BindShortcuts();

            // The left frame shows its own copy of the shortcut tab, so it is told to reload it.
            ScriptManager.RegisterStartupScript(shortcuts, this.GetType(), "RefreshScs", "parent.leftFrame.reloadTabs('shortcut');", true);
        }

        /*******************按钮事件*********************************/

        protected void doSearch(object sender, EventArgs e)
        {
            string kw = this.kw.Text.Trim();
            string target = ddlts.SelectedValue;

            // A fresh profile is built for each search and starts with the default "contains"
            // operator. It replaces the saved one only at the Profile.Save calls below.
            SearchProfile sp = new SearchProfile();
            sp.CondOperator = CondOperator.包含;
            sp.KeyWord = kw;

            // Every special target except Data leaves this page. The profile is saved first, so
            // the target is restored on the next visit.
            if (Enum.IsDefined(typeof(SearchTarget), target) && target != SearchTarget.Data.ToString())
            {
                SearchTarget searchTarget = (SearchTarget)Enum.Parse(typeof(SearchTarget), target);
                sp.Target = searchTarget;

                Profile.SearchProfile = sp;
                Profile.Save();

                switch (searchTarget)
                {
                    case SearchTarget.Info:
                        // The extra v parameter is a random code, presumably to make each URL
                        // unique.
                        Response.Redirect("infoList.aspx?v=" + Util.RanCode(3) + "&k=" + Server.UrlEncode(kw));
                        return;
                    case SearchTarget.Google:
                        Response.Redirect("http://www.google.com.tw/custom?hl=zh-CN&inlang=zh-CN&lr=lang_zh-CN&newwindow=0&ie=utf-8&q=" + Server.UrlEncode(kw));
                        return;
                    case SearchTarget.Baidu:
                        Response.Redirect("http://www.baidu.com/s?wd=" + Server.UrlEncode(kw));
                        return;
                    case SearchTarget.File:
                        // A file search limited to a directory passes the anchor's dirid, plus
                        // inlower when subdirectories are included.
                        string queryString = "dir.aspx?filekey=" + Server.UrlEncode(kw);
                        if (cbDir.Checked)
                        {
                            queryString += "&indir=" + this.selectDir.Attributes["dirid"];
                            if (cbSubDir.Checked) queryString += "&inlower=true";
                        }
                        Response.Redirect(queryString);
                        return;
                    default:
                        throw new Exception("意外的SearchTarget枚举值！");
                }
            }

            sp.Target = SearchTarget.Data;

            // 为搜索而设
            SearchSetting sr = new SearchSetting();

            sr.KeyWord = kw;
            sr.RestrictDir = cbDir.Checked;
            // The directory restriction is copied into both the search setting and the saved
            // profile, so the next visit restores it.
            if (sr.RestrictDir)
            {
                sr.InAllLowerDir = cbSubDir.Checked;
                sr.DirId = int.Parse(this.selectDir.Attributes["dirid"]);
                sp.DirID = sr.DirId;
                sp.InChildrenDir = sr.InAllLowerDir;
            }

            // The operator always comes from the modes list, even when it is hidden for a
            // whole-data search.
            sr.CondOperator = (CondOperator)Enum.Parse(typeof(CondOperator), modes.SelectedValue);

            Field field = null;
            //“搜索整个”或“搜索某一模板”，主要取决于“是否”，而不在于是下拉哪个选项上了
            if (target == SearchTarget.Data.ToString())
            {
                // Whether a full search is allowed is checked again on postback, since the Data
                // entry's value can still be posted without it being in the list.
                if (!ui.AllowFullSearch()) throw new Exception("搜索整个" + Sys.DataCenterText + "可能会很慢，请指定具体的搜索范围！");

                sr.RestrictTemplet = false;
                sr.RestrictField = false;
                // With an empty keyword there is nothing to match, so the user is sent to browse.
                // Response.Redirect ends the request here, so the search code below never runs in
                // that case.
                if (string.IsNullOrEmpty(kw))
                {
                    Profile.SearchProfile = sp;
                    Profile.Save();

                    if (sp.DirID.HasValue)
                        Response.Redirect("dir.aspx?id=" + sp.DirID.Value.ToString());
                    else
                        Response.Redirect("templets.aspx?mode=data");
                }
            }
            else
            {
                // Any non-special value is a templet ID. int.Parse throws on anything else.
                sp.TempletID = int.Parse(target);

                sr.RestrictTemplet = true;
                Templet t = Templets.getTempletById(sp.TempletID);
                if (t == null) throw new Exception("《" + ddlts.SelectedItem.Text + "》已被删除，请重新指定搜索目标。");

                sr.TempletId = sp.TempletID;
                string selectedValue = ddlfs.SelectedValue;
                // An empty field value is the "contains" entry and means the keyword is matched
                // across the templet rather than one field.
                if (string.IsNullOrEmpty(selectedValue))
                {                    
                    sr.RestrictField = false;
                    sp.FieldName = null;
                    if (string.IsNullOrEmpty(kw))
                    {
                        Profile.SearchProfile = sp;
                        Profile.Save();

                        Response.Redirect("view.aspx?tid=" + target);
                    }
                }
                else
                {                    
                    // The posted field name is checked against the current templet, because the
                    // field may have been deleted since the list was built.
                    field = Fields.getField(sp.TempletID, selectedValue);
                    if (field == null) throw new Exception("《" + t.Name + "》中“" + ddlfs.SelectedItem.Text + "”字段已被删除，请重新指定搜索字段。");

                    sr.RestrictField = true;
                    sr.FieldName = field.FieldName;
                    sp.FieldName = field.FieldName;
                    // The operator is saved only when a field is chosen. Otherwise the profile
                    // keeps the default set at the top.
                    sp.CondOperator = sr.CondOperator;
                }
            }

            getData_setting gds = new getData_setting(GettingDataWay.Searching, sr);
            if (sr.RestrictTemplet)
            {
                // A single-templet search uses that templet's default sort, and its description
                // names the templet.
                gds.SortSetting = Templets.getDefaultSort(sr.TempletId);
                gds.Description = Templets.getAttribute(sr.TempletId, "Name") + " > 搜索结果";
            }
            else
                gds.Description = "搜索结果";

            Profile.SearchProfile = sp;
            Profile.Save();

            // Zero matches stop the request with a message. Only a search that found something is
            // written to the operation log.
            List<ObjIndex> objIndexLst = Data.GetObjIndexes(gds, false, false);
            if (objIndexLst.Count > 0) Users.OperaLog("搜索“" + ddlts.SelectedItem.Text + "”");
            if (objIndexLst.Count == 0) throw new Exception("没有匹配的结果！");
            // Jumps straight to the detail page only when one result came from a field that
            // disallows repeats under the operator's zero value. Without the RestrictField check,
            // field would be null here.
            if (objIndexLst.Count == 1 && sr.RestrictField && !field.AllowRepeat && sr.CondOperator == 0)
            {
                Response.Redirect("detail.aspx?tid=" + objIndexLst[0].TempletID + "&rid=" + objIndexLst[0].RecordID);
                return;
            }

            // The results are cached with their setting, and the view pages below read them from
            // that cache.
            Data.CacheObjIndexes(objIndexLst, gds);

            // If every result falls in one templet, that templet's own view is used. Mixed results
            // fall back to the generic table view.
            var kv = Data.InSameTemplet(gds);
            if (kv.Key)
            {
                ui.ToViewPage(Templets.getTempletById(kv.Value));
                return;
            }
            ui.ToViewPage(DataViews.Table);
        }

        /***修改、添加、删除项目****/

        protected void DirChanged(object sender, System.EventArgs e)
        {
            // The directory ID comes from the postback event argument. Both existence and read
            // power are checked before it is stored.
            string id = Request.Form[postEventArgumentID];
            Dir d = Dirs.getDirById(int.Parse(id));
            if (d == null) throw new Exception("该目录已不存在，请重新选择！");
            if (!Power.chkDirPower(d.ID, OperatePower.Read))
                throw new Exception("您没有权限搜索该目录！请重新选择，或联系管理员授予权限。");

            // doSearch later reads this attribute as the directory to search in.
            this.selectDir.Attributes["dirid"] = id;
            this.selectDir.InnerText = d.DirName;
            divSubDir.Style["display"] = "block";
        }

        /// <summary>
        /// Each checked favorite's value has the form "templet|record", so "12|345" becomes
        /// ObjIndex(12, 345). The list is cached as an index-based query for thumb.aspx, even when
        /// nothing is checked.
        /// </summary>
        protected void OpenItems(object sender, System.EventArgs e)
        {
            List<ObjIndex> objIndexLst = new List<ObjIndex>();
            foreach (ListItem li in favObj.Items)
                if (li.Selected)
                {
                    // int.Parse throws if a value lacks either part.
                    string[] s = li.Value.Split('|');
                    int templetID = int.Parse(s[0]);
                    int recordID = int.Parse(s[1]);
                    objIndexLst.Add(new ObjIndex(templetID, recordID));
                }

            getData_setting gds = new getData_setting(GettingDataWay.Indexes, objIndexLst);
            gds.Description = "收藏的项目";
            Data.CacheObjIndexes(objIndexLst, gds);
            Response.Redirect("thumb.aspx");
        }

        protected void DelItems(object sender, System.EventArgs e)
        {
            // flg makes the profile save only when at least one favorite was removed.
            bool flg = false;
            foreach (ListItem li in favObj.Items)
                if (li.Selected)
                {
                    flg = true;
                    string[] s = li.Value.Split('|');
                    int templetID = int.Parse(s[0]);
                    int recordID = int.Parse(s[1]);
                    // Removal builds a new ObjIndex key, so it relies on ObjIndex keys comparing
                    // by templet and record IDs.
                    Profile.Favorites.Remove(new ObjIndex(templetID, recordID));
                }

            foreach (ListItem li in favInfo.Items)
                if (li.Selected)
                {
                    flg = true;
                    string[] s = li.Value.Split('|');
                    int templetID = int.Parse(s[0]);
                    int recordID = int.Parse(s[1]);
                    Profile.Favorites.Remove(new ObjIndex(templetID, recordID));
                }

            if (flg) Profile.Save();

            BindFavorites();
            this.btnEdit.Visible = false;
            // favs is updated explicitly so the rebound lists and hidden edit button reach the
            // client on this async postback.
            favs.Update();

            ScriptManager.RegisterStartupScript(favs, this.GetType(), "RefreshFavs", "parent.leftFrame.reloadTabs('fav');", true);
        }

        private void BindFavorites()
        {
            favObj.Items.Clear();
            favInfo.Items.Clear();
            // Favorites whose templet ID is greater than 0 are data records linking to
            // detail.aspx. Others are info items linking to info.aspx by record ID. The item text
            // is raw anchor HTML, and only the stored title is HTML-encoded.
            if (Profile.Favorites != null && Profile.Favorites.Count > 0)
                foreach (KeyValuePair<ObjIndex, string> v in Profile.Favorites)
                    if (v.Key.TempletID > 0)
                    {
                        ListItem li = new ListItem();
                        li.Text = "<a href='detail.aspx?tid=" + v.Key.TempletID + "&rid=" + v.Key.RecordID + "'>" + HttpUtility.HtmlEncode(v.Value) + "</a>";
                        li.Value = v.Key.TempletID + "|" + v.Key.RecordID;
                        favObj.Items.Add(li);

                    }
                    else
                    {
                        ListItem li = new ListItem();
                        li.Text = "<a href='info.aspx?id=" + v.Key.RecordID + "'>" + HttpUtility.HtmlEncode(v.Value) + "</a>";
                        li.Value = v.Key.TempletID + "|" + v.Key.RecordID;
                        favInfo.Items.Add(li);
                    }

            ui.SetVisible(favObj.Items.Count > 0, favObj, btnOpen);
            divFavs.Visible = favInfo.Items.Count > 0;
            // The prompt shows, and the toolbar hides, only when both the data and info favorite
            // lists are empty.
            bool noFavs = !favObj.Visible && !divFavs.Visible;
            prompt.Visible = noFavs;
            this.toolzone.Visible = !noFavs;
        }

        /// <summary>
        /// Gives a typed view of the request's profile, which all the shortcut, favorite and
        /// search-profile state above is read from and saved to.
        /// </summary>
        protected ProfileCommon Profile
        {
            get
            {
                return ((ProfileCommon)(this.Context.Profile));
            }
        }

        protected ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((ASP.global_asax)(this.Context.ApplicationInstance));
            }
        }
    }
}
