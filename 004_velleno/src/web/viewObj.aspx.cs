/*
 * Lists data records as thumbnail boxes, with paging, sorting, a per-templet "show only" menu and
 * per-item menus for delete, paste, edit and attributes. Page_Load settles the reader setting. On
 * first load it is either the last reader kept by ObjItems or a new one for the templet in the
 * "tid" query value. On postbacks it reloads the last reader and, if its hash differs from the one
 * in ViewState, recovers the cached reader. ToPage is the single path that fetches a page, updates
 * the pager and writes item markup through showObjItems; the sort, page-size, delete and paste
 * handlers change the shared setting and then call it.
 */
namespace velleno.web
{
    using velleno.Model;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;
    using System.Web;
    using System.Web.Security;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using System.Xml.Linq;
    using System.Web.Services;

    #region viewObj
    /// <summary>
    /// Implements IRequiresSessionState so the handlers can read and write the "PasteSource"
    /// session entry.
    /// </summary>
    public class viewObj : MyPage, IRequiresSessionState
    {
        /// <summary>
        /// Value is a '|' separated string: index 0 is the templet id and index 1 the record id;
        /// DelObjItem, toEdit and ShowObjAttributes read it.
        /// </summary>
        protected HiddenField curObjItem;
        /// <summary>
        /// Mirrors the session paste source for the client; on first load it is filled only for a
        /// clone of the current templet, and Paste empties it after a cut.
        /// </summary>
        protected HiddenField pasteSource;
        protected ScriptManager s1;
        protected HtmlAnchor delObjItem;
        protected HtmlAnchor edit;
        protected HtmlAnchor addFavorite;
        protected HtmlAnchor cart;
        protected HtmlAnchor objAttr;
        protected HtmlGenericControl objMenu;
        protected HtmlAnchor types;
        protected HtmlAnchor appendData;
        protected HtmlAnchor paste;
        protected HtmlAnchor searchLink;
        protected HtmlGenericControl classify;
        protected HtmlGenericControl sub_sort;
        protected UpdatePanel upSortMenus;
        protected UpdatePanel upObjs;
        protected HtmlGenericControl objsDiv;
        protected LinkButton btnFirst;
        protected LinkButton btnPrevious;
        protected Label lblCount;
        protected LinkButton btnNext;
        protected LinkButton btnLast;
        protected DropDownList ddlPagesize;
        protected DropDownList ddlPager;
        protected HtmlTable PagerBar;
        protected Literal recordCount;
        protected UpdatePanel upPager;
        protected Literal lIden;
        protected HyperLink hlTemplet;
        protected HyperLink hlDir;
        protected HtmlGenericControl liDir;
        protected System.Web.UI.WebControls.Image imgSeclevel;
        protected Literal lBuilder;
        protected Literal lModified;
        /// <summary>
        /// Filled with the record's identifier, templet, directory and audit details by
        /// ShowObjAttributes, then shown.
        /// </summary>
        protected pop attr;
        protected HtmlForm form1;

        /// <summary>
        /// 当前用户的配置信息，方便访问
        /// </summary>
        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }
        /// <summary>
        /// 当前应用程序实例，方便访问
        /// </summary>
        protected ASP.global_asax ApplicationInstance
        {
            get { return (ASP.global_asax)Context.ApplicationInstance; }
        }

        /// <summary>
        /// 指明在这次生趋中是否需要更新内页设置。
        /// </summary>
        private bool needUpdatePageVars = false;

        /// <summary>
        /// 获取相应的数据集。
        /// </summary>
        private getData_setting setting;

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // Without a "tid" value the page continues with the last reader recorded by
                // ObjItems.
                if (Request["tid"] == null)
                {
                    setting = ObjItems.GetLastReader();
                    setting.Fresh = false;
                    // A directory reader that has no filters is sent to dir.aspx instead, using
                    // the reader argument as the directory id.
                    if ((setting.Way == GettingDataWay.Directory)
                        && (setting.Filters == null || setting.Filters.Count == 0))
                    {
                        Response.Redirect("dir.aspx?id=" + setting.Argument + "&admin=1");
                    }
                }
                else
                {
                    int tempId = int.Parse(Request["tid"]);

                    Templet templet = Templets.getTempletById(tempId);
                    // Templets whose workflow disables direct data operations get an alert
                    // message.
                    if (templet.WorkFlow != null && templet.WorkFlow.DataOpera == DataOpera.Disable)
                        ToShowMsg("不允许直接浏览《" + templet.Name + "》的流程表单数据！", PromptType.Alert);

                    // A new reader over one templet starts with the templet's default sort; the
                    // description becomes the page title further down.
                    setting = new getData_setting(GettingDataWay.BytempletId, tempId);
                    setting.SortSetting = templet.ViewSetting.DefaultSort;
                    setting.Description = "《" + templet.Name + "》";
                }

                #region 初始化页大小
                // The profile's thumbnail page size is tried on the dropdown, and the setting then
                // takes whatever value the dropdown has selected.
                Util.TrySetListValue(ddlPagesize, Profile.CommProfile.PagesizeInThumbnail.ToString());
                setting.PageSize = int.Parse(ddlPagesize.SelectedValue);

                if (ObjItems.getObjItemsCount(setting) < 1)
                    ToShowMsg("没有可浏览的记录！", PromptType.Info);
                #endregion

                #region 显示剪贴源或配置链接
                if (setting.Way == GettingDataWay.BytempletId)
                {
                    int tid = (int)setting.Argument;
                    // The paste source is split on '|': index 0 is the kind ("clone" or "cut" in
                    // Paste), index 2 the templet id and index 3 the record id.
                    if (Session["PasteSource"] != null)
                    {
                        string[] source = ((string)Session["PasteSource"]).Split('|');
                        if (source[0] == "clone" && source[2] == tid.ToString())
                            pasteSource.Value = (string)Session["PasteSource"];
                    }

                    searchLink.HRef = "advSearch.aspx?tid=" + tid;
                    // The append and paste links are shown only when Power.Addable allows adding
                    // to this templet; the append link then points at edit.aspx for it.
                    ui.SetVisibility(Power.Addable(tid, false), appendData, paste);
                    if (appendData.Visible)
                    {
                        appendData.HRef = "edit.aspx?tid=" + tid;
                        appendData.Attributes["title"] = "新建《" + Templets.getAttribute(tid, "Name") + "》";
                    }
                }
                else
                    ui.SetVisibility(false, appendData, paste, searchLink);
                #endregion

                addFavorite.Visible = Comm.Vars.EnFavorites;
                Page.Title = setting.Description;

                // Renders page 0 through the same path the first-page button uses.
                ToPage(btnFirst, null);
                // The reader's hash is kept in ViewState so later postbacks can tell whether the
                // session's last reader has since been replaced.
                ViewState["reader"] = setting.GetHashCode();
            }
            else
            {
                setting = ObjItems.GetLastReader();
                // A different last reader means another view replaced it; the page's own reader is
                // looked up in the cache by hash and made the last reader again.
                if (setting.GetHashCode() != (int)ViewState["reader"])
                {
                    if (!ObjItems.getCachedReader((int)ViewState["reader"], ref setting))
                    {
                        ToShowMsg("可能由于您在其它窗口中打开了某个视图，当前页面已失效。请重新操作。",PromptType.Info);
                    }
                    setting.Fresh = true;
                    ObjItems.SetLastReader(setting);
                }
                else
                    setting.Fresh = false;
            }

            // Runs on every request, postbacks included, because dynamically created anchors must
            // exist again before their ServerClick events can be raised.
            AddSortMenus();

            #region 设置此控件的控件对ScriptManager的依赖。
            // These links post back asynchronously, so they refresh update panels instead of the
            // whole page.
            foreach (Control c in new Control[] { objAttr, delObjItem, paste })
                s1.RegisterAsyncPostBackControl(c);
            #endregion
        }

        /// <summary>
        /// 改变条目列表页码.
        /// </summary>
        protected void ToPage(object sender, EventArgs e)
        {
            // The sender picks the new index; a null sender, as DelObjItem and Paste pass, keeps
            // the current index.
            if (sender == btnFirst)
                setting.PageIndex = 0;
            else if (sender == btnPrevious)
            {
                setting.PageIndex--;
                if (setting.PageIndex < 0)
                    setting.PageIndex = 0;
            }
            else if (sender == btnNext)
                setting.PageIndex++;
            else if (sender == btnLast)
                setting.PageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
            else if (sender == ddlPager)
                setting.PageIndex = int.Parse(ddlPager.SelectedValue);

            List<ObjItem> objItems = ObjItems.getObjItems(setting, true);
            int recordCount = ObjItems.getObjItemsCount(setting);
            int pageCount = ui.getPageCount(recordCount, setting.PageSize);
            #region 初始化导航控件
            if (recordCount > 0)
            {
                // Example: 45 records at page size 20 give 3 pages; an index of 5 is clamped to 2
                // and the page is fetched again, while -1 becomes 0.
                if (setting.PageIndex < 0 || setting.PageIndex > pageCount - 1) // 如计算前的页码不合法，则进行修正
                {
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, pageCount - 1));
                    objItems = ObjItems.getObjItems(setting, true);
                }
                // First and previous are disabled on page 0; next and last are disabled on the
                // final page, and the "disabled" CSS class follows the same tests.
                btnFirst.Enabled = btnPrevious.Enabled = (setting.PageIndex != 0);
                btnFirst.CssClass = btnPrevious.CssClass = (setting.PageIndex == 0 ? "disabled" : null);
                btnNext.Enabled = btnLast.Enabled = (setting.PageIndex < (pageCount - 1));
                btnNext.CssClass = btnLast.CssClass = (setting.PageIndex >= (pageCount - 1) ? "disabled" : null);

                // Example: index 1 of 3 pages with 45 records shows "2/3, 共45项".
                lblCount.Text = (setting.PageIndex+1) + "<span>/</span>" + pageCount.ToString() + "<span>," + "</span> 共<span>" + recordCount+ "</span>项";
                ui.GeneratePagerList(ddlPager, pageCount, setting.PageIndex);
                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }
            #endregion

            #region 设置导航栏的显示
            // When the pager bar appears or disappears during a postback, the client is told to
            // recompute the content height.
            bool oldVisible = PagerBar.Visible;
            PagerBar.Visible = (pageCount > 1);
            string script = "";
            if (IsPostBack && PagerBar.Visible != oldVisible)
            {
                script += "setContentHeight();";
            }
            #endregion

            #region 如果需要，就设置内页设置
            // The client view script is written only on first load or after a delete or paste has
            // changed the data.
            if (!IsPostBack || needUpdatePageVars)
            {
                var inSameTemplet = ObjItems.InSameTemplet(setting);

                // 设置“只看”菜单
                if (!IsPostBack && !inSameTemplet.Key)
                {
                    var tables = ObjItems.getCachedTids();
                    if (tables.Count > 0)
                    {
                        foreach (int tid in tables)
                        {
                            Templet templet = Templets.getTempletById(tid);
                            if (templet != null)
                            {
                                HtmlAnchor a = new HtmlAnchor();
                                a.HRef = "#";
                                a.Target = "_self";
                                a.InnerText = Util.TrimStr(templet.Name, 8);
                                a.Attributes["onclick"] = "return showOnly(" + tid + ");";
                                // Names shortened by TrimStr keep the full name as a tooltip.
                                if (a.InnerText.Length < templet.Name.Length)
                                    a.Title = templet.Name;
                                classify.Controls.Add(a);
                            }
                        }
                        ui.SetVisibility(true, classify, types);
                    }
                }

                // The value written to the client "views" variable depends only on whether all
                // records share one templet.
                string ready = "'" + (inSameTemplet.Key ? "123456" : "134");

                script += "var views = " + ready + "';";
            }
            #endregion

            // One startup script carries both the height fix and the views variable, registered
            // against the pager panel.
            if (script != "")
                ScriptManager.RegisterStartupScript(upPager, GetType(), "RunScript", script, true);

            this.recordCount.Text = recordCount.ToString();
            // On postbacks the pager panel is refreshed explicitly after its controls change.
            if (IsPostBack)
                upPager.Update();

            showObjItems(objItems);
        }

        /// <summary>
        /// 改变页面大小.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e)
        {
            // A new page size restarts at page 0 and is saved to the profile, so the next first
            // load uses it.
            setting.PageIndex = 0;
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);

            Profile.CommProfile.PagesizeInThumbnail = setting.PageSize;

            ToPage(btnFirst, null);
        }

        /// <summary>
        /// 按指定字段排序.
        /// </summary>
        protected void sort(object sender, EventArgs e)
        {
            // Sort anchors are given IDs of "_" plus the sort expression, so removing the first
            // character recovers it, e.g. "_LastModified" gives "LastModified".
            HtmlAnchor control = (HtmlAnchor)sender;
            string id = control.ID;
            string temp = id.Substring(1);
            SortSetting sortSetting = new SortSetting();
            sortSetting.SortExpression = temp;
            // Clicking the active sort flips its direction (Descending to Ascending, anything else
            // to Descending); a new sort expression starts Ascending.
            if (setting.SortSetting != null && setting.SortSetting.SortExpression == sortSetting.SortExpression)
                sortSetting.SortDirection = setting.SortSetting.SortDirection == SortDirection.Descending ? SortDirection.Ascending : SortDirection.Descending;
            else
                sortSetting.SortDirection = SortDirection.Ascending;

            // Only the Name and LastModified expressions map to their own modes; any other
            // expression is taken to be a field name.
            if (temp == SortAccording.Name.ToString())
                sortSetting.According = SortAccording.Name;
            else if (temp == SortAccording.LastModified.ToString())
                sortSetting.According = SortAccording.LastModified;
            else
                sortSetting.According = SortAccording.Field;

            setting.SortSetting = sortSetting;
            setting.Fresh = true;
            // Re-renders from the first page under the new sort, then marks the active menu entry.
            ToPage(btnFirst, null);
            SetCurrentSort();
        }

        /// <summary>
        /// 添加排序菜单
        /// </summary>
        public void AddSortMenus()
        {
            // Cleared first so that calling this on every request does not pile up duplicate
            // anchors.
            sub_sort.Controls.Clear();

            HtmlAnchor a = new HtmlAnchor();
            a.ID = "_" + SortAccording.Name.ToString();
            a.InnerText = "名称";
            sub_sort.Controls.Add(a);

            a = new HtmlAnchor();
            a.ID = "_" + SortAccording.LastModified.ToString();
            a.InnerText = "更新时间";
            sub_sort.Controls.Add(a);

            // Field-based sort entries are added only when every record belongs to one templet,
            // whose fields then supply the choices.
            var inSameTemplet = ObjItems.InSameTemplet(setting);
            if (inSameTemplet.Key)
            {
                List<Field> fields = Fields.getFields(inSameTemplet.Value, true, true);
                // 过滤掉不能用于排序的字段
                fields.RemoveAll(f => (f.DataType == DataType.Text && (f.EnEditor || (Comm.Vars.DatabaseType == DatabaseType.Access && (f.ContentLen < 1 || f.ContentLen > 4000)))) // 编辑器文本或大文本字段
                    || f.DataType == DataType.Box || f.DataType == DataType.MultiBox || f.DataType == DataType.Photo || f.DataType == DataType.File); // 或者是选择框等
                if (fields.Count > 0)
                {
                    // A separator goes in only when at least one sortable field remains after
                    // filtering.
                    sub_sort.Controls.Add(new LiteralControl("<div></div>"));
                    fields.ForEach(f =>
                    {
                        a = new HtmlAnchor();
                        a.ID = "_" + f.FieldName;
                        a.InnerText = Util.TrimStr(f.Name, 8);
                        sub_sort.Controls.Add(a);
                    });
                }
            }

            // Every anchor, fixed or field-based, gets the same href and the sort handler.
            foreach (Control c in sub_sort.Controls)
                if (c is HtmlAnchor)
                {
                    a = (HtmlAnchor)c;
                    a.HRef = "#";
                    a.ServerClick += sort;
                }
            SetCurrentSort();
        }

        /// <summary>
        /// Gives the anchor of the active sort a class named after its direction and removes the
        /// class from all others.
        /// </summary>
        protected void SetCurrentSort()
        {
            foreach (Control c in sub_sort.Controls)
                if (c is HtmlAnchor)
                {
                    HtmlAnchor a = (HtmlAnchor)c;
                    if (setting.SortSetting != null && !string.IsNullOrEmpty(setting.SortSetting.SortExpression) && a.ID == "_" + setting.SortSetting.SortExpression)
                    {
                        a.Attributes["class"] = setting.SortSetting.SortDirection.ToString();
                    }
                    else
                        a.Attributes.Remove("class");
                }
        }

        #region 与表格式显示相同的处理

        /// <summary>
        /// 显示相关数据记录.
        /// </summary>
        /// <param name="objItems">要显示的数据集。</param>
        private void showObjItems(List<ObjItem> objItems)
        {
            // Templet, permission and preview-field lookups are cached per templet id for this
            // call, so each templet is looked up once however many records share it.
            Dictionary<int, AboutTemplet> templets = new Dictionary<int, AboutTemplet>();
            StringBuilder objs = new StringBuilder();
            foreach (ObjItem item in objItems)
            {
                int tid = item.TempletId;
                AboutTemplet ta;
                if (!templets.TryGetValue(tid, out ta))
                {
                    Templet templet = Templets.getTempletById(tid);
                    TempletPower power = Power.getTempletPower(tid);
                    ta = new AboutTemplet();
                    ta.Templet = templet;
                    ta.TempletPower = power;
                    ta.PreViewField = Templets.getPreviewField(tid);
                    ta.AllowAddData = Power.Addable(tid, power, false, ta.Templet.WorkFlow);
                    ta.AllowMainEdit = Power.Addable(tid, power, true, ta.Templet.WorkFlow);
                    templets.Add(tid, ta);
                }

                objs.Append("<div class='obj'><table><tr><td");

                // With a preview field, the value's first '|' segment is split on '#' and its
                // second part becomes the img attribute; e.g. "a#b|c" gives "b", and a value with
                // no '#' gives an empty img.
                if (ta.PreViewField != null)
                {
                    string value = Util.ObjectToString(item.Data[ta.PreViewField]);
                    List<string> ca = Util.SplitStringAsList(value, new char[] { '|' }, false);
                    string p = "";
                    if (ca.Count > 0)
                    {
                        ca = Util.SplitStringAsList(ca[0], new char[] { '#' }, false);
                        if (ca.Count > 1)
                            p = ca[1];
                    }
                    objs.Append(" img='" + HttpUtility.HtmlEncode(p) + "'>");
                }
                else
                {
                    // Without a preview field, the cell shows the record identifier cut to 48
                    // characters.
                    string iden = ObjItems.getIdenString(item, false, true);
                    iden = Util.TrimStr(iden, 48);
                    objs.Append(">" + iden);
                }
                objs.Append("</td></tr></table>");

                // Visit and config rights are checked per record; main-edit needs both the visit
                // right and the templet-level edit permission.
                bool itemVisible = Power.AllowOperate(item, Operate.Visit, ta.TempletPower, ta.Templet);
                bool itemConfigable = Power.AllowOperate(item, Operate.Config, ta.TempletPower, ta.Templet);
                bool itemMainEditable = itemVisible && ta.AllowMainEdit;
                bool includeShop = Comm.Vars.EnableEShop && ta.Templet.EShop;

                // Client attribute string: templet id, record id, then 0/1 flags for visible,
                // configurable, main edit allowed, add allowed, record main-editable and shop
                // enabled, in that order.
                string attr = tid + "|" + item.ID + "|"
                    + (!itemVisible ? "0" : "1") + "|"
                    + (!itemConfigable ? "0" : "1") + "|"
                    + (!ta.AllowMainEdit ? "0" : "1") + "|"
                    + (!ta.AllowAddData ? "0" : "1") + "|"
                    + (!itemMainEditable ? "0" : "1") + "|"
                    + (!includeShop ? "0" : "1");

                objs.AppendLine("<span attr='" + attr + "'>"
                    + ObjItems.getIdenString(item, true, false)
                    + "</span>" + "</div>");
            }
            // The panel content is replaced as a single literal built from the whole page of
            // items.
            upObjs.ContentTemplateContainer.Controls.Clear();
            upObjs.ContentTemplateContainer.Controls.Add(new LiteralControl(objs.ToString()));

            if (IsPostBack)
                upObjs.Update();
        }

        /// <summary>
        /// Asks the client to initialise the rendered items, passing the database type name.
        /// </summary>
        protected void AttMouseEvent(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(upObjs, GetType(), "AttMouseEvent_Objs", "InitObjs('" + Comm.Vars.DatabaseType.ToString() + "');", true);
        }
        #endregion

        #region Async Response
        /// <summary>
        /// Returns an empty string on success, or the error message prefixed with a failure note.
        /// </summary>
        [WebMethod]
        public static string reIdenObjItem(int tid, int rid, string newIden)
        {
            try
            {
                ObjItems.reIdenObjItem(tid, rid, newIden);
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
            return "";
        }

        /// <summary>
        /// Returns a success message, or the error message prefixed with a failure note; the client
        /// reads the text to report the outcome.
        /// </summary>
        [WebMethod]
        public static string CopySubRecords(int tid, int rid, int newRid)
        {
            try
            {
                ObjItems.CopySubRecords(tid, rid, newRid);
                return "操作已成功执行完毕！";
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
        }
        #endregion

        #region 各菜单的响应
        /// <summary>
        /// Deletes the selected record and redraws the current page; deleting the only record on
        /// the last page lets ToPage's clamp move back one page.
        /// </summary>
        protected void DelObjItem(object sender, EventArgs e)
        {
            string[] arg = curObjItem.Value.Split('|');
            int tid = int.Parse(arg[0]), id = int.Parse(arg[1]);
            ObjItems.delObjItem(tid, id);
            needUpdatePageVars = true;
            ToPage(null, null);
        }
        /// <summary>
        /// A missing session source throws; the source fields give the kind, templet id (index 2)
        /// and record id (index 3).
        /// </summary>
        protected void Paste(object sender, EventArgs e)
        {
            if (HttpContext.Current.Session["PasteSource"] == null)
                throw new Exception("粘贴失败：找不到粘贴源！");

            string[] source = ((string)HttpContext.Current.Session["PasteSource"]).Split('|');
            int tid = int.Parse(source[2]), rid = int.Parse(source[3]);

            if (source[0] == "clone")
            {
                // A clone gets a new record, and the client is asked whether to copy sub-records
                // when any relation of the templet does not add them in sync.
                ObjItem item = ObjItems.CloneObjItem(tid, rid);
                Templet templet = Templets.getTempletById(tid);
                if (templet.Relations != null && templet.Relations.Exists(rel => !rel.SynAdd))
                    ScriptManager.RegisterStartupScript(upObjs, GetType(), "AskScript", "askCopySubRecords(" + tid + "," + rid + "," + item.ID + ");", true);

                // The new record is placed in the index at the current page position, so it shows
                // up on the page being viewed.
                ObjItems.AddObjIndex(item.TempletId, item.ID, setting.PageIndex, setting.PageSize);
            }
            else
            {
                // Any other kind needs a reader over a single templet; the original record is
                // indexed at the current page and the client field is cleared.
                if (setting.Way != GettingDataWay.BytempletId)
                    throw new Exception("不支持的操作！");

                ObjItems.AddObjIndex(tid, rid, setting.PageIndex, setting.PageSize);
                ScriptManager.RegisterStartupScript(upObjs, GetType(), "afterPaste", "$('#pasteSource').val('');", true);
            }

            // Redraws the current page and re-emits the client view script.
            needUpdatePageVars = true;
            ToPage(null, null);

            // A cut source is dropped from the session and the hidden field after pasting, so it
            // cannot be pasted again; a clone source stays for further pastes.
            if (source[0] == "cut")
            {
                HttpContext.Current.Session.Remove("PasteSource");
                pasteSource.Value = "";
            }
        }
        /// <summary>
        /// Opens the edit page for the record in curObjItem.
        /// </summary>
        protected void toEdit(object sender, EventArgs e)
        {
            string[] arg = curObjItem.Value.Split('|');
            Response.Redirect("edit.aspx?tid=" + arg[0] + "&rid=" + arg[1]);
        }
        /// <summary>
        /// Fills the attributes popup for the selected record and shows it.
        /// </summary>
        protected void ShowObjAttributes(object sender, EventArgs e)
        {
            string[] arg = curObjItem.Value.Split('|');
            int tid = int.Parse(arg[0]), id = int.Parse(arg[1]);
            var objItem = ObjItems.getObjItem(tid, id, true);
            string iden = ObjItems.getIdenString(objItem, true, false);
            lIden.Text = iden;

            attr.Title = Util.ClearHtmlTages(iden, false) + " 属性";
            Templet templet = Templets.getTempletById(tid);

            hlTemplet.Text = templet.Name;
            hlTemplet.NavigateUrl = "View.aspx?tid=" + tid;

            // The directory row appears only for templets with a non-negative default directory.
            liDir.Visible = (templet.DefaultDir >= 0);
            if (liDir.Visible)
            {
                // Without picker rights on the directory its name is masked and the link disabled.
                if (Power.chkDirPower(objItem.DirId, OperatePower.ObjPicker))
                {
                    Dir dir = Dirs.getDirById(objItem.DirId);
                    hlDir.Text = dir.DirName;
                    hlDir.NavigateUrl = "dir.aspx?id=" + objItem.DirId;
                }
                else
                {
                    hlDir.Text = "***";
                    hlDir.NavigateUrl = "dir.aspx?id=" + objItem.DirId;
                    hlDir.Enabled = false;
                }
            }

            lBuilder.Text = Users.getDisplayName(objItem.Builder);
            // The "f" format gives a full date with short time for the current culture.
            lModified.Text = Users.getDisplayName(objItem.LastMender) + " 于 " + objItem.LastModified.ToString("f");

            // The security level picks the image file name, e.g. level 2 gives "images/sec2.gif".
            imgSeclevel.ImageUrl = "images/sec" + objItem.SecLevel + ".gif";

            attr.Show();
        }
        #endregion

        /// <summary>
        /// 响应“只看”菜单
        /// </summary>
        protected void ShowOnly(object sender, EventArgs e)
        {
            // The templet id arrives as the postback event argument; a non-numeric value is
            // ignored.
            string arg = Request.Form[this.postEventArgumentID];
            int tid;
            if (int.TryParse(arg, out tid))
            {
                // Builds a reader restricted to that templet and hands it to ui.toShowData.
                getData_setting setting = ObjItems.getReaderOnlyFor(tid);
                ui.toShowData(setting);
            }
        }
    }
    #endregion

}
