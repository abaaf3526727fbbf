/*
 * Shows a paged overview of records and lets data administrators change how that overview is
 * formatted. Page_Load builds a getData_setting from the tid query value or restores the last one.
 * ToPage and UpdatePagerBar move through pages, and showObjItems writes one HTML block per record
 * into the up panel, using the format stored on each record's templet. The second half drives a
 * format dialog. ShowEditFormat fills the editor and lists, InitEditor seeds the editor from
 * MakeTableHtml, MakeLinkHtml or a detail layout, and SaveFormat writes the choice back to the
 * templet and renders again. All handlers share the setting field, so each relies on Page_Load
 * having assigned it earlier in the same request.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Text;

using velleno.Model;

namespace velleno.web
{
    public partial class OverView : MyPage
    {
        /// <summary>
        /// Query state (page index, page size, sort, description) for this request. Page_Load
        /// reassigns it on every request, and the event handlers then read and change it.
        /// </summary>
        private getData_setting setting;

        /// <summary>
        /// On the first request it builds the setting and renders page one. On a postback it
        /// recovers the setting that belongs to this page by matching the hash code saved in
        /// ViewState.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)            //初始化
            {
                // With no tid in the query string, the last reader is reused as it stands, and its
                // Fresh flag is cleared.
                if (Request["tid"] == null)
                {
                    setting = ObjItems.GetLastReader();
                    setting.Fresh = false;
                }
                else
                {
                    // int.Parse needs tid to be an integer; any other text raises a
                    // FormatException.
                    int tid = int.Parse(Request["tid"]);

                    Templet t = Templets.getTempletById(tid);
                    // For workflow templets whose DataOpera is Yes, a message says their form data
                    // may not be browsed directly.
                    if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Yes)
                    {
                        ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                    }

                    // A new setting targets this one templet. It takes the templet's default sort,
                    // and its Description later becomes the page title.
                    setting = new getData_setting(GettingDataWay.Templet, tid);

                    setting.SortSetting = t.ViewSetting.DefaultSort;
                    setting.Description = "《" + t.Name + "》";
                }
                // The dropdown is preset from the user's profile. The setting then reads its page
                // size from the dropdown's selected value rather than from the profile.
                Util.TrySetListValue(ddlPagesize, Profile.CommProfile.PagesizeInOverview.ToString());
                setting.PageSize = int.Parse(ddlPagesize.SelectedValue);

                // An empty result only shows an info message; the first page is still rendered
                // below.
                if (ObjItems.getObjItemsCount(setting) < 1)
                {
                    ToShowMsg("没有可浏览的记录！", PromptType.Info);
                }

                rblMode.Attributes["onclick"] = "setHtmlArea();";

                // When the records share one templet (Key true), the client variable views gets
                // the longer string, otherwise the shorter one. The Value half of the pair is not
                // read here.
                KeyValuePair<bool, int> kvp = ObjItems.InSameTemplet(setting);
                string strViews = kvp.Key ? "'123456'" : "'134'";
                ClientScript.RegisterClientScriptBlock(GetType(),
                    "setViews", "var views = " + strViews + ";", true);

                // Passing btnFirst as the sender makes ToPage set PageIndex to 0, render the
                // records and build the pager.
                ToPage(btnFirst, null);     //显示记录

                // This hash code identifies the setting on later postbacks, so the page can tell
                // whether the last reader still belongs to it.
                ViewState["reader"] = setting.GetHashCode();
            }
            else                        //PostBack
            {
                // A different hash code means the last reader was replaced after this page
                // rendered. The page's own setting is then looked up by the stored hash code and
                // made the last reader again.
                setting = ObjItems.GetLastReader();
                if (setting.GetHashCode() != (int)ViewState["reader"])
                {
                    if (!ObjItems.getCachedReader((int)ViewState["reader"], ref setting))
                    {
                        ToShowMsg("可能由于您在其它窗口中打开了某个视图，当前页面已失效。请重新操作。", PromptType.Info);
                    }
                    // Fresh is true only when a setting was swapped back in. showObjItems sets it
                    // back to false after each fetch.
                    setting.Fresh = true;
                    ObjItems.SetLastReader(setting);
                }
                else
                {
                    setting.Fresh = false;
                }
            }

            Page.Title = setting.Description;

            // Clicks on btnChgFormat then post back asynchronously instead of reloading the whole
            // page.
            sm.RegisterAsyncPostBackControl(btnChgFormat);
        }

        // 更新Pager区
        protected void UpdatePagerBar(object sender, EventArgs e)
        {
            // Counts the records again on each call, so the pager reflects the current data rather
            // than the count from the first load.
            int objCount = ObjItems.getObjItemsCount(setting);
            int pageCount = ui.getPageCount(objCount, setting.PageSize);

            if (objCount > 0)
            {
                if (setting.PageIndex < 0 || setting.PageIndex > pageCount - 1)
                {
                    // Clamps an out-of-range index and renders again, because the records already
                    // shown were for a page that does not exist. For example, with pageCount 3 an
                    // index of 5 becomes 2, and -1 becomes 0.
                    setting.PageIndex = Math.Max(0, Math.Min(setting.PageIndex, pageCount - 1));
                    showObjItems();
                }
                // The first and previous buttons are disabled on page 0, and the next and last
                // buttons on the final page. The CssClass follows the same test so the styling
                // matches the enabled state.
                btnFirst.Enabled = btnPrevious.Enabled = (setting.PageIndex != 0);
                btnFirst.CssClass = btnPrevious.CssClass =
                    (setting.PageIndex == 0) ? "disabled" : null;
                btnNext.Enabled = btnLast.Enabled = (setting.PageIndex < pageCount - 1);
                btnNext.CssClass = btnLast.CssClass =
                    (setting.PageIndex >= pageCount - 1) ? "disabled" : null;
                // The label reads like "2/3, 共45项", meaning the current page (1-based), the page
                // count and the record count.
                lblCount.Text = (setting.PageIndex + 1) + "<span>/</span>" +
                    pageCount + "<span>,</span> 共<span>" + objCount + "</span>项";

                // The page list is rebuilt on every call and then set to the current index.
                // ToPage's btnLast branch reads its last item, so it depends on this list from the
                // previous render.
                ui.GeneratePagerList(ddlPager, pageCount, setting.PageIndex);
                Util.TrySetListValue(ddlPager, setting.PageIndex.ToString());
            }
            // When objCount is 0 the buttons and label are left as they were, but the bar is
            // hidden whenever there is at most one page.
            PagerBar.Visible = (pageCount > 1);
            recordCount.Text = objCount.ToString();

            upPager.Update();
        }

        /// <summary>
        /// The sender decides the new PageIndex; any other sender, such as null, keeps the current
        /// index. btnNext only increments, and if that passes the last page, UpdatePagerBar clamps
        /// the index and renders again.
        /// </summary>
        protected void ToPage(object sender, EventArgs e)
        {
            if (sender == btnFirst) { setting.PageIndex = 0; }
            else if (sender == btnPrevious) { if (--setting.PageIndex < 0) { setting.PageIndex = 0; } }
            else if (sender == btnNext) { ++setting.PageIndex; }
            else if (sender == btnLast) { setting.PageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value); }
            else if (sender == ddlPager) { setting.PageIndex = int.Parse(ddlPager.SelectedValue); }

            // Records are rendered before the pager is refreshed, because UpdatePagerBar may
            // correct the index and render a second time.
            showObjItems();

            this.UpdatePagerBar(null, null);
        }

        /// <summary>
        /// A new page size resets to the first page, because the old index may not exist under the
        /// new size. The size is also saved to the profile for the next first load.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e)
        {
            setting.PageIndex = 0;
            setting.PageSize = int.Parse(ddlPagesize.SelectedValue);
            Profile.CommProfile.PagesizeInOverview = setting.PageSize;
            ToPage(btnFirst, null);
        }

        // 显示记录内容
        private void showObjItems()
        {
            // The second argument's meaning is not shown here. Fresh is cleared right after the
            // fetch, so only this call sees a fresh setting.
            List<ObjItem> objs = ObjItems.getObjItems(setting, true);
            setting.Fresh = false;

            // t and f act as a one-entry cache. The templet and preview field are looked up again
            // only when a record's templet id differs from the previous one.
            Templet t = null;
            Field f = null;

            StringBuilder strb = new StringBuilder();
            // Becomes true once any record's templet passes Power.Protected for Edit. It is then
            // passed to the client setBtnExport call.
            bool any_CanModify = false;

            foreach (ObjItem o in objs)
            {
                if (t == null || t.ID != o.TempletId)
                {
                    t = Templets.getTempletById(o.TempletId);
                }

                if (!any_CanModify && Power.Protected(t, Operate.Edit)) { any_CanModify = true; }

                // tp decides field readability in the RichList table. self adds a tid attribute to
                // the record's wrapper div when the templet's main power is SelfVariety.
                TempletPower tp = Power.getTempletPower(o.TempletId);
                bool self = (Power.getTempletPower(o.TempletId).MainPower == OperatePower.SelfVariety);

                // 输出html
                switch (t.ViewSetting.OverViewSetting.ViewFormat)
                {
                    // Synoptic output has a title link trimmed to 50 characters, a description
                    // block that may carry a picture path, and a footer with the URL, date and
                    // related links.
                    case OverViewFormat.Synoptic:
                        strb.AppendLine("<div class='item'" + (!self ? "" : (" tid='" + t.ID + "'")) + ">");

                        strb.AppendLine("<a class='title' href='detail.aspx?tid=" + t.ID + "&rid=" + o.ID + "&InSerial=true'>"
                            + Util.TrimStr(ObjItems.getIdenString(o, true), 50) + "</a>");

                        strb.Append("<div");
                        if (f == null || f.TempletId != t.ID) { f = Templets.getPreviewField(t.ID); }
                        object value;
                        // The preview value is split on '|' and its first part on '#', and the
                        // second piece becomes the pict attribute. For example, "a#img/x.jpg|b#c"
                        // gives pict='img/x.jpg'. A first part with no '#' adds no attribute.
                        if (f != null && o.Data.TryGetValue(f, out value))
                        {
                            string path = "";
                            string v = Util.ObjectToString(value);
                            string[] parts = v.Split(new char[1] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                            if (parts.Length > 0)
                            {
                                string[] subparts = parts[0].Split(new char[1] { '#' }, StringSplitOptions.RemoveEmptyEntries);
                                if (subparts.Length > 1) { path = subparts[1]; }
                            }
                            if (!string.IsNullOrEmpty(path)) { strb.Append(" pict='" + path + "'"); }
                        }
                        strb.AppendLine(">" + ObjItems.getDescription(o, 250, true) + "</div>");

                        strb.AppendLine("<div class='foot'>");
                        // The footer shows the full detail URL and the short date. A "同目录" link is
                        // added only when the templet's DefaultDir is 0 or more, and a "同类型" link
                        // always follows.
                        strb.Append(Util.getFullUrl("detail.aspx?tid=" + t.ID + "&rid=" + o.ID) + " &nbsp;" + o.LastModified.ToString("d"));
                        if (t.DefaultDir >= 0) { strb.Append(" &nbsp;<a href='dir.aspx?id=" + o.DirId + "'>同目录</a>"); }
                        strb.Append(" - <a href='View.aspx?tid=" + t.ID + "'>同类型</a></div>");
                        break;
                    // Link output is a single title line. The second identifying field is appended
                    // when the record has it and the user may read it, trimmed to 30 characters,
                    // with HTML tags stripped first from editor-enabled text blocks.
                    case OverViewFormat.Link:
                        strb.AppendLine("<div class='item_link'" + (!self ? "" : (" tid='" + t.ID + "'")) + ">");

                        strb.Append("<a class='li title' href='detail.aspx?tid=" + t.ID
                            + "&rid=" + o.ID + "&InSerial=true'>"
                            + Util.TrimStr(ObjItems.getIdenString(o, true), 50));

                        Field fs = Fields.getField(t.ID, t.SecondIdenField);
                        if (o.Data.TryGetValue(fs, out value) && Power.FieldReadable(fs))
                        {
                            string v = ObjItems.getValueString(fs, value);
                            if (fs.DataType == DataType.TextBlock && fs.EnEditor) { v = Util.ClearHtmlTages(v, true); }
                            v = Util.TrimStr(v, 30);
                            if (!string.IsNullOrEmpty(v)) { strb.Append(" - " + v); }
                        }
                        strb.Append("</a>");
                        strb.AppendLine("<span class='attr'>("
                            + o.LastModified.ToString("yyyy-M-d H:mm") + ")</span>");
                        break;
                    // RichList uses the detail layout named in UsedDetailLayout when it exists.
                    // Otherwise it builds a key/value table from the record's visible fields.
                    case OverViewFormat.RichList:
                        strb.AppendLine("<div class='item_rich'" + (!self ? "" : (" tid='" + t.ID + "'")) + ">");

                        FreeLayout fl = t.ViewSetting.DetailSetting.GetFreeLayout(t.ViewSetting.OverViewSetting.UsedDetailLayout);
                        if (fl != null)
                        {
                            strb.AppendLine(ui.getDetailHtml(fl.HtmlTemplet, o, null));
                        }
                        else
                        {
                            List<Field> cols = new List<Field>(o.Data.Count);
                            foreach (Field field in o.Data.Keys) { if (field.Visible) { cols.Add(field); } }

                            Fields.SortFields(cols, LayoutType.DisplayDetail);

                            bool col_l = true;
                            // autoPos is true only when no field has a display column or row index
                            // above -1. In that case fields are placed automatically instead of by
                            // their stored column.
                            bool autoPos = (cols.FindIndex(delegate(Field f2) { return f2.ColIndex_Display > -1 || f2.RowIndex_Display > -1; }) == -1);
                            List<Field> cols_l = new List<Field>();
                            List<Field> cols_r = new List<Field>();
                            List<Field> cols_full = new List<Field>();
                            foreach (Field colField in cols)
                            {
                                int loc;
                                if (autoPos)
                                {
                                    // In auto placement, editor-enabled text blocks,
                                    // IndefiniteText and RelatedNames fields get loc 2. Every
                                    // other field alternates between 0 and 1, starting with 0.
                                    if (colField.DataType == DataType.TextBlock && colField.EnEditor
                                        || (colField.DataType == DataType.IndefiniteText || colField.DataType == DataType.RelatedNames))
                                    {
                                        loc = 2;
                                    }
                                    else
                                    {
                                        loc = col_l ? 0 : 1;
                                        col_l = !col_l;
                                    }
                                }
                                else
                                {
                                    loc = colField.ColIndex_Display;
                                }

                                // loc is matched against the ColIndex values. A field whose loc
                                // matches none of the four cases is added to no list and so is
                                // never shown.
                                switch (loc)
                                {
                                    case (int)ColIndex.L:
                                    case (int)ColIndex.Auto:
                                        cols_full.Add(colField);
                                        break;
                                    case (int)ColIndex.Left:
                                        cols_l.Add(colField);
                                        break;
                                    case (int)ColIndex.Right:
                                        cols_r.Add(colField);
                                        break;
                                }
                            }
                            //调整左右两列字段数目
                            if (autoPos && cols_l.Count > cols_r.Count && cols_full.Count > 0)
                            {
                                // After auto placement, left can hold one more field than right.
                                // The first cols_full entry then moves to the right list, so for
                                // example 3 left and 2 right become 3 and 3.
                                Field ff = cols_full[0];
                                cols_full.Remove(ff);
                                cols_r.Add(ff);
                            }

                            // Each row shows one left and one right field, so the row count is the
                            // larger of the two lists.
                            int row_count = Math.Max(cols_l.Count, cols_r.Count);

                            strb.AppendLine("<div class='pageTitle'>" + ObjItems.getIdenString(o, false) + "</div>");
                            strb.Append("<table cellspacing='1' class='normal'>");
                            // Name columns at least 36 pixels wide show three stars instead of two
                            // in the hidden-name placeholder.
                            bool showStars = t.ViewSetting.DetailSetting.FieldNameWidth >= 36;
                            for (int i = 0; i < row_count; i++)
                            {
                                strb.AppendLine("<tr>");
                                strb.Append("<td class='key'");
                                // The width style goes only on the first row's key cells; later
                                // rows follow the table's column widths.
                                if (i == 0) { strb.Append(" style='width:" + t.ViewSetting.DetailSetting.FieldNameWidth + "px'"); }
                                if (i < cols_l.Count)
                                {
                                    // A field the user may not read still takes its slot, but
                                    // shows stars for the name and asterisks for the value.
                                    if (Power.FieldReadable(cols_l[i], tp))
                                    {
                                        strb.Append(">" + cols_l[i].Name + "</td><td class='val'>"
                                            + ui.makeValueHtml(cols_l[i], o.ID, o.Data[cols_l[i]]) + "</td>"); ;
                                    }
                                    else
                                    {
                                        strb.Append("><div class='hideKey' title='没有权限'>☆☆" + (showStars ? "☆" : "") + "</div></td><td class='val'><div class='hideValue'>******</div></td>");
                                    }
                                }
                                else
                                {
                                    // When this side has fewer fields than the other, an empty
                                    // key/value pair keeps the four-cell row shape.
                                    strb.Append(">&nbsp;</td><td class='val'>&nbsp;</td>");
                                }
                                strb.Append("<td class='key'");
                                if (i == 0) { strb.Append(" style='width:" + t.ViewSetting.DetailSetting.FieldNameWidth + "px'"); }
                                if (i < cols_r.Count) {
                                    if (Power.FieldReadable(cols_r[i], tp))
                                    {
                                        strb.Append(">" + cols_r[i].Name + "</td><td class='val'>"
                                            + ui.makeValueHtml(cols_r[i], o.ID, o.Data[cols_r[i]]) + "</td>"); ;
                                    }
                                    else
                                    {
                                        strb.Append("><div class='hideKey' title='没有权限'>☆☆" + (showStars ? "☆" : "") + "</div></td><td class='val'><div class='hideValue'>******</div></td>");
                                    }
                                }
                                else
                                {
                                    strb.Append(">&nbsp;</td><td class='val'>&nbsp;</td>");
                                }
                                strb.AppendLine("</tr>");
                            }
                            // cols_full fields come after the paired rows. Each gets its own row,
                            // with a value cell spanning the other three columns.
                            foreach (Field colField in cols_full)
                            {
                                if (Power.FieldReadable(colField, tp))
                                {
                                    strb.Append("<tr><td class='key'>" + colField.Name
                                            + "</td><td class='val' colspan='3'>"
                                            + ui.makeValueHtml(colField, o.ID, o.Data[colField]) + "</td></tr>");
                                }
                                else
                                {
                                    strb.Append("<tr><td class='key'><div class='hideKey' title='没有权限'>☆☆" + (showStars ? "☆" : "") + "</div></td><td class='val' colspan='3'><div class='hideValue'>******</div></td></tr>");
                                }
                            }
                            strb.Append("</table>");
                        }
                        break;
                    case OverViewFormat.FreeHtml:
                        // The wrapper class is chosen by inspecting the rendered HTML. Output
                        // containing "li title", such as the link template from MakeLinkHtml, is
                        // styled as a link item.
                        string html = ui.getDetailHtml(t.ViewSetting.OverViewSetting.HtmlTemplet, o, null);
                        strb.AppendLine("<div class=" + (html.IndexOf("li title") > -1 ? "'item_link'" : "'item_rich'")
                            + (!self ? "" : (" tid='" + t.ID + "'")) + ">");

                        strb.AppendLine(html);
                        break;
                    default:
                        throw new Exception("意外的ViewFormat枚举值！");
                }
                // Closes the wrapper div that each format case opened for this record.
                strb.AppendLine("</div>");
            }
            // The whole page of records replaces the panel's contents as one literal control.
            up.ContentTemplateContainer.Controls.Clear();
            up.ContentTemplateContainer.Controls.Add(new LiteralControl(strb.ToString()));

            // bool.ToString gives "True" or "False", so it is lowercased to form a JavaScript
            // literal.
            ScriptManager.RegisterStartupScript(up, GetType(), "setBtnExprot",
                "setBtnExport(" + any_CanModify.ToString().ToLower() + ");", true);

            // Calls Update on the panel only on postbacks; on the first request the panel is
            // rendered with the page anyway.
            if (IsPostBack) { up.Update(); }
        }

        protected void ListPreRender(object sender, EventArgs e)
        {
            // Runs InitList on every render of the list, including partial updates that replace
            // its contents.
            ScriptManager.RegisterStartupScript(up, GetType(), "AttMouseEvent",
                "InitList();", true);
        }
        // 样式设置
        protected void ShowEditFormat(object sender, EventArgs e)
        {
            // The templet id comes from the hidden curTempletId field. A value that is not a
            // number, or a user without data-admin rights, causes an exception.
            int tableID;
            if (!int.TryParse(curTempletId.Value, out tableID))
            {
                throw new Exception("参数错误！");
            }
            if (!Power.EnDataAdmin(tableID))
            {
                throw new Exception("没有权限！");
            }
            Templet t = Templets.getTempletById(tableID);

            // The radio list is selected by the enum name. The HTML editor area is shown only for
            // FreeHtml.
            rblMode.SelectedValue = t.ViewSetting.OverViewSetting.ViewFormat.ToString();

            divHtml.Style["display"] = (t.ViewSetting.OverViewSetting.ViewFormat != OverViewFormat.FreeHtml) ? "none" : "";

            List<Field> fields = Fields.getFields(tableID, false, true);
            Fields.SortFields(fields, LayoutType.Print);

            // When no free template exists yet, the editor is seeded with a hidden tip and a code
            // list. Fields appear as "name：[FieldName]", base attributes as "display name：[Name]",
            // and variables as "[display name]：$Name$".
            if (string.IsNullOrEmpty(t.ViewSetting.OverViewSetting.HtmlTemplet))
            {
                string tip = "<div class='hide' style='margin:1em 0;border:#e5e5e5 1px solid;background:#f7f7f7;padding:4px;color:#f00;line-height:1.5'>"
                    + "提示：在这里，您可以像在Word中那样使用图片、表格等任意元素进行排版，并在适当的位置插入需要放置的字段的代码（可在编辑框左下方的下拉列表中查询），在浏览时，这些代码会被替换为字段的实际值。"
                 + "以下是各字段及一些变量的代码列表：</div>";
                StringBuilder strb = new StringBuilder(tip);
                foreach (Field info in fields)
                {
                    strb.Append(info.Name + "：[" + info.FieldName + "]<br />");
                }
                string[] attrs = Enum.GetNames(typeof(BaseAttribute));
                for (int i = 0; i < attrs.Length; ++i)
                {
                    string ba = attrs[i];
                    BaseAttribute attr = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), ba);
                    strb.Append(Fields.getBaseAttrName(attr) + "：[" + ba + "]<br />");
                }

                string[] vars = Enum.GetNames(typeof(Variable));
                for (int i = 0; i < vars.Length; ++i)
                {
                    string v = vars[i];
                    Variable vv = (Variable)Enum.Parse(typeof(Variable), v);
                    strb.Append("[" + ObjItems.getVariableName(vv) + "]：$" + v + "$<br />");
                }
                ckHtml.Text = strb.ToString();
            }
            else
            {
                ckHtml.Text = t.ViewSetting.OverViewSetting.HtmlTemplet;
            }

            // Both lists are cleared and rebuilt from the templet's detail layouts. "Table" is
            // added to both, ddlInit also gets "Link", and ddlInit is given a blank first entry
            // that starts selected.
            ddlLayouts.Items.Clear(); ddlInit.Items.Clear();

            foreach (FreeLayout item in t.ViewSetting.DetailSetting.HtmlTemplets)
            {
                ddlLayouts.Items.Add(new ListItem(item.Name, item.Name));
                ddlInit.Items.Add(new ListItem(item.Name, item.Name));
            }
            ddlLayouts.Items.Add(new ListItem("表格版式", "Table"));
            ddlInit.Items.Add(new ListItem("表格版式", "Table"));
            ddlInit.Items.Add(new ListItem("链接格式", "Link"));
            ddlInit.Items.Insert(0, new ListItem("-初始化为-", ""));
            ddlInit.SelectedIndex = 0;

            // The saved detail layout is preselected only when the current format is RichList.
            if (t.ViewSetting.OverViewSetting.ViewFormat == OverViewFormat.RichList)
            {
                Util.TrySetListValue(ddlLayouts, t.ViewSetting.OverViewSetting.UsedDetailLayout);
            }

            // The templet and variable lists are filled only while ddlTemplets is empty. Opening
            // the dialog again therefore does not append the variable entries a second time.
            if (ddlTemplets.Items.Count == 0)
            {
                ddlTemplets.DataSource = Templets.getTemplets(OperatePower.Read);
                ddlTemplets.DataTextField = "Name";
                ddlTemplets.DataValueField = "TableName";
                ddlTemplets.DataBind();
                Util.LimitDdlWidth(ddlTemplets, 200);

                string[] vars = Enum.GetNames(typeof(Variable));
                for (int i = 0; i < vars.Length; ++i)
                {
                    string v = vars[i];
                    string v1 = "$" + v + "$";
                    ddlVars.Items.Add(new ListItem(ObjItems.ReplaceVarText(v1), v1));
                }
                ddlVars.Items.Add(new ListItem("模板ID", "$TID$"));
                ddlVars.Items.Add(new ListItem("记录ID", "$ID$"));
                ddlfs.Attributes["onchange"] = "fsChanged();";
                ddlQuerys.Attributes["onchange"] = "showTag();";
                ddlVars.Attributes["onchange"] = "showTag();";
            }
            // Selecting the current templet before calling TempletChanged makes the field and
            // query lists match the templet being edited.
            ddlTemplets.SelectedValue = t.TableName;
            TempletChanged(null, null);

            fmt.Title = "设置《" + t.Name + "》概要视图格式";
            fmt.Show();
        }

        // 文本框改为编辑器，使用 UpdatePanel 则script脚本应放在文本框之后
        protected void MakeEditor(object sender, EventArgs e)
        {
            if (IsPostBack)
            {
                // The script is registered only on postbacks. Inside an UpdatePanel it must run
                // after the text box is re-created.
                ScriptManager.RegisterStartupScript(upEditor, GetType(), "MakeEditor", "InitEditor();", true);
            }
        }

        protected void TempletChanged(object sender, EventArgs e)
        {
            // The templet is looked up by the table name selected in ddlTemplets, and its fields
            // fill ddlfs. With no queries, ddlQuerys holds a single disabled "-无-" entry.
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
                ddlQuerys.Items.Add(new ListItem("-无-", ""));

                ddlQuerys.Enabled = false;
            }

            ScriptManager.RegisterStartupScript(upCodes, GetType(), "setTags",
                "showTag();", true);
        }

        // 属性名称下拉列表
        private void BindFields(List<Field> fields, bool first)
        {
            // Fields are listed by display name with FieldName as the value, followed by the items
            // that ui.AppendAttrItems adds.
            ddlfs.DataSource = fields;
            ddlfs.DataTextField = "Name";
            ddlfs.DataValueField = "FieldName";
            ddlfs.DataBind();

            ui.AppendAttrItems(ddlfs, false);

            Util.LimitDdlWidth(ddlfs, 200);
        }

        private string MakeLinkHtml(Templet t)
        {
            // Builds a link template whose $TID$ and $ID$ placeholders and bracketed field codes
            // are replaced when a record is shown.
            StringBuilder strb = new StringBuilder();

            // 记录标识
            strb.Append("<a class='li title' href='detail.aspx?tid=$TID$&rid=$ID$&InSerial=true'>[");
            // Without a first identifying field, the code of the first field is used, or "ID" when
            // the templet has no fields.
            if (string.IsNullOrEmpty(t.FirstIdenField))
            {
                List<Field> fs = Fields.getFields(t.ID, false, true);
                if (fs.Count > 0) { strb.Append(fs[0].FieldName); }
                else { strb.Append("ID"); }
            }
            else
            {
                strb.Append(t.FirstIdenField);
            }
            strb.Append("]");
            if (!string.IsNullOrEmpty(t.SecondIdenField)) { strb.Append(" - [" + t.SecondIdenField + "]"); }
            strb.Append("</a>");

            // 属性信息
            strb.AppendLine("<span class='attr'>([LastModified])</span>　");

            return strb.ToString();
        }

        /// <summary>
        /// 编辑框初始化
        /// </summary>
        protected void InitEditor(object sender, EventArgs e)
        {
            // The chosen initializer replaces the editor text. Any choice other than "Table" or
            // "Link" is treated as a layout name, and an unknown name leaves the editor empty.
            int tid;
            if (!int.TryParse(curTempletId.Value, out tid))
            {
                throw new Exception("参数错误！");
            }

            Templet t = Templets.getTempletById(tid);
            switch (ddlInit.SelectedValue)
            {
                case "Table":
                    ckHtml.Text = MakeTableHtml(t);
                    break;
                case "Link":
                    ckHtml.Text = MakeLinkHtml(t);
                    break;
                default:
                    FreeLayout fl = t.ViewSetting.DetailSetting.GetFreeLayout(ddlInit.SelectedValue);
                    ckHtml.Text = (fl != null) ? fl.HtmlTemplet : "";
                    break;
            }

            // Resetting to the blank entry lets the same choice be picked again later.
            ddlInit.SelectedValue = "";
        }

        // 制作表格版式
        private string MakeTableHtml(Templet t)
        {
            // Uses the same placement rules as the RichList table in showObjItems. The differences
            // are that cells hold [FieldName] codes instead of values, readability is not checked,
            // and all fields from getFields are used rather than the visible keys of a record.
            StringBuilder strb = new StringBuilder();
            // The page title holds the first identifying field's code. It is not checked for being
            // empty.
            strb.AppendLine("<div class='pageTitle'>[" + t.FirstIdenField + "]</div>");

            // 获取字段并排序
            List<Field> cols = Fields.getFields(t.ID, false, true);
            Fields.SortFields(cols, LayoutType.DisplayDetail);

            bool col_l = true;
            bool autoPos = (cols.FindIndex(delegate(Field f) { return f.ColIndex_Display > -1 || f.RowIndex_Display > -1; }) == -1);
            List<Field> cols_l = new List<Field>();
            List<Field> cols_r = new List<Field>();
            List<Field> cols_full = new List<Field>();
            foreach (Field colField in cols)
            {
                int loc;
                if (autoPos)
                {
                    if (colField.DataType == DataType.TextBlock && colField.EnEditor
                        || (colField.DataType == DataType.IndefiniteText || colField.DataType == DataType.RelatedNames))
                    {
                        loc = 2;
                    }
                    else
                    {
                        loc = col_l ? 0 : 1;
                        col_l = !col_l;
                    }
                }
                else
                {
                    loc = colField.ColIndex_Display;
                }

                switch (loc)
                {
                    case (int)ColIndex.L:
                    case (int)ColIndex.Auto:
                        cols_full.Add(colField);
                        break;
                    case (int)ColIndex.Left:
                        cols_l.Add(colField);
                        break;
                    case (int)ColIndex.Right:
                        cols_r.Add(colField);
                        break;
                }
            }
            //调整左右两列字段数目
            if (autoPos && cols_l.Count > cols_r.Count && cols_full.Count > 0)
            {
                Field ff = cols_full[0];
                cols_full.Remove(ff);
                cols_r.Add(ff);
            }

            int row_count = Math.Max(cols_l.Count, cols_r.Count);

            // Render html table to imitate the actual layout
            HtmlTable ht = new HtmlTable();
            // The table is built as HtmlTable controls and then rendered to a string, so the
            // editor gets ordinary markup.
            ht.ID = "layoutTable";
            ht.Attributes["class"] = "normal";
            ht.CellSpacing = 1;

            for (int i = 0; i < row_count; i++)
            {
                HtmlTableRow tr = new HtmlTableRow();

                HtmlTableCell tdKey = new HtmlTableCell();
                HtmlTableCell tdVal = new HtmlTableCell();
                tdKey.Attributes.Add("class", "key");
                tdVal.Attributes.Add("class", "val");

                // As in the rendered view, only the first row's key cells carry the name-column
                // width.
                if (i == 0) { tdKey.Style["width"] = t.ViewSetting.DetailSetting.FieldNameWidth + "px"; }

                if (i < cols_l.Count)
                {
                    Field f = cols_l[i];
                    tdKey.InnerText = f.Name;
                    tdVal.InnerHtml = "[" + f.FieldName + "]";
                    // The fid attribute is left off dynamic-type, File and Photo fields.
                    if (!f.IsDynamicType && f.DataType != DataType.File && f.DataType != DataType.Photo)
                    {
                        tdVal.Attributes["fid"] = f.ID.ToString();  // 添加column属性用于查询时帮助更新语句
                    }
                }
                else
                {
                    // Filler cells keep each row at four cells when the left side runs out of
                    // fields.
                    tdKey.InnerHtml = "&nbsp;";
                    tdVal.InnerHtml = "&nbsp;";
                }
                tr.Cells.Add(tdKey);
                tr.Cells.Add(tdVal);

                tdKey = new HtmlTableCell();
                tdVal = new HtmlTableCell();
                tdKey.Attributes.Add("class", "key");
                tdVal.Attributes.Add("class", "val");

                if (i == 0) { tdKey.Style["width"] = t.ViewSetting.DetailSetting.FieldNameWidth + "px"; }

                if (i < cols_r.Count)
                {
                    Field f = cols_r[i];
                    tdKey.InnerText = f.Name;
                    tdVal.InnerHtml = "[" + f.FieldName + "]";
                    if (!f.IsDynamicType && f.DataType != DataType.File && f.DataType != DataType.Photo)
                    {
                        tdVal.Attributes["fid"] = f.ID.ToString();  // 添加column属性用于查询时帮助更新语句
                    }
                }
                else
                {
                    tdKey.InnerHtml = "&nbsp;";
                    tdVal.InnerHtml = "&nbsp;";
                }
                tr.Cells.Add(tdKey);
                tr.Cells.Add(tdVal);

                ht.Rows.Add(tr);
            }

            foreach (Field colField in cols_full)
            {
                HtmlTableRow tr = new HtmlTableRow();

                HtmlTableCell tdKey = new HtmlTableCell();
                HtmlTableCell tdVal = new HtmlTableCell();
                tdKey.Attributes.Add("class", "key");
                tdVal.Attributes.Add("class", "val");
                // A span of 3 lets the value cover the other side's key and value cells.
                tdVal.ColSpan = 3;

                tdKey.InnerText = colField.Name;
                tdVal.InnerHtml = "[" + colField.FieldName + "]";
                if (!colField.IsDynamicType && colField.DataType != DataType.File && colField.DataType != DataType.Photo)
                {
                    tdVal.Attributes["fid"] = colField.ID.ToString();  // 添加column属性用于查询时帮助更新语句
                }

                tr.Cells.Add(tdKey);
                tr.Cells.Add(tdVal);

                ht.Rows.Add(tr);
            }

            strb.AppendLine(Util.RenderControlHTML(ht));

            return strb.ToString();
        }

        protected void SaveFormat(object sender, EventArgs e)
        {
            // int.Parse throws on a non-numeric hidden value, and a user without data-admin rights
            // gets an exception before anything is changed.
            int tid = int.Parse(curTempletId.Value);
            if (!Power.EnDataAdmin(tid))
            {
                throw new Exception("没有权限！");
            }
            Templet t = Templets.getTempletById(tid);

            OverViewFormat oriMode = t.ViewSetting.OverViewSetting.ViewFormat;
            OverViewFormat curMode = (OverViewFormat)Enum.Parse(typeof(OverViewFormat), rblMode.SelectedValue);
            // Keeping Synoptic or Link unchanged returns early, because those formats store
            // nothing else. Nothing is saved, logged or rendered again.
            if (curMode == oriMode && (curMode == OverViewFormat.Synoptic || curMode == OverViewFormat.Link)) { return; }

            // UsedDetailLayout is cleared first, so only RichList keeps a layout name. HtmlTemplet
            // is not cleared, so a free template stays stored when switching to another format.
            t.ViewSetting.OverViewSetting.UsedDetailLayout = null;
            if (curMode == OverViewFormat.FreeHtml)
            {
                // FreeHtml needs editor text. The text is stored after unprintable characters are
                // replaced.
                if (ckHtml.Text == "") { throw new Exception("采用自由格式，必须在编辑器中输入内容！"); }
                t.ViewSetting.OverViewSetting.HtmlTemplet = Util.ReplaceUnprintableChars(ckHtml.Text);
            }
            else if (curMode == OverViewFormat.RichList)
            {
                t.ViewSetting.OverViewSetting.UsedDetailLayout = ddlLayouts.SelectedValue;
            }
            t.ViewSetting.OverViewSetting.ViewFormat = curMode;
            // The templet is saved and the change logged before re-rendering, so showObjItems
            // picks up the new format.
            Templets.Update(t);

            Users.OperaLog("修改《" + t.Name + "》的概要视图格式");

            showObjItems();
        }
    }
}
