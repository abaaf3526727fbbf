/*
 * Shows a paged thumbnail list of records and handles the actions on them. Page_Load builds or
 * recovers the shared `setting` query state; ToPage fetches one page through Data.getObjItems,
 * updates the pager and hands the items to showObjItems, which renders them as HTML. On a first
 * load the state comes from the request, on later requests from Data's last or cached reader, or
 * from ViewState when cache=no. The sort anchors are rebuilt on every request so their ServerClick
 * events can fire. Record actions read "tid|rid" from the curObjItem hidden field, and two static
 * web methods serve client script calls.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using velleno.Model;
using System.Text;
using System.Web.Services;

namespace velleno.web
{
    public partial class thumb : MyPage, IRequiresSessionState
    {
        /// <summary>
        /// Set only by DelObjItem and Paste, so that ToPage recomputes InSameTemplet and the client
        /// view script after the result set may have changed. Otherwise ToPage uses the copy kept
        /// in ViewState.
        /// </summary>
        private bool needUpdatePageVars = false;
        /// <summary>
        /// True only when tid is numeric and cache=no. In that mode `setting` travels through
        /// ViewState["Setting"] instead of through Data's last reader.
        /// </summary>
        private bool noCache;
        /// <summary>
        /// Current query state: way, argument, filters, page index and size, and sort. Page_Load
        /// assigns it before any event handler or ToPage reads it.
        /// </summary>
        private velleno.Model.getData_setting setting;

        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }

        protected ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)this.Context.ApplicationInstance;
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // Worked out before the IsPostBack split because both branches and Page_PreRender
            // depend on it.
            noCache = Util.IsNumeric(Request["tid"]) && string.Equals(Request["cache"], "no", StringComparison.OrdinalIgnoreCase);

            if (!IsPostBack)
            {
                setting = ui.getReader(Request);
                int tid;
                if (int.TryParse(Request["tid"], out tid))
                {
                    // A template whose workflow is StartWithoutFlow only triggers an alert here.
                    // The rest of the method still runs the same way afterwards.
                    Templet t = Templets.getTempletById(tid);
                    if (t != null && t.WorkFlow != null)
                    {
                        if (t.WorkFlow.DataOpera == DataOpera.StartWithoutFlow)
                        {
                            ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                        }
                    }
                }
                else if (setting.Way == GettingDataWay.Filter)
                {
                    // A filter view with no filters is sent to the directory page, using the
                    // argument cast to int as the dir id. Response.Redirect(string) ends the
                    // response.
                    if (setting.Filters == null || setting.Filters.Count == 0)
                    {
                        Response.Redirect("dir.aspx?id=" + (int)setting.Argument + "&admin=1");
                    }
                }
                // The page size is the dropdown's selected value after trying to select the stored
                // profile value. If TrySetListValue does not change the selection, int.Parse reads
                // whatever item the list already had selected.
                Util.TrySetListValue(ddlPagesize, Profile.CommProfile.PagesizeInThumbnail.ToString());
                setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
                if (setting.Way == GettingDataWay.Templet)
                {
                    tid = (int)setting.Argument;
                    // The session value has the form "op|…|tid|rid", the same layout Paste reads.
                    // Only a "clone" source from this same template is handed to the client
                    // through pasteSource.
                    if (Session["PasteSource"] != null)
                    {
                        string paste = (string)Session["PasteSource"];
                        string[] os = paste.Split('|');
                        if (os[0] == "clone" && os[2] == tid.ToString())
                        {
                            pasteSource.Value = (string)Session["PasteSource"];
                        }
                    }

                    searchLink.HRef = "advSearch.aspx?tid=" + tid;
                    // The add link and the paste link share one permission check,
                    // Power.Addable(tid, false).
                    ui.SetVisibility(Power.Addable(tid, false), appendData, paste);
                    if (appendData.Visible)
                    {
                        appendData.HRef = "edit.aspx?tid=" + tid;
                        appendData.Attributes["title"] = "新建《" + Templets.getAttribute(tid, "Name") + "》";
                    }
                }
                else
                {
                    // Views not built from a single template offer no add, paste or search.
                    ui.SetVisibility(false, appendData, paste, searchLink);
                }
                addFavorite.Visible = Sys.EnFavorites;
                Page.Title = setting.Description;


                KeyValuePair<bool, int> inSameTemplet;
                // Key says whether every result belongs to one template, and Value gives that
                // template's id. In no-cache mode both are taken straight from the query's tid.
                if (noCache)
                {
                    inSameTemplet = new KeyValuePair<bool, int>(true, int.Parse(Request["tid"]));
                }
                else
                {
                    inSameTemplet = Data.InSameTemplet(setting);
                }
                // Kept because AddSortMenus and ToPage read it again on postbacks, when it is not
                // recomputed.
                ViewState["InSameTemplet"] = inSameTemplet;

                // Must come after the ViewState store above, because ToPage reads "InSameTemplet"
                // on a first load.
                ToPage(btnFirst, null);

                // Only the hash is stored. On postback it tells whether Data's last reader is
                // still this page's reader.
                ViewState["reader"] = setting.GetHashCode();                
            }
            else
            {
                if (noCache)
                {
                    // Restores the state that Page_PreRender saved on the previous request, and
                    // marks it as changed.
                    setting = (getData_setting)ViewState["Setting"];
                    setting.Fresh = true;
                }
                else
                {
                    setting = Data.GetLastReader();
                    // A different hash means another window has since replaced the last reader.
                    // The code then asks Data for the reader cached under this page's hash.
                    if (setting.GetHashCode() != (int)ViewState["reader"])
                    {
                        if (!Data.getCachedReader((int)ViewState["reader"], ref setting))
                        {
                            // The message is shown, but processing continues with whatever
                            // `setting` holds after the failed lookup.
                            ToShowMsg("可能由于您在其它窗口中打开了某个视图，当前页面已失效。请重新操作。", PromptType.Info);
                        }
                        setting.Fresh = true;
                        // Making it the last reader again lets the next postback from this page
                        // match the hash.
                        Data.SetLastReader(setting);
                    }
                    else
                    {
                        setting.Fresh = false;
                    }
                }
            }

            // Runs on every request: anchors added dynamically must exist again before postback
            // events are raised, or their ServerClick is lost. On a first load it depends on
            // ViewState["InSameTemplet"] being set above.
            AddSortMenus();

            // Clicks on these controls are registered as async postback triggers, so they refresh
            // update panels instead of posting back the whole page.
            Control[] controls = new Control[] { objAttr, delObjItem, paste };
            foreach (Control control in controls)
            {
                s1.RegisterAsyncPostBackControl(control);
            }
        }

        /// <summary>
        /// Runs after every event handler, so the page index and sort that a handler changed are
        /// what ViewState carries to the next postback.
        /// </summary>
        protected void Page_PreRender(object sender, EventArgs e)
        {
            if (noCache)
            {
                ViewState["Setting"] = setting;
            }
        }

        /// <summary>
        /// The sender selects the page move. A null or unknown sender keeps the current index;
        /// DelObjItem and Paste use this to re-render in place.
        /// </summary>
        protected void ToPage(object sender, EventArgs e)
        {
            if (sender == btnFirst)
            {
                setting.PageIndex = 0;
            }
            else if (sender == btnPrevious)
            {
                setting.PageIndex--;
                if (setting.PageIndex < 0) setting.PageIndex = 0;
            }
            else if (sender == btnNext)
            {
                // Can go past the last page; the range check after the fetch pulls it back.
                setting.PageIndex++;
            }
            else if (sender == btnLast)
            {
                // Reads the last value in the pager list that the previous render built.
                setting.PageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
            }
            else if (sender == ddlPager)
            {
                setting.PageIndex = int.Parse(ddlPager.SelectedValue);
            }
            int total = 0;
            // Fills `total` by reference. If the index falls outside 0..count-1, for example after
            // a delete empties the last page, it is clamped and the page is fetched again.
            List<ObjItem> objItems = Data.getObjItems(null, setting, null, true, ref total);
            int count = ui.getPageCount(total, setting.PageSize);
            // When there are no results, the pager controls keep their previous state and only the
            // bar visibility below changes.
            if (total > 0)
            {
                if (setting.PageIndex < 0 || setting.PageIndex > count - 1)
                {
                    // Example with count 3: index 5 gives Min(5,2)=2, and index -1 gives
                    // Max(0,-1)=0.
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, count - 1));
                    objItems = Data.getObjItems(null, setting, null, true, ref total);
                }

                // First and Previous are disabled on page 0. Next and Last are disabled on the
                // final page. With a single page, all four are disabled.
                bool enabled = (setting.PageIndex != 0) ? true : false;
                btnFirst.Enabled = btnPrevious.Enabled = enabled;
                string controlClass = (setting.PageIndex == 0) ? "disabled" : null;
                btnFirst.CssClass = btnPrevious.CssClass = controlClass;
                enabled = (setting.PageIndex < count - 1) ? true : false;
                btnNext.Enabled = btnLast.Enabled = enabled;
                controlClass = (setting.PageIndex >= count - 1) ? "disabled" : null;
                btnNext.CssClass = btnLast.CssClass = controlClass;
                lblCount.Text = (setting.PageIndex + 1) + "<span>/</span>" + count + "<span>,</span> 共<span>" + total + "</span>项";

                // The list is rebuilt for the current count, then the current index is selected.
                ui.GeneratePagerList(ddlPager, count, setting.PageIndex);
                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }

            bool oldPagerBarVisible = PagerBar.Visible;
            // If the pager bar appears or disappears during an async postback, the client is told
            // to call setContentHeight() so it redoes its layout.
            PagerBar.Visible = count > 1;
            string sriptInPager = "";
            if (IsPostBack && PagerBar.Visible != oldPagerBarVisible)
            {
                sriptInPager = "setContentHeight();";
            }

            // Runs on a first load, or after a delete or paste when the set of templates in the
            // result may have changed.
            if (!IsPostBack || needUpdatePageVars)
            {
                KeyValuePair<bool, int> inSameTemplet = needUpdatePageVars ? Data.InSameTemplet(setting) :
                                                                      (KeyValuePair<bool, int>)ViewState["InSameTemplet"];
                // Only on a first load of a mixed-template view: each cached template id gets a
                // link that calls the client's showOnly(id). Names are cut to 8 characters, and
                // the full name goes in the tooltip when it was cut.
                if (!IsPostBack && !inSameTemplet.Key)
                {
                    ICollection<int> tids = Data.getCachedTids();
                    if (tids.Count > 0)
                    {
                        foreach (int tid in tids)
                        {
                            Templet t = Templets.getTempletById(tid);
                            if (t == null) continue;
                            HtmlAnchor a = new HtmlAnchor();
                            a.HRef = "#";
                            a.InnerText = Util.TrimStr(t.Name, 8);
                            a.Attributes["onclick"] = "return showOnly(" + tid + ");";
                            if (a.InnerText.Length < t.Name.Length) a.Title = t.Name;
                            classify.Controls.Add(a);
                        }
                        ui.SetVisibility(true, classify, types);
                    }
                }

                if (!noCache)
                {                    
                    // The client variable `views` gets one of two fixed strings, chosen by whether
                    // every result comes from one template. It is not emitted in no-cache mode.
                    string viewStatus = inSameTemplet.Key ? "'123456'" : "'134'";
                    sriptInPager += "var views = " + viewStatus + ";";
                }
            }

            if (sriptInPager != "")
            {
                // Registered on upPager so the script also runs after a partial refresh of that
                // panel.
                ScriptManager.RegisterStartupScript(upPager, GetType(), "RunScript", sriptInPager, true);
            }

            recordCount.Text = total.ToString();
            // On postbacks the pager panel is refreshed explicitly along with the record panel.
            if (IsPostBack) upPager.Update();
            showObjItems(objItems);
        }

        /// <summary>
        /// A new page size restarts from the first page and is saved in the user's profile, which
        /// the next first load reads.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e)
        {
            setting.PageIndex = 0;
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
            Profile.CommProfile.PagesizeInThumbnail = setting.PageSize;
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// The clicked anchor's ID is "_" plus the sort expression. Clicking the current column
        /// flips its direction; any other column starts ascending. Example: clicking "_Name" twice
        /// gives ascending, then descending.
        /// </summary>
        protected void sort(object sender, EventArgs e)
        {
            HtmlAnchor a = (HtmlAnchor)sender;

            string id = a.ID;
            string sortOption = id.Substring(1);

            SortSetting lastSetting = new SortSetting();
            lastSetting.SortExpression = sortOption;
            if (setting.SortSetting != null && setting.SortSetting.SortExpression == lastSetting.SortExpression)
            {
                lastSetting.SortDirection = (setting.SortSetting.SortDirection == SortDirection.Descending) ? SortDirection.Ascending :
                                                                                      SortDirection.Descending;
            }
            else
            {
                lastSetting.SortDirection = SortDirection.Ascending;
            }
            // Name and ModifiedTime get their own According value. Any other expression is a field
            // name and uses None.
            if (sortOption == SortAccording.Name.ToString())
            {
                lastSetting.According = SortAccording.Name;
            }
            else if (sortOption == SortAccording.ModifiedTime.ToString())
            {
                lastSetting.According = SortAccording.ModifiedTime;
            }
            else
            {
                lastSetting.According = SortAccording.None;
            }
            setting.SortSetting = lastSetting;
            setting.Fresh = true;
            ToPage(btnFirst, null);
            // Runs after ToPage so the highlighted anchor matches the new sort.
            SetCurrentSort();
        }

        /// <summary>
        /// Two fixed entries come first. In a single-template view, sortable fields of that
        /// template follow.
        /// </summary>
        public void AddSortMenus()
        {
            sub_sort.Controls.Clear();
            HtmlAnchor a = new HtmlAnchor();
            a.ID = "_" + SortAccording.Name.ToString();
            a.InnerText = "名称";
            sub_sort.Controls.Add(a);

            a = new HtmlAnchor();
            a.ID = "_" + SortAccording.ModifiedTime.ToString();
            a.InnerText = "更新时间";
            sub_sort.Controls.Add(a);

            KeyValuePair<bool, int> inSameTemplet = (KeyValuePair<bool, int>)ViewState["InSameTemplet"];
            if (inSameTemplet.Key)
            {
                List<Field> fields = Fields.getFields(inSameTemplet.Value, true, true);
                // Photo, Video and File fields are dropped. A Text field is dropped if it uses the
                // editor, or, on SQL Server, if its ContentLen is below 1 or above 4000. For
                // example, a plain Text field of length 255 stays.
                fields.RemoveAll(f => {
                    if (f.DataType == DataType.Text)
                    {
                        return f.EnEditor ||
                              (Sys.DatabaseType == DatabaseType.SQLServer && (f.ContentLen < 1 || f.ContentLen > 4000));
                    }
                    return f.DataType == DataType.Photo ||
                           f.DataType == DataType.Video ||
                           f.DataType == DataType.Text ||
                           f.DataType == DataType.File;
                });
                if (fields.Count > 0)
                {
                    // An empty div separates the fixed entries from the field entries.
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
            // All anchors are wired in one pass after the list is complete, so the fixed entries
            // and the field entries get the same handler.
            foreach (Control c in sub_sort.Controls)
            {
                if (c is HtmlAnchor)
                {
                    a = (HtmlAnchor)c;
                    a.HRef = "#";
                    a.ServerClick += new System.EventHandler(sort);
                }
            }
            SetCurrentSort();
        }

        /// <summary>
        /// The anchor for the active sort gets a class named after the direction enum, "Ascending"
        /// or "Descending". Every other anchor loses its class.
        /// </summary>
        protected void SetCurrentSort()
        {
            foreach (Control c in sub_sort.Controls)
            {
                if (c is HtmlAnchor)
                {
                    HtmlAnchor a = (HtmlAnchor)c;
                    if (setting.SortSetting != null && !string.IsNullOrEmpty(setting.SortSetting.SortExpression) &&
                        a.ID == "_" + setting.SortSetting.SortExpression)
                        {
                        a.Attributes["class"] = setting.SortSetting.SortDirection.ToString();
                    }
                    else
                    {
                        a.Attributes.Remove("class");
                    }
                }
            }
        }

        private void showObjItems(List<ObjItem> objItems)
        {
            // Template data and permissions are looked up once per template in each render and
            // then reused for all of that template's records.
            Dictionary<int, AboutTemplet> aboutTemplets = new Dictionary<int, AboutTemplet>();
            StringBuilder sb = new StringBuilder();
            foreach (ObjItem blah in objItems)
            {
                int tid = blah.TempletId;
                AboutTemplet aboutTemplet;
                if (!aboutTemplets.TryGetValue(tid, out aboutTemplet))
                {
                    TempletPower tp = Power.getTempletPower(tid);
                    aboutTemplet = new AboutTemplet();
                    aboutTemplet.Templet = Templets.getTempletById(tid);
                    aboutTemplet.TempletPower = tp;
                    aboutTemplet.PreViewField = Templets.getPreviewField(tid);
                    aboutTemplet.AllowAddData = Power.Addable(tid, tp, false, aboutTemplet.Templet.WorkFlow);
                    aboutTemplet.AllowMainEdit = Power.Addable(tid, tp, true, aboutTemplet.Templet.WorkFlow);
                    aboutTemplets.Add(tid, aboutTemplet);
                }
                sb.Append("<div class='obj'><table><tr><td");
                if (aboutTemplet.PreViewField != null)
                {
                    // The preview value is split on '|', and the first part is split on '#'. The
                    // second piece becomes the image: "a#b|c" gives "b". Anything with fewer
                    // pieces gives an empty image.
                    string v = Util.ObjectToString(blah.Data[aboutTemplet.PreViewField]);
                    List<string> l = Util.SplitStringAsList(v, new char[] { '|' }, false);
                    string img = "";
                    if (l.Count > 0)
                    {
                        v = l[0];
                        l = Util.SplitStringAsList(v, new char[] { '#' }, false);
                        if (l.Count > 1)
                        {
                            img = l[1];
                        }
                    }
                    sb.Append(" img='" + HttpUtility.HtmlEncode(img) + "'></td></tr></table>");
                }
                else
                {
                    // Templates without a preview field show the template name instead of an
                    // image.
                    sb.Append(">" + aboutTemplet.Templet.Name + "</td></tr></table>");
                }

                bool allowViewOwnData = Power.AllowOperate(blah, Operate.Read, aboutTemplet.TempletPower, aboutTemplet.Templet);
                bool allowModifyOwnData = Power.AllowOperate(blah, Operate.Edit, aboutTemplet.TempletPower, aboutTemplet.Templet);
                // Editing the main data needs both read access to this record and the
                // template-level main-edit right.
                bool allowModifyOwnMainData = allowViewOwnData && aboutTemplet.AllowMainEdit;
                bool allowOrderOnline = Sys.EnableEShop && aboutTemplet.Templet.EShop;

                // Eight '|'-separated values: tid, record id, then six 0/1 flags. Handlers that
                // read curObjItem use only the first two.
                string attr = string.Concat(tid, "|",
                                         blah.ID, "|",
                                         allowViewOwnData ? "1" : "0", "|",
                                         allowModifyOwnData ? "1" : "0", "|",
                                         aboutTemplet.AllowMainEdit ? "1" : "0", "|",
                                         aboutTemplet.AllowAddData ? "1" : "0", "|",
                                         allowModifyOwnMainData ? "1" : "0", "|",
                                         allowOrderOnline ? "1" : "0");
                sb.AppendLine("<span attr='" + attr + "'>" + Data.getIdenString(aboutTemplet.Templet, blah, false, false) + "</span></div>");
            }
            // The panel's content is replaced by one literal on every render.
            upObjs.ContentTemplateContainer.Controls.Clear();
            upObjs.ContentTemplateContainer.Controls.Add(new LiteralControl(sb.ToString()));
            if (IsPostBack) upObjs.Update();
        }

        protected void AttMouseEvent(object sender, EventArgs e)
        {
            // setTimeout with 0 delays InitObjs until the current script finishes, and passes it
            // the database type name.
            ScriptManager.RegisterStartupScript(upObjs, GetType(), "AttMouseEvent_Objs",
                                                "setTimeout(\"InitObjs('" + Sys.DatabaseType.ToString() + "');\",0);", true);
        }

        /// <summary>
        /// An empty string means success. On failure, the exception message is returned after a
        /// prefix.
        /// </summary>
        [WebMethod]
        public static string reIdenObjItem(int tid, int rid, string newIden)
        {
            try
            {
                Data.reIdenObjItem(tid, rid, newIden);
            }
            catch (Exception e)
            {
                return "操作失败：" + e.Message;
            }
            return "";
        }

        /// <summary>
        /// Returns a success or failure message either way, and never throws to the caller.
        /// </summary>
        [WebMethod]
        public static string CopySubRecords(int tid, int rid, int newRid)
        {
            string msg;
            try
            {
                Data.CopySubRecords(tid, rid, newRid);
                msg = "操作已成功执行完毕！";
            }
            catch (Exception e)
            {
                msg = "操作失败：" + e.Message;
            }

            return msg;
        }

        /// <summary>
        /// After deleting, ToPage(null) keeps the current index. If the page is now past the end,
        /// ToPage clamps it.
        /// </summary>
        protected void DelObjItem(object sender, EventArgs e)
        {
            string objItem = curObjItem.Value;
            string[] os = objItem.Split('|');
            int tid = int.Parse(os[0]);
            int rid = int.Parse(os[1]);
            Data.delObjItem(tid, rid);
            needUpdatePageVars = true;
            ToPage(null, null);
        }

        protected void Paste(object sender, EventArgs e)
        {
            // Without a stored source this throws instead of returning.
            if (HttpContext.Current.Session["PasteSource"] == null)
            {
                throw new Exception("粘贴失败：找不到粘贴源！");
            }
            string paste = (string)HttpContext.Current.Session["PasteSource"];
            string[] os = paste.Split('|');
            // Fields 2 and 3 of the session value are the template id and the record id.
            int tid = int.Parse(os[2]);
            int rid = int.Parse(os[3]);
            if (os[0] == "clone")
            {
                ObjItem aObjItem = Data.CloneObjItem(tid, rid);
                Templet t = Templets.getTempletById(tid);
                // If the template has relations with SynAdd false, the client is asked whether to
                // copy sub-records. The question names the sub-template only when exactly one such
                // relation exists.
                if (t.Relations != null && t.Relations.Exists(rel => {
                    return rel.SynAdd == false;
                }))
                {
                    List<Relation> rss = t.Relations.FindAll(rel => {
                        return rel.SynAdd == false;
                    });
                    string msg = "复制成功！是否复制关联的子模板记录？";
                    if (rss.Count == 1)
                    {
                        Templet subtemplet = Templets.getTemplet(rss[0].TempletTable);
                        if (subtemplet != null)
                        {
                            msg = "复制成功！是否复制其 " + subtemplet.Name + "？";
                        }
                    }
                    ScriptManager.RegisterStartupScript(upObjs, GetType(), "AskScript",
                        "askCopySubRecords(" + tid + "," + rid + "," + aObjItem.ID + ",'" + msg + "');", true);
                }
                // The new copy is indexed at the current page position.
                Data.AddObjIndex(aObjItem.TempletId, aObjItem.ID, setting.PageIndex, setting.PageSize);
            }
            else if (setting.Way == GettingDataWay.Templet)
            {
                Data.AddObjIndex(tid, rid, setting.PageIndex, setting.PageSize);
                ScriptManager.RegisterStartupScript(upObjs, GetType(), "afterPaste", "$('#pasteSource').val('');", true);
            }
            else
            {
                throw new Exception("不支持的操作！");
            }
            needUpdatePageVars = true;
            ToPage(null, null);
            // A cut source is cleared after use so it can be pasted only once. A clone source
            // stays in the session and can be pasted again.
            if (os[0] == "cut")
            {
                HttpContext.Current.Session.Remove("PasteSource");
                pasteSource.Value = "";
            }
        }

        protected void toEdit(object sender, EventArgs e)
        {
            string objItem = curObjItem.Value;
            string[] os = objItem.Split('|');
            // Passes the tid and rid straight from the hidden field into the edit URL.
            Response.Redirect("edit.aspx?tid=" + os[0] + "&rid=" + os[1]);
        }

        protected void ShowObjAttributes(object sender, EventArgs e)
        {
            string objItem = curObjItem.Value;
            string[] os = objItem.Split('|');
            int tid = int.Parse(os[0]);
            int rid = int.Parse(os[1]);
            Templet t = Templets.getTempletById(tid);
            ObjItem o = Data.getObjItem(tid, rid,true);

            string identText = Data.getIdenString(t, o, false, false);
            lIden.Text = identText;
            attr.Title = Util.ClearHtmlTages(identText, false) + " 属性";         
           
            hlTemplet.Text = t.Name;
            hlTemplet.NavigateUrl = @"View.aspx?tid=" + tid;
            // The directory row is shown only when the template's DefaultDir is 0 or more. Without
            // browse permission the name is masked as "***" and the link is disabled.
            liDir.Visible = t.DefaultDir >= 0;
            if (liDir.Visible)
            {
                if (Power.chkDirPower(o.DirId, OperatePower.Browsing))
                {
                    Dir d = Dirs.getDirById(o.DirId);
                    hlDir.Text = d.DirName;
                    hlDir.NavigateUrl = "dir.aspx?id=" + o.DirId;
                }
                else
                {
                    hlDir.Text = "***";
                    hlDir.NavigateUrl = "dir.aspx?id=" + o.DirId;
                    hlDir.Enabled = false;
                }
            }
            lBuilder.Text = Users.getDisplayName(o.Builder);
            lModified.Text = Users.getDisplayName(o.LastMender) + " 于 " + o.LastModified.ToString("f");
            // The security level picks an image file by number.
            imgSeclevel.ImageUrl = "images/sec" + o.SecLevel + ".gif";
            attr.Show();
        }

        protected void ShowOnly(object sender, EventArgs e)
        {
            // postEventArgumentID is the "__EVENTARGUMENT" form key, which carries the value the
            // client's showOnly call posted. Non-numeric values are ignored.
            string rid = Request.Form[postEventArgumentID];
            int r;
            if (int.TryParse(rid, out r))
            {
                velleno.Model.getData_setting s = Data.getReaderOnlyFor(r);
                ui.toShowData(s);
            }
        }
    }
}
