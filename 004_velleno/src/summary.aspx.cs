/*
 * Lists records page by page, renders each one as HTML in its template's overview format, and lets
 * the user delete a record, generate a record from it, or carry it over, all through one async
 * postback argument. It also hosts a popup editor that changes a template's overview format. On
 * the first request the reader state in `setting` is built from the query string. On later
 * postbacks it is rebuilt from ViewState["r"], which showObjItems writes each time it renders,
 * together with the item count. Most paging and operation paths run through ToPage, which adjusts
 * PageIndex, renders through showObjItems, then refreshes the pager through UpdatePagerBar. The
 * format editor runs ShowEditFormat, then TempletChanged and BindFields for the code pickers,
 * InitEditor to seed the HTML, and SaveFormat to store the result.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace velleno
{
    public partial class summary : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// True only when tid is numeric and cache=no, compared case-insensitively. When set, the
        /// first load skips registering the client `views`/setFinder startup script.
        /// </summary>
        bool noCache;
        /// <summary>
        /// Reader state for this request. Page_Load assigns it on every request, because every
        /// handler below reads PageIndex and PageSize from it.
        /// </summary>
        getData_setting setting;

        /// <summary>
        /// On first load, builds the settings from the request, applies the saved page size and
        /// renders the first page. On postback, restores the settings from the JSON that
        /// showObjItems stored in ViewState. The page title is set from the settings in both cases.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // Evaluated before the IsPostBack branch, so it is recomputed on every request.
            noCache = Util.IsNumeric(Request["tid"]) && string.Equals(Request["cache"], "no", StringComparison.OrdinalIgnoreCase);
            if (!IsPostBack)
            {
                // The first response is marked no-cache and no-store, so the browser asks the
                // server again instead of showing a stored copy of the list.
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();

                int tid;
                // When tid parses and the template has a workflow whose DataOpera is Enable, an
                // alert is passed to ToShowMsg saying its form data may not be browsed directly.
                if (int.TryParse(Request["tid"], out tid))
                {
                    Templet t = Templets.getTempletById(tid);
                    if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Enable)
                        ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                }

                setting = ui.getReader(Request);
                // The profile's page size is applied to the dropdown, and PageSize is then read
                // back from the dropdown's selection rather than from the profile itself.
                Util.TrySetListValue(ddlPagesize, Profile.CommProfile.PagesizeInOverview.ToString());
                setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
                rblMode.Attributes["onclick"] = "setHtmlArea();";
                // Passing btnFirst sets PageIndex to 0, renders the first page and, because the
                // sender is non-null, also registers the scroll-to-top script.
                ToPage(btnFirst, null);

                // Key says whether the listed records share one template, and Value holds that
                // template's id. The id is kept in Items["tid"] for the rest of this request.
                var kv = Data.InSameTemplet(setting);
                bool inSameTemplet = kv.Key;
                if (inSameTemplet) Items["tid"] = kv.Value;
                if (!noCache)
                {
                    // The client `views` variable gets one of two literal strings, depending on
                    // whether the records share one template. Only the single-template case also
                    // calls setFinder with the id.
                    string param = inSameTemplet ? "'123456'" : "'134'";
                    string script = "var views = " + param + ";";
                    if (inSameTemplet) script += "setFinder(" + kv.Value.ToString() + ");";
                    ClientScript.RegisterStartupScript(GetType(), "setViews", script, true);
                }
            }
            else
                setting = ui.ParseReader(ViewState["r"] as string);

            // Runs after both branches, so the title follows the restored settings on postbacks
            // too.
            Page.Title = setting.Description;

            // Registered on every request, postbacks included, so clicks on these two buttons stay
            // partial async postbacks.
            sm.RegisterAsyncPostBackControl(btnChgFormat);
            sm.RegisterAsyncPostBackControl(btnOpera);
        }

        /// <summary>
        /// Reads the count that showObjItems saved in ViewState["ItemsCount"], so showObjItems must
        /// run earlier in the same request. With a count of zero, only recordCount is rewritten and
        /// the pager controls keep their previous state.
        /// </summary>
        protected void UpdatePagerBar(object sender, EventArgs e)
        {
            int count = (int)ViewState["ItemsCount"];
            int pageCount = ui.getPageCount(count, setting.PageSize);
            if (count > 0)
            {
                // The index can leave the range, for example after btnNext increments past the end
                // or after a delete empties the last page. If PageIndex is 5 and pageCount is 3,
                // Min(5,2)=2 and Max(0,2)=2, so the third page is fetched and rendered again.
                if (setting.PageIndex < 0 || setting.PageIndex > pageCount - 1)
                {
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, pageCount - 1));
                    showObjItems();
                }

                // First/Previous are disabled and get the "disabled" class on the first page, and
                // Next/Last do the same on the last page.
                btnFirst.Enabled = btnPrevious.Enabled = !(setting.PageIndex == 0);
                btnFirst.CssClass = btnPrevious.CssClass = setting.PageIndex != 0 ? null : "disabled";
                btnNext.Enabled = btnLast.Enabled = setting.PageIndex < pageCount - 1;
                btnNext.CssClass = btnLast.CssClass = setting.PageIndex < pageCount - 1 ? null : "disabled";
                // Shows the 1-based page, the page count and the item count, for example "2/3,
                // 共45项" when PageIndex is 1.
                lblCount.Text = setting.PageIndex + 1 + "<span>/</span>" + pageCount + "<span>,</span>" + " 共<span>" + count + "</span>项";

                // The page dropdown is rebuilt for the current page count, and its selection is
                // moved to the current index.
                ui.GeneratePagerList(ddlPager, pageCount, setting.PageIndex);
                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }
            // Updated even when the count is zero, so the client can read the current total.
            recordCount.Text = count.ToString();
            upPager.Update();
        }

        /// <summary>
        /// Dispatches on the postback event argument. "delete_tid,rid" deletes a record,
        /// "generate_tid,rid_gid" generates into template gid, and any other value is read as
        /// "tid,rid_carryoverId". A trailing "_" asks for a pager refresh, which only the carryover
        /// branch acts on by appending reloadPage(). An empty argument just re-renders the current
        /// page.
        /// </summary>
        protected void DoOpera(object sender, EventArgs e)
        { 
            string arg = Request.Form[postEventArgumentID];
            if(!string.IsNullOrEmpty(arg)){
                // TrimEnd removes every trailing underscore, not only one.
                bool refreshPager = arg.EndsWith("_");
                if (refreshPager) arg = arg.TrimEnd('_');

                if (arg.StartsWith("delete_"))
                {
                    arg = Util.TrimStart(arg, "delete_");
                    string[] args = arg.Split(',');
                    int tid, rid;
                    // "delete_12,345" becomes tid 12 and rid 345. Any other shape, or a
                    // non-integer, throws "参数错误！".
                    if (args.Length != 2 || !int.TryParse(args[0], out tid) || !int.TryParse(args[1], out rid))
                        throw new Exception("参数错误！");
                    // A result of 0 means nothing was removed and is reported as missing
                    // permission or a protected record. On success the current page is re-rendered
                    // with a null sender, so there is no scroll, and UpdatePagerBar clamps the
                    // index if that page is now empty.
                    int ret = Data.delObjItem(tid, rid);
                    if (ret==0) throw new Exception("没有权限，或该记录受到保护！");
                    ToPage(null, null);
                    return;
                }

                if (arg.StartsWith("generate_"))
                {
                    arg = Util.TrimStart(arg, "generate_");
                    // "12,345_7" splits into srcData "12,345" and generator "7". srcData is then
                    // split on the comma into tid and rid.
                    string[] args = arg.Split('_');
                    if (args.Length != 2) throw new Exception("参数错误！");
                    string srcData = args[0];
                    string generator = args[1];
                    args = srcData.Split(',');
                    int tid, rid, gid;
                    if (int.TryParse(args[0], out tid) && int.TryParse(args[1], out rid) && int.TryParse(generator, out gid))
                    {
                        Templet tSrc = Templets.getTempletById(tid);
                        Templet tTar = Templets.getTempletById(gid);
                        if (tSrc == null || tTar == null || tTar.Generators == null) throw new Exception("未找到指定模板的生成设置！");
                        // Picks the first generator on the target template whose SourceTemplet
                        // equals the source template's TableName.
                        Generator g = tTar.Generators.Find(item => item.SourceTemplet == tSrc.TableName);
                        if (g == null) throw new Exception("未找到指定的生成设置！");

                        // With ToEdit, nothing is generated on the server. A popup opens edit.aspx
                        // with the source, target and record ids, plus mode=flow when the target
                        // template has a workflow.
                        if (g.ToEdit)
                        {
                            string url = "edit.aspx?srctid=" + tid.ToString() + "&tid=" + gid.ToString() + "&gensrcrid=" + rid.ToString()
                                + (tTar.WorkFlow == null ? "" : "&mode=flow");
                            ScriptManager.RegisterStartupScript(this, GetType(), "toGener",
                                "toPopup('" + url + "');", true);
                            return;
                        }

                        // Asks for exactly one item, generated from the single source record.
                        GeneratorContext context = new GeneratorContext();
                        context.SourceTempletID = tid;
                        context.SourceData = rid;
                        context.Count = 1;
                        context.TargetTempletID = gid;

                        // AddTo also replaces g through its out parameter, so the Condition check
                        // below reads the generator that AddTo returned. The result list is kept
                        // in Session["Generated"].
                        List<ObjIndex> tar = Data.AddTo(null, context, false, out g);
                        Session["Generated"] = tar;
                        string msg;
                        if (tar.Count == 0)
                        {
                            // When nothing is generated, the wording depends on whether the
                            // generator has a Condition. On success, the message carries a link
                            // that opens table.aspx with range=generated for the target template.
                            msg = (g.Condition == null) ? "可能因权限不够，未生成任何数据！" : "因不符合条件或权限不够，未能生成！";
                        }
                        else
                        {
                            msg = "生成 " + tar.Count + " 条记录。<a href=\"table.aspx?tid=" + gid.ToString()
                                + "&range=generated\" onclick=\"return toPopup(this.href);\">查看生成的数据</a>";

                            // With DelSource set, the source record may be gone after generation.
                            // In that case the index cache is cleared and the page re-rendered, so
                            // the row disappears.
                            if (g.DelSource && !Data.ExistObjItem(tid, rid))
                            {
                                Data.ClearObjIndexCache();
                                ToPage(null, null);
                            }
                        }
                        // The message goes through ProcessMsgForJs before it is placed inside the
                        // single-quoted showMsgPop call.
                        ScriptManager.RegisterStartupScript(this, GetType(), "generated",
                            "showMsgPop('" + ui.ProcessMsgForJs(msg) + "');", true);
                        return;
                    }
                    throw new Exception("参数错误！");
                }

                {
                    // Carryover branch. A malformed argument returns silently here instead of
                    // throwing, and this also skips the re-render at the end of the method.
                    string[] args = arg.Split('_');
                    if (args.Length != 2)
                    {
                        return;
                    }
                    string srcData = args[0];
                    string carryover = args[1];
                    args = srcData.Split(',');
                    int tid, rid;
                    if (args.Length != 2
                        || !int.TryParse(args[0], out tid) || !int.TryParse(args[1], out rid))
                    {
                        return;
                    }
                    Templet t = Templets.getTempletById(tid);
                    if (t == null) throw new Exception("该模板不存在，可能已被删除！");
                    List<Carryover> carryovers = t.Carryovers;
                    // The carryover is matched on its string ID against the text after the
                    // underscore.
                    Carryover co = carryovers.Find(c => c.ID == carryover);
                    if (co == null) throw new Exception("未找到该结转设置，可能已被删除！");

                    // A reader setting that addresses only record rid of template tid. The
                    // carryover's Condition, if any, becomes its only filter.
                    var requestSet = new getData_setting(GettingDataWay.Indexes, new Records(tid, new List<int> { rid }),
                        null, true, int.MaxValue, 0, true);
                    if (co.Condition != null) requestSet.Filters = new List<Filter> { co.Condition };

                    // An empty message means no record was processed, and it is replaced by
                    // "未处理任何记录！".
                    string msg = Data.Carryover(t, co, requestSet, ui.My.UserInfo.UserName);
                    if (!string.IsNullOrEmpty(msg))
                    {
                        // If the source record was removed, the list is re-rendered here and
                        // refreshPager is cleared, so reloadPage() is not added on top.
                        if (co.DelSource && !Data.ExistObjItem(tid, rid))
                        {
                            Data.ClearObjIndexCache();
                            ToPage(null, null);
                            refreshPager = false;
                        }
                    }
                    else msg = "未处理任何记录！";

                    ScriptManager.RegisterStartupScript(this, GetType(), "carryovered",
                        "showMsgPop('" + ui.ProcessMsgForJs(msg) + "');" + (refreshPager ? "reloadPage();" : ""), true);
                    return;
                }
                
            }
            // Reached only when the argument is empty: re-renders the current page.
            ToPage(null, null);
        }

        /// <summary>
        /// The sender selects the move. A null sender keeps PageIndex as it is, which is used after
        /// operations. btnNext increments with no upper check, and UpdatePagerBar clamps
        /// afterwards. btnLast takes the value of the last ddlPager item, which is the item
        /// GeneratePagerList built on the previous render.
        /// </summary>
        protected void ToPage(object sender, EventArgs e)
        {
            if (sender == btnFirst) setting.PageIndex = 0;
            else if (sender == btnPrevious)
            {
                setting.PageIndex--;
                if (setting.PageIndex < 0) setting.PageIndex = 0;
            }
            else if (sender == btnNext) setting.PageIndex++;
            else if (sender == btnLast) setting.PageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
            else if (sender == ddlPager) setting.PageIndex = int.Parse(ddlPager.SelectedValue);

            showObjItems();
            UpdatePagerBar(null, null);
            // The scroll-to-top script is registered only for user-triggered moves, not for
            // re-renders after an operation.
            if (sender != null) ScriptManager.RegisterStartupScript(upPager, GetType(), "toTop", "$('html,body').animate({scrollTop:0},200);", true);
        }

        /// <summary>
        /// Resets to the first page, stores the new size in the user profile so Page_Load applies
        /// it next time, and re-renders.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e)
        {
            setting.PageIndex = 0;
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
            Profile.CommProfile.PagesizeInOverview = setting.PageSize;
            Profile.Save();
            ToPage(btnFirst, null);
        }


        /// <summary>
        /// Fetches the current page of items, stores the settings and count in ViewState, builds
        /// each item's HTML in a StringBuilder according to its template's format, and replaces the
        /// contents of the `up` panel with that markup.
        /// </summary>
        private void showObjItems()
        {
            int count;
            List<ObjItem> its = Data.getObjItems(null, setting, null, null, true, out count, false);
            setting.Fresh = false;
            // The empty-data info message appears only on the first load, not after postbacks.
            if (count == 0 && !IsPostBack) ToShowMsg("当前没有数据！", PromptType.Info);

            // ViewState["r"] is what Page_Load parses on postback, and ItemsCount is what
            // UpdatePagerBar reads.
            ViewState["r"] = ui.ReaderJson(setting);
            ViewState["ItemsCount"] = count;

            // The settings object's hash code, as text, is appended to detail links as their
            // serial parameter.
            int ix = setting.GetHashCode();
            string serial = ix.ToString();

            // curTemplet is reused across consecutive items of the same template. The two exists
            // flags turn true once any item's template passes Power.Protected for Edit or Delete,
            // and are then sent to setBtnExport.
            Templet curTemplet = null;
            Field previewField = null;
            StringBuilder sb = new StringBuilder();
            bool existsEditable = false;
            bool existsDelable = false;
            OverViewFormat preFormat = OverViewFormat.Default;
            foreach (ObjItem item in its)
            {
                // The template is fetched again only when the template id changes from the
                // previous item.
                if (curTemplet == null || curTemplet.ID != item.TempletId) curTemplet = Templets.getTempletById(item.TempletId);
                if (!existsEditable && Power.Protected(curTemplet, Operate.Edit)) existsEditable = true;
                if (!existsDelable && Power.Protected(curTemplet, Operate.Delete)) existsDelable = true;
                TempletPower tPower = Power.getTempletPower(item.TempletId);
                // Items whose template grants no main power get an extra tid attribute on their
                // container div.
                bool protectedT = tPower.MainPower == OperatePower.None;
                OverViewFormat format = curTemplet.ViewSetting.OverViewSetting.ViewFormat;

                // A print page break goes in when the format switches from a non-Default item to a
                // Default one. Each Default item is also followed by a break, so rich items print
                // on separate pages.
                if (preFormat != OverViewFormat.Default && format == OverViewFormat.Default) sb.AppendLine("<div style='page-break-after:always'><span style='display:none'>&nbsp;</span></div>");  //便于打印，兼容webrdm
                // The "tid,rid" key, for example "12,345", is the same form DoOpera expects after
                // "delete_".
                string idx = curTemplet.ID.ToString() + "," + item.ID.ToString();
                string url, title;
                switch (format)
                {
                    // Custom: a picture card when the template has a preview field with a value on
                    // this item, otherwise a text card with a footer.
                    case OverViewFormat.Custom:
                        url = "detail.aspx?tid=" + curTemplet.ID.ToString() + "&rid=" + item.ID.ToString() + "&serial=" + serial;
                        title = "<a class='title' href='" + url + "'>" + Util.TrimStr(Data.getIdenString(curTemplet, item), 50) + "</a>";

                        if (previewField == null || previewField.TempletId != curTemplet.ID) previewField = Templets.getPreviewField(curTemplet);
                        object pictFile;
                        if (previewField != null && item.Data.TryGetValue(previewField, out pictFile))
                        {
                            sb.AppendLine("<div class='item_pict'" + (protectedT ? " tid='" + curTemplet.ID + "'" : "") + " idx='" + idx + "'>");

                            string pict = "";
                            // A value like "a#b|c#d" keeps its first non-empty '|' part "a#b", and
                            // then the second '#' part "b" becomes the thumbnail source. With
                            // fewer parts, pict stays empty.
                            string[] rec = Util.AsText(pictFile).Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                            if (rec.Length > 0)
                            {
                                rec = rec[0].Split(new char[] { '#' }, StringSplitOptions.RemoveEmptyEntries);
                                if (rec.Length > 1) pict = rec[1];
                            }
                            if (!string.IsNullOrEmpty(curTemplet.PriceField))
                            {
                                Field pf = Fields.getField(curTemplet.ID, curTemplet.PriceField);
                                string mStr = Data.getValueString(pf, Data.getFieldValue(item, pf));
                                // The price text is inserted before the last "</a>" of the title,
                                // after a full-width comma.
                                if (!string.IsNullOrEmpty(mStr)) title = title.Insert(title.LastIndexOf("</a>"), "，" + mStr);
                            }
                            string desc = Data.getDescription(item, 200, true, previewField.FieldName, curTemplet.FirstIdenField, curTemplet.PriceField);
                            // When no description is produced, the item's last-modified short date
                            // is shown instead.
                            if (string.IsNullOrEmpty(desc)) desc = item.LastModified.ToString("d");
                            string tdPict = "<a href=\"" + url + "\"><div><img src=\"thumb.ashx?src=" + pict + "\" /></div></a>";

                            sb.AppendLine(string.Format("<table class=\"fixedLayout\"><tr><td rowspan=\"2\" class=\"tdPict\">{0}</td><td class=\"tdTitle\">{1}</td></tr><tr><td class=\"tdDesc\"><div>{2}</div></td></tr></table>",
                                tdPict, title, desc));
                        }
                        else
                        {
                            // Text card: title, description, and a footer with the full detail URL
                            // and the modified date.
                            sb.AppendLine("<div class='item'" + (protectedT ? " tid='" + curTemplet.ID + "'" : "") + " idx='" + idx + "'>");
                            sb.AppendLine(title);
                            string desc = Data.getDescription(item, 250, true, curTemplet.FirstIdenField);
                            if (string.IsNullOrEmpty(desc)) desc = item.LastModified.ToString("d");
                            sb.AppendLine("<div>" + desc + "</div>");
                            sb.AppendLine("<div class='foot'>");
                            sb.Append(Comm.getFullUrl("detail.aspx?tid=" + curTemplet.ID + "&rid=" + item.ID, false) + " &nbsp;" + item.LastModified.ToString("d"));
                            sb.Append("</div>");
                        }
                        break;
                    // Link: one title link with the modified date beside it.
                    case OverViewFormat.Link:
                        sb.AppendLine("<div class='item_link'" + (protectedT ? " tid='" + curTemplet.ID + "'" : "") + " idx='" + idx + "'>");
                        sb.Append("<a class='title' href='detail.aspx?tid=" + curTemplet.ID + "&rid=" + item.ID + "&serial=" + serial + "'>" + Util.TrimStr(Data.getIdenString(curTemplet, item), 50) + "</a>");
                        sb.AppendLine("<span class='attr'>" + item.LastModified.ToString("d") + "</span>");
                        break;
                    // Default: the detail layout rendered inline. A non-empty MaxWidth adds the
                    // "detail" class, and any value other than "none" becomes an inline max-width.
                    // For "800px" the tag ends "style='max-width:800px'>", because the trailing
                    // '>' is trimmed and then put back.
                    case OverViewFormat.Default:
                        string html = "<div class='item_rich'" + (protectedT ? " tid='" + curTemplet.ID + "'" : "") + " idx='" + idx + "'>";
                        string maxWidth = curTemplet.ViewSetting.DetailSetting.MaxWidth;
                        if (!string.IsNullOrEmpty(maxWidth))
                        {
                            html = html.Replace("item_rich", "item_rich detail");
                            if (maxWidth != "none") html = html.TrimEnd('>') + " style='max-width:" + maxWidth + "'>";
                        }
                        sb.AppendLine(html);
                        // getLayout returns null when the overview uses the table layout.
                        FreeLayout layout = getLayout(curTemplet, item);
                        sb.Append(ui.getDetailHtml(curTemplet, item, layout, tPower));
                        break;
                    // DetailView renders the template's own HTML. The item_link class is used only
                    // when that output starts exactly with <p><a class="title">, otherwise
                    // item_rich.
                    case OverViewFormat.DetailView:
                        string html3 = ui.getDetailHtml(curTemplet.ViewSetting.OverViewSetting.HtmlTemplet, item, null);
                        sb.AppendLine("<div class=" + ((html3.IndexOf("<p><a class=\"title\"") == 0) ? "'item_link'" : "'item_rich'") + (protectedT ? " tid='" + curTemplet.ID + "'" : "") + " idx='" + idx + "'>");
                        sb.AppendLine(html3);
                        break;
                    default:
                        throw new Exception("意外的ViewFormat枚举值！");
                }
                sb.AppendLine("</div>");
                if (format == OverViewFormat.Default) sb.AppendLine("<div style='page-break-after:always'><span style='display:none'>&nbsp;</span></div>");  //便于打印，兼容webrdm
                preFormat = format;
            }

            // The panel's content is rebuilt from scratch on every call, as one literal control.
            up.ContentTemplateContainer.Controls.Clear();
            up.ContentTemplateContainer.Controls.Add(new LiteralControl(sb.ToString()));
            // The booleans are lower-cased so they become JavaScript true/false literals.
            ScriptManager.RegisterStartupScript(up, GetType(), "setBtnExprot", "setBtnExport(" + existsEditable.ToString().ToLower() + "," + existsDelable.ToString().ToLower() + ");", true);
            // Only postbacks need an explicit panel update. On the first load the content renders
            // with the page.
            if (IsPostBack) up.Update();
        }

        /// <summary>
        /// "Table" (case-insensitive) returns null. When no layout is named and rules exist, the
        /// last rule matching the item and the user's roles supplies the name. The chosen name,
        /// possibly empty, is then resolved through DetailSetting.GetLayout.
        /// </summary>
        private FreeLayout getLayout(Templet t, ObjItem objItem)
        {
            string usedLayout = t.ViewSetting.OverViewSetting.UsedDetailLayout;
            if (string.Equals(usedLayout, "Table", StringComparison.OrdinalIgnoreCase)) return null;

            if (string.IsNullOrEmpty(usedLayout) && t.ViewSetting.DetailSetting.DefaultLayoutRules != null)
            {
                string[] roles = ui.My.Roles;
                DefaultLayoutRule rule = t.ViewSetting.DetailSetting.DefaultLayoutRules.FindLast(r
                    => ui.MatchRule(r, objItem, roles));
                if (rule != null) usedLayout = rule.DefaultLayout;
            }
            return t.ViewSetting.DetailSetting.GetLayout(usedLayout);
        }

        /// <summary>
        /// Re-registered at each pre-render, so InitList runs again after the list markup is
        /// replaced.
        /// </summary>
        protected void ListPreRender(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(up, GetType(), "AttMouseEvent", "InitList();", true);
        }


        /// <summary>
        /// Opens the format popup for the template id in the curTempletId hidden field, which
        /// requires data-admin rights. The radio list gets the numeric enum value, and the HTML
        /// area is shown only for DetailView. An empty template HTML seeds the editor with help
        /// text listing the field codes [FieldName], the base attribute codes and the $Variable$
        /// codes.
        /// </summary>
        protected void ShowEditFormat(object sender, EventArgs e)
        {
            int tid;
            if (!int.TryParse(curTempletId.Value, out tid)) throw new Exception("参数错误！");
            if (!Power.EnDataAdmin(tid)) throw new Exception("没有权限！");

            Templet t = Templets.getTempletById(tid);
            rblMode.SelectedValue = ((int)t.ViewSetting.OverViewSetting.ViewFormat).ToString();
            divHtml.Style["display"] = t.ViewSetting.OverViewSetting.ViewFormat == OverViewFormat.DetailView ? "" : "none";
            List<Field> fs = Fields.getFields(tid, false, true);
            Fields.SortFields(fs, LayoutType.DisplayTable);
            if (string.IsNullOrEmpty(t.ViewSetting.OverViewSetting.HtmlTemplet))
            {
                string prom = "<div class='pmt infoico'>在这里，您可以像Word中那样使用图片、表格等任意元素排版，并在适当位置插入字段的代码（可在左下方查询。浏览时代码会替换为字段的值）。以下是代码列表：</div>";
                StringBuilder sb = new StringBuilder(prom);
                foreach (Field f in fs) sb.Append(f.Name + "：[" + f.FieldName + "]<br />");
                foreach (BaseAttribute att in ui.BaseAttributes) sb.Append(Fields.getBaseAttrName(att) + "：[" + ui.AttrName(att) + "]<br />");
                foreach (Variable v in Enum.GetValues(typeof(Variable))) sb.Append("[" + Data.getVariableName(v) + "]：$" + v.ToString() + "$<br />");
                ckHtml.Text = sb.ToString();
            }
            else ckHtml.Text = t.ViewSetting.OverViewSetting.HtmlTemplet;
            
            // Both lists are cleared first because the popup can be opened again. ddlLayouts
            // offers "" (the default), each layout and "Table". ddlInit offers the layouts,
            // "Table" and "Link", behind a placeholder at index 0.
            ddlLayouts.Items.Clear();
            ddlInit.Items.Clear();
            ddlLayouts.Items.Add(new ListItem("-默认版式-", ""));
            foreach (FreeLayout layout in t.ViewSetting.DetailSetting.HtmlTemplets)
            {
                ddlLayouts.Items.Add(new ListItem(layout.Name, layout.Name));
                ddlInit.Items.Add(new ListItem(layout.Name, layout.Name));
            }
            ddlLayouts.Items.Add(new ListItem("表格版式", "Table"));
            ddlInit.Items.Add(new ListItem("表格版式", "Table"));
            ddlInit.Items.Add(new ListItem("链接格式", "Link"));
            ddlInit.Items.Insert(0, new ListItem("-初始化为-", ""));
            ddlInit.SelectedIndex = 0;
            // The stored layout is preselected only when the current format is Default.
            if (t.ViewSetting.OverViewSetting.ViewFormat == OverViewFormat.Default) Util.TrySetListValue(ddlLayouts, t.ViewSetting.OverViewSetting.UsedDetailLayout);

            // Filled only while ddlTemplets is still empty, so opening the popup again does not
            // append the variable entries twice.
            if (ddlTemplets.Items.Count == 0)
            {
                ddlTemplets.DataSource = Templets.getTemplets(OperatePower.Read, false);
                ddlTemplets.DataTextField = "Name";
                ddlTemplets.DataValueField = "TableName";
                ddlTemplets.DataBind();
                Util.LimitDdlWidth(ddlTemplets, 200);

                foreach (string s in Enum.GetNames(typeof(Variable)))
                {
                    // The UserName and UserIP entries are left out when the Sys.UserAttrs
                    // attributes checked for them are empty.
                    if (s == Variable.UserName.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr1)) continue;
                    if (s == Variable.UserIP.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr2)) continue;
                    if (s == Variable.UserIP.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr3)) continue;
                    string tText = "$" + s + "$";
                    ddlVars.Items.Add(new ListItem(Data.ReplaceVarText(tText), tText));
                }
                // $TID$ and $ID$ are the same placeholders that MakeLinkHtml writes into its link.
                ddlVars.Items.Add(new ListItem("模板ID", "$TID$"));
                ddlVars.Items.Add(new ListItem("记录ID", "$ID$"));

                ddlfs.Attributes["onchange"] = "fsChanged();";
                ddlQuerys.Attributes["onchange"] = "showTag();";
                ddlVars.Attributes["onchange"] = "showTag();";
            }
            // Selects the current template by table name, then rebinds the field and query pickers
            // for it.
            ddlTemplets.SelectedValue = t.TableName;
            TempletChanged(null, null);

            fmt.Title = t.Name + " 版式";
            fmt.Show();
        }


        /// <summary>
        /// Only on postbacks, registers InitEditor() so the client editor is set up again after its
        /// panel refreshes.
        /// </summary>
        protected void MakeEditor(object sender,EventArgs e)
        {
            if(IsPostBack) ScriptManager.RegisterStartupScript(upEditor, GetType(), "MakeEditor", "InitEditor();", true);
        }


        /// <summary>
        /// Looks the template up by its TableName, which is the dropdown's value field. Its fields
        /// and queries are bound, or the query list is disabled behind a "- 无 -" item, and the
        /// client showTag is run again.
        /// </summary>
        protected void TempletChanged(object sender, EventArgs e)
        {
            Templet t = Templets.getTemplet(ddlTemplets.SelectedValue);                    
            BindFields(Fields.getFields(t.ID, false, false), false);

            if (t.ViewSetting.Querys != null && t.ViewSetting.Querys.Count > 0)
            {
                ddlQuerys.DataSource = t.ViewSetting.Querys;
                ddlQuerys.DataTextField = "Name";
                ddlQuerys.DataValueField = "RefName";
                ddlQuerys.DataBind();
                ddlQuerys.Enabled = true;
            }
            else
            {
                ddlQuerys.Items.Clear();
                ddlQuerys.Items.Add(new ListItem("- 无 -", ""));
                ddlQuerys.Enabled = false;
            }

            ScriptManager.RegisterStartupScript(upCodes, GetType(), "setTags", "showTag();", true);
        }
        /// <summary>
        /// Binds the template's fields, then adds every base attribute except Builder, using its
        /// code name as the value.
        /// </summary>
        private void BindFields(List<Field> fields, bool first)
        {
            ddlfs.DataSource = fields;
            ddlfs.DataTextField = "Name";
            ddlfs.DataValueField = "FieldName";
            ddlfs.DataBind();
            foreach (BaseAttribute a in ui.BaseAttributes)
                if (a != BaseAttribute.Builder) ddlfs.Items.Add(new ListItem(Fields.getBaseAttrName(a), ui.AttrName(a)));
            Util.LimitDdlWidth(ddlfs, 200);
        }


        /// <summary>
        /// Builds a one-line link template from placeholders and one field code: FirstIdenField,
        /// else the first field's name, else "ID". With FirstIdenField "Title", the link text is
        /// "[Title]", followed by a [LastModified] span.
        /// </summary>
        private string MakeLinkHtml(Templet t)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append("<a class='title' href='detail.aspx?tid=$TID$&rid=$ID$&serial=true'>[");
            if (string.IsNullOrEmpty(t.FirstIdenField))
            {
                List<Field> fs = Fields.getFields(t.ID, false, true);
                if (fs.Count > 0)
                    sb.Append(fs[0].FieldName);
                else sb.Append("ID");
            }
            else sb.Append(t.FirstIdenField);
            sb.AppendLine("]</a><span class='attr'>[LastModified]</span>　");

            return sb.ToString();
        }
        /// <summary>
        /// Replaces the editor content with the chosen starting point. An unknown layout name
        /// yields an empty editor. ddlInit is then reset to its placeholder, so the same choice can
        /// be made again.
        /// </summary>
        protected void InitEditor(object sender, EventArgs e)
        {
            int tid;
            if (!int.TryParse(curTempletId.Value, out tid)) throw new Exception("参数错误！");
            Templet t = Templets.getTempletById(tid);
            string html;
            switch (ddlInit.SelectedValue)
            {
                case "Table":
                    html = MakeTableHtml(t);
                    break;
                case "Link":
                    html = MakeLinkHtml(t);
                    break;
                default:
                    FreeLayout socNode = t.ViewSetting.DetailSetting.FindLayout(ddlInit.SelectedValue);
                    if (socNode != null) html = socNode.HtmlTemplet;
                    else html = "";
                    break;
            }
            ckHtml.Text = html;
            ddlInit.SelectedValue = "";
        }
        /// <summary>
        /// Builds a two-column grid of "[FieldName]" codes plus full-width tail rows, as editor
        /// HTML. Columns come from ColIndex_Display: 0 is left, 1 is right, and 2 or -1 is the
        /// tail, while any other value puts the field in no list. When no field has layout indexes,
        /// plain fields alternate left and right, and editor text, Photo and Signature fields go to
        /// the tail.
        /// </summary>
        private string MakeTableHtml(Templet t)
        {
            StringBuilder sb = new StringBuilder();

            sb.AppendLine("<div class='pageTitle'>[" + t.FirstIdenField + "]</div>");

            List<Field> sourceFields = Fields.getFields(t.ID, false, true);
            Fields.SortFields(sourceFields, LayoutType.DisplayDetail);
            bool isLeft = true;
            bool nolayoutinfo = sourceFields.FindIndex(f => f.ColIndex_Display > -1 || f.RowIndex_Display > -1) == -1;
            List<Field> left = new List<Field>();
            List<Field> right = new List<Field>();
            List<Field> tail = new List<Field>();
            foreach (Field f in sourceFields)
            {
                int index;
                if (nolayoutinfo)
                {
                    if (f.DataType == DataType.Text && f.EnEditor || f.DataType == DataType.Photo || f.DataType == DataType.Signature) index = 2;
                    else
                    {
                        index = isLeft ? 0 : 1;
                        isLeft = !isLeft;
                    }
                }
                else index = f.ColIndex_Display;

                switch (index)
                {
                    case 0: left.Add(f); break;
                    case 1: right.Add(f); break;
                    case 2:
                    case -1:
                        tail.Add(f);
                        break;
                }
            }
            // Auto layout only. With 3 plain fields, left gets 2 and right gets 1. A tail field
            // such as a photo then moves to the right column, making the rows 2 and 2.
            if (nolayoutinfo && left.Count > right.Count && tail.Count > 0)
            {
                Field f = tail[0];
                tail.Remove(f);
                right.Add(f);
            }

            // One grid row per index up to the longer column. The shorter side gets the "empty"
            // class and &nbsp; cells.
            int rowsCount = Math.Max(left.Count, right.Count);
            HtmlGenericControl div = new HtmlGenericControl("div");
            div.ID = "layoutTable";
            for (int i = 0; i < rowsCount; i++)
            {
                HtmlGenericControl bRow = ui.MakeHtmlCtl("div", "row");
                div.Controls.Add(bRow);

                // 左列
                HtmlGenericControl col = ui.MakeHtmlCtl("div", i < left.Count ? "col-md-6" : "col-md-6 empty");
                bRow.Controls.Add(col);

                HtmlGenericControl row = ui.MakeHtmlCtl("div", "row");
                HtmlGenericControl keycell = ui.MakeHtmlCtl("div", "col-sm-2 keycell");
                HtmlGenericControl valcell = ui.MakeHtmlCtl("div", "col-sm-10 valcell");
                row.Controls.Add(keycell);
                row.Controls.Add(valcell);
                col.Controls.Add(row);

                if (i < left.Count)  // data
                {
                    Field f = left[i];
                    keycell.InnerText = f.Name;
                    valcell.InnerHtml = "[" + f.FieldName + "]";
                    // The fid attribute is set only for fields that are neither dynamic-typed nor
                    // Query fields.
                    if (!f.IsDynamicType && f.DataType != DataType.Query && f.DataType != DataType.Query)
                        valcell.Attributes["fid"] = f.ID.ToString();
                }
                else  // empty
                {
                    keycell.InnerHtml = "&nbsp;";
                    valcell.InnerHtml = "&nbsp;";
                }

                // 右列
                HtmlGenericControl rightCol = ui.MakeHtmlCtl("div", i < right.Count ? "col-md-6" : "col-md-6 empty");
                row = ui.MakeHtmlCtl("div", "row");
                keycell = ui.MakeHtmlCtl("div", "col-sm-2 keycell");
                valcell = ui.MakeHtmlCtl("div", "col-sm-10 valcell");
                row.Controls.Add(keycell);
                row.Controls.Add(valcell);
                rightCol.Controls.Add(row);
                bRow.Controls.Add(rightCol); ;
                if (i < right.Count)
                {
                    Field f = right[i];
                    keycell.InnerText = f.Name;
                    valcell.InnerHtml = "[" + f.FieldName + "]";
                    if (!f.IsDynamicType && f.DataType != DataType.Query && f.DataType != DataType.Query)
                        valcell.Attributes["fid"] = f.ID.ToString();
                }
                else
                {
                    keycell.InnerHtml = "&nbsp;";
                    valcell.InnerHtml = "&nbsp;";
                }
            }

            // tail
            foreach (Field f in tail)
            {
                // Each tail field takes a full-width row with narrower key and value column
                // classes.
                HtmlGenericControl bRow = ui.MakeHtmlCtl("div", "row");
                div.Controls.Add(bRow);
                HtmlGenericControl col = ui.MakeHtmlCtl("div", "col-md-12");
                bRow.Controls.Add(col);

                HtmlGenericControl row = ui.MakeHtmlCtl("div", "row");
                HtmlGenericControl keycell = ui.MakeHtmlCtl("div", "col-sm-1 keycell");
                HtmlGenericControl valcell = ui.MakeHtmlCtl("div", "col-sm-11 valcell");
                row.Controls.Add(keycell);
                row.Controls.Add(valcell);
                col.Controls.Add(row);

                keycell.InnerText = f.Name;
                valcell.InnerHtml = "[" + f.FieldName + "]";
                if (!f.IsDynamicType && f.DataType != DataType.Query && f.DataType != DataType.Query)
                    valcell.Attributes["fid"] = f.ID.ToString();
            }

            // The grid control is rendered to markup and appended after the title line.
            sb.AppendLine(Util.RenderControlHTML(div));
            return sb.ToString();
        }


        /// <summary>
        /// Saves the chosen overview format. An unchanged Custom or Link mode saves nothing.
        /// Otherwise UsedDetailLayout is cleared, then set only for Default. DetailView requires
        /// non-empty editor text and stores it after ReplaceUnprintableChars. The template is then
        /// updated, logged and the list re-rendered.
        /// </summary>
        protected void SaveFormat(object sender, EventArgs e)
        {
            int tid = int.Parse(curTempletId.Value);
            if (!Power.EnDataAdmin(tid)) throw new Exception("没有权限！");
            Templet t = Templets.getTempletById(tid);
            OverViewFormat oldMode = t.ViewSetting.OverViewSetting.ViewFormat;
            OverViewFormat newMode = (OverViewFormat)Enum.Parse(typeof(OverViewFormat), rblMode.SelectedValue);
            if (newMode == oldMode)
            {
                // Unchanged Default or DetailView modes still save, so a new layout or edited HTML
                // is stored.
                if (newMode == OverViewFormat.Custom || newMode == OverViewFormat.Link) return;
            }
            t.ViewSetting.OverViewSetting.UsedDetailLayout = null;
            if (newMode == OverViewFormat.DetailView)
            {
                if (ckHtml.Text == "") throw new Exception("采用自由格式，必须在编辑器中输入内容！");
                t.ViewSetting.OverViewSetting.HtmlTemplet = Util.ReplaceUnprintableChars(ckHtml.Text);
            }
            else if (newMode == OverViewFormat.Default) t.ViewSetting.OverViewSetting.UsedDetailLayout = ddlLayouts.SelectedValue;
            t.ViewSetting.OverViewSetting.ViewFormat = newMode;
            Templets.Update(t);

            Users.OperaLog("修改《" + t.Name + "》的概要视图格式");
            showObjItems();

            fmt.RegisterScript("scrollToTop();");
        }

        /// <summary>
        /// Typed view of Context.Profile, used for the saved overview page size.
        /// </summary>
        protected new ProfileCommon Profile
        {
            get { return ((ProfileCommon)(this.Context.Profile)); }
        }

        /// <summary>
        /// Typed view of the request's application instance as ASP.global_asax.
        /// </summary>
        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((ASP.global_asax)(this.Context.ApplicationInstance));
            }
        }
    }
}
