/*
 * Lists records as thumbnails, one page at a time, based on a reader setting. On first load,
 * `Page_Load` builds the setting from the request, checks access, sets up the toolbar and calls
 * `ToPage`. On postbacks it restores the setting from ViewState key "r". `ToPage` fetches one page
 * through `Data.getObjItems`, updates the pager and client script, writes the setting back to
 * ViewState and renders items with `showObjItems`. Sort, page-size, delete and paste handlers
 * change the setting and then call `ToPage`. A second class, `player`, only stamps the database
 * type on its body element.
 */
using System;
using System.Collections;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using System.Collections.Generic;
using velleno.Utility;
using velleno.Model;
using System.Text;
using System.Security.Permissions;
using System.Web.Services;

namespace velleno {
    public partial class thumb : MyPage, System.Web.SessionState.IRequiresSessionState {
        /// <summary>
        /// Set to true by DelObjItem and Paste so that ToPage recomputes the InSameTemplet pair
        /// even on a postback, since the data set has changed.
        /// </summary>
        bool needUpdatePageVars;
        /// <summary>
        /// True only when tid is numeric and cache=no (any letter case). It stops ToPage from
        /// emitting the views and setFinder client script.
        /// </summary>
        bool noCache;
        /// <summary>
        /// Comes from the request on first load and from ViewState "r" on postbacks. ToPage saves
        /// it back after every call, so page index, size and sort survive between requests.
        /// </summary>
        getData_setting setting;

        protected void Page_Load(object sender, EventArgs e) {
            // Evaluated on every request, postbacks included, because ToPage reads it each time it
            // runs.
            noCache = Util.IsNumeric(Request["tid"]) && string.Equals(Request["cache"], "no", StringComparison.OrdinalIgnoreCase);
            if (!IsPostBack) {
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();

                // Parsed from the query string. Everything below, including the first-page fetch,
                // works on this object.
                setting = ui.getReader(Request);
                int tid;
                // A numeric tid means a single templet view, so templet read power and workflow
                // restrictions are checked before any data is shown.
                if (int.TryParse(Request["tid"], out tid)) {
                    TempletPower tpWgs = Power.getTempletPower(tid);
                    if (tpWgs.MainPower == OperatePower.None)
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    Templet curTemplet= Templets.getTempletById(tid);
                    if (curTemplet.WorkFlow != null && curTemplet.WorkFlow.DataOpera == DataOpera.Enable) 
                        ToShowMsg("不允许直接浏览《" + curTemplet.Name + "》的流程表单数据！", PromptType.Alert);
                } else if (setting.Way == GettingDataWay.Directory) {
                    // A directory reader with no filters is sent to the directory admin page
                    // instead. Response.Redirect(url) ends the response, so the code after it does
                    // not run.
                    if (setting.Filters == null || setting.Filters.Count == 0)
                        Response.Redirect("dir.aspx?id=" + (int)setting.Argument + "&admin=1");
                }
                
                // The stored profile value is only a candidate. PageSize is then read back from
                // the dropdown's selected value.
                Util.TrySetListValue(ddlPagesize, Profile.CommProfile.PagesizeInThumbnail.ToString());
                setting.PageSize = int.Parse(ddlPagesize.SelectedValue);

                if (setting.Way == GettingDataWay.Templet) {
                    // The templet id is taken from the setting's Argument, replacing any tid
                    // parsed from the query string above.
                    tid = ((int)setting.Argument);
                    if (Session["PasteSource"] != null) {
                        // PasteSource is pipe-separated: index 0 is the mode ("clone" or "cut", as
                        // Paste shows), index 2 the source tid and index 3 the source rid. Only a
                        // clone of this same templet, e.g. "clone|x|12|34" on tid 12, is exposed
                        // in the hidden field.
                        string[] sa = ((string)Session["PasteSource"]).Split('|');
                        if (sa[0] == "clone" && sa[2] == tid.ToString())
                            pasteSource.Value = (string)Session["PasteSource"];
                    }

                    searchLink.HRef = "advSearch.aspx?tid=" + tid;
                    // The new-record link and paste button appear only when the user may add to
                    // this templet.
                    ui.SetVisible(Power.Addable(tid, false), appendData, paste);
                    if (appendData.Visible) {
                        appendData.HRef = "edit.aspx?tid=" + tid;
                        appendData.Attributes["title"] = "新建《" + Templets.getAttribute(tid, "Name") + "》";
                    }
                } else
                    ui.SetVisible(false, appendData, paste, searchLink);
                addFavorite.Visible = Sys.EnFavorites;

                Page.Title = setting.Description;

                // Passing btnFirst forces page index 0. This first call also stores InSameTemplet
                // in ViewState, which AddSortMenus below relies on.
                ToPage(btnFirst, null);
                // The setting's hash is handed to the client script as serialHash.
                ClientScript.RegisterStartupScript(GetType(), "setSerial", "var serialHash=" + setting.GetHashCode().ToString() + ";", true);
            } else
                setting = ui.ParseReader((string)ViewState["r"]);
            
            // The sort anchors are created dynamically, so they are rebuilt on every request to
            // keep their ServerClick handlers wired.
            AddSortMenus();
            // These controls post back asynchronously inside the script manager's update panels
            // rather than reloading the page.
            foreach (Control ctl in new Control[] { objAttr, delObjItem, paste })
                s1.RegisterAsyncPostBackControl(ctl);
        }


        /// <summary>
        /// The sender chooses the page: the four buttons and ddlPager move the index. Null, as
        /// passed by DelObjItem and Paste, keeps the current index and just reloads.
        /// </summary>
        protected void ToPage(object sender, EventArgs e) {
            if (sender == btnFirst)
                setting.PageIndex = 0;
            else if (sender == btnPrevious) {
                // Moving back from page 0 is clamped, so the index never goes negative.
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
                        
            int _recordCount;
            // Returns only the current page's items and reports the total count through
            // _recordCount.
            List<ObjItem> objItems = Data.getObjItems(null, setting, null, null, true, out _recordCount);
            // Fresh is cleared after one fetch. The sort handler sets it true just before calling
            // here.
            setting.Fresh = false;                
            int pageCount = ui.getPageCount(_recordCount, setting.PageSize);
            if (_recordCount > 0) {
                // The index can fall outside the range after deletes or a stale Next. For example,
                // with 3 pages and index 5 it becomes Min(5,2)=2, and a negative index becomes 0;
                // the page is then fetched again.
                if (setting.PageIndex < 0 || setting.PageIndex > pageCount - 1) {
                    //一种可能是，这页能有数据，但已不存在，那么就显示最后一页。
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, pageCount - 1));
                    objItems = Data.getObjItems(null, setting, null, null, true, out _recordCount);
                }

                // First and Previous are disabled on page 0; Next and Last are disabled on the
                // final page.
                btnFirst.Enabled = btnPrevious.Enabled = setting.PageIndex != 0;
                btnFirst.CssClass = btnPrevious.CssClass = (setting.PageIndex == 0 ? "disabled" : null);

                btnNext.Enabled = btnLast.Enabled = setting.PageIndex < pageCount - 1;
                btnNext.CssClass = btnLast.CssClass = (setting.PageIndex < pageCount - 1 ? null : "disabled");
                // For example, index 1 of 3 pages with 25 records shows "2/3, 共25项".
                lblCount.Text = string.Format("{0}<span>/</span>{1}<span>,</span> 共<span>{2}</span>项",
                    setting.PageIndex + 1, pageCount, _recordCount);

                ui.GeneratePagerList(ddlPager, pageCount, setting.PageIndex);
                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }

            // The old visibility is kept so that, on a postback where the bar appears or
            // disappears, the client is told to recompute the content height.
            bool displayPagerBar = PagerBar.Visible;
            PagerBar.Visible = pageCount > 1;
            string sc = "";
            if (IsPostBack && PagerBar.Visible != displayPagerBar) sc = "setContentHeight();";

            // The pair is recomputed on first load or after data changes; otherwise the ViewState
            // copy is used. Its Value is used as a templet id by AddSortMenus and setFinder.
            if (!IsPostBack || needUpdatePageVars) {
                KeyValuePair<bool, int> pairVar;
                if (needUpdatePageVars || ViewState["InSameTemplet"] == null) {
                    pairVar = Data.InSameTemplet(setting);
                    ViewState["InSameTemplet"] = pairVar;
                } else
                    pairVar = (KeyValuePair<bool, int>)ViewState["InSameTemplet"];

                // When the items do not share one templet, a filter link is added for each cached
                // templet id. Its client showOnly call leads to the ShowOnly handler.
                if (!IsPostBack && !pairVar.Key) {
                    ICollection<int> hashTids = Data.getCachedTids();
                    if (hashTids.Count > 0) {
                        foreach (int tid in hashTids) {
                            Templet tpt = Templets.getTempletById(tid);
                            if (tpt != null) {
                                HtmlAnchor ha = new HtmlAnchor();
                                ha.HRef = "#";
                                // Names longer than 8 characters are trimmed, and the full name
                                // goes into the tooltip.
                                ha.InnerText = Util.TrimStr(tpt.Name, 8);
                                ha.Attributes["onclick"] = "return showOnly(" + tid + ");";
                                if (ha.InnerText.Length < tpt.Name.Length)
                                    ha.Title = tpt.Name;
                                classify.Controls.Add(ha);
                            }
                        }
                        ui.SetVisible(true, classify, types);
                    }
                }

                // The views string differs by whether all items share a templet, and setFinder
                // gets that templet id only in the shared case.
                if (!noCache) {
                    string sa = pairVar.Key ? "'123456'" : "'134'";
                    sc += "var views = " + sa + ";";
                    if (pairVar.Key) sc += "setFinder(" + pairVar.Value + ");";
                }
            }

            if (sc != "") 
                ScriptManager.RegisterStartupScript(upPager, GetType(), "RunScript", sc, true);

            recordCount.Text = _recordCount.ToString();

            // On async postbacks the pager panel must be refreshed explicitly for the new counts
            // and buttons to appear.
            if (IsPostBack) upPager.Update();

            // Saved after any clamping, so the next postback resumes on the page actually shown.
            ViewState["r"] = ui.ReaderJson(setting);

            showObjItems(objItems);
        }

        /// <summary>
        /// A new page size restarts at page 0 and is saved to the user's profile, so later visits
        /// use it.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e) {
            setting.PageIndex = 0;
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
            Profile.CommProfile.PagesizeInThumbnail = setting.PageSize;
            Profile.Save();
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// Anchor IDs are "_" plus the sort expression, so Substring(1) recovers it. Clicking the
        /// same column again flips the direction; a new column starts Ascending. For example,
        /// clicking "_Name" twice gives Ascending, then Descending.
        /// </summary>
        protected void sort(object sender, EventArgs e) {
            HtmlAnchor ha = (HtmlAnchor)sender;
            string sortWay = ha.ID.Substring(1);
            SortSetting ss = new SortSetting();
            ss.SortExpression = sortWay;
            if (setting.SortSetting != null && setting.SortSetting.SortExpression == ss.SortExpression)
                ss.SortDirection = setting.SortSetting.SortDirection == SortDirection.Descending ? SortDirection.Ascending : SortDirection.Descending;
            else
                ss.SortDirection = SortDirection.Ascending;
            // Only Name and LastModified map to a dedicated value; field-name sorts use None, with
            // the field name kept in SortExpression.
            if (sortWay == SortAccording.Name.ToString())
                ss.According = SortAccording.Name;
            else if (sortWay == SortAccording.LastModified.ToString())
                ss.According = SortAccording.LastModified;
            else
                ss.According = SortAccording.None;
            setting.SortSetting = ss;
            setting.Fresh= true;
            ToPage(btnFirst, null);
            // Runs after ToPage so the highlighted anchor matches the sort now in effect.
            SetCurrentSort();
        }

        /// <summary>
        /// Always offers Name and LastModified. When all items share a templet, it adds that
        /// templet's sortable fields after a divider.
        /// </summary>
        public void AddSortMenus() {
            sub_sort.Controls.Clear();

            HtmlAnchor ha = new HtmlAnchor();
            ha.ID = "_" + SortAccording.Name.ToString();
            ha.InnerText = "名称";
            sub_sort.Controls.Add(ha);
            
            ha = new HtmlAnchor();
            ha.ID = "_" + SortAccording.LastModified.ToString();
            ha.InnerText = "更新时间";
            sub_sort.Controls.Add(ha);

            // Unboxes the pair that ToPage stored, so ToPage must have run at least once for this
            // page state first.
            KeyValuePair<bool,int> pairVar= (KeyValuePair<bool, int>)ViewState["InSameTemplet"];
            if (pairVar.Key) {
                List<Field> fields = Fields.getFields(pairVar.Value,true,true);
                // Removes every Text field, whatever its editor or length, along with File,
                // Signature and Query fields. Only the remaining types are offered for sorting.
                fields.RemoveAll(f => 
                    (f.DataType==DataType.Text && (f.EnEditor
                        || (Sys.DatabaseType==DatabaseType.SQLServer && (f.ContentLen<1 || f.ContentLen>4000))))
                    || f.DataType==DataType.Text || f.DataType==DataType.File || f.DataType==DataType.Signature
                    || f.DataType==DataType.Query
                );
                if (fields.Count > 0) {
                    sub_sort.Controls.Add(new LiteralControl("<div></div>"));
                    fields.ForEach(f => {
                        ha = new HtmlAnchor();
                        ha.ID = "_" + f.FieldName;
                        ha.InnerText = Util.TrimStr(f.Name, 8);
                        sub_sort.Controls.Add(ha);
                    });
                }
            }

            // Every anchor, built-in or field, gets a dummy href and posts back to sort.
            foreach (Control ctl in sub_sort.Controls) {
                if (ctl is HtmlAnchor) {
                    ha = (HtmlAnchor)ctl;
                    ha.HRef = "#";
                    ha.ServerClick += sort;
                }
            }
            SetCurrentSort();
        }

        /// <summary>
        /// Marks the active anchor with a class of "Ascending" or "Descending" and strips the class
        /// from the others.
        /// </summary>
        protected void SetCurrentSort() {
            foreach (Control ctl in sub_sort.Controls) {
                if (ctl is HtmlAnchor) {
                    HtmlAnchor ha = (HtmlAnchor)ctl;
                    if (setting.SortSetting!=null && !string.IsNullOrEmpty(setting.SortSetting.SortExpression) && ha.ID == "_" + setting.SortSetting.SortExpression)
                        ha.Attributes["class"] = setting.SortSetting.SortDirection.ToString();
                    else
                        ha.Attributes.Remove("class");
                }
            }
        }

        /// <summary>
        /// Builds the page's HTML as one string. Templet, power and preview-field lookups are
        /// cached per templet id in hashTpl, so each is done once per render rather than once per
        /// item.
        /// </summary>
        private void showObjItems(List<ObjItem> objItems) {
            Dictionary<int, AboutTemplet> hashTpl = new Dictionary<int, AboutTemplet>();
            StringBuilder sb = new StringBuilder();
            foreach (ObjItem oi in objItems) {
                int curTemplet = oi.TempletId;

                AboutTemplet wgsTpl;
                TempletPower curTempletPower;
                Templet tpt;
                if (!hashTpl.TryGetValue(curTemplet, out wgsTpl)) {
                    curTempletPower = Power.getTempletPower(curTemplet);
                    tpt = Templets.getTempletById(curTemplet);
                    wgsTpl = new AboutTemplet();
                    wgsTpl.Templet = tpt;
                    wgsTpl.TempletPower = curTempletPower;
                    wgsTpl.PreViewField = Templets.getPreviewField(tpt);
                    wgsTpl.AllowAddData = Power.Addable(curTemplet, curTempletPower, false, tpt.WorkFlow);
                    wgsTpl.AllowMainEdit = Power.Addable(curTemplet, curTempletPower, true, tpt.WorkFlow);
                    hashTpl.Add(curTemplet, wgsTpl);
                } else
                    tpt = wgsTpl.Templet;

                sb.Append("<div class='obj'><table><tr><td");
                if (wgsTpl.PreViewField != null) {
                    // The preview value is split on '|' and the first part is split on '#',
                    // keeping the second piece. For example, "a#b.jpg|c#d.jpg" gives "b.jpg"; with
                    // no '#' the img attribute is empty.
                    List<string> lsMed = Util.SplitToList(Util.AsText(oi.Data[wgsTpl.PreViewField]), new char[] { '|' }, false);
                    string value = "";
                    if (lsMed.Count > 0) {
                        lsMed = Util.SplitToList(lsMed[0], new char[] { '#' }, false);
                        if (lsMed.Count > 1) value = lsMed[1];
                    }
                    sb.Append(" img='" + HttpUtility.HtmlEncode(value) + "'></td></tr></table>");
                } else
                    sb.Append(">" + tpt.Name+"</td></tr></table>");


                bool directBrowse = Power.AllowOperate(oi, Operate.Read, wgsTpl.TempletPower,tpt);
                bool directEdit= Power.AllowOperate(oi, Operate.Edit, wgsTpl.TempletPower, tpt);
                bool objEdit = directBrowse && wgsTpl.AllowMainEdit;
                bool enableEShop = Sys.EnableEShop && tpt.EShop;
                // Eight pipe-separated fields: templet id, record id, then six 0/1 flags for read,
                // edit, main edit, add, object edit and e-shop. The handlers below read tid and
                // rid from positions 0 and 1 of curObjItem.
                string attrName = curTemplet + "|" + oi.ID + "|" + (directBrowse ? "1" : "0") +
                    "|" + (directEdit ? "1" : "0") + "|" + (wgsTpl.AllowMainEdit ? "1" : "0") + "|" + (wgsTpl.AllowAddData ? "1" : "0") +
                    "|" + (objEdit ? "1" : "0") + "|" + (enableEShop ? "1" : "0");

                sb.AppendLine("<span attr='" + attrName + "'>" + Data.getIdenString(tpt, oi, false, false) + "</span></div>");
            }

            // The panel's content is replaced, not appended, so items from the previous page are
            // removed.
            objsDiv.ContentTemplateContainer.Controls.Clear();
            objsDiv.ContentTemplateContainer.Controls.Add(new LiteralControl(sb.ToString()));

            if (IsPostBack) 
                objsDiv.Update();
        }

        #region 菜单相关方法//

        /// <summary>
        /// setTimeout with 0 defers InitObjs until the refreshed item markup is in place, passing
        /// the database type.
        /// </summary>
        protected void AttMouseEvent(object sender, EventArgs e) {
            //左键双击/右键单击的状态信息框的延时显示
            ScriptManager.RegisterStartupScript(objsDiv, GetType(), "AttMouseEvent_Objs", "setTimeout(\"InitObjs('" + Sys.DatabaseType.ToString() + "');\",0);", true);
        }

        [WebMethod]
        public static string reIdenObjItem(int tid, int rid, string newIden) {
            try {
                Data.reIdenObjItem(tid, rid, newIden);
            }
            catch(Exception ex) {
                return "操作失败：" + ex.Message;
            }

            return "";
        }

        [WebMethod]
        public static string CopySubRecords(int tid, int rid,int newRid) {
            try {
                Data.CopySubRecords(tid, rid, newRid);
                return "操作已成功执行完毕！";
            } catch (Exception ex) {
                return "操作失败：" + ex.Message;

            }
        }

        /// <summary>
        /// After the delete, the current index is kept and ToPage clamps it if the last page became
        /// empty.
        /// </summary>
        protected void DelObjItem(object sender, System.EventArgs e) {
            string[] n = curObjItem.Value.Split('|');
            int tid = int.Parse(n[0]);
            int rid = int.Parse(n[1]);
            Data.delObjItem(tid, rid);
            needUpdatePageVars = true;
            ToPage(null, null);
        }

        /// <summary>
        /// The clone mode copies the source record. The other mode reindexes the existing record at
        /// the current page position, and only for templet readers.
        /// </summary>
        protected void Paste(object sender, System.EventArgs e) {
            if (HttpContext.Current.Session["PasteSource"] == null)
                throw new Exception("粘贴失败：找不到粘贴源！");

            string[] sa = ((string)HttpContext.Current.Session["PasteSource"]).Split('|');
            int fromTid = int.Parse(sa[2]);
            int fromRid = int.Parse(sa[3]);
            if (sa[0] == "clone") {
                ObjItem newOiItem = Data.CloneObjItem(fromTid, fromRid);
                Templet tplFrom = Templets.getTempletById(fromTid);
                // Only relations without SynAdd lead to the question. With exactly one such
                // relation the prompt names its sub-templet; otherwise a generic question is used.
                if (tplFrom.Relations != null && tplFrom.Relations.Exists(rel=>!rel.SynAdd)) {
                    List<Relation> relLeft = tplFrom.Relations.FindAll(rel => !rel.SynAdd);
                    string sTitle = "复制成功！是否复制关联的子模板记录？";
                    if (relLeft.Count == 1) {
                        Templet tplSub = Templets.getTemplet(relLeft[0].TempletTable);
                        if (tplSub != null) {
                            sTitle = "复制成功！是否复制其 " + tplSub.Name + "？";
                        }
                    }
                    ScriptManager.RegisterStartupScript(objsDiv, GetType(), "AskScript", "askCopySubRecords(" + fromTid + "," + fromRid + "," + newOiItem.ID + ",'" + sTitle + "');", true);
                }
                Data.AddObjIndex(newOiItem.TempletId, newOiItem.ID,setting.PageIndex,setting.PageSize);
            } else {
                if (setting.Way != GettingDataWay.Templet)
                    throw new Exception("不支持的操作！");
                Data.AddObjIndex(fromTid, fromRid,setting.PageIndex,setting.PageSize);
                ScriptManager.RegisterStartupScript(objsDiv, GetType(), "afterPaste", "$('#pasteSource').val('');", true);
            }
            needUpdatePageVars = true;
            ToPage(null, null);
            // A cut source is removed after use so it cannot be pasted twice, while a clone source
            // stays in the session.
            if (sa[0] == "cut") {
                HttpContext.Current.Session.Remove("PasteSource");
                pasteSource.Value = "";
            }
        }

        protected void toEdit(object sender, System.EventArgs e) {
            string[] n = curObjItem.Value.Split(new char[] { '|' });
            Response.Redirect("edit.aspx?tid=" + n[0] + "&rid=" + n[1]);
        }

        /// <summary>
        /// Fills and shows the attribute dialog for the record held in curObjItem.
        /// </summary>
        protected void ShowObjAttributes(object sender, System.EventArgs e) {
            string[] n = curObjItem.Value.Split(new char[] { '|' });
            int tid = int.Parse(n[0]);
            int rid = int.Parse(n[1]);
            Templet tp = Templets.getTempletById(tid);
            ObjItem oi = Data.getObjItem(tid, rid, true, null);

            string sIden = Data.getIdenString(tp, oi, false, false);
            lIden.Text = sIden;
            attr.Title = Util.ClearHtmlTags(sIden, false);

            hlTemplet.Text = tp.Name;
            hlTemplet.NavigateUrl = "View.aspx?tid=" + tid;

            // The directory row appears only when the templet has a default directory. Without
            // read power on it, the name is masked as "***" and the link is disabled.
            liDir.Visible = tp.DefaultDir >= 0;
            if (liDir.Visible) {
                if (Power.chkDirPower(oi.DirId, OperatePower.Read)) {
                    Dir dir = Dirs.getDirById(oi.DirId);
                    hlDir.Text = dir.DirName;
                    hlDir.NavigateUrl = "dir.aspx?id=" + oi.DirId;
                }
                else {
                    hlDir.Text = "***";
                    hlDir.NavigateUrl = "dir.aspx?id=" + oi.DirId;
                    hlDir.Enabled = false;
                }
            }

            lBuilder.Text = Users.getDisplayName(oi.Builder);
            lModified.Text = Users.getDisplayName(oi.LastMender) + " 于 " + oi.LastModified.ToString("f");
            // The CSS class encodes the security level, e.g. level 2 gives "seclev sec2".
            iSeclevel.Attributes["class"] = "seclev sec" + oi.SecLevel;
            attr.Show();
        }
        #endregion

        protected void ShowOnly(object sender, System.EventArgs e) {
            // The postback argument carries the templet id from a showOnly link. A non-numeric
            // value is ignored.
            string v = Request.Form[postEventArgumentID];
            int tid;
            if (int.TryParse(v, out tid)) {
                getData_setting rds = Data.getReaderOnlyFor(tid);
                ui.toShowData(rds);
            }
        }
    }

    public partial class player : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState {
        /// <summary>
        /// In developing mode a random 4-character code is used, otherwise the build stamp.
        /// </summary>
        protected string ver = Sys.IsDeveloping ? Util.RanCode(4): ui.BuildAt;

        protected void Page_Load(object sender, EventArgs e) {
            thebody.Attributes["dbtype"] = Sys.DatabaseType.ToString();
        }

    }
}
