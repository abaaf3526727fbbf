/*
 * Builds a search panel for the form template held in t and renders its results. TempletChanged
 * fills the view, filter/search-layout, chart, report and layout drop-downs, preferring the user's
 * saved QFast entry from the profile. It then calls FilterChanged, which reads the first letter of
 * the chosen filter value ('f' saved filter, 's' condition searcher, 'n'/'t' navigation searcher).
 * FilterChanged builds inputs through InitSearcher or InitNavSearcher, or calls Exec at once when
 * nothing else needs choosing. Exec gets its data settings from a "_"-prefixed event argument or
 * from MakeReader, which turns posted JSON into a checked copy of the layout's filter. Exec then
 * draws a chart, a report or an iframe into result, while the ViewState keys "View", "search" and
 * "layout" override the matching drop-downs throughout.
 */
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Text.RegularExpressions;
using System.Web.UI.WebControls;
using velleno.Model;
using System.Data;
using System.Linq;
using System.Web;

namespace velleno
{
    public partial class search : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Template whose filters, search layouts and view settings every handler reads; it must be
        /// non-null before any handler here runs.
        /// </summary>
        private Templet t;

        /// <summary>
        /// The `as` cast yields null when the context profile is not a ProfileCommon, and the first
        /// use of Profile.CommProfile would then throw.
        /// </summary>
        new protected ProfileCommon Profile => Context.Profile as ProfileCommon; 

        /// <summary>
        /// Direct cast, so it throws InvalidCastException if the running application instance is
        /// not global_asax.
        /// </summary>
        protected new ASP.global_asax ApplicationInstance { 
            get { 
                return ((ASP.global_asax)(this.Context.ApplicationInstance)); 
            } 
        } 

        /// <summary>
        /// A view pinned in ViewState wins; otherwise ddlViews holds the enum's integer as text
        /// (TempletChanged writes it with ((int)view).ToString()), which Enum.Parse accepts, while
        /// an empty value would make it throw.
        /// </summary>
        private DataViews getView()
        {
            if (ViewState["View"] is DataViews) return (DataViews)ViewState["View"];
            string v = ddlViews.SelectedValue;
            return (DataViews)Enum.Parse(typeof(DataViews), v);
        }

        /// <summary>
        /// 选中表单后发生
        /// </summary>
        protected void TempletChanged(object sender, EventArgs e)
        {
            // q stays null when the profile has no saved quick settings for this template id.
            QFast? q = null;
            QFast _q;
            if (Profile.CommProfile.QFast.TryGetValue(t.ID, out _q)) q = _q;
            // The view is chosen only when ViewState does not pin one: the saved view if any, else
            // the template's default view.
            if (ViewState["View"] == null)
            {
                DataViews view = q.HasValue ? q.Value.View : velleno.ui.getDefaultView(t);
                Util.TrySetListValue(ddlViews, ((int)view).ToString());
            }
            // Every item value carries a one-letter prefix that FilterChanged and MakeReader
            // strip: 'f' for saved filters, 's', 'n' or 't' for search layouts.
            if (IsPostBack || ddlFilter.Visible)
            {
                ddlFilter.Items.Clear();
                if (t.Filters != null)
                {
                    foreach (var fs in t.Filters)
                    {
                        // Hidden filters are not offered.
                        if (fs.Visible)
                            ddlFilter.Items.Add(new ListItem(fs.Name, "f" + fs.Name));
                    }
                }
                if (t.Search != null && t.Search.Layouts.Count > 0)
                {
                    ListItem tmp;
                    foreach (var sl in t.Search.Layouts)
                    {
                        // Normal maps to "s", NavLevely to "n" and any other mode to "t"; e.g. a
                        // NavLevely layout named "A" gets the value "nA".
                        tmp = new ListItem(sl.Name, (sl.Mode == SearchMode.Normal ? "s" : sl.Mode == SearchMode.NavLevely ? "n" : "t") + sl.Name);
                        tmp.Attributes["class"] = "special";
                        ddlFilter.Items.Add(tmp);
                    }
                    // On postback the default layout is found by display text, which is the layout
                    // name, and it replaces any previous selection.
                    if (IsPostBack)
                    {
                        string defl = ui.GetDefaultLayout(t.Search.DefaultLayoutRules, t.Search.DefaultLayout);
                        if (!string.IsNullOrEmpty(defl))
                        {
                            tmp = ddlFilter.Items.FindByText(defl);
                            if (tmp != null)
                            {
                                ddlFilter.ClearSelection();
                                tmp.Selected = true;
                            }
                        }
                    }
                }
                // The empty-valued placeholder at index 0 means "no filter", for which MakeReader
                // reads the whole template; a saved searcher is restored only when ViewState
                // "search" does not force one.
                if (ddlFilter.Items.Count > 0)
                {
                    ddlFilter.Items.Insert(0, new ListItem("-筛选-", ""));
                    if (q.HasValue && ViewState["search"] == null) Util.TrySetListValue(ddlFilter, q.Value.Searcher);
                }
                else
                {
                    // With no filters or layouts an empty "- 无 -" entry is shown, plus an
                    // "AddFinder" entry only for users who may administer this template's data.
                    ddlFilter.Items.Add(new ListItem("- 无 -", ""));
                    if (Power.EnDataAdmin(t.ID)) ddlFilter.Items.Add(new ListItem("-添加过滤器/搜索版式-", "AddFinder"));
                }
            }
            // Runs after the list is rebuilt so the searcher matches the new selection; it may
            // also call Exec directly.
            FilterChanged(null, null);
            // Chart and report lists are filled only when ViewState "layout" does not pin a
            // layout.
            if (ViewState["layout"] == null)
            {
                TempletPower tp = Power.getTempletPower(t.ID);
                ChartSetting cs = t.ViewSetting.ChartSetting;
                Util.BindList(ddlCharts, cs.Charts, "Name", "Name");
                if (ddlCharts.Items.Count > 0)
                {
                    Util.TrySetListValue(ddlCharts, ui.GetDefaultLayout(cs.DefaultLayoutRules, cs.DefaultChart));
                    // Read-only users may always switch charts; others may only when
                    // ChartChangable is set, and a saved chart layout is applied last so it
                    // overrides the default.
                    ddlCharts.Enabled = tp.MainPower == OperatePower.Read ? true : cs.ChartChangable;
                    if (q.HasValue && q.Value.View == DataViews.Chart) Util.TrySetListValue(ddlCharts, q.Value.Layout);
                }
                else
                {
                    // An empty placeholder keeps the list from being empty, and it is disabled
                    // because there is nothing to choose.
                    ddlCharts.Items.Add(new ListItem("- 无 -", ""));
                    ddlCharts.Enabled = false;
                }
                ReportSetting rs = t.ViewSetting.ReportSetting;
                Util.BindList(ddlReports, rs.Reports, "Name", "Name");
                if (ddlReports.Items.Count > 0)
                {
                    Util.TrySetListValue(ddlReports, ui.GetDefaultLayout(rs.DefaultLayoutRules, rs.DefaultReport));
                    // Same rule as for charts: read-only users may switch, others depend on
                    // ReportChangable, and a saved report layout overrides the default.
                    ddlReports.Enabled = tp.MainPower == OperatePower.Read ? true : rs.ReportChangable;
                    if (q.HasValue && q.Value.View == DataViews.Report) Util.TrySetListValue(ddlReports, q.Value.Layout);
                }
                else
                {
                    ddlReports.Items.Add(new ListItem("- 无 -", ""));
                    ddlReports.Enabled = false;
                }
            }
            // After both inserts the order is "-" (no choice), "" (automatic layout), then the
            // named table layouts.
            Util.BindList(laysTable, t.ViewSetting.TableSetting.Layouts, "Name", "Name");
            laysTable.Items.Insert(0, new ListItem("自动版式", ""));
            laysTable.Items.Insert(0, new ListItem("-选择版式-", "-"));
            // Detail list: "-" sentinel, "Table" for the tabular layout, then one entry per HTML
            // template, valued by its own name.
            laysDetail.Items.Clear();
            laysDetail.Items.Add(new ListItem("-选择版式-", "-"));
            laysDetail.Items.Add(new ListItem("表格版式", "Table"));
            foreach (var fl in t.ViewSetting.DetailSetting.HtmlTemplets)
                laysDetail.Items.Add(new ListItem(fl.Name, fl.Name));
            if (IsPostBack) link.Update();
        }

        /// <summary>
        /// 初始化搜索器
        /// </summary>
        private void InitSearcher(Templet t, string searchLayout)
        {
            // When no layout is found on a postback, ShowErr throws out of this method, because
            // the call sits before the try.
            SearchLayout sl = (string.IsNullOrEmpty(searchLayout) || t.Search == null) ? null : t.Search.FindLayout(searchLayout);
            if (sl == null) ShowErr("找不到指定的搜索版式！");
            searcher.Controls.Clear();
            try
            {
                // The list carries the Base64-encoded layout name in its rel attribute, and its id
                // "conds" is fixed.
                HtmlGenericControl ul = new HtmlGenericControl("ul");
                ul.ID = "conds";
                ul.Attributes["rel"] = Util.EncodeBase64(sl.Name);
                Filter finder = sl.Filter;
                // A layout is rejected when it has no filter, no filter list or no placeholder
                // list, or fewer filters than placeholders; the catch below shows the message in
                // place of the inputs.
                if (finder == null || finder.Filters == null || sl.PlaceHolders == null)
                    throw new Exception("搜索版式已失效");
                int filterCount = finder.Filters.Count;
                int phCount = sl.PlaceHolders.Count;
                // idx counts rendered conditions; more than 3 (or a mobile client) gives the
                // searcher the "alone" class.
                int idx = 0;
                if (filterCount < phCount) throw new Exception("搜索版式已失效");
                TextBox txtBtw = null;
                DateTimeType dtt = DateTimeType.Date;
                DateSpan dtSpan;
                KeyValuePair<DateTime, DateTime> dtPair;
                // With exactly one placeholder the panel searches on a single click or change,
                // without a query button.
                bool simple = phCount == 1;
                bool hasbtn = false;
                string format = string.Empty;
                for (int j = 0; j < filterCount; j++)
                {
                    // Only filters whose index is listed in PlaceHolders get an input, and the
                    // rest stay fixed as stored in the layout; the query button goes on the
                    // condition matching the final PlaceHolders entry.
                    if (!sl.PlaceHolders.Contains(j)) continue;
                    bool isLast = j == sl.PlaceHolders[phCount - 1];
                    FilterCondition f = finder.Filters[j];
                    Field field = Fields.getField(t.ID, f.FieldName);
                    if (field == null) throw new Exception("搜索版式已失效");
                    CondOperator fopt = f.Operator;
                    bool isBtw = fopt == CondOperator.介于;
                    DataType rDataType = Fields.getDataType(field);
                    string fname = field.Name;
                    // Attribute field names are bracketed, e.g. "[X]" becomes "X" for display.
                    if (rDataType == DataType.Attribute)
                        fname = fname.Trim("[]".ToCharArray());
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    ul.Controls.Add(li);
                    idx++;
                    DbType dbt = Fields.getDbtype(field);
                    string value = null;
                    string btwValue = null;
                    // Date-time fields are shown with date precision: DateTime and Year types are
                    // narrowed to Date before the format is chosen.
                    if (dbt == DbType.DateTime)
                    {
                        dtt = Fields.getDateTimeType(field);
                        if (dtt == DateTimeType.DateTime || dtt == DateTimeType.Year) dtt = DateTimeType.Date;
                        format = Time.getFormat(dtt, false);
                        // A Value1 beginning with "{" is a JSON DateSpan turned into a start and
                        // end point, which fill both boxes.
                        if (f.Value1.StartsWith("{")) {
                            dtSpan = Util.ParseJson<DateSpan>(f.Value1);
                            dtPair = Data.getDatePoints(dtSpan);
                            value = Time.getTimeText(dtPair.Key, format);
                            btwValue = Time.getTimeText(dtPair.Value, format);
                        }
                        else
                        {
                            // Values matching Regs.Now are replaced with the current time in the
                            // chosen format; Value2 is replaced only for 介于.
                            if (Regs.Now.IsMatch(f.Value1))
                                value = Time.getTimeText(DateTime.Now, format);
                            else
                                value = f.Value1;
                            if (isBtw && Regs.Now.IsMatch(f.Value2))
                                btwValue = Time.getTimeText(DateTime.Now, format);
                            else
                                btwValue = f.Value2;
                        }
                    }
                    else
                    {
                        // Non-date values pass through Data.ReplaceVarValue; the second value is
                        // read only for 介于.
                        value = Data.ReplaceVarValue(f.Value1);
                        if (isBtw)
                            btwValue = Data.ReplaceVarValue(f.Value2);
                    }
                    Field rInfolist = Fields.getRealField(field);
                    // Yes/no, single- and multiple-list fields, and the security-level attribute
                    // get choice controls instead of text boxes.
                    if (rDataType == DataType.YesNo || rDataType == DataType.SingleList ||
                        rDataType == DataType.MultipleList ||
                        rDataType == DataType.Attribute && (BaseAttribute)field.Argument == BaseAttribute.SecLevel) {
                        li.Controls.Add(new LiteralControl("<span title='" + fname + fopt.ToString() + "' class='fname'>" + Util.TrimStr(fname, 5) + "</span>"));
                        ICollection<string> list = rInfolist.Options;
                        // Options come from the field unless it is yes/no ("是"/"否") or the
                        // security level (the SecLevels enum names).
                        if (rDataType == DataType.YesNo) list = new string[] { "是", "否" };
                        else if (rDataType == DataType.Attribute) list = Enum.GetNames(typeof(velleno.Model.SecLevels));
                        // A single-condition layout with up to 8 options renders one doFind button
                        // per option; with more options or more conditions a drop-down is used,
                        // and hasbtn stays false when several conditions exist.
                        if (simple) hasbtn = true; // now do find.
                        if (simple && list.Count <= 8)
                        {
                            foreach (string b in list)
                            {
                                HtmlButton btn = new HtmlButton();
                                btn.Attributes["class"] = "btn sec";
                                btn.InnerText = b;
                                btn.Attributes["onclick"] = "doFind(this)";
                                li.Controls.Add(btn);
                            }
                        }
                        else
                        {
                            DropDownList selector = new DropDownList();
                            selector.DataSource = list;
                            selector.DataBind();
                            // The "[Null]" item lets the user search for empty values (MakeReader
                            // turns it into ""), and the "" placeholder at index 0 makes
                            // MakeReader drop the condition.
                            if (rInfolist.AllowNull) selector.Items.Add(new ListItem("", "[Null]"));
                            selector.Items.Insert(0, new ListItem("- 选择 -", ""));
                            // A lone condition searches on every change; with several, the search
                            // runs only when CondFull allows it, and the stored value is
                            // preselected.
                            if (simple)
                            {
                                selector.SelectedIndex = 0;
                                selector.Attributes["onchange"] = "doFind();";
                            }
                            else
                            {
                                selector.Attributes["onchange"] = "if(CondFull(this))doFind();";
                                if (!string.IsNullOrEmpty(value)) Util.TrySetListValue(selector, value);
                            }
                            li.Controls.Add(selector);
                        }
                    }
                    else
                    {
                        // 最大的/最小的 take a row count, not a field value, so the label gets a 最大/最小
                        // suffix, the box is narrowed and followed by "行", and MakeReader later
                        // requires 1 to 10000.
                        bool isSuc = fopt == CondOperator.最大的 || fopt == CondOperator.最小的;
                        string fname2 = fname;
                        if (isSuc) 
                            fname2 += fopt == CondOperator.最大的 ? "最大" : "最小";
                        // The label is trimmed to 5 characters, with the full name and operator
                        // kept in the title; a date range also gets the dateTrigger class.
                        li.Controls.Add(new LiteralControl("<span title='" + fname + fopt.ToString() + "' class='fname" + (dbt == DbType.DateTime && isBtw ? " dateTrigger" : "") + "'>" + Util.TrimStr(fname2, 5) + "</span>"));
                        TextBox txt = new TextBox();
                        txt.Text = value;
                        li.Controls.Add(txt);
                        // A range shows two narrower boxes split by "～": tb3 for decimals, tb2
                        // otherwise.
                        if (isBtw)
                        {
                            li.Controls.Add(new LiteralControl("<span class='sepchr'>～</span>"));
                            txtBtw = new TextBox();
                            txt.CssClass = dbt == DbType.Decimal ? "tb3" : "tb2";
                            txtBtw.CssClass = dbt == DbType.Decimal ? "tb3" : "tb2";
                            txtBtw.Text = btwValue;
                            li.Controls.Add(txtBtw);
                        }
                        else
                            txt.CssClass = dbt == DbType.Decimal ? "tb3" : "tb";
                        // Date inputs open WdatePicker on focus in the same format used for their
                        // prefilled text, with browser autocomplete turned off.
                        if (dbt == DbType.DateTime && !isSuc)
                        {
                            string onpicked = "WdatePicker({el:this,dateFmt:'" + format + "',onpicked:focusNext})";
                            txt.Attributes.Add("onfocus", onpicked);
                            txt.Attributes["autocomplete"] = "off";
                            if (isBtw)
                            {
                                txtBtw.Attributes.Add("onfocus", onpicked);
                                txtBtw.Attributes["autocomplete"] = "off";
                            }
                        }
                        if (isSuc)
                        {
                            txt.Width = new Unit(30);
                            li.Controls.Add(new LiteralControl("<span class='gray'> 行</span>"));
                        }
                        else if (dbt != DbType.DateTime) //单行字符串类型
                        {
                            // Key suggestions are attached to non-text fields, and to text fields
                            // without an editor whose length is at most 100; acfid is
                            // "templateId|name", using the field name for attributes and the field
                            // id otherwise.
                            if (rInfolist.DataType != DataType.Text || !rInfolist.EnEditor && rInfolist.ContentLen <= 100)
                            {
                                string acfVal = t.ID.ToString() + "|" + (field.DataType == DataType.Attribute ? field.FieldName : field.ID.ToString());
                                txt.Attributes["acfid"] = acfVal;
                                txt.Attributes["autocomplete"] = "off";
                                // 包含全部 takes several keywords, so the chars attribute lists the
                                // full-width and ASCII commas and the box is widened.
                                if (fopt == CondOperator.包含全部)
                                {
                                    txt.Attributes["chars"] = "，,";
                                    txt.CssClass += filterCount > 1 ? " wider1" : " wider2";
                                }
                                if (isBtw) txtBtw.Attributes["acfid"] = acfVal;
                            }
                        }
                    }
                    // LogicOperators[j] joins filter j to filter j+1, so "或" is shown after a
                    // condition only when that link is Or; the last filter and the last
                    // placeholder are skipped.
                    if (j < filterCount - 1 && !isLast && finder.LogicOperators[j] == LogicOperator.Or)
                        li.Controls.Add(new LiteralControl("<span class='logicTxt'>或</span>"));
                    // The query button is added only on the last placeholder and only when no
                    // one-click path exists; its tooltip describes the fixed conditions when some
                    // filters are not editable.
                    if (isLast && !hasbtn) // 点击查询按钮搜索
                    {
                        HtmlButton btn = new HtmlButton();
                        btn.ID = "btnFind";
                        btn.Attributes["class"] = "btn small rd";
                        btn.Attributes["onclick"] = "doFind();";
                        btn.InnerText = "查询";
                        if (phCount < filterCount)
                            btn.Attributes["poshytip"] = ui.getLayoutDescription(t.ID, sl);
                        li.Controls.Add(btn);
                    }
                }
                searcher.Controls.Add(ul);
                if (idx > 3 || IsMobile) searcher.Attributes["class"] = "alone"; else searcher.Attributes.Remove("class");
                // initFind receives "true" or "false" so the client script can tell a postback
                // from a first load.
                ScriptManager.RegisterStartupScript(box, this.GetType(), "initac", "initFind(" + IsPostBack.ToString().ToLower() + ");", true);
            }
            catch (Exception ex)
            {
                // Any exception while building, including an invalid layout, replaces the inputs
                // with its message.
                HtmlGenericControl div = new HtmlGenericControl("div");
                div.Attributes["class"] = "infoico gray inlineBlock";
                div.InnerText = ex.Message;
                searcher.Controls.Add(div);
            }
            // The update panel is refreshed only on postbacks; a first load renders it normally.
            if (IsPostBack) box.Update();
        }

        protected void Exec(object sender, EventArgs e)
        {
            #region GetReader
            // The per-request Items flag makes Exec run at most once per request, even when
            // FilterChanged and a button both reach it.
            if (Items["Exed"] != null) return;
            Items["Exed"] = true;
            DataViews view = getView();
            getData_setting p;
            // An event argument starting with "_" names a saved filter, which is run directly with
            // the template's default sort; any other argument is left for MakeReader to parse as
            // JSON.
            string target = Request.Form[postEventArgumentID];
            if (target != null && target.StartsWith("_"))
            {
                //直接执行已有筛选器
                Filter f = Data.MakeFilter(t.ID, target.Remove(0, 1));
                p = new getData_setting(GettingDataWay.Filter, f);
                p.SortSetting = t.ViewSetting.DefaultSort;
            }
            else
                p = MakeReader(t);
            // cache=no in the request saves the profile immediately and skips Data.SetLastReader.
            bool nocache = "no".Equals(HttpContext.Current.Request["cache"], StringComparison.OrdinalIgnoreCase);
            if (IsPostBack)
            {
                // Quick settings are saved only when neither the view nor the searcher is pinned
                // by ViewState, and a layout is stored only for chart and report views.
                if(ViewState["View"] == null && ViewState["search"] == null)
                {
                    string layout = null;
                    if (view == DataViews.Chart) layout = ddlCharts.SelectedValue;
                    else if (view == DataViews.Report) layout = ddlReports.SelectedValue;
                    Profile.CommProfile.QFast[t.ID] = new QFast() { 
                        View = view, Layout = layout, 
                        Searcher = ddlFilter.SelectedValue };
                    // The last quick template id is updated only when the request carries no
                    // numeric tid.
                    if (!Util.IsNumeric(Request["tid"]))
                        Profile.CommProfile.LastQFastTid = t.ID;
                    if (nocache) Profile.Save();
                }
            }
            #endregion
            switch (view)
            { 
                case DataViews.Chart:
                    // The chart name comes from ViewState "layout" or ddlCharts through
                    // Util.NoneAs, and an unknown name stops here with an error.
                    Chart c = t.ViewSetting.ChartSetting.FindChart(Util.NoneAs(ViewState["layout"] as string, ddlCharts.SelectedValue));
                    if (c == null)
                    {
                        ShowErr("必须指定一个有效的图表！");
                        return;
                    }
                    try
                    {
                        // The chart data is serialized as JSON into the div's data attribute, and
                        // RenderResult is registered to run on the client.
                        object o = Analyst.getData(t.ID, p, c, c.Name);
                        HtmlGenericControl div = new HtmlGenericControl("div");
                        div.Attributes["class"] = "echart";
                        div.Attributes["data"] = Util.ToJson(o);
                        bool export = !Power.Protected(t, Operate.Export);
                        result.Controls.Clear();
                        result.Controls.Add(div);
                        result.Attributes["class"] = "chartdiv" + (export ? "" : " noselect");
                        // The reader settings are recorded only after the chart data was obtained
                        // and cache=no was not requested.
                        if (!nocache) Data.SetLastReader(p);
                        btnExport.Visible = export;
                        btnPrint.Visible = !Power.Protected(t, Operate.Print);
                        ScriptManager.RegisterStartupScript(res, this.GetType(), "showResult", "RenderResult();", true);
                    }
                    catch (Exception ex)
                    {
                        // Error text is HTML-encoded before insertion, and the chart class is
                        // cleared.
                        result.InnerHtml = "<div class=\"lightarea bigspace infoico\">" + HttpUtility.HtmlEncode(ex.Message) + "</div>";
                        result.Attributes["class"] = null;
                    }
                    res.Update();
                    break;
                case DataViews.Report:
                    Report r = t.ViewSetting.ReportSetting.FindReport(Util.NoneAs(ViewState["layout"] as string, ddlReports.SelectedValue));
                    if (r == null)
                    {
                        ShowErr("必须指定一个有效的报表！");
                        return;
                    }
                    int id;
                    // MakeReport returns HTML in v and a message in js; a non-empty js replaces
                    // the output, an empty v shows "无数据！", and only a report with content records
                    // the last reader.
                    string js, v = Analyst.MakeReport(t, p , r, true, out id, out js);
                    if (string.IsNullOrEmpty(js))
                    {
                        if (string.IsNullOrEmpty(v))
                            v = "<div class=\"lightarea bigspace infoico\">无数据！</div>";
                        else if(!nocache)
                            Data.SetLastReader(p);
                    }
                    else
                        v = "<div class=\"msgarea\">" + js + "</div>";
                    bool exportb = !Power.Protected(t, Operate.Export);
                    result.InnerHtml = v;
                    // The report is inserted with the "hide" class, plus "noselect" when export is
                    // not allowed.
                    result.Attributes["class"] = "hide" + (exportb ? "" : " noselect");
                    btnExport.Visible = exportb;
                    btnPrint.Visible = !Power.Protected(t, Operate.Print);
                    res.Update();
                    ScriptManager.RegisterStartupScript(res, this.GetType(), "showResult", "RenderResult();", true);
                    break;
                default:
                    // Other views cache the matching object indexes and load the page from
                    // getViewPage in an iframe; with no matches only the "无数据！" notice is shown.
                    List<ObjIndex> ls = Data.GetObjIndexes(p);
                    if (ls.Count == 0)
                        result.InnerHtml = "<div class=\"lightarea bigspace infoico\">无数据！</div>";
                    else
                    {
                        Data.CacheObjIndexes(ls, p);
                        string page = velleno.ui.getViewPage(view, true);
                        DataViews nwv;
                        // The request's layout is forwarded only when its view parameter parses;
                        // e.g. "p" becomes "p?layout=X" and "p?a=1" becomes "p?a=1&layout=X".
                        if (Enum.TryParse<DataViews>(Request["view"], true, out nwv))
                        {
                            string layout = Request["layout"];
                            if (layout != null)
                            {
                                page += page.IndexOf("?") > -1 ? "&" : "?";
                                page += "layout=" + HttpUtility.UrlEncode(layout);
                            }
                        }
                        // Table views get a 420px minimum height, and autoHeight resizes the frame
                        // when it loads.
                        result.InnerHtml = "<iframe id=\"reswin\" name=\"reswin\" onload=\"autoHeight(this);\" style=\"width:100%;height:100%"
                             + (view == DataViews.Table ? ";min-height:420px" : "") + "\" frameBorder=\"0\" src=\"" + page
                             + "\" allowTransparency=\"true\" scrolling=\"no\"></iframe>";
                        // Export and print buttons are hidden for iframe views.
                        btnExport.Visible = false;
                        btnPrint.Visible = false;
                        ScriptManager.RegisterStartupScript(res, this.GetType(), "showResult", "RenderResult();", true);
                    }
                    res.Update();
                    break;
            }
        }

        /// <summary>
        /// Page method open to client script; it also feeds InitNavSearcher, which passes a null
        /// json.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string getKeys(int fid, string json)
        {
            return (velleno.ui.getKeys(fid, json));
        }

        /// <summary>
        /// 导航筛选器的快速导航
        /// </summary>
        protected void InitNavSearcher(Templet t, string searchLayout, SearchMode searchMode)
        {
            // Unlike InitSearcher, it returns right after ShowErr when the layout is missing.
            SearchLayout sl = (string.IsNullOrEmpty(searchLayout) || t.Search == null) ? null : t.Search.FindLayout(searchLayout);
            if (sl == null)
            {
                ShowErr("找不到指定的搜索版式！");
                return;
            }
            ulLevel.Controls.Clear();
            // The mode name becomes the list class.
            ulLevel.Attributes["class"] = searchMode.ToString();
            foreach (FilterCondition fc in sl.Filter.Filters)
            {
                Field f = Fields.getField(t.ID, fc.FieldName);
                // Conditions on deleted fields are skipped; if all are skipped, an error is shown
                // after the loop.
                if (f == null) continue;
                HtmlGenericControl li = new HtmlGenericControl("li");
                li.Attributes["fid"] = f.ID.ToString();
                #region 读取菜单
                DataType dt = Fields.getDataType(f);
                // List-like fields and the security-level attribute are marked type="static".
                switch (dt)
                { 
                    case DataType.YesNo:
                    case DataType.SingleList:
                    case DataType.MultipleList:
                        li.Attributes["type"] = "static";
                        break;
                    case DataType.Attribute:
                        if ((BaseAttribute)f.Argument == BaseAttribute.SecLevel) li.Attributes["type"] = "static";
                        break;
                }
                HtmlGenericControl b = new HtmlGenericControl("b");
                b.InnerText = f.Name + "：";
                li.Controls.Add(b);
                HtmlGenericControl span = new HtmlGenericControl("span");
                span.Attributes["class"] = "items";
                li.Controls.Add(span);
                // In Normal mode every field's keys load now; in NavLevely only the first rendered
                // field loads and later ones start hidden, because ulLevel is still empty only for
                // the first item.
                if (searchMode == SearchMode.Normal || ulLevel.Controls.Count == 0)
                    span.InnerHtml = getKeys(f.ID, null);
                else li.Attributes["class"] = "hide";
                #endregion
                ulLevel.Controls.Add(li);
            }
            if (ulLevel.Controls.Count == 0) ShowErr("该搜索版式的条件字段已被删除！");
        }

        /// <summary>
        /// 切换快速搜索器
        /// </summary>
        protected void FilterChanged(object sender, EventArgs e)
        {
            // The first character picks the kind: 's' condition searcher, 'n' or 't' navigation
            // searcher, anything else means a saved filter or none.
            string v = Util.NoneAs(ViewState["search"] as string, ddlFilter.SelectedValue);
            bool em = v.StartsWith("s"), hdr = v.StartsWith("n"), trd = v.StartsWith("t");
            searcher.Visible = em;
            navbox.Visible = hdr || trd;
            if (em)
            {
                v = v.Remove(0, 1);
                InitSearcher(t, v);
                btnDo.Attributes["class"] = "hide";
            }
            else if(hdr || trd)
            {
                v = v.Remove(0, 1);
                // 'n' uses NavLevely and 't' uses Normal; both hide the Do button because their
                // own controls start the search.
                SearchMode sm = hdr ? SearchMode.NavLevely : SearchMode.Normal;
                InitNavSearcher(t, v, sm);
                btnDo.Attributes["class"] = "hide";
            }
            else
            {
                // With a saved filter or none, the Do button appears only when a template, view,
                // chart or report choice is still open to the user; otherwise the search runs at
                // once.
                if ((ddlts.Enabled) ||
                    (ddlViews.Visible && ddlViews.Attributes["class"] != "hide") ||
                    ddlCharts.Visible || ddlReports.Visible)
                    btnDo.Attributes["class"] = "btn small rd";
                else
                    Exec(null, null);
            }
            // ListItem attributes are not kept in view state, so the "special" class is set again
            // on postbacks.
            if (IsPostBack) 
                foreach (ListItem li in ddlFilter.Items)
                    if (Regex.IsMatch(li.Value, "^[snt]"))
                        li.Attributes["class"] = "special";
        }

        /// <summary>
        /// 生成数据读取选项
        /// </summary>
        private getData_setting MakeReader(Templet t)
        {
            string finder = Util.NoneAs(ViewState["search"] as string, ddlFilter.SelectedValue);
            // No selection reads the whole template.
            if(string.IsNullOrEmpty(finder)) return new getData_setting(GettingDataWay.Templet, t.ID);
            // 'f' values name a saved filter; a missing one gives null on first load, while on
            // postback ShowErr throws.
            bool searchMode = finder.StartsWith("f");
            finder = finder.Remove(0, 1);
            if (searchMode)
            {
                Filter f = t.Filters.Find(x => x.Name == finder);
                if (f != null) return new getData_setting(GettingDataWay.Filter, f);
                ShowErr("未找到指定的过滤器！"); return null;
            }
            // The event argument is a JSON array with one [value1, value2] pair per placeholder,
            // in placeholder order, e.g. [["a",""],["1","5"]]; null makes every condition empty.
            string json = Request.Form[postEventArgumentID];
            object[][] vals = Util.ParseJson<object[][]>(json);
            SearchLayout sl = t.Search.FindLayout(finder);
            if (sl == null) throw new Exception("未找到指定的搜索版式！");
            // A deep copy is filled so the layout's stored filter is never changed.
            Filter tar = Util.FullClone(sl.Filter);
            int count = sl.PlaceHolders.Count;
            bool simple = count == 1;
            List<int> empty = new List<int>();
            for (int i = 0; i < sl.PlaceHolders.Count; i++)
            {
                int p = sl.PlaceHolders[i];
                FilterCondition f = tar.Filters[p];
                object[] value = vals == null ? new string[] { "", "" } : vals[i];
                // A condition is empty when value1 is empty, unless it is 介于 with a value2, so a
                // range with only an upper bound is kept.
                if (string.IsNullOrEmpty(value[0] as string) && (f.Operator != CondOperator.介于 || string.IsNullOrEmpty(value[1] as string)))
                { empty.Add(p); continue; }
                // "[Null]" from the drop-down becomes an empty search value.
                if (value[0] as string == "[Null]") value[0] = "";
                if (f.DataType == DataType.YesNo)
                {
                    // Yes/no conditions store a bool and skip the text checks below.
                    if (!Util.TryParseBool(value[0] as string, out f.BoolValue))
                        throw new Exception(simple ? "条件值超出预期。" : Fields.getField(t.ID, f.FieldName) + " 条件的值超出预期。");
                }
                else
                {
                    CondOperator opt = f.Operator;
                    f.Value1 = value[0] as string;
                    if (opt == CondOperator.介于)
                        f.Value2 = value[1] as string;
                    if (f.FieldName == ui.AttrName(velleno.Model.BaseAttribute.SecLevel))
                    {
                        // Security-level names are replaced by the byte value of the SecLevels
                        // member as text; an unknown name makes Enum.Parse throw.
                        f.Value1 = ((byte)(velleno.Model.SecLevels)Enum.Parse(typeof(velleno.Model.SecLevels), f.Value1)).ToString();
                        if (opt == CondOperator.介于) f.Value2 = ((byte)(velleno.Model.SecLevels)Enum.Parse(typeof(velleno.Model.SecLevels), f.Value2)).ToString();
                    }
                    if (opt == CondOperator.最大的 || opt == CondOperator.最小的) 
                    {
                        int topV;
                        // Row counts must be whole numbers from 1 to 10000.
                        if (string.IsNullOrEmpty(f.Value1) || !int.TryParse(f.Value1, out topV) || topV < 1 || topV > 10000)
                            throw new Exception((simple ? "" : Fields.getField(t.ID, f.FieldName) + " 条件") + "必须输入介于1到10000之间的数字！");
                    }
                    else if (Util.Is(opt, CondOperator.始于, CondOperator.包含, CondOperator.包含, CondOperator.止于) && string.IsNullOrEmpty(f.Value1))
                        throw new Exception(simple ? "必须输入搜索关键字。" : Fields.getField(t.ID, f.FieldName) + " 条件未输入！");
                    // Numeric and date conditions check both values of a range.
                    if (f.DataType == DataType.Numeric)
                    {
                        if(!Data.IsValidDecimal(opt, f.Value1)) throw
                                new Exception(simple ? "只能输入数字！" : Fields.getField(t.ID, f.FieldName) + " 条件只能输入数字！");
                        if(opt == CondOperator.介于 && !Data.IsValidDecimal(opt, f.Value2)) throw
                                new Exception(simple ? "只能输入数字！" : Fields.getField(t.ID, f.FieldName) + " 条件只能输入数字！");
                    }
                    else if (f.DataType == DataType.DateTime)
                    {
                        if (!Data.IsValidDatetime(opt, f.Value1)) throw
                            new Exception(simple ? "只能输入日期时间值！" : Fields.getField(t.ID, f.FieldName) + " 条件只能输入日期时间值！");
                        if (opt == CondOperator.介于 && !Data.IsValidDatetime(opt, f.Value2)) throw
                            new Exception(simple ? "只能输入日期时间值！" : Fields.getField(t.ID, f.FieldName) + " 条件只能输入日期时间值！");
                    }
                    // Ranges on other types need both ends filled in.
                    if (f.DataType != DataType.Numeric && f.DataType != DataType.DateTime
                      && opt == CondOperator.介于 && (f.Value1 == "" || f.Value2 == ""))
                        throw new Exception(simple ? "请完整输入条件！" : Fields.getField(t.ID, f.FieldName) + " 条件输入不完整！");
                }
                // Writes the updated condition back to its slot in the copy.
                tar.Filters[p] = f;
            }
            // Empty conditions are removed back to front; removing filter j>0 also drops operator
            // j-1, so A,B,C with [and, or] and B empty becomes A,C with [or].
            if (empty.Count > 0)
            {
                for (int i = empty.Count - 1; i >= 0; i--)
                {
                    int j = empty[i];
                    tar.Filters.RemoveAt(j);
                    if (j > 0)
                    {
                        if (tar.LogicOperators.Count > j - 1) tar.LogicOperators.RemoveAt(j - 1);
                    }
                    else if (tar.LogicOperators.Count > 0)
                        tar.LogicOperators.RemoveAt(0);
                }
            }
            return new getData_setting(GettingDataWay.Filter, tar) { SortSetting = t.ViewSetting.DefaultSort };
        }

        /// <summary>
        /// 在搜索面板上显示错误
        /// </summary>
        private void ShowErr(string msg)
        {
            // On first load the message is only queued and the caller continues; on postback it
            // throws, stopping the caller.
            if (!IsPostBack)
            {
                ToShowMsg(msg, PromptType.Error);
            }
            else throw new Exception(msg);
        }

        /// <summary>
        /// Registers initCtls() after postbacks so the client controls are set up again inside the
        /// refreshed panel.
        /// </summary>
        protected void UpPreRender(object sender, EventArgs e)
        {
            if (IsPostBack) 
                ScriptManager.RegisterStartupScript(box, this.GetType(), "RegUpScript", "initCtls();", true); 
        }
    }
}
