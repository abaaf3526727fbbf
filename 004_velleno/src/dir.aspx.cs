/*
 * Renders one directory as a browsing page: its subdirectories, the shared files stored on disk,
 * and the data records (ObjItem) filed in it. Each list is built as an HTML string and placed in
 * its own UpdatePanel, with a breadcrumb path, paging, sort menus, and popups for directory
 * attributes and per-role permissions. Page_Load picks a mode. File search (filekey) renders only
 * files. The normal first load builds or reuses a getData_setting reader and runs BindFiles,
 * ToPage and BindDirs. On postback the reader is rebuilt from the JSON that ToPage stores in
 * ViewState["r"]. The static WebMethods serve AJAX moves, renames and creation, and report
 * failures as returned strings rather than exceptions.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Web.Services;
using System.Text;
using System.Threading;
using System.IO;
using System.Web.Profile;
using velleno.Model;

namespace velleno
{
    public partial class dir : MyPage, IRequiresSessionState
    {
        /// <summary>
        /// Directory being shown, read from the query key "id". A missing or non-numeric value
        /// becomes 0, which the breadcrumb loop treats as the root.
        /// </summary>
        private int dirid;
        /// <summary>
        /// Set by DelObjItem and Paste so that ToPage recomputes the InSameTemplet result and
        /// re-emits the curDirId/views script during a postback.
        /// </summary>
        private bool needUpdatePageVars; //需要更新页面变量
        /// <summary>
        /// True for "mode=select" (case-insensitive). In this mode ToPage queries no records, and
        /// file entries carry no creator tooltip or adm flag.
        /// </summary>
        private bool selectMode;
        /// <summary>
        /// Reader settings shared by paging, sorting and pasting. It is null until Page_Load
        /// assigns it, so every handler that reads it depends on Page_Load having run earlier in
        /// the same request.
        /// </summary>
        private getData_setting setting = null;

        /// <summary>
        /// Typed view of the current user's profile. It supplies page size, file sort orders and
        /// directory sort orders.
        /// </summary>
        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)this.Context.Profile; }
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
            // Caching and storing are both disabled, so returning to the page always fetches fresh
            // lists.
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();

            // For example, "id=abc" or no id at all both leave dirid at 0.
            if (string.IsNullOrEmpty(Request["id"]) || !int.TryParse(Request["id"], out dirid))
                { dirid = 0; }
            selectMode = "select".Equals(Request["mode"], StringComparison.OrdinalIgnoreCase);
            forselect.Visible = selectMode;

            // Registered on every request, postbacks included, so client script always has
            // publicUrl.
            ScriptManager.RegisterStartupScript(this, this.GetType(), "regurl",
                "var publicUrl='" + Sys.InternetUrl + "';", true);

            // Search mode lists matching files only. It sets curDirId to -1 and returns before the
            // records, directories and sort menu are built.
            if (!string.IsNullOrEmpty(Request["filekey"]))
            {
                this.Page.Title = "文件搜索结果";
                phLocation.Controls.Add(new LiteralControl("文件搜索结果"));
                BindFiles(null, null);
                PagerBar.Visible = false;
                ScriptManager.RegisterStartupScript(upFiles, this.GetType(), "pageVars",
                    "dbType = '" + Sys.DatabaseType + "';var curDirId = -1;", true);

                // These controls must cause partial (async) postbacks even in search mode, so they
                // are registered before the early return.
                Control[] ignores = new Control[] { objAttr, dirPower, dirAttr, bodyAttr,
                paste, aReload, curDirPower, shortcut, delDir, delFile, filesort, delObjItem, types};
                foreach (Control ctl in ignores) { s1.RegisterAsyncPostBackControl(ctl); }

                return;
            }

            if (!IsPostBack)
            {
                if (!Power.chkDirPower(dirid, OperatePower.Read))
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                Dir dir = Dirs.getDirById(dirid);
                if (dir == null) { ToShowMsg("该目录不存在！", PromptType.Alert); }

                if (Session["PasteSource"] != null)
                    pasteSource.Value = (string)Session["PasteSource"];

                // The last reader is reused only when it is a Directory reader for this same
                // directory with no filters. Fresh=false then keeps its sort. Any other reader is
                // replaced by a new one with no sort setting.
                setting = Data.GetLastReader();
                if (setting.Way == GettingDataWay.Directory && (int)setting.Argument == dirid &&
                    (setting.Filters == null || setting.Filters.Count == 0))
                {
                    setting.Fresh = false; //仅刷新排序，仅在不存在检索时
                }
                else
                {
                    setting = new getData_setting(GettingDataWay.Directory, dirid);
                    setting.Description = dir.DirName;
                    setting.SortSetting = null;
                }
                // PageSize is parsed from the dropdown's selected value, not from the profile
                // directly. A profile size the list does not contain therefore leaves whichever
                // item was already selected.
                Util.TrySetListValue(ddlPagesize, Profile.CommProfile.PagesizeInThumbnail.ToString());
                setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
                Users.OperaLog("浏览目录：" + dir.DirName);
                // BindFiles runs before ToPage because ToPage checks whether upFiles received any
                // content before it may redirect to a data view. ToPage also stores
                // ViewState["InSameTemplet"], which AddSortMenus reads later.
                BindFiles(null, null);
                ToPage(btnFirst, null);
                BindDirs(null);

                OperatePower op = Power.getDirPower(dirid);
                // The body attribute control appears only for a non-root directory on which the
                // user has full power.
                bodyAttr.Visible = (dirid > 0 && op == OperatePower.All);
                // Relies on the enum's numeric order, so Write and every higher power pass.
                if ((int)op >= (int)OperatePower.Write)
                {
                    List<Templet> ts = Templets.getTemplets(OperatePower.Write, false);
                    // Only templets with a non-negative DefaultDir and no workflow can add records
                    // straight into a directory.
                    ts.RemoveAll(t=>t.DefaultDir < 0 || t.WorkFlow != null);
                    if (ts.Count > 0)
                    {
                        addData.HRef = "select.aspx?dirid=" + dirid.ToString();
                        // Caps the quick-add menu. With 12 qualifying templets, the loop stops at
                        // 10 links and the "更多…" link to select.aspx is appended.
                        int n = 10;
                        foreach (Templet t in ts)
                        {
                            HtmlAnchor a = new HtmlAnchor();
                            a.HRef = "edit.aspx?tid=" + t.ID + "&dirid=" + dirid.ToString();
                            // Names are trimmed to 8 characters. When trimming shortened a name,
                            // the full name goes into the tooltip.
                            a.InnerText = Util.TrimStr(t.Name, 8);
                            if (a.InnerText.Length < t.Name.Length)
                                a.Title = t.Name;
                            addMenus.Controls.Add(a);
                            if (addMenus.Controls.Count >= n) { break; }
                        }
                        if (ts.Count > addMenus.Controls.Count)
                        {
                            HtmlAnchor a = new HtmlAnchor();
                            a.HRef = "select.aspx?dirid=" + dirid.ToString();
                            a.InnerText = "更多…";
                            addMenus.Controls.Add(a);
                        }
                    }
                    else { addData.Visible = false; }
                    string uploadUrl = "get.aspx?action=upload&photo=false&dirid=" + dirid.ToString();
                    // Choosing a file starts the client ajaxUpload against get.aspx for this
                    // directory. The allowed extensions and the uploaded callback are passed along
                    // with it.
                    fileToUpload.Attributes["onchange"] = "return ajaxUpload(this, '" + uploadUrl + "', window.extFile, uploaded);";
                }
                else
                {
                    // Without write power, the paste, new-directory, add-record and upload
                    // controls are all hidden.
                    ui.SetVisible(false, paste, addDir, addData, upload);
                }

                dirPower.Visible = Sys.EnDirPower;
                curDirPower.Visible = Sys.EnDirPower && op == OperatePower.All;
                addFavorite.Visible = Sys.EnFavorites;

                this.Page.Title = dir.DirName;

                // Builds the breadcrumb by walking ParentID upward and inserting each link at
                // index 0, so the root ends up leftmost. For dir 7 under 3 under 0 the result is 0
                // > 3 > 7. Directories the user cannot read show "***".
                Dir loopDir = dir;
                while (true)
                {
                    HtmlAnchor a = new HtmlAnchor();
                    a.InnerText = Power.chkDirPower(loopDir.ID, OperatePower.Read) ? loopDir.DirName : "***";
                    a.HRef = "dir.aspx?id=" + loopDir.ID.ToString();
                    phLocation.Controls.AddAt(0, a);
                    if (loopDir.ID == 0)
                    {//已到根目录，停止搜索
                        break;
                    }
                    phLocation.Controls.AddAt(0, new LiteralControl("<span class='sep'>></span>"));
                    loopDir = Dirs.getDirById(loopDir.ParentID);
                }
                // selectmode is written as a lowercase JavaScript boolean. serialHash comes from
                // the reader's GetHashCode.
                string vars = "var selectmode=" + selectMode.ToString().ToLower() +
                    ",dbType='" + Sys.DatabaseType + "',serialHash=" + setting.GetHashCode().ToString() +
                    ",extFile='" + Comm.getUploadAllowedExts(false, true) + "';";
                ClientScript.RegisterClientScriptBlock(this.GetType(), "pageVars", vars, true);
            }
            else
            {
                // On postback the reader always comes from ViewState["r"], which ToPage rewrites
                // after each paging.
                setting = ui.ParseReader((string)this.ViewState["r"]); //每次回发重新生成对象，避免读取器过期后报错
            }

            //排序菜单
            AddSortMenus();
            //不使用AsyncPostBackTrigger，因为会导致同一个按钮响应两次事件
            //应该在最后绑定按钮的异步回发事件，否则会有其他按钮已重新生成，这里的调用语句无效，仍然引发整页回发
            Control[] ignores2 = new Control[] { objAttr, dirPower, dirAttr, bodyAttr,
                paste, aReload, curDirPower, shortcut, delDir, delFile, filesort, delObjItem, types};
            foreach (Control ctl in ignores2) { s1.RegisterAsyncPostBackControl(ctl); }
        }

        /// <summary>
        /// Lists files for the current directory, or search hits when filekey is present. The sort
        /// comes from the user's per-directory FileOrders. Each file becomes a span whose id is "F"
        /// plus its ID, and the count goes to countFile, or to upStat when searching.
        /// </summary>
        protected void BindFiles(object sender, EventArgs e)
        {
            FileSort sortArg = Profile.FileOrders.GetOrders(dirid);

            string keywords = Request["filekey"];
            bool searching = !string.IsNullOrEmpty(keywords);
            List<SharedFile> files;
            if (searching)
            {
                bool inDir;
                int dirId;
                // A missing or non-numeric indir becomes -1. Together with the inlower flag it is
                // passed unchanged to the search.
                if (!int.TryParse(Request["indir"], out dirId))
                    { dirId = -1; }
                inDir = "true".Equals(Request["inlower"], StringComparison.OrdinalIgnoreCase);
                files = SharedFiles.getFiles(keywords, dirId, inDir, sortArg);
            }
            else
            {
                files = SharedFiles.getFiles(dirid, sortArg);
            }

            int count = files.Count;
            if (count > 0)
            {
                OperatePower dirPower = Power.getDirPower(dirid);
                string user = this.Page.User.Identity.Name;
                StringBuilder builder = new StringBuilder();
                // Files are expected under AppPath\Files\<DatabaseType>\. Each record is checked
                // against the disk before it is rendered.
                string appPath = Sys.AppPath + @"Files\" + Sys.DatabaseType + @"\";
                // The photo filter applies only in select mode with only=photo. The regex comes
                // from the allowed upload extensions. count starts from files.Count, so files
                // hidden by this filter stay included in it.
                bool onlyPhoto = selectMode && "photo".Equals(Request["only"], StringComparison.OrdinalIgnoreCase);
                Regex phType = onlyPhoto ? new Regex(Comm.getUploadAllowedExts(true, false), RegexOptions.IgnoreCase) : null;
                foreach (SharedFile f in files)
                    if (!onlyPhoto || phType.IsMatch(f.FileName))
                    {
                        FileInfo finfo = new FileInfo(appPath + f.FileName);
                        if (finfo.Exists)
                        {
                            if (selectMode)
                                builder.Append("<div class='obj file'><div><p>" + Util.FormatSize(finfo.Length) + "</p></div>" +
                                "<span id='F" + f.ID + "' file='" + f.FileName + "'");
                            else
                            {
                                builder.Append("<div class='obj file'><div title='" + Users.getDisplayName(f.Creator) + " 上传于 " +
                                    Time.getShortTimeText(f.CreateTime) + "'><p>" + Util.FormatSize(finfo.Length) + "</p></div>" +
                                    "<span id='F" + f.ID + "' file='" + f.FileName + "'");
                                // The adm='1' flag is set when the user has full power on the
                                // directory or created the file.
                                if (dirPower == OperatePower.All || f.Creator == user)
                                    builder.Append(" adm='1'");
                            }
                            builder.Append(">" + Util.ToHtml(f.Name) + "</span></div>");
                        }
                        else
                        {//本来不应该出现，因为服务器端删除记录时会同时删除文件，但人为操作可能有遗漏
                            SharedFiles.DelFile(f);
                            // Keeps the displayed total equal to the files actually rendered after
                            // the missing record is deleted.
                            count--;
                        }
                    }
                // The container is cleared first, so repeated calls from Paste, DelFile and
                // SortFiles replace the list instead of appending to it.
                upFiles.ContentTemplateContainer.Controls.Clear();
                upFiles.ContentTemplateContainer.Controls.Add(new LiteralControl(builder.ToString()));
                if (searching)
                {
                    upStat.ContentTemplateContainer.Controls.Clear();
                    upStat.ContentTemplateContainer.Controls.Add(new LiteralControl(count.ToString() + "个文件"));
                }
                else { countFile.Text = count.ToString() + "个文件，"; }
            }
            else
            {
                if (searching)
                {
                    upStat.ContentTemplateContainer.Controls.Clear();
                    upStat.ContentTemplateContainer.Controls.Add(new LiteralControl("没有搜索到文件"));
                }
                else { countFile.Text = ""; }
            }
            upFiles.Update();
            upStat.Update();
        }

        //重新生成目录列表
        private void BindDirs(int? toReloadDir)
        {
            // Rebuilds the subdirectory list. A non-null toReloadDir on postback also tells the
            // parent frame's tree to reload that directory.
            upDirs.ContentTemplateContainer.Controls.Clear();
            SortSetting sortArg;
            // ViewState["TempSort"] is set by sort() for a name or time sort and overrides the
            // stored directory order for later postbacks.
            if (this.ViewState["TempSort"] == null)
                { sortArg = Dirs.getDirSort(dirid, Profile.DirOrders); }
            else
                { sortArg = (SortSetting)(this.ViewState["TempSort"]); }

            List<Dir> dirs = Dirs.getSubDirs(dirid, sortArg);
            // subAdmin starts from write power on the current directory and turns true if any
            // subdirectory grants full power. On first load it decides whether popups p1 and p2
            // are shown.
            bool subAdmin = Power.chkDirPower(dirid, OperatePower.Write);
            StringBuilder sb = new StringBuilder();
            foreach (Dir d in dirs)
            {
                // The "D" prefix matches the id format that AddDir returns to the client.
                sb.Append("<div class='obj dirbg'><div></div><span id='D" + d.ID.ToString() + "'");
                if (Power.chkDirPower(d.ID, OperatePower.All))
                {
                    sb.Append(" adm='1'");
                    subAdmin = true;
                }
                sb.Append(">" + Util.ToHtml(d.DirName) + "</span></div>");
            }
            upDirs.ContentTemplateContainer.Controls.Add(new LiteralControl(sb.ToString()));
            countDir.Text = dirs.Count.ToString();
            if (!IsPostBack)
                { ui.SetVisible(subAdmin, p1, p2); }
            else //回发
            {
                if (toReloadDir != null)
                {
                    //对于根目录的修改，也当成子目录修改刷新框架
                    ScriptManager.RegisterStartupScript(upDirs, this.GetType(), "UpdateDirTree",
                        "parent.leftFrame.reloadTree(" + toReloadDir.Value + ");", true);
                }
                upDirs.Update();
                upStat.Update();
            }
        }

        /// <summary>
        /// Pages through the records of the current reader and refreshes the pager, counts and
        /// record panel. It stores the reader in ViewState["r"] for the next postback.
        /// </summary>
        protected void ToPage(object sender, EventArgs e)
        {
            string vars = "";
            // The InSameTemplet check runs only on first load or after a delete or paste.
            // Otherwise its cached ViewState result is reused.
            if (!IsPostBack || needUpdatePageVars)
            {
                KeyValuePair<bool, int> result;
                if (needUpdatePageVars || this.ViewState["InSameTemplet"] == null)
                {
                    result = Data.InSameTemplet(setting);
                    this.ViewState["InSameTemplet"] = result;
                }
                else { result = (KeyValuePair<bool, int>)this.ViewState["InSameTemplet"]; }
                if (!IsPostBack)
                {
                    if (result.Key)
                    {
                        // Automatic redirect to a data view happens only when every record shares
                        // one templet, the directory is not the root, admin is not "1", and
                        // BindFiles rendered nothing.
                        if (dirid > 0 && Request["admin"] != "1" && upFiles.ContentTemplateContainer.Controls.Count == 0)
                        {//目录下不存在文件时才能智能选择更好的浏览方式（因为单纯浏览文件需要在缩略图方式下）
                            Templet t = Templets.getTempletById(result.Value);
                            DataViews viewModel = ui.getDefaultView(t);
                            if (viewModel != DataViews.HideAll)
                            {
                                // The reader is saved before leaving so that a later
                                // GetLastReader, as Page_Load calls, can pick it up again.
                                Data.SetLastReader(setting);
                                ui.ToViewPage(viewModel);
                            }
                        }
                    }
                    else
                    {
                        // When records come from several templets, one link per cached templet id
                        // calls the client showOnly with that id. Ids with no templet are skipped.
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
                            ui.SetVisible(true, classify, types);
                        }
                    }
                }

                string iscurtid = result.Key ? "'123456'" : "'134'";
                vars += "var curDirId = " + dirid + ", views = " + iscurtid + ";";
            }

            // sender names the pager control that was used. A null sender, as from DelObjItem and
            // Paste, keeps the current page index.
            if (sender == btnFirst) setting.PageIndex = 0;
            else if (sender == btnPrevious)
            {
                setting.PageIndex--;
                if (setting.PageIndex < 0) setting.PageIndex = 0;
            }
            else if (sender == btnNext) setting.PageIndex++;
            else if (sender == btnLast) setting.PageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
            else if (sender == ddlPager) setting.PageIndex = int.Parse(ddlPager.SelectedValue);

            int count = 0;
            // In select mode no record query runs, so count stays 0 and the list is empty.
            List<ObjItem> objItems = selectMode ? new List<ObjItem>() :
                Data.getObjItems(null, setting, null, null, true, out count);

            int pages = ui.getPageCount(count, setting.PageSize);
            if (count > 0)
            {
                // An out-of-range index is clamped and the data re-queried. With 4 pages, an index
                // of 4 (for example after Next, or after the last page lost its records) becomes
                // 3.
                if (setting.PageIndex < 0 || setting.PageIndex > pages - 1)
                {
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, pages - 1));
                    objItems = Data.getObjItems(null, setting, null, null, true, out count);
                }
                // Edge buttons are both disabled and given the "disabled" class. At index 0 of 3
                // pages, First/Previous are off and Next/Last are on.
                btnFirst.Enabled = btnPrevious.Enabled = (setting.PageIndex != 0);
                btnFirst.CssClass = btnPrevious.CssClass = (setting.PageIndex != 0) ? null : "disabled";
                btnNext.Enabled = btnLast.Enabled = (setting.PageIndex < pages - 1);
                btnNext.CssClass = btnLast.CssClass = (setting.PageIndex < pages - 1) ? null : "disabled";
                lblCount.Text = (setting.PageIndex + 1) + "<span>/</span>" + pages +
                    "<span>,</span> 共<span>" + count + "</span>项";
                ui.GeneratePagerList(ddlPager, pages, setting.PageIndex);
                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }
            bool origVisible = PagerBar.Visible;
            // The pager is shown only when there is more than one page.
            PagerBar.Visible = pages > 1;
            if (IsPostBack && PagerBar.Visible != origVisible) //解决在最后一页删除记录后变成只有一页，且滚动条无变化的问题
                vars += "setContentHeight();";

            if (vars != "") ScriptManager.RegisterStartupScript(upPager, this.GetType(), "RunScript", vars, true);

            countObj.Text = count.ToString();
            if (IsPostBack)
            {
                upPager.Update();
                upStat.Update();
            }

            // Must run after PageIndex is final, because Page_Load rebuilds setting from this
            // value on the next postback.
            this.ViewState["r"] = ui.ReaderJson(setting);

            showObjItems(objItems);
        }

        /// <summary>
        /// The event argument must parse as a templet id. Otherwise nothing happens. A valid id
        /// switches to a data view of that templet only.
        /// </summary>
        protected void ShowOnly(object sender, EventArgs e)
        {
            string arg = Request.Form[postEventArgumentID];
            int tid;
            if (int.TryParse(arg, out tid))
            {
                getData_setting st = Data.getReaderOnlyFor(tid);
                ui.toShowData(st);
            }
        }

        protected void PageSizeChanged(object sender, EventArgs e)
        {
            // A new page size always restarts at the first page, and the size is saved to the
            // profile before paging.
            setting.PageIndex = 0;
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
            //每页记录数量统一认为是主模板的配置，为方便称呼，这里直接用缩略图
            Profile.CommProfile.PagesizeInThumbnail = setting.PageSize;
            Profile.Save();
            ToPage(btnFirst, null);
        }

        /// <summary>
        /// Each sort anchor's ID is "_" plus the sort expression. Clicking the same expression
        /// again flips the direction, and a new one starts ascending. Clicking "_Name" twice gives
        /// Ascending, then Descending.
        /// </summary>
        protected void sort(object sender, EventArgs e)
        {
            HtmlAnchor a = (HtmlAnchor)sender;
            string s = a.ID.Substring(1);
            SortSetting ss = new SortSetting();
            ss.SortExpression = s;
            if (setting.SortSetting != null && setting.SortSetting.SortExpression == ss.SortExpression)
                ss.SortDirection = (setting.SortSetting.SortDirection == SortDirection.Descending) ? SortDirection.Ascending : SortDirection.Descending;
            else
                ss.SortDirection = SortDirection.Ascending;
            if (s == SortAccording.Name.ToString()) { ss.According = SortAccording.Name; }
            else if (s == SortAccording.CreationTime.ToString()) { ss.According = SortAccording.CreationTime; }
            else { ss.According = SortAccording.Field; }
            setting.SortSetting = ss;
            setting.Fresh = true;
            // Name and creation-time sorts also apply to subdirectories. They are cached in
            // ViewState and sent to the client SaveDirOrder as "According|Direction", for example
            // "Name|Ascending". Field sorts affect only the records.
            if (ss.According == SortAccording.Name || ss.According == SortAccording.CreationTime)
            {
                this.ViewState["TempSort"] = ss; //缓存条件和排序方式
                BindDirs(null);
                ScriptManager.RegisterStartupScript(upSortMenus, this.GetType(), "SaveOrder",
                    "SaveDirOrder('" + ss.According + "|" + ss.SortDirection + "');", true);
            }
            ToPage(btnFirst, null);
            SetCurrentSort();
        }

        /// <summary>
        /// Rebuilt on every request, because dynamically created anchors must exist again on
        /// postback for their ServerClick handler, sort, to fire. It needs
        /// ViewState["InSameTemplet"], which ToPage sets on first load.
        /// </summary>
        public void AddSortMenus()
        {
            sub_sort.Controls.Clear();
            HtmlAnchor a = new HtmlAnchor();
            a.ID = "_" + SortAccording.Name.ToString();
            a.InnerText = "名称";
            sub_sort.Controls.Add(a);
            a = new HtmlAnchor();
            a.ID = "_" + SortAccording.CreationTime.ToString();
            a.InnerText = "更新时间";
            sub_sort.Controls.Add(a);
            KeyValuePair<bool, int> result = (KeyValuePair<bool, int>)this.ViewState["InSameTemplet"];
            if (result.Key)
            {
                List<Field> fields = Fields.getFields(result.Value, true, true);
                // Text fields are dropped when they use the editor or, on Oracle, when ContentLen
                // is outside 1..4000. A length of 5000 is dropped, 200 is kept. Signature, File,
                // Photo and Query fields are always dropped.
                fields.RemoveAll(f => f.DataType == DataType.Text ?
                    (f.EnEditor || (Sys.DatabaseType == DatabaseType.Oracle && (f.ContentLen < 1 || f.ContentLen > 4000))) :
                    (f.DataType == DataType.Signature || f.DataType == DataType.File ||
                    f.DataType == DataType.Photo || f.DataType == DataType.Query));
                if (fields.Count > 0)
                {
                    // An empty div separates the two fixed entries from the field entries.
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
            // Handlers and href are attached in one pass, covering the fixed anchors and the field
            // anchors alike.
            foreach (Control con in sub_sort.Controls)
                if (con is HtmlAnchor)
                {
                    a = (HtmlAnchor)con;
                    a.HRef = "#";
                    a.ServerClick += new EventHandler(sort);
                }
            SetCurrentSort();
        }

        /// <summary>
        /// The anchor for the current expression gets a class equal to the direction name,
        /// Ascending or Descending. Every other anchor has its class removed.
        /// </summary>
        protected void SetCurrentSort()
        {
            foreach (Control ctl in sub_sort.Controls)
                if (ctl is HtmlAnchor)
                {
                    HtmlAnchor a = (HtmlAnchor)ctl;
                    if (setting.SortSetting != null && !string.IsNullOrEmpty(setting.SortSetting.SortExpression) &&
                        a.ID == "_" + setting.SortSetting.SortExpression)
                        a.Attributes["class"] = setting.SortSetting.SortDirection.ToString();
                    else
                        a.Attributes.Remove("class");
                }
        }

        private void showObjItems(List<ObjItem> objItems)
        {
            // Templet, power and preview-field lookups are done once per templet id and reused for
            // every record of that templet.
            Dictionary<int, AboutTemplet> atDic = new Dictionary<int, AboutTemplet>();
            StringBuilder builder = new StringBuilder();
            foreach (ObjItem item in objItems)
            {
                int tid = item.TempletId;
                AboutTemplet at;
                if (!atDic.TryGetValue(tid, out at))
                {
                    TempletPower tplPower = Power.getTempletPower(tid);
                    Templet templet = Templets.getTempletById(tid);
                    at = new AboutTemplet();
                    at.Templet = templet;
                    at.TempletPower = tplPower;
                    at.PreViewField = Templets.getPreviewField(templet);
                    at.AllowAddData = Power.Addable(tid, tplPower, false, templet.WorkFlow);
                    at.AllowMainEdit = Power.Addable(tid, tplPower, true, templet.WorkFlow);
                    atDic[tid] = at;
                }

                Templet t = at.Templet;
                builder.Append("<div class='obj'><table><tr><td");
                if (at.PreViewField != null)
                {
                    // The preview value is split on '|', and the first part is split on '#'. The
                    // second piece becomes the image source, so "a#b.jpg|c#d.jpg" gives "b.jpg".
                    // Anything with fewer pieces gives an empty source.
                    List<string> srcs = Util.SplitToList(
                        Util.AsText(item.Data[at.PreViewField]), new char[] { '|' }, false);
                    string src = "";
                    if (srcs.Count > 0)
                    {
                        srcs = Util.SplitToList(srcs[0], new char[] { '#' }, false);
                        if(srcs.Count > 1) src = srcs[1];
                    }
                    builder.Append(" img='" + HttpUtility.HtmlEncode(src) + "'></td></tr></table>");
                }
                else
                {
                    builder.Append(">" + t.Name + "</td></tr></table>");
                }

                bool vrd = Power.AllowOperate(item, Operate.Read, at.TempletPower, t);
                bool vwr = Power.AllowOperate(item, Operate.Edit, at.TempletPower, t);
                var addable = at.AllowMainEdit;
                // Delete requires both read permission and main-edit permission.
                var vdel = vrd && addable;
                bool vcart = Sys.EnableEShop && t.EShop;
                // The client reads eight '|'-separated fields: tid, record id, read, edit,
                // main-edit, add, delete and cart, each 1 or 0. Templet 5, record 12, with read
                // and edit only, gives "5|12|1|1|0|0|0|0".
                string perm = tid + "|" + item.ID
                    + "|" + (vrd ? "1" : "0") + "|" + (vwr ? "1" : "0")
                    + "|" + (at.AllowMainEdit ? "1" : "0") + "|" + (at.AllowAddData ? "1" : "0")
                    + "|" + (vdel ? "1" : "0") + "|" + (vcart ? "1" : "0");
                builder.AppendLine("<span attr='" + perm + "'>" + Data.getIdenString(t, item, false) + "</span></div>");
            }

            upObjs.ContentTemplateContainer.Controls.Clear();
            upObjs.ContentTemplateContainer.Controls.Add(new LiteralControl(builder.ToString()));
            // Update is only called on postback. On first load the panel renders with the page.
            if (IsPostBack)
                upObjs.Update();
        }

        /// <summary>
        /// Registers the client init script that matches the panel raising the event. Objects,
        /// directories and files each have their own key, so they do not overwrite each other.
        /// </summary>
        protected void AttMouseEvent(object sender, EventArgs e)
        {
            if (sender == upObjs)
            {
                ScriptManager.RegisterStartupScript(upObjs, this.GetType(), "AttMouseEvent_Objs", "InitObjs();", true);
            }
            else if (sender == upDirs)
            {
                ScriptManager.RegisterStartupScript(upDirs, this.GetType(), "AttMouseEvent_Dirs", "InitDirs();", true);
            }
            else if (sender == upFiles)
            {
                ScriptManager.RegisterStartupScript(upFiles, this.GetType(), "AttMouseEvent_Files", "InitFiles();", true);
            }
        }


        //新建目录
        [WebMethod]
        public static string AddDir(string name, int dirid)
        {
            try
            {
                // On success the client receives "D" plus the new id, the same id format BindDirs
                // gives directory spans. On failure it receives a message string instead.
                string s = "D";
                int newid = Dirs.addDir(name, dirid);
                string str = s + newid.ToString();
                ui.ClearNavMenuCache();
                return str;
            }
            catch (Exception err)
            {
                return "新建目录失败：" + err.Message;
            }
        }

        //移动记录至目录
        [WebMethod]
        public static string MoveObjToDir(int dirid, int tid, int rid)
        {
            try
            {
                // The client treats "1" as success. Any other text is an error message.
                Data.MoveToDir(rid.ToString(), tid, dirid);
                return "1";
            }
            catch (Exception err)
            {
                return "操作失败：" + err.Message;
            }
        }

        //移动目录至目录
        [WebMethod]
        public static string MoveDirToDir(int dirTar, int dirSrc)
        {
            try
            {
                Dirs.MoveDir(dirSrc, dirTar);
                return "1";
            }
            catch (Exception err)
            {
                return "操作失败：" + err.Message;
            }
        }

        //移动文件至目录
        [WebMethod]
        public static string MoveFileToDir(int dirTar, int fileid)
        {
            try
            {
                SharedFiles.MoveFile(fileid, dirTar);
                return "1";
            }
            catch (Exception err)
            {
                return "操作失败：" + err.Message;
            }
        }

        protected void DelDir(object sender, EventArgs e)
        {
            // curId holds the id of the directory selected on the client.
            int idTodel = int.Parse(curId.Value);
            Dirs.delDir(idTodel);
            //删除对应的目录排序规则
            Sys.DirOrders.RemoveOrders(idTodel);
            Sys.Save();
            // The profile is read on the request thread and captured, so the background thread
            // never touches the page's Context.
            ProfileCommon pc = Profile;
            //因为只有当前用户的排序被移除，其他用户登录时重新加载配置不会出现失效的对象
            Thread thread = new Thread(new ThreadStart(() =>
            {
                ProfileInfoCollection ps = ProfileManager.GetAllProfiles(ProfileAuthenticationOption.All);
                foreach (ProfileInfo pi in ps)
                {
                    ProfileCommon current = pc.GetProfile(pi.UserName);
                    if (current.DirOrders.RemoveOrders(idTodel)) current.Save();
                }
                ui.ClearNavMenuCache();
            }));
            thread.Start();

            // Passing dirid makes BindDirs ask the parent frame to reload the tree for the current
            // directory.
            BindDirs(dirid);
        }

        [WebMethod]
        public static string RenameDir(int dirid, string newName)
        {
            try
            {
                Dirs.RenameDir(dirid, newName);
                ui.ClearNavMenuCache();
            }
            catch (Exception err)
            {
                return "目录重命名失败：" + err.Message;
            }
            // An empty string means success.
            return "";
        }

        [WebMethod]
        public static string RenameFile(int fileId, string newName)
        {
            try
            {
                // The name returned by RenameFile, not the requested one, is escaped and sent back
                // inside a JavaScript object literal.
                newName = SharedFiles.RenameFile(fileId, newName);
                return "{Success:true, NewName:'" + ui.ProcessMsgForJs(newName) + "'}";
            }
            catch (Exception err)
            {
                return "{Success:false, Msg:'文件重命名失败：" + ui.ProcessMsgForJs(err.Message) + "'}";
            }
        }

        [WebMethod]
        public static string reIdenObjItem(int tid, int rid, string newIden)
        {
            try
            {
                Data.reIdenObjItem(tid, rid, newIden);
            }
            catch (Exception err)
            {
                return "操作失败：" + err.Message;
            }
            return "";
        }

        [WebMethod]
        public static string CopySubRecords(int tid, int rid, int newRid)
        {
            try
            {
                // The arguments line up with the askCopySubRecords call that Paste emits: templet,
                // source record and new record.
                Data.CopySubRecords(tid, rid, newRid);
                return "操作已成功执行完毕！";
            }
            catch (Exception err)
            {
                return "操作失败：" + err.Message;
            }
        }

        protected void DelObjItem(object sender, EventArgs e)
        {
            // curObjItem holds "tid|rid". needUpdatePageVars and a null sender make ToPage
            // re-check the templets and stay on the current page, clamping it if that page became
            // empty.
            string[] tr = curObjItem.Value.Split('|');
            int tid = int.Parse(tr[0]);
            int rid = int.Parse(tr[1]);
            Data.delObjItem(tid, rid);
            needUpdatePageVars = true;
            ToPage(null, null);
        }

        protected void Paste(object sender, EventArgs e)
        {
            if (HttpContext.Current.Session["PasteSource"] == null)
                throw new Exception("粘贴失败：找不到粘贴源！");
            // Format: operation|kind|id[|rid]. The operation is "cut" or anything else for copy,
            // and the kind is "dir", "file" or a record. For records, the third and fourth parts
            // are templet id and record id, for example "cut|dir|15" or "copy|obj|5|12".
            string[] paste = ((string)HttpContext.Current.Session["PasteSource"]).Split('|'); //字符串格式“类型|目录|记录标识”
            if (paste[1].ToLower() == "dir")
            {
                int dirSrc = int.Parse(paste[2]);
                // Directories and files are moved for either operation. Only clearing the client
                // field depends on cut.
                Dirs.MoveDir(dirSrc, dirid); //转移：修改源目录父ID，删除源目录在原父目录下的排序规则记录
                if (paste[0] == "cut")
                    ScriptManager.RegisterStartupScript(upDirs, this.GetType(), "afterPaste", "$('#pasteSource').val('');", true);
                BindDirs(dirid);
            }
            else if (paste[1].ToLower() == "file")
            {
                int fileId = int.Parse(paste[2]);
                SharedFiles.MoveFile(fileId, dirid);
                if (paste[0] == "cut")
                    ScriptManager.RegisterStartupScript(upFiles, this.GetType(), "afterPaste", "$('#pasteSource').val('');", true);
                BindFiles(null, null);
            }
            else
            {
                int tid = int.Parse(paste[2]);
                int rid = int.Parse(paste[3]);
                if (paste[0] == "cut")
                {
                    Data.MoveToDir(rid.ToString(), tid, dirid);
                    ScriptManager.RegisterStartupScript(upObjs, this.GetType(), "afterPaste", "$('#pasteSource').val('');", true);
                }
                else  //copy
                {
                    // rid is replaced with the clone's id for AddObjIndex. The original record id
                    // is parsed again from paste[3] for the copy prompt.
                    ObjItem item = Data.CloneObjItem(tid, rid, dirid);
                    rid = item.ID;
                    //复制成功后自动询问是否复制关联的子模板记录
                    Templet t = Templets.getTempletById(tid);
                    // The prompt appears when at least one relation is not SynAdd. With exactly
                    // one such relation, the message names that child templet when it is found.
                    if (t.Relations != null) if (t.Relations.Exists(rel => !rel.SynAdd)) //只要有一个即显示询问复制框
                        {
                            List<Relation> rels = t.Relations.FindAll(rel => !rel.SynAdd);
                            string ask = "复制成功！是否复制关联的子模板记录？";
                            if (rels.Count == 1)//若只有一个子模板，应进一步细化操作
                            {
                                Templet st = Templets.getTemplet(rels[0].TempletTable);
                                if (st != null)
                                    ask = "复制成功！是否复制其 " + st.Name + "？";
                            }
                            ScriptManager.RegisterStartupScript(upObjs, this.GetType(), "AskScript",
                                "askCopySubRecords(" + tid + "," + int.Parse(paste[3]) + "," + item.ID + ",'" + ask + "');", true);
                        }
                }
                //如果粘贴的目录是当前目录，而其已存放了等同新列表页数及总记录数的记录，则需要增加记录数来刷新数据。否则在最后一页粘贴时不会增加记录数。
                Data.AddObjIndex(tid, rid, setting.PageIndex, setting.PageSize);
                needUpdatePageVars = true;
                ToPage(null, null);
            }
            // A cut source is consumed: it is cleared from the session and the hidden field. A
            // copy source stays so it can be pasted again.
            if (paste[0] == "cut")
            {
                HttpContext.Current.Session.Remove("PasteSource");
                pasteSource.Value = "";
            }
        }

        //显示属性窗
        protected void ShowAttributes(object sender, EventArgs e)
        {
            // Fills popup p1 for the directory in curId, including its parent's name and link. The
            // modifier line is shown only when the last editor differs from the creator.
            int dirId = Convert.ToInt32(curId.Value);
            Dir dir = Dirs.getDirById(dirId);
            p1.Title = dir.DirName;
            lDirName.Text = dir.DirName;
            hlParentDir.NavigateUrl = "dir.aspx?id=" + dir.ParentID;
            hlParentDir.Text = Dirs.getDirById(dir.ParentID).DirName;
            dirsCount.Text = Dirs.dirsCount(dirId).ToString();
            buildTime.Text = dir.BuildTime.ToString("g");
            builder.Text = Users.getDisplayName(dir.Builder);
            mender.Visible = dir.LastMender != dir.Builder;
            if (mender.Visible) mender.InnerText = "修改人：\u3000" + Users.getDisplayName(dir.LastMender);
            p1.Show();
        }

        protected void ShowObjAttributes(object sender, EventArgs e)
        {
            // Reads "tid|rid" from curObjItem. The popup title is the record's identifier with
            // HTML tags stripped. The directory row appears only when the templet has a DefaultDir
            // of 0 or more.
            string[] tr = curObjItem.Value.Split('|');
            int tid = int.Parse(tr[0]);
            int rid = int.Parse(tr[1]);
            Templet t = Templets.getTempletById(tid);
            ObjItem item = Data.getObjItem(tid, rid, true, null);
            string iden = Data.getIdenString(t, item, false);
            lIden.Text = iden;
            p3.Title = Util.ClearHtmlTags(iden, false);
            hlTemplet.Text = t.Name;
            hlTemplet.NavigateUrl = "View.aspx?tid=" + tid;
            liDir.Visible = t.DefaultDir >= 0;
            if (liDir.Visible)
            {
                Dir dir = Dirs.getDirById(item.DirId);
                hlDir.Text = dir.DirName;
                hlDir.NavigateUrl = "dir.aspx?id=" + item.DirId;
            }
            lBuilder.Text = Users.getDisplayName(item.Builder);
            lModified.Text = Users.getDisplayName(item.LastMender) + " 于 " + item.LastModified.ToString("f");
            iSeclevel.Attributes["class"] = "seclev sec" + item.SecLevel; //文件密级
            p3.Show();
        }

        //显示目录权限窗
        protected void ShowPower(object sender, EventArgs e)
        {
            // This local dirid is the directory chosen in curId and hides the field of the same
            // name.
            int dirid = Convert.ToInt32(curId.Value);
            Dir dir = Dirs.getDirById(dirid);
            // The role list is filled only once. The anonymous entry is added at the top unless
            // anonymous access is denied.
            if (this.roles.Items.Count == 0)
            {
                this.roles.DataSource = Roles.GetAllRoles();
                this.roles.DataBind();
                if (!Sys.DenyAnonymous)
                    this.roles.Items.Insert(0, new ListItem("匿名用户", "匿名用户"));
                this.roles.SelectedIndex = 0;
            }
            //关闭权限窗或刷新页面都会丢失数据，避免使用this.ViewState，应改用Session

            Dictionary<string, OperatePower> powers = Power.getDirPowerById(dirid);
            // The directory's role→power map lives in Session. RoleChanged, PowerChanged and
            // savePowers all work on this same object until it is saved.
            Session["Powers"] = powers;
            InitPowerByRole();

            p2.Title = dir.DirName + " 权限";
            if (ui.AllowPopHelp("aboutDirPower"))
                p2.RegisterScript(@"ShowPopHelp('aboutDirPower',0);");
            p2.Show();
        }

        //切换角色
        protected void RoleChanged(object sender, EventArgs e) { InitPowerByRole(); }
        /// <summary>
        /// Shows the selected role's stored power, or None if the role has no entry. For a
        /// system-admin role the list is forced to All and disabled.
        /// </summary>
        private void InitPowerByRole()
        {
            if (Session["Powers"] == null)
                throw new Exception("会话超时，请重试！");
            string role = this.roles.SelectedItem.Text;
            Dictionary<string, OperatePower> powers = (Dictionary<string, OperatePower>)Session["Powers"];
            OperatePower p;
            if (!powers.TryGetValue(role, out p)) p = OperatePower.None;
            rblPowers.SelectedValue = p.ToString();
            RolePower rp = Power.getRolePower(role);
            if (rp.SysAdmin) { rblPowers.SelectedValue = OperatePower.All.ToString(); }
            rblPowers.Enabled = !rp.SysAdmin;
        }

        //改变权限
        protected void PowerChanged(object sender, EventArgs e)
        {
            if (Session["Powers"] == null)
                throw new Exception("会话超时，请重新打开页面后再进行操作！");
            string role = this.roles.SelectedItem.Text;
            Dictionary<string, OperatePower> powers = (Dictionary<string, OperatePower>)Session["Powers"];
            // Edits the session map in place, and nothing is saved here. A stored role set below
            // Read is removed, and an absent role set to None is not added.
            OperatePower op = (OperatePower)Enum.Parse(typeof(OperatePower), rblPowers.SelectedValue);
            if (powers.ContainsKey(role))
            {
                if (op < OperatePower.Read) { powers.Remove(role); }
                else { powers[role] = op; }
            }
            else
            {
                if (op > OperatePower.None) powers.Add(role, op);
            }
        }

        //保存权限
        protected void savePowers(object sender, EventArgs e)
        {
            if (Session["Powers"] == null)
                throw new Exception("会话超时，请重新打开页面后再进行操作！");
            // Writes the edited session map to the directory in curId. applyToChildren is passed
            // along with it.
            Power.saveDirPower(int.Parse(curId.Value), (Dictionary<string, OperatePower>)Session["Powers"],
                applyToChildren.Checked);
        }

        //生成目录快捷方式
        protected void AddShortcut(object sender, EventArgs e)
        {
            int dirid = int.Parse(curId.Value);
            Dir dir = Dirs.getDirById(dirid);
            // The shortcut stores a fresh Directory reader, labelled with the directory name, for
            // the directory in curId.
            getData_setting readerSetting = new velleno.Model.getData_setting(GettingDataWay.Directory, dirid);
            readerSetting.Description = dir.DirName;

            ui.AddShortcut(new velleno.Model.Shortcut(dir.DirName, readerSetting));
        }

        //删除文件
        protected void DelFile(object sender, EventArgs e)
        {
            int curFileId = int.Parse(curId.Value);
            // The post event argument is passed to DelFile as its types value alongside the file
            // id.
            string types = Request[postEventArgumentID];
            SharedFiles.DelFile(curFileId, types);
            BindFiles(null, null);
        }

        //排序文件
        protected void SortFiles(object sender, EventArgs e)
        {
            string by = Request[postEventArgumentID];
            try
            {
                // Same toggle as the record sort: the same column flips direction and a new column
                // starts ascending. A name that is not a FileSortBy, or any later failure, is
                // turned into one generic error.
                FileSortBy sortAcrd = (FileSortBy)Enum.Parse(typeof(FileSortBy), by);
                FileSort f = Profile.FileOrders.GetOrders(dirid);
                FileSort newSort;
                if (sortAcrd == f.SortAccording)
                    newSort = new FileSort(sortAcrd,
                        f.SortDirection == SortDirection.Ascending ? SortDirection.Descending :
                        SortDirection.Ascending);
                else
                    newSort = new FileSort(sortAcrd, SortDirection.Ascending);
                Profile.FileOrders.SetOrders(dirid, newSort);
                Profile.Save();
                BindFiles(null, null);
            }
            catch
            {
                throw new Exception("操作参数错误！");
            }
        }

        //复制文件到临时目录并返回临时文件夹对象
        [WebMethod]
        public static string SelectFiles(string ids)
        {
            try
            {
                // ids is passed through unchanged. A non-null result is returned as JSON, and null
                // or an exception is returned as a failure message.
                object clientFile = Dirs.CopyAsTempFile(ids); //复制临时文件，返回的文件夹对象将在客户端用于插入编辑器中
                if (clientFile != null)
                    return Util.ToJson(clientFile);
                else
                    return "操作失败，未能选取文件！";
            }
            catch (Exception err)
            {
                return "操作失败：" + err.Message;
            }
        }
    }
}
