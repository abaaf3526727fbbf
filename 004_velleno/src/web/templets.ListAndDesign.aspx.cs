/*
 * Code-behind for a page that lists templets (data tables) and folders, and edits their layout,
 * sorting, Excel import/export and custom operations. BindTemplets renders the templet tiles as
 * raw HTML into the objsDiv panel, and most handlers that change templets call it again. Postback
 * handlers read the selected templet from curTempletId, the target folder from folderid and event
 * data from Request.Form[postEventArgumentID]. Session carries "SourceTemplet" (the cut or copy
 * source for Paste), "OprCond" (the condition for a custom operation) and "Progress" (the import
 * progress object). The static WebMethods use HttpContext.Current because they run without a page
 * instance.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using velleno.Utility;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;
using System.Text;
using System.IO;
using System.Data.SqlClient;
using velleno.Model;
using velleno.DAL;
using System.Web.Services;
using System.Threading;

namespace velleno.web
{
    public partial class templets : MyPage
    {
        #region 绑定数据表显示列表

        /// <summary>
        /// 绑定数据列表
        /// </summary>
        /// <param name="keyword">筛选关键词</param>
        protected void BindTemplets(string keyword)
        {
            // sb collects the markup for every tile; the whole string is placed into objsDiv at
            // the end as a single LiteralControl.
            StringBuilder sb = new StringBuilder();
            // The same op value and the flag true are what Sort uses to build the session key
            // "Templets_Read_True" or "Templets_All_True" that it removes.
            OperatePower op = (curPageMode == PageMode.DataAdmin) ? OperatePower.Read : OperatePower.All;
            List<Templet> tps = Templets.getTemplets(op, true);
            // A null keyword means a normal listing; any non-null keyword, even an empty one,
            // switches to search mode and the search-results title.
            if (keyword != null)
            {
                if (!string.IsNullOrEmpty(keyword))
                {
                    // Drops every templet whose name fails PinYinMatch against the keyword; an
                    // empty keyword keeps them all but is still treated as a search.
                    tps.RemoveAll(t => !velleno.Utility.Util.PinYinMatch(t.Name, false, keyword));
                }
                Page.Title = ((curPageMode != PageMode.DataCenter) ? Sys.DataCenterText : "设计中心") + " - 搜索结果";
            }
            else
            {
                // Built-in templets are hidden only in the normal listing; search results keep
                // them.
                tps.RemoveAll(t => t.IsBuildIn);
                // The "no templets" prompt is registered only on first load in DataCenter mode
                // when nothing is left and AllowShowPopHelp returns false; the client script also
                // checks that no folder div (div.templetdir) was rendered.
                if (tps.Count == 0 && !IsPostBack && curPageMode == PageMode.DataCenter && !ui.AllowShowPopHelp("templets"))
                {
                    ClientScript.RegisterStartupScript(GetType(), "ShowPrompt", "if($('div.templetdir').length==0)What('noTemplets', '提示');", true);
                }
            }

            // Data-admin mode builds one tile per visible templet, chosen by its permissions, plus
            // a hidden menu of its filter shortcuts.
            if (curPageMode == PageMode.DataAdmin)
            {
                StringBuilder sbfr = new StringBuilder();
                foreach (Templet tp in tps)
                {
                    // A templet whose power is not Visible gets neither a tile nor a filter menu.
                    TempletPower tpp = Power.getTempletPower(tp.ID);
                    if (tpp.Visible)
                    {
                        bool showInDataAdmin = Power.EnDataAdmin(tp.ID, tpp);
                        // The "c" class and checkbox are given only when the templet shows in data
                        // admin, the user is a templet admin and the templet is not protected
                        // against delete.
                        bool seniorOpr = showInDataAdmin && ui.UserContext.TempletAdmin && !Power.Protected(tp, Operate.DEL);
                        string cls = tp.WorkFlow == null ? "obj data" : "obj data wf";
                        // A tile marked adm='1' with a record count is used when data admin is
                        // enabled or read power is int.MaxValue with no read conditions;
                        // Templets.Count runs once for each such tile.
                        if (showInDataAdmin || (tpp.ReadPower == int.MaxValue && tpp.ReadConditions == null))
                        {
                            sb.Append("<div adm='1' class='" + cls + "'><div></div><span tid='" + tp.ID + "'");
                            if (seniorOpr)
                            {
                                sb.Append(" class='c'>" + tp.Name + "<span class='count'>(" + Templets.Count(tp.TableName) + ")</span></span><input type='checkbox' class='r' /></div>");
                            }
                            else
                            {
                                sb.Append(">" + tp.Name + "<span class='count'>(" + Templets.Count(tp.TableName) + ")</span></span></div>");
                            }
                        }
                        else if (Power.Addable(tp.ID, tpp, false))
                        {
                            // A templet that can only be added to gets an add='1' tile without a
                            // record count.
                            sb.Append("<div add='1' class='" + cls + "'><div></div><span tid='" + tp.ID + "'");
                            if (seniorOpr)
                            {
                                sb.Append(" class='c'>" + tp.Name + "</span><input type='checkbox' class='r' /></div>");
                            }
                            else
                            {
                                sb.Append(">" + tp.Name + "</span></div>");
                            }
                        }
                        else
                        {
                            // With neither read nor add rights the tile has no marker attribute,
                            // no count and no checkbox.
                            sb.Append("<div class='" + cls + "'><div></div><span tid='" + tp.ID + "'>" + tp.Name + "</span></div>");
                        }

                        // sb2 holds only this templet's visible filter links, so an empty sb2
                        // means no menu for it.
                        StringBuilder sb2 = new StringBuilder();
                        foreach (Filter flt in tp.Filters)
                        {
                            if (flt.Visible)
                            {
                                // The filter name is URL-encoded in the href but written unencoded
                                // into the title and the onclick text.
                                sb2.Append("<a href='advSearch.aspx?tid=" + tp.ID + "&mode=applyFilter&filterName=" + Server.UrlEncode(flt.Name) + "'");
                                // When TrimStr returns a shorter string, the full name goes into
                                // the title tooltip while the link text shows the trimmed one.
                                string a = Util.TrimStr(flt.Name, 8);
                                if (a.Length < flt.Name.Length)
                                {
                                    sb2.Append(" title='" + flt.Name + "'");
                                }
                                // The onclick returns addShortcut's result, which decides whether
                                // the link navigates.
                                sb2.AppendLine(" onclick=\"return addShortcut('" + flt.Name + "');\">" + a + "</a>");
                            }
                        }
                        // The menu div is named "f" plus the templet ID, e.g. "f7" for templet 7,
                        // and is emitted only when at least one filter is visible.
                        if (sb2.Length > 0)
                        {
                            sbfr.AppendLine("<div id='f" + tp.ID + "' class='hide'>");
                            sbfr.AppendLine(sb2.ToString());
                            sbfr.AppendLine("</div>");
                        }
                    }
                }
                // All menus are written into the filters element in one assignment; the design
                // branch hides that element instead.
                filters.InnerHtml = sbfr.ToString();
            }
            else
            {
                // In design mode every remaining templet gets a selectable tile with class "c" and
                // a checkbox, plus " wf" when it has a workflow.
                foreach (Templet tp in tps)
                {
                    sb.Append("<div class='obj templet" + (tp.WorkFlow == null ? "" : " wf") + "'><div></div><span tid='" + tp.ID + "' class='c'>" + tp.Name + "</span><input type='checkbox' class='r' /></div>");
                }
                filters.Visible = false;
            }
            // Clearing first keeps a second BindTemplets call in the same request from stacking
            // duplicate tiles.
            objsDiv.ContentTemplateContainer.Controls.Clear();
            objsDiv.ContentTemplateContainer.Controls.Add(new LiteralControl(sb.ToString()));
            // Update is called only on postbacks, because on first load the panel renders with the
            // page anyway.
            if (IsPostBack)
            {
                objsDiv.Update();
            }
        }

        /// <summary>
        /// 所属文件夹改变后（覆盖默认文件夹处理）
        /// </summary>
        protected void DirChanged(object sender, EventArgs e)
        {
            // The posted argument is a folder id; int.Parse throws if it is missing or not
            // numeric.
            string dirId = Request.Form[postEventArgumentID];
            aDefaultDir.Attributes["dirid"] = dirId;
            aDefaultDir.InnerText = Dirs.getDirById(int.Parse(dirId)).DirName;
            // Selecting the folder option and clearing rbNone makes the chosen folder the active
            // choice.
            if (!rbDir.Checked)
            {
                rbDir.Checked = true;
            }
            rbNone.Checked = false;
            // After the folder changes, the parent and sub templet lists are rebound for the
            // templet held in curTempletId.
            int tid = Convert.ToInt32(curTempletId.Value);
            Templet tp = Templets.getTempletById(tid);
            List<Templet> tps = Templets.getTemplets();
            BindParentTemplets(tp, tps);
            BindSubTemplets(tp);
        }

        /// <summary>
        /// 移动到文件夹
        /// </summary>
        protected void RemoveTo(object sender, EventArgs e)
        {
            string dirId = Request.Form[postEventArgumentID];
            // Moves the current templet into the posted folder and only shows a message; the tile
            // list is not rebound here.
            Data.MoveToDir(int.Parse(curTempletId.Value), int.Parse(dirId), null);
            dm.RegisterScript("ShowMsgPop('操作成功！');");
        }

        /// <summary>
        /// 生成Excel模板
        /// </summary>
        protected void MakeExcelTemplet(object sender, EventArgs e)
        {
            int _tid = int.Parse(curTempletId.Value);
            // The generated file's name is passed to the client-side down() with the "TempData"
            // location so the browser downloads it.
            FileInfo file = ExcelHelper.MakeExcelTemplet(_tid);
            dm.RegisterScript("down('" + file.Name + "',null,'TempData');");
        }

        /// <summary>
        /// 导出excel
        /// </summary>
        protected void ToExcel(object sender, EventArgs e)
        {
            // A CommandArgument of "0" marks the templet as not exportable; an alert is shown and
            // no file is built.
            if (btnToExcel.CommandArgument == "0")
            {
                dm.RegisterScript("alert('此类数据已被设定为禁止导出！');");
                return;
            }
            int _tid = int.Parse(curTempletId.Value);
            Templet tp = Templets.getTempletById(_tid);
            // NoCondition exports all records, sorted by the templet's default view sort, with the
            // templet name as the description; the last argument passes the SysAdmin flag.
            getData_setting gds = new getData_setting(GettingDataWay.NoCondition, _tid);
            gds.SortSetting = tp.ViewSetting.DefaultSort;
            gds.Description = tp.Name;
            FileInfo file = ExcelHelper.ToExcel(_tid, gds, null, false, ui.UserContext.RolePower.SysAdmin);
            dm.RegisterScript("down('" + file.Name + "',null,'TempData');");
        }

        /// <summary>
        /// 导入记录
        /// </summary>
        /// <param name="tid">要导入的数据类表ID</param>
        /// <param name="fileName">Excel文件名</param>
        /// <param name="updateExisting">是否更新已有记录</param>
        /// <returns></returns>
        [WebMethod]
        public static string ImportExcel(int tid, string fileName, bool updateExisting)
        {
            // Requires at least Edit main power; this relies on the OperatePower values being
            // ordered.
            if (Power.getTempletPower(tid).MainPower < OperatePower.Edit) return "没有权限！";
            // When the record limit is exceeded, no import starts, and the message depends on the
            // license type.
            if (License.OutofRecordLimit())
            {
                if (Sys.LicenseType == LicenseType.违规使用)
                {
                    return "经检查发现，本系统为盗版，不能继续使用！请访问http://www.vendor.example购买正版，获取注册码后进入“系统管理-关于本系统”重新注册。";
                }
                else
                {
                    return "根据系统当前的授权状态，不能添加更多数据！请注册或升级授权以解除此限制。";
                }
            }

            // tempDir is normalised to end in exactly one separator, so that the prefix test below
            // does not match a sibling folder, e.g. "C:\site\Temp2\a.xls" does not start with
            // "C:\site\Temp\".
            string tempDir = Path.GetFullPath(HttpContext.Current.Server.MapPath("~/Temp/")).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            // GetFullPath resolves any ".." in fileName, so a name that ends up outside ~/Temp/
            // fails the StartsWith test and gets the not-found message.
            string path = Path.GetFullPath(HttpContext.Current.Server.MapPath("~/Temp/" + fileName));
            if (!path.StartsWith(tempDir, StringComparison.OrdinalIgnoreCase))
            {
                return "找不到需要导入的Excel文件！";
            }
            string unzipPath = null;
            string excelPath = path;
            // A .zip or .rar upload is extracted into a sibling folder named "D" plus four random
            // characters; if extraction fails, the partial folder is deleted.
            if (Regex.IsMatch(path, @"\.(zip|rar)$", RegexOptions.IgnoreCase))
            {
                unzipPath = Path.GetDirectoryName(path) + @"\D" + Util.RanCode(4);
                try
                {
                    ZipClass.UnZip(path, unzipPath);
                }
                catch
                {
                    if (Directory.Exists(unzipPath)) Directory.Delete(unzipPath, true);
                    return "文件解压失败！请尝试换种压缩软件打包为.zip格式再导入。";
                }
                // The Excel folder is looked for at the archive root, then inside the first
                // subdirectory; if neither exists, excelPath stays the archive path and fails the
                // extension test below.
                string excelDir = unzipPath + @"\Excel";
                if (!Directory.Exists(excelDir))
                {
                    string[] dirs = Directory.GetDirectories(unzipPath);
                    if (dirs.Length > 0)
                    {
                        excelDir = dirs[0] + @"\Excel";
                    }
                }
                if (Directory.Exists(excelDir))
                {
                    // The first file matching "*.x??" is taken, e.g. data.xls or data.xml.
                    string[] files = Directory.GetFiles(excelDir, "*.x??");
                    if (files.Length > 0)
                    {
                        excelPath = files[0];
                    }
                }
            }
            // Only .xls and .xml paths go on; each early return removes the extraction folder
            // first.
            if (!Regex.IsMatch(excelPath, @"\.(xls|xml)$", RegexOptions.IgnoreCase))
            {
                if (unzipPath != null && Directory.Exists(unzipPath)) Directory.Delete(unzipPath, true);
                return "操作失败：无法找到有效的Excel文件！";
            }

            if (!File.Exists(excelPath))
            {
                if (unzipPath != null && Directory.Exists(unzipPath)) Directory.Delete(unzipPath, true);
                return "找不到需要导入的Excel文件！";
            }

            // The progress object is put in Session before the thread starts, so the client can
            // poll it while the import runs.
            ExcelImportDetail progress = new ExcelImportDetail();
            HttpContext.Current.Session["Progress"] = progress;
            // The import runs on a background thread, so this method returns "" as soon as it
            // starts; errors thrown by ToRecords do not reach the caller.
            Thread thread = new Thread(new ThreadStart(delegate()
            {
                try
                {
                    ExcelHelper.ToRecords(tid, excelPath, updateExisting, progress);
                }
                finally
                {
                    // The extraction folder is deleted in finally, whether ToRecords succeeds or
                    // throws.
                    if (unzipPath != null)
                    {
                        Directory.Delete(unzipPath, true);
                    }
                }
            }));
            thread.Start();
            return "";
        }

        /// <summary>
        /// 新建文件夹
        /// </summary>
        [WebMethod]
        public static string AddFolder(string name, int _folderid)
        {
            string result;
            try
            {
                // On success the result is "D" plus the new folder id, e.g. "D15"; on failure it
                // is an error message rather than an exception.
                result = "D" + (Templets.addFolder(name, _folderid).ToString());
            }
            catch (Exception ex)
            {
                result = "新建文件夹失败：" + ex.Message;
            }
            return result;
        }

        /// <summary>
        /// 文件夹重命名
        /// </summary>
        [WebMethod]
        public static string RenameFolder(int _folderid, string newName)
        {
            // Returns an empty string on success and the error message on failure.
            try
            {
                Templets.RenameFolder(_folderid, newName);
            }
            catch (Exception ex)
            {
                return "文件夹重命名失败：" + ex.Message;
            }
            return "";
        }

        /// <summary>
        /// 移动文件夹到文件夹
        /// </summary>
        [WebMethod]
        public static string MoveDirToDir(int dirTar, int dirSrc)
        {
            string result;
            try
            {
                // Only a system administrator may move folders; dirSrc is moved into dirTar and
                // "1" signals success.
                if (!ui.UserContext.RolePower.SysAdmin)
                {
                    result = "操作失败：没有权限！"; return result;
                }
                Templets.moveFolder(dirSrc, dirTar); result = "1";
            }
            catch (Exception ex) { result = "操作失败：" + ex.Message; }
            return result;
        }

        /// <summary>
        /// 移动到文件夹
        /// </summary>
        [WebMethod]
        public static string MoveToDir(int _folderid, int tid)
        {
            string result;
            try
            {
                // Moving a templet requires All main power on it; the id is passed as a string
                // because moveTemplets takes an id list, as in Paste.
                if (Power.getTempletPower(tid).MainPower != OperatePower.All)
                {
                    result = "操作失败：没有权限！"; return result;
                }
                Templets.moveTemplets(tid.ToString(), _folderid); result = "1";
            }
            catch (Exception ex) { result = "操作失败：" + ex.Message; }
            return result;
        }

        #endregion

        #region 剪切和粘贴

        /// <summary>
        /// 粘贴数据表或文件夹
        /// </summary>
        protected void Paste(object sender, EventArgs e)
        {
            // Session["SourceTemplet"] has the form "kind|payload"; kinds starting with "cut" move
            // the source, and any other kind copies a templet.
            if (HttpContext.Current.Session["SourceTemplet"] == null)
                throw new Exception("粘贴失败：找不到粘贴源！");
            string[] objs = ((string)HttpContext.Current.Session["SourceTemplet"]).Split('|');
            if (objs[0].StartsWith("cut"))
            {
                if (objs[0] == "cutSelected")
                {
                    string tmpls = objs[1];
                    // The ids may be separated by ASCII or full-width commas; a non-numeric id is
                    // skipped in the permission check but still passed to moveTemplets in tmpls.
                    string[] ids = tmpls.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    // If any numeric id lacks All power, an exception is thrown before anything
                    // moves.
                    for (int i = 0; i < ids.Length; i++)
                    {
                        string _id = ids[i];
                        int id;
                        //从旧版升级来的，排序编号如果不是纯数字形式，跳过即可
                        if (int.TryParse(_id, out id))
                            if (Power.getTempletPower(id).MainPower != OperatePower.All)
                                throw new Exception("操作失败：对所操作的模板之一没有足够的权限！");
                    }
                    Templets.moveTemplets(tmpls, folderid); BindTemplets(null);
                }
                else if (objs[0] == "cutFolder")
                {
                    // Pasting a cut folder requires SysAdmin, and the payload must be an integer
                    // folder id.
                    if (!ui.UserContext.RolePower.SysAdmin)
                        throw new Exception("操作失败：没有权限！");
                    int dirId;
                    if (int.TryParse(objs[1], out dirId))
                        Templets.moveFolder(dirId, folderid);
                    else
                        throw new Exception("粘贴失败：无效的粘贴源！");
                    BindTempletFolders();
                }
                else//cutTemplet|
                {
                    // A single cut templet is saved only when its folder really changes;
                    // afterPaste still runs when it is pasted into its own folder.
                    int _tid;
                    if (!int.TryParse(objs[1], out _tid)) //从旧版升级来的，不是纯数字形式，跳过即可
                        throw new Exception("粘贴失败：无效的粘贴源！");
                    Templet tp = Templets.getTempletById(_tid);
                    if (tp == null) throw new Exception("粘贴失败：找不到要粘贴的源模板！");
                    if (Power.getTempletPower(_tid).MainPower != OperatePower.All)
                        throw new Exception("操作失败：没有权限！");
                    if (tp.FolderID != folderid)
                    {
                        tp.FolderID = folderid; Templets.Update(tp);
                        BindTemplets(null);
                    }
                }
                ScriptManager.RegisterStartupScript(this, GetType(), "afterPaste", "afterPaste();", true);
            }
            else
            {
                // In copy mode the payload is the source templet id, which must exist.
                int _tid;
                if (!int.TryParse(objs[1], out _tid)) //从旧版升级来的，不是纯数字形式，跳过即可
                    throw new Exception("粘贴失败：无效的粘贴源！");
                Templet tp = Templets.getTempletById(_tid);
                if (tp == null) throw new Exception("粘贴失败：找不到要粘贴的源模板！");
                // The templet and its fields are deep-cloned, so AddTempletSchema works on copies
                // rather than the instances returned by getTempletById and getFields.
                tp = Util.FullClone(tp);
                List<Field> fs = Fields.getFields(_tid, false, false);
                fs = Util.FullClone(fs);
                Templets.AddTempletSchema(tp, fs, folderid, false);
                // The workflow is removed from the user's startable flows and added back only if
                // Power.Startable allows it, so the list never holds it twice.
                if (tp.WorkFlow != null)
                {
                    ui.UserContext.StartableFlows.Remove(tp.WorkFlow);
                    if (Power.Startable(tp.WorkFlow, ui.UserContext.UserInfo))
                    {
                        ui.UserContext.StartableFlows.Add(tp.WorkFlow);
                    }
                }
                ScriptManager.RegisterStartupScript(this, GetType(), "afterPaste", "try{parent.leftFrame.reloadTabs('templets');}catch(e){};InitSortable();", true);
                BindTemplets(null);
            }
            // A cut source is cleared after pasting so the move cannot be repeated; a copy source
            // stays, so the same templet can be pasted again.
            if (objs[0].StartsWith("cut"))
            {
                HttpContext.Current.Session.Remove("SourceTemplet");
                pasteSource.Value = "";
            }
        }

        #endregion

        #region 排序
        /// <summary>
        /// 排序
        /// </summary>
        protected void Sort(object sender, EventArgs e)
        {
            // Starts from the current sort for this folder (admin or profile orders); the clicked
            // anchor is the sender.
            SortSetting sort = Templets.getTempletSort(folderid, Profile.TempletOrders, ui.UserContext.RolePower.SysAdmin);
            // Custom order is always field-based and ascending.
            if (sender == byCustom)
            {
                sort.According = SortAccording.Field;
                sort.SortDirection = SortDirection.Ascending;
            }
            else
            {
                SortAccording tgt = (sender == byTime) ? SortAccording.Time : SortAccording.Name;
                // Clicking the active criterion again flips its direction, e.g. Name ascending
                // becomes Name descending; switching from Name to Time starts ascending.
                if (sort.According == tgt)
                {
                    sort.SortDirection = (sort.SortDirection == SortDirection.Ascending) ?
                        SortDirection.Descending : SortDirection.Ascending;
                }
                else
                {
                    sort.SortDirection = SortDirection.Ascending;
                }
                sort.According = tgt;
            }
            // An administrator's order is saved in system settings and TempletChanged clears
            // related caches; other users save to their profile and drop the session templet list
            // for the current mode.
            if (ui.UserContext.RolePower.SysAdmin)
            {
                Sys.TempletOrders.SetOrders(folderid, sort);
                Sys.Save();
                //因为此处没有刷新缓存，需要清除一些与此有关的缓存
                Templets.TempletChanged(null, false);
            }
            else
            {
                Profile.TempletOrders.SetOrders(folderid, sort);
                OperatePower ops = (curPageMode == PageMode.DataAdmin) ? OperatePower.Read : OperatePower.All;
                Session.Remove("Templets_" + ops + "_" + true);
            }
            // The anchors are marked before BindAll so that the rebind happens after the new order
            // is stored.
            MarkSortBy(sort);
            BindAll(null, null);
        }

        /// <summary>
        /// 将当前的排序情况在界面上显示出来
        /// </summary>
        /// <param name="sort">排序设置对象</param>
        private void MarkSortBy(SortSetting sort)
        {
            // The sort is kept in ViewState for later postbacks; exactly one anchor gets a class
            // naming the direction, "Ascending" or "Descending".
            ViewState["Sort"] = sort;
            //先移除之前的设置
            foreach (HtmlAnchor a in new HtmlAnchor[] { byName, byTime, byCustom })
            {
                a.Attributes.Remove("class");
            }
            if (sort.According == SortAccording.Time)
            {
                byTime.Attributes["class"] = sort.SortDirection.ToString();
            }
            else if (sort.According == SortAccording.Name)
            {
                byName.Attributes["class"] = sort.SortDirection.ToString();
            }
            else
            {
                // Field-based sorting, and any other According value, marks the custom anchor.
                byCustom.Attributes["class"] = sort.SortDirection.ToString();
            }
        }
        #endregion

        #region 设计

        /// <summary>
        /// 添加模板
        /// </summary>
        protected void AddTemplets(object sender, EventArgs e)
        {
            // main, children and keyname are trimmed text; the key is Text unless AutoID is
            // selected, in which case an auto-number rule is built.
            string main = tbMain.Text.Trim();
            string children = tbChildren.Text.Trim();
            string keyname = tbKeyName.Text.Trim();
            DataType keyType = DataType.Text;
            AutoNumberRule rule = null;
            if (this.keyType.SelectedValue == DataType.AutoID.ToString())
            {
                keyType = DataType.AutoID;
                rule = new AutoNumberRule();
                string tmp;
                // Each enabled part (prefix, suffix, time) must be non-empty, or creation stops
                // with an exception.
                if (cbPrefix.Checked)
                {
                    tmp = tbPrefix.Text.Trim();
                    if (tmp == "") throw new Exception("请输入有效的前缀字符！");
                    rule.Prefix = tmp;
                }
                rule.RandomString = cbRandom.Checked;

                if (cbSuffix.Checked)
                {
                    tmp = tbSuffix.Text.Trim();
                    if (tmp == "") throw new Exception("请输入有效的后缀字符！");
                    rule.Suffix = tmp;
                }

                if (cbTime.Checked)
                {
                    tmp = tbTime.Text.Trim();
                    if (tmp == "") throw new Exception("请输入有效的时间格式字符！");
                    // The time format is checked by formatting the current time with it; an
                    // invalid pattern's FormatException is replaced by a readable message.
                    try
                    {
                        DateTime now = DateTime.Now;
                        now.ToString(tmp);
                    }
                    catch
                    {
                        throw new Exception("您输入了无效的时间格式字符！");
                    }
                    rule.TimeFormat = tmp;
                }
                else
                {
                    rule.TimeFormat = null;
                }
                byte digit; int step; int init;
                if (cbSerial.Checked)
                {
                    // The serial length must parse as a byte and be at least 1; the initial value
                    // and step can be any int.
                    if (!byte.TryParse(tbSerial.Text.Trim(), out digit) || digit < 1)
                    {
                        throw new Exception("请输入有效的顺序号位数（1～15）！");
                    }
                    rule.SerialDigit = digit;

                    if (!int.TryParse(tbInitValue.Text.Trim(), out init))
                    {
                        throw new Exception("请输入有效的顺序号初始值！");
                    }
                    rule.SerialInitValue = init;

                    if (!int.TryParse(tbStep.Text.Trim(), out step))
                    {
                        throw new Exception("请输入有效的顺序号递增值！");
                    }
                    rule.StepValue = step;

                    // ddlLoop's value is parsed to a NumberPeriod, so a value that is not one of
                    // its names would throw.
                    rule.NumberPeriod = (NumberPeriod)Enum.Parse(typeof(NumberPeriod), ddlLoop.SelectedValue);
                }
                else
                {
                    // SerialDigit 0 marks a number with no serial part.
                    rule.SerialDigit = 0;
                }
                // CheckValid returns null or an empty string when the rule is valid, and otherwise
                // the message shown to the user.
                string validRes = rule.CheckValid();
                if (!string.IsNullOrEmpty(validRes))
                {
                    throw new Exception("编号组成设置无效：" + validRes);
                }
            }
            // The group is created in the current folder; the list is rebound before the client
            // callback runs and the ms dialog closes.
            Templets.addTempletGroup(main, keyname, keyType, rule, children, folderid);
            BindTemplets(null);
            ms.RegisterScript("templetsAdded();");
            ms.Hide();
        }

        #endregion

        #region 自定义操作

        /// <summary>
        /// 保存自定义操作
        /// </summary>
        protected void SaveOpr(object sender, EventArgs e)
        {
            string name = tbOprName.Text.Trim();
            if (name == "") throw new Exception("请输入自定义操作的名称！");
            Operation opn = new Operation();
            opn.Name = name;

            ListControl[] fieldLists = new ListControl[] { fs1, fs2, fs3, fs4, fs5 };
            ITextControl[] valueBoxes = new ITextControl[] { tbValue1, tbValue2, tbValue3, tbValue4, tbValue5 };
            // The five field/value rows are read in order, and rows with no field selected are
            // skipped.
            for (int i = 0; i < fieldLists.Length; i++)
            {
                if (fieldLists[i].SelectedValue != "")
                {
                    velleno.Model.Action act = new velleno.Model.Action();
                    act.Field = fieldLists[i].SelectedValue;
                    act.Value = valueBoxes[i].Text.Trim();
                    opn.Actions.Add(act);
                }
            }
            if (opn.Actions.Count == 0) throw new Exception("至少需要设置一个动作！");

            int tid = Convert.ToInt32(curTempletId.Value);
            Dictionary<string, string> usedFields = new Dictionary<string, string>();
            foreach (velleno.Model.Action act in opn.Actions)
            {
                // Each action's field must allow repeated values.
                Field fld = Fields.getField(tid, act.Field);
                if (!fld.AllowRepeat)
                    throw new Exception("字段“" + fld.Name + "”不允许重复值，不能用于操作！");
                // Values containing a condition variable or a bracketed token such as "[abc]" skip
                // the checks; other values must pass ValidateValue and the length limits
                // (ContentLen for text when above 0, 255 for hyperlinks).
                if (!Regs.regCondVar.IsMatch(act.Value) && !Regex.IsMatch(act.Value, @"\[\w{2,20}\]"))
                {
                    if (!Fields.ValidateValue(fld, act.Value))
                        throw new Exception("字段“" + fld.Name + "”所设定的值无效！");
                    if (fld.DataType == DataType.Text && fld.ContentLen > 0 && act.Value.Length > fld.ContentLen)
                        throw new Exception("字段“" + fld.Name + "”所设定的值超过了允许的长度！");
                    if (fld.DataType == DataType.HyperLink && act.Value.Length > 255)
                        throw new Exception("字段“" + fld.Name + "”所设定的值超过了允许的长度！");
                }
                // The dictionary is used as a set of field names, e.g. actions on A, B, A give 2
                // keys for 3 actions and are rejected as duplicates.
                usedFields[act.Field] = null;
            }
            if (usedFields.Count < opn.Actions.Count) throw new Exception("设置了重复的动作！");

            // Roles may be separated by ASCII or full-width semicolons and commas or by "、"; blank
            // entries are removed, so an empty box raises the error.
            opn.Roles = oprRoles.Text.Trim().Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (opn.Roles == null || opn.Roles.Length == 0)
                throw new Exception("必须至少指定一个授权执行该操作的角色！");

            if (cbOprOnly.Checked)
            {
                // The condition is taken from Session["OprCond"], which OperaOpr seeds when
                // editing.
                Filter cond = (Filter)Session["OprCond"];
                if (cond == null) throw new Exception("请设置条件！");
                opn.Condition = cond;
            }

            Templet tp = Templets.getTempletById(tid);
            if (tp.Operations == null)
            {
                tp.Operations = new List<Operation>();
            }
            // An empty ViewState["OprName"] means a new operation; otherwise the operation named
            // there is replaced in place, keeping its position, after a rename is checked for
            // clashes.
            string oldName = ViewState["OprName"] as string;
            if (string.IsNullOrEmpty(oldName))
            {
                if (tp.Operations.Exists(o => o.Name == name))
                    throw new Exception("已存在名为“" + name + "”自定义操作！");
                tp.Operations.Add(opn);
            }
            else
            {
                Operation old = tp.Operations.Find(o => o.Name == oldName);
                if (name != oldName)
                {
                    if (tp.Operations.Exists(o => o.Name == name))
                        throw new Exception("已存在名为“" + name + "”自定义操作！");
                }
                if (old == null)
                    throw new Exception("意外错误：名为“" + oldName + "”的自定义操作已不存在！");
                tp.Operations[tp.Operations.IndexOf(old)] = opn;
            }
            // The templet is saved before the list is rebound and the opr dialog closed.
            Templets.Update(tp);
            BindOprs(tp.Operations);
            opr.Hide();
        }

        /// <summary>
        /// 编辑或删除自定义操作
        /// </summary>
        protected void OperaOpr(object sender, EventArgs e)
        {
            string arg = Request.Form[postEventArgumentID];
            // The argument is "cmd|name-in-Base64"; Base64 text never contains "|", so the name
            // cannot break the split.
            string[] args = arg.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            if (args.Length != 2) throw new Exception("参数错误！");
            string cmd = args[0];
            string name = Util.DecodeBase64(args[1]);
            int tid = Convert.ToInt32(curTempletId.Value);
            Templet tp = Templets.getTempletById(tid);
            if (tp == null || tp.Operations == null)
                throw new Exception("意外错误：找不到该自定义操作！");

            switch (cmd)
            {
                case "Edit":
                    Operation opn = tp.Operations.Find(o => o.Name == name);
                    if (opn == null) throw new Exception("意外错误：找不到该自定义操作！");
                    InitOpr();
                    tbOprName.Text = opn.Name;
                    bool invalid = false;
                    ListControl[] fieldLists = new ListControl[] { fs1, fs2, fs3, fs4, fs5 };
                    ITextControl[] valueBoxes = new ITextControl[] { tbValue1, tbValue2, tbValue3, tbValue4, tbValue5 };
                    // Row 1 is always shown and has no entry (null); the i > 0 check keeps that
                    // null from being used, while rows 2 to 5 are un-hidden by clearing their
                    // class.
                    IAttributeAccessor[] items = new IAttributeAccessor[] { null, li2, li3, li4, li5 };
                    for (int i = 0; i < fieldLists.Length && i < opn.Actions.Count; i++)
                    {
                        // TrySetListValue fails when the stored field is no longer in the list;
                        // the row is still filled and an alert asks the user to redo the setup.
                        if (!Util.TrySetListValue(fieldLists[i], opn.Actions[i].Field))
                        {
                            invalid = true;
                        }
                        valueBoxes[i].Text = opn.Actions[i].Value;
                        if (i > 0)
                        {
                            items[i].SetAttribute("class", "");
                        }
                    }
                    // With all five rows used, the add-row link is hidden.
                    if (opn.Actions.Count > 4)
                    {
                        addopr.Attributes["class"] = "hide";
                    }
                    if (invalid)
                    {
                        opr.RegisterScript("alert('该自定义操作的动作设置已失效，请重新设置！');");
                    }
                    oprRoles.Text = Util.ListToString((ICollection<string>)opn.Roles, ",", false, false);
                    cbOprOnly.Checked = opn.Condition != null;
                    // Session and ViewState are seeded so that SaveOpr reuses this condition and
                    // treats the save as an edit of this name.
                    Session["OprCond"] = opn.Condition;
                    ViewState["OprName"] = name;
                    opr.RegisterScript("InitOpr();");
                    opr.Show();
                    break;
                case "Del":
                    // Every operation with this name is removed; the list is rebound and then the
                    // templet is saved.
                    tp.Operations.RemoveAll(o => o.Name == name);
                    BindOprs(tp.Operations);
                    Templets.Update(tp);
                    break;
                default:
                    throw new Exception("参数错误！");
            }
        }

        #endregion
    }
}
