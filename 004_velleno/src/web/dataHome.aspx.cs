/*
 * Builds a home page that shows the user's stored shortcuts and favorites next to a search box,
 * and runs searches from it. On first load, Page_Load fills ddlts with readable templates plus
 * special targets. It then restores the last search from the profile's SearchProfile, or from the
 * dirid or target query values, and calls TempletsChanged so ddlfs and modes are ready before
 * their saved values are applied. doSearch reads those controls back and stores a new
 * SearchProfile. For non-data targets it redirects; otherwise it runs a free search, caches the
 * found indexes and redirects according to the hit count.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Utility;
using velleno.Model;
using velleno.BLL;

namespace velleno.web
{
    public partial class dataHome : MyPage
    {
        #region 页面载入

        protected void Page_Load(object sender, EventArgs e)
        {
            // Binding runs only on the first request, and postbacks rely on the controls keeping
            // their state; the async registration at the end sits outside this block because it
            // must run on every request.
            if (!IsPostBack)
            {
                #region 绑定快捷方式

                BindShortcuts();
                #endregion

                #region 绑定收藏夹
                // When favorites are disabled, both the tab and its panel are hidden and
                // BindFavorites is never called.
                if (Sys.EnFavorites)
                {
                    BindFavorites();
                }
                else
                {
                    ui.SetVisibility(false, tabFavs, favs);
                }
                #endregion

                #region 绑定省缺搜索目标

                List<Templet> templets = Templets.getTemplets(OperatePower.Read, false);
                // System administrators see every readable template; other users lose those whose
                // template power is not Visible.
                if (!ui.UserContext.RolePower.SysAdmin)
                {
                    templets.RemoveAll(t => !Power.getTempletPower(t.ID).Visible);
                }
                // Template items carry the numeric template ID as their value, while the special
                // targets below carry SearchTarget names, which is how TempletsChanged and
                // doSearch tell them apart with Enum.IsDefined.
                ddlts.DataSource = templets; ddlts.DataTextField = "Name"; ddlts.DataValueField = "ID"; ddlts.DataBind();

                ListItem item = new ListItem(Sys.DataCenterText, SearchTarget.Data.ToString());
                item.Attributes["class"] = "special";
                // The data-center entry is inserted at index 0 so it sits above all templates; the
                // others are appended after them, and the "special" class marks these non-template
                // entries in the markup.
                ddlts.Items.Insert(0, item);

                RolePower role = ui.UserContext.RolePower;
                // The info-center target is offered only to system administrators or to users who
                // may read or publish info items.
                if (role.SysAdmin || role.InfoPower.AllowRead || role.InfoPower.AllowPublish)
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

                SearchProfile setting = Profile.SearchProfile;

                int dirid = 0;
                // Query values take precedence over the saved profile: a numeric dirid restricts
                // the search to that directory, forces the data target and clears the subdirectory
                // box; otherwise a target value picks the list item directly; only when both are
                // absent is the profile restored.
                if (int.TryParse(Request["dirid"], out dirid))
                {
                    this.cbDir.Checked = true;
                    this.ddlts.SelectedValue = SearchTarget.Data.ToString();
                    this.divSubDir.Style["display"] = "block";
                    this.cbSubDir.Checked = false;
                }
                else if (!string.IsNullOrEmpty(Request["target"]))
                {
                    Util.TrySetListValue(this.ddlts, Request["target"]);
                }
                else
                {
                    if (setting.DirID.HasValue)
                    {
                        dirid = setting.DirID.Value;
                        this.cbDir.Checked = true;
                        this.cbSubDir.Checked = setting.InChildrenDir;
                        this.divSubDir.Style["display"] = "block";
                    }

                    // For data searches the saved TempletID is the list value, otherwise the
                    // target's enum name is, e.g. a saved search on template 12 selects item "12"
                    // and a saved file search selects "File".
                    if (setting.Target == SearchTarget.Data)
                    {
                        Util.TrySetListValue(ddlts, setting.TempletID.ToString());
                    }
                    else
                    {
                        Util.TrySetListValue(ddlts, setting.Target.ToString());
                    }
                }

                // A dirid of 0 or an unknown directory falls back to directory 0 for the label;
                // the dirid attribute is what DirChanged updates and doSearch reads back.
                Dir dir = Dirs.getDirById(dirid);
                if (dir == null)
                {
                    dir = Dirs.getDirById(0);
                }
                selectDir.InnerText = dir.DirName;
                selectDir.Attributes.Add("dirid", dirid.ToString());
                #endregion

                #region 绑定范围选择

                // Called directly with null arguments so that ddlfs is filled for the restored
                // target before the saved field name is applied to it.
                TempletsChanged(null, null);

                ui.BindSearchCondOperators(this.modes);

                Util.TrySetListValue(ddlfs, setting.FieldName);
                Util.TrySetListValue(modes, setting.CondOperator.ToString());

                // A target passed in the query starts with an empty keyword instead of the saved
                // one.
                if (string.IsNullOrEmpty(Request["target"]))
                {
                    kw.Text = setting.KeyWord;
                }
                #endregion

                kw.Attributes["onkeyup"] = "kwKeyup();";
            }

            // Registered on every request, since the async postback registration is not kept
            // across postbacks.
            s1.RegisterAsyncPostBackControl(btnDo);
        }
        #endregion

        /// <summary>
        /// Sizes each of the three lists to its selected text plus 28 px, or 52 px when nothing is
        /// selected; e.g. a text width of 60 gives 88px. InitDdl is registered against upRange so
        /// it also runs after that panel's partial updates.
        /// </summary>
        protected void AddScript(object sender, EventArgs e)
        {
            foreach (DropDownList ddl in new DropDownList[] { ddlts, ddlfs, modes })
            {
                int w = (ddl.SelectedItem == null) ? 52 : Util.getStringWidth(ddl.SelectedItem.Text) + 28;
                ddl.Style["width"] = w + "px";
            }

            ScriptManager.RegisterStartupScript(upRange, this.GetType(), "InitDdl", "InitDdl();", true);
        }

        /// <summary>
        /// Special targets hide the field and operator lists; any other value is parsed as a
        /// template ID, and a template that no longer exists raises an error.
        /// </summary>
        protected void TempletsChanged(object sender, EventArgs e)
        {
            string s = ddlts.SelectedValue;
            if (Enum.IsDefined(typeof(SearchTarget), s))
            {
                ui.SetVisibility(false, ddlfs, modes);
            }
            else
            {
                Templet templet = Templets.getTempletById(int.Parse(s));
                if (templet == null) { throw new Exception("此类数据已被删除，请重新选择！"); }

                List<Field> fields = Fields.getFields(templet.ID, true, true);

                ddlfs.Items.Clear();

                //插入空白列表项
                ListItem item = new ListItem("-包含-", "");
                ddlfs.Items.Add(item);

                //绑定上台模板的常规字段
                foreach (Field field in fields)
                {
                    item = new ListItem(field.Name, field.FieldName);
                    // The type attribute carries the field's database type into the page markup.
                    item.Attributes["type"] = Fields.getDbtype(field).ToString();
                    ddlfs.Items.Add(item);
                }

                //绑定上台模板的系统字段

                bool canVisitAll = (Power.getTempletPower(templet.ID).MainPower == OperatePower.All);

                string[] names = Enum.GetNames(typeof(BaseAttribute));
                foreach (string name in names)
                {
                    BaseAttribute attr = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), name);
                    if (!canVisitAll && (attr == BaseAttribute.Editor || attr == BaseAttribute.LockUser))
                    {
                        continue;
                    }
                    item = new ListItem(Fields.getBaseAttrName(attr), name);
                    // Only LastModified is typed as DateTime; every other system attribute is
                    // typed as String.
                    item.Attributes["type"] = attr == BaseAttribute.LastModified ? "DateTime" : "String";
                    ddlfs.Items.Add(item);
                }

                // Each change of template resets the selection to the blank item; Page_Load
                // restores the saved field only after this call.
                ddlfs.SelectedIndex = 0;

                ui.SetVisibility(true, ddlfs, modes);
            }
        }

        #region 显示快捷方式

        /// <summary>
        /// The msg prompt is shown only when the profile holds no shortcuts.
        /// </summary>
        private void BindShortcuts()
        {
            myShortcuts.DataSource = Profile.MyShortcuts;
            myShortcuts.DataBind();
            msg.Visible = (myShortcuts.Items.Count == 0);
        }
        #endregion

        

        #region 快捷方式的单击和删除


        /// <summary>
        /// The shortcut ID comes from the button's CommandArgument and is looked up in the
        /// profile's shortcut list; on a match its Reader is passed to ui.toShowData.
        /// </summary>
        protected void Shortcut_Click(object sender, EventArgs e)
        {
            LinkButton lb = (LinkButton)sender;
            string scId = lb.CommandArgument;

            Shortcut sc = Profile.MyShortcuts.Find(Shortcut => Shortcut.ID == scId);
            if (sc.ID == scId)
            {
                ui.toShowData(sc.Reader);
            }
            else
            {
                ToShowMsg("该快捷方式已不存在！", PromptType.Alert);
            }
        }

        /// <summary>
        /// The shortcut ID arrives as the posted event argument; every entry with that ID is
        /// removed, the list is rebound, and the parent frame is told to reload its shortcut tab.
        /// </summary>
        protected void DelShortcut(object sender, EventArgs e)
        {
            string scId = Request.Form[postEventArgumentID];
            Profile.MyShortcuts.RemoveAll(shortcut => shortcut.ID == scId);

            BindShortcuts();

            ScriptManager.RegisterStartupScript(shortcuts, this.GetType(), "RefreshScs", "parent.leftFrame.reloadTabs('shortcut');", true);
        }



        #endregion

        #region 收藏相关


        /// <summary>
        /// Info favorites are keyed by template ID 0 and the info item's ID, matching how
        /// BindFavorites renders them; a non-numeric argument does nothing.
        /// </summary>
        protected void DelInfoFav(object sender, EventArgs e)
        {
            int infoId;
            if (int.TryParse(Request.Form[postEventArgumentID], out infoId))
            {
                Profile.Favorites.Remove(new ObjIndex(0, infoId));
                BindFavorites();
                favs.Update();
                ScriptManager.RegisterStartupScript(favs, this.GetType(), "RefreshFavs", "parent.leftFrame.reloadTabs('fav');", true);
            }
        }
        #endregion

        /// <summary>
        /// 执行搜索
        /// </summary>
        protected void doSearch(object sender, EventArgs e)
        {
            #region 数据检测

            string kw = this.kw.Text.Trim();
            string s = ddlts.SelectedValue;

            // The new profile starts with the contains operator and the trimmed keyword; later
            // steps add the directory, template and field as they apply.
            SearchProfile setting = new SearchProfile() { CondOperator = CondOperator.包含, KeyWord = kw };
            // Every SearchTarget name except Data leaves the page: the profile is saved with only
            // target and keyword, then a redirect follows. Data and template IDs fall through to
            // the data search below.
            if (Enum.IsDefined(typeof(SearchTarget), s) && s != SearchTarget.Data.ToString())
            {
                SearchTarget target = (SearchTarget)Enum.Parse(typeof(SearchTarget), s);
                setting.Target = target;
                Profile.SearchProfile = setting;

                switch (target)
                {
                    case SearchTarget.Info:
                        // Response.Redirect ends the response here, so the returns after each
                        // redirect only make that exit explicit.
                        Response.Redirect("infoList.aspx?k=" + Server.UrlEncode(kw));
                        return;
                    case SearchTarget.Google:
                        Response.Redirect("http://www.google.com.tw/custom?hl=zh-CN&inlang=zh-CN&lr=lang_zh-CN&newwindow=0&ie=utf-8&q=" + Server.UrlEncode(kw));
                        return;
                    case SearchTarget.Baidu:
                        Response.Redirect("http://www.baidu.com/s?wd=" + Server.UrlEncode(kw));
                        return;
                    case SearchTarget.File:
                        // The file search adds the directory taken from selectDir only when cbDir
                        // is checked, and inlower only when subdirectories are also checked.
                        string url = "dir.aspx?filekey=" + Server.UrlEncode(kw);
                        if (this.cbDir.Checked)
                        {
                            url += "&indir=" + this.selectDir.Attributes["dirid"];
                            if (this.cbSubDir.Checked) { url += "&inlower=true"; }
                        }
                        Response.Redirect(url);
                        return;
                    default:
                        // A SearchTarget value with no case here raises an error.
                        throw new Exception("意外的SearchTarget枚举值！");
                }
            }
            // From here on the search runs over data records, either all of them or a single
            // template's.
            setting.Target = SearchTarget.Data;

            SearchSetting ss = new SearchSetting();
            ss.KeyWord = kw;
            ss.RestrictDir = this.cbDir.Checked;
            // The directory and subdirectory choices are copied into both the search setting and
            // the saved profile only when the directory box is checked.
            if (ss.RestrictDir)
            {
                ss.InAllLowerDir = this.cbSubDir.Checked;
                ss.DirId = int.Parse(this.selectDir.Attributes["dirid"]);
                setting.DirID = ss.DirId;
                setting.InChildrenDir = ss.InAllLowerDir;
            }
            ss.RestrictLastModified = false;
            ss.CondOperator = (CondOperator)Enum.Parse(typeof(CondOperator), modes.SelectedValue);

            // The data-center target searches without template or field restriction. An empty
            // keyword turns the search into browsing: the chosen directory's page, or the template
            // list when no directory is set.
            if (s == SearchTarget.Data.ToString())
            {
                ss.RestrictTemplet = false;
                ss.RestrictField = false;
                ss.RestrictLastModified = false;

                if (string.IsNullOrEmpty(kw))
                {
                    Profile.SearchProfile = setting;

                    if (setting.DirID.HasValue)
                    {
                        Response.Redirect("dir.aspx?id=" + setting.DirID.Value);
                    }
                    else
                    {
                        Response.Redirect("templets.aspx?mode=data");
                    }
                }
            }
            else
            {
                // Otherwise the selected value is a template ID; a deleted template raises an
                // error naming the list item.
                int tId = int.Parse(s);
                setting.TempletID = tId;

                ss.RestrictTemplet = true;
                Templet templet = Templets.getTempletById(tId);
                if (templet == null) { throw new Exception("《" + this.ddlts.SelectedItem.Text + "》已被删除，请重新指定搜索目标。"); }
                ss.TempletId = tId;

                string dw = ddlfs.SelectedValue;

                // With no field chosen, the search covers the whole template, and an empty keyword
                // simply opens that template's view page.
                if (String.IsNullOrEmpty(dw))
                {
                    ss.RestrictField = false;
                    setting.FieldName = null;
                    if (string.IsNullOrEmpty(kw))
                    {
                        Profile.SearchProfile = setting;
                        Response.Redirect("view.aspx?tid=" + s);
                    }
                }
                else
                {
                    // The field is looked up again by its name because it may have been deleted
                    // since the list was built. The operator is saved to the profile only on this
                    // field-restricted path.
                    Field field = Fields.getField(tId, dw);
                    if (field == null) { throw new Exception("《" + templet.Name + "》中“" + this.ddlfs.SelectedItem.Text + "”字段已被删除，请重新指定搜索字段。"); }
                    ss.RestrictField = true;
                    ss.FieldName = field.FieldName;
                    setting.FieldName = field.FieldName;
                    setting.CondOperator = ss.CondOperator;
                }
            }

            // Template searches use the template's default sort and a description with its name;
            // mixed searches get only a generic description.
            getData_setting gds = new getData_setting(GettingDataWay.FreeSearch, ss);
            if (ss.RestrictTemplet)
            {
                gds.SortSetting = Templets.getDefaultSort(ss.TempletId);
                gds.Description = "《" + Templets.getAttribute(ss.TempletId, "Name") + "》- 搜索结果";
            }
            else
            {
                gds.Description = "搜索结果";
            }

            // The profile is saved before the search runs, so the entered criteria are remembered
            // even when the search fails or finds nothing.
            Profile.SearchProfile = setting;

            List<ObjIndex> indexes;

            try
            {
                // Any search failure is rethrown as a new exception carrying only the original
                // message text.
                indexes = Data.GetObjIndexes(gds, false);
            }
            catch (Exception ex)
            {
                throw new Exception("执行搜索时出错：" + ex.Message);
            }

            // An operation log entry is written only when something matched.
            if (indexes.Count > 0)
            {
                Users.OperaLog("搜索“" + ddlts.SelectedItem.Text + "”");
            }

            // No hits raises an error. One hit is cached and opened directly in the detail page.
            // Several hits are cached and shown in that template's view when all are from one
            // template, otherwise in the text view.
            if (indexes.Count == 0)
            {
                throw new Exception("没有匹配的结果！");
            }
            else if (indexes.Count == 1)
            {
                Data.CacheObjIndexes(indexes, gds);
                Response.Redirect("detail.aspx?tid=" + indexes[0].TempletID + "&rid=" + indexes[0].RecordID);
                return;
            }
            else
            {
                Data.CacheObjIndexes(indexes, gds);
                KeyValuePair<bool, int> kvp = Data.InSameTemplet(gds);
                if (kvp.Key)
                {
                    ui.ToViewPage(kvp.Value);
                    return;
                }
                else
                {
                    ui.ToViewPage(DataViews.Text);
                    return;
                }

            }
            #endregion
        }

        /// <summary>
        /// The directory ID arrives as the posted event argument. It must name an existing
        /// directory the user may read, and it is then stored in selectDir's dirid attribute, which
        /// doSearch reads.
        /// </summary>
        protected void DirChanged(object sender, EventArgs e)
        {
            string dirid = Request.Form[postEventArgumentID];
            Dir dir = Dirs.getDirById(int.Parse(dirid));
            if (dir == null) { throw new Exception("该目录已不存在，请重新选择！"); }
            if (!Power.chkDirPower(dir.ID, OperatePower.Read))
            {
                throw new Exception("您没有权限搜索该目录！请重新选择，或联系管理员授予权限。");
            }
            else
            {
                selectDir.Attributes["dirid"] = dirid;
                selectDir.InnerText = dir.DirName;
                this.divSubDir.Style["display"] = "block";
            }
        }

        /// <summary>
        /// Each checked favorite's value has the form "templetId|recordId", e.g. "7|120" becomes
        /// ObjIndex(7, 120). The set is cached as an index-based listing and shown in the thumbnail
        /// page.
        /// </summary>
        protected void OpenItems(object sender, EventArgs e)
        {
            List<ObjIndex> indexes = new List<ObjIndex>();
            foreach (ListItem item in cblFavorites.Items)
            {
                if (item.Selected)
                {
                    string[] str = item.Value.Split('|');
                    int templetId = int.Parse(str[0]);
                    int recordId = int.Parse(str[1]);

                    indexes.Add(new ObjIndex(templetId, recordId));
                }
            }

            getData_setting gds = new getData_setting(GettingDataWay.InIndexes, indexes);
            gds.Description = "收藏的项目";

            Data.CacheObjIndexes(indexes, gds);
            Response.Redirect("thumb.aspx");
        }

        /// <summary>
        /// Uses the same value format as OpenItems and removes every checked favorite from the
        /// profile, then rebinds and tells the parent frame to reload its favorites tab.
        /// </summary>
        protected void DelItems(object sender, EventArgs e)
        {
            foreach (ListItem item in cblFavorites.Items)
            {
                if (item.Selected)
                {
                    string[] str = item.Value.Split('|');
                    int templetId = int.Parse(str[0]);
                    int recordId = int.Parse(str[1]);

                    Profile.Favorites.Remove(new ObjIndex(templetId, recordId));
                }
            }

            BindFavorites();
            favs.Update();
            ScriptManager.RegisterStartupScript(favs, this.GetType(), "RefreshFavs", "parent.leftFrame.reloadTabs('fav');", true);
        }

        #region 绑定收藏夹

        /// <summary>
        /// Both containers are cleared first, so repeated calls after deletions do not duplicate
        /// entries.
        /// </summary>
        private void BindFavorites()
        {
            cblFavorites.Items.Clear();
            infoFavs.Controls.Clear();

            if (Profile.Favorites != null && Profile.Favorites.Count > 0)
            {
                foreach (KeyValuePair<ObjIndex, string> kvp in Profile.Favorites)
                {
                    // Entries with a positive template ID are data records and go into the
                    // checkbox list linked to the detail page. The rest are info items rendered as
                    // list entries whose delete link calls delInfoFav with the record ID, which
                    // DelInfoFav turns back into ObjIndex(0, id).
                    if (kvp.Key.TempletID > 0)
                    {
                        ListItem item = new ListItem();
                        item.Text = "<a href='detail.aspx?tid=" + kvp.Key.TempletID + "&rid=" + kvp.Key.RecordID + "'>" + kvp.Value + "</a>";
                        item.Value = kvp.Key.TempletID + "|" + kvp.Key.RecordID;

                        cblFavorites.Items.Add(item);
                    }
                    else
                    {
                        HtmlGenericControl item = new HtmlGenericControl("li");
                        item.InnerHtml = "<a href='info.aspx?id=" + kvp.Key.RecordID + "'>" + kvp.Value + "</a>"
                            + "<a class='del' onclick='return delInfoFav(" + kvp.Key.RecordID + ");' title='删除'>×</a>";
                        infoFavs.Controls.Add(item);
                    }
                }
            }

            // Each section is shown only when it has entries, and the prompt only when both are
            // empty.
            items.Visible = cblFavorites.Items.Count > 0;
            divFavs.Visible = infoFavs.Controls.Count > 0;

            prompt.Visible = (!items.Visible && !divFavs.Visible);
        }

        #endregion
    }

}
