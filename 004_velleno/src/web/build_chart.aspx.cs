/*
 * Builds a chart page over the records the user is browsing, which must all share one template. On
 * first load it fills the category list (ddlXs) and the value list (ddlYs) from the template's
 * readable fields. It then either restores the template's default saved chart or tries an initial
 * build. Build turns the current control selections into a Chart via MakeChartSetting, aggregates
 * the records into a cat/val table in getDataTable, stores that table in Session["dtChart"], and
 * points imgChart at chart.aspx. The template id is kept in the tid field, and across postbacks in
 * ViewState. The remaining handlers save, switch, rename, delete and mark as default the named
 * chart settings kept on the template's ChartSetting.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;
using System.Web.UI.HtmlControls;
using velleno.Model;
using System.Data;
using System.Text;
using System.Web.UI.WebControls;

namespace velleno.web
{
    public partial class BuildChart : MyPage, IRequiresSessionState
    {
        /// <summary>
        /// Caps the number of category rows in the ungrouped loops of getDataTable, where going
        /// past it throws. It is also passed as the group limit to Analysis.SplitByTimeSpan.
        /// </summary>
        const int MaxGroups = 50;
        /// <summary>
        /// Template id. It is set from InSameTemplet on first load and read back from ViewState on
        /// postbacks. Every Fields/Templets lookup in the handlers depends on it being set before
        /// they run.
        /// </summary>
        int tid;

        protected void Page_Load(object sender, EventArgs e)
        {
            // No-cache plus no-store, so returning to the page fetches a fresh chart rather than a
            // stored copy.
            Context.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            if (!IsPostBack)
            {
                // Key tells whether all browsed records share one template and Value carries the
                // template id. When Key is false, a Value of zero or more gives the
                // different-template alert and a negative Value gives the no-records notice. tid
                // is taken from Value in every case.
                KeyValuePair<bool, int> rslt = ObjItems.InSameTemplet();
                if (!rslt.Key)
                    if (rslt.Value >= 0)
                        ToShowMsg("图表视图只能统计基于同一模板的数据！", PromptType.Alert);
                    else
                        ToShowMsg("没有可浏览的记录！", PromptType.Info);
                tid = rslt.Value;
                ViewState["tid"] = tid;

                Templet t = Templets.getTempletById(tid);
                // Forms whose workflow uses DataOpera.WHOLETRACE get an alert instead of direct
                // browsing.
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.WHOLETRACE)
                    ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                // The print button is shown only when the print operation is not protected for
                // this template.
                btnPrint.Visible = !Power.Protected(t, Operate.PRINT);

                List<Field> fs = Fields.getFields(rslt.Value, true, true);
                List<Field> computableFields = new List<Field>();
                // The predicate also collects every readable Double field into computableFields
                // before the type switch runs. Such a field therefore becomes a Y candidate
                // whether or not the switch drops it from the X list.
                fs.RemoveAll(delegate(Field f)
                {//排除不显示的或没有访问权限的，和不适合作为横坐标的，以及一些数据类型
                    if (!Power.FieldReadable(f)) return true;
                    if (Fields.getDbtype(f) == DbType.Double) computableFields.Add(f);
                    switch (Fields.getDataType(f))
                    {
                        // Short plain text is the only text kept as a category. For example, a
                        // length of 20 is kept, while 200, 0 or a rich-editor field is removed.
                        case DataType.TEXT: return f.ContentLen > 50 || f.ContentLen <= 0 || f.EnEditor;
                        case DataType.LABEL:
                        case DataType.IMAGE:
                        case DataType.FILE: return true;
                        default: return false;
                    }
                });

                if (fs.Count == 0) ToShowMsg("没有可用于统计分析的字段，无法生成图表!", PromptType.Alert);

                // Gives each data type a rank for the sort below. A type missing from this list
                // gets IndexOf -1 and so sorts ahead of SINGLE_SELECT. List.Sort is not stable, so
                // fields of the same type may not keep their original order.
                List<DataType> orderedTypes = new List<DataType>(12);
                orderedTypes.Add(DataType.SINGLE_SELECT);
                orderedTypes.Add(DataType.MULTI_SELECT);
                orderedTypes.Add(DataType.INTEGER);
                orderedTypes.Add(DataType.DATE);
                orderedTypes.Add(DataType.FORMULA);
                orderedTypes.Add(DataType.DATE_TIME);
                orderedTypes.Add(DataType.RADIO);
                orderedTypes.Add(DataType.DATE_REGION);
                orderedTypes.Add(DataType.TEXT);
                orderedTypes.Add(DataType.DATE_TIME_TXT);
                orderedTypes.Add(DataType.USER_CONTROL);
                fs.Sort(delegate(Field x, Field y)
                {//按照DataType的指定顺序进行排序
                    int a = orderedTypes.IndexOf(x.DataType),
                        b = orderedTypes.IndexOf(y.DataType);
                    return a.CompareTo(b);
                });

                // Double fields are tagged as INTEGER and DateTime fields as DATE_TIME in a "type"
                // attribute; other fields get no attribute. The tag is for the client-side handler
                // attached to ddlXs below.
                foreach (Field f in fs)
                {
                    ListItem item = new ListItem(f.Name, f.FieldName);
                    DbType type = Fields.getDbtype(f);
                    if (type == DbType.Double)
                        item.Attributes["type"] = DataType.INTEGER.ToString();
                    else if (type == DbType.DateTime)
                        item.Attributes["type"] = DataType.DATE_TIME.ToString();
                    ddlXs.Items.Add(item);
                }

                // Base record attributes are appended after the template fields, with the enum
                // name as value. Only DateTime attributes get a type tag.
                foreach (string s in Enum.GetNames(typeof(BaseAttribute)))
                {
                    BaseAttribute attr = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), s);
                    ListItem item = new ListItem(Fields.getBaseAttrName(attr), s);
                    DbType type = Fields.getAttrDbType(s);
                    if (type == DbType.DateTime)
                        item.Attributes.Add("type", DataType.DATE_TIME.ToString());
                    ddlXs.Items.Add(item);
                }
                ddlXs.Attributes.Add("onchange", "ddlXsChanged();");

                // The Y list holds only the numeric fields gathered by the RemoveAll predicate,
                // valued by FieldName.
                ddlYs.DataSource = computableFields;
                ddlYs.DataTextField = "Name";
                ddlYs.DataValueField = "FieldName";
                ddlYs.DataBind();
                // With no numeric field, a placeholder item with an empty value is added and the
                // statistic is locked to count. getDataTable then aggregates with count([ID]) and
                // never reads FieldY.
                if (ddlYs.Items.Count == 0)
                {//整个模板没有可用于统计的字段
                    ddlYs.Items.Add(new ListItem("无", ""));
                    ddlStatMode.SelectedValue = ComputeFunction.count.ToString();
                    ddlStatMode.Enabled = false;
                }

                rblType.Attributes["onclick"] = "modeChanged();";
                ddlGroupby.Attributes["onchange"] = "SetGroup();";
                ddlStatMode.Attributes["onchange"] = "StatModeChanged();";

                // Only SUPER power on the template shows the management panel m and btnManage. The
                // saved-charts table is built only when that panel is visible.
                bool canManage = Power.getTempletPower(tid).MainPower == OperatePower.SUPER;
                ui.SetVisibility(canManage, m, this.btnManage);

                if (m.Visible) BindChartsTable(t);
                // The empty-value "自动" item means no fixed unit. MakeChartSetting leaves
                // AutoTimeSpan unset for it because Enum.IsDefined rejects "", and getDataTable
                // then falls back to Analysis.NaturalSplit.
                ddlTimeSpan.Items.Add(new ListItem("按月", TimeSpanUnit.Month.ToString()));
                ddlTimeSpan.Items.Add(new ListItem("按日", TimeSpanUnit.Day.ToString()));
                ddlTimeSpan.Items.Add(new ListItem("按年", TimeSpanUnit.Year.ToString()));
                ddlTimeSpan.Items.Add(new ListItem("自动", ""));

                BindChartList(t);

                // A null name looks up the default chart, the same lookup BindChartsTable uses to
                // check the default radio.
                Chart cs = t.ViewSetting.ChartSetting.GetChart(null);
                if (cs != null)
                {
                    // Any failure in restoring or building is replaced by one generic notice. One
                    // such failure is a saved field that no longer exists. Another is a saved
                    // value missing from a list, since assigning SelectedValue to an absent value
                    // throws.
                    try
                    {
                        InitSetting(cs);
                        Build(null, null);
                    }
                    catch
                    {
                        EmptyPrompt.Visible = true;
                        EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> "
                            + "可能由于权限原因，或模板被修改，默认的图表设置已失效，请重新设置！";
                    }
                }
                else
                {
                    // With no saved default, X and Y are kept apart and a build is tried. If it
                    // fails and ddlXs has a second item, index 1 is chosen and one more build is
                    // tried. The message of the last failure is shown HTML-encoded.
                    UnSameXY();
                    try
                    {
                        Build(null, null);
                    }
                    catch (Exception ex)
                    {
                        if (ddlXs.Items.Count > 1)
                        {
                            ddlXs.SelectedIndex = 1;
                            UnSameXY();
                            try
                            {
                                Build(null, null);
                            }
                            catch (Exception ex2)
                            {
                                EmptyPrompt.Visible = true;
                                EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> " + HttpUtility.HtmlEncode(ex2.Message);
                            }
                        }
                        else
                        {
                            EmptyPrompt.Visible = true;
                            EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> " + HttpUtility.HtmlEncode(ex.Message);
                        }
                    }
                }               
            }
            else
                tid = (int)ViewState["tid"];

            // Registered on every request, so each re-render of the image calls
            // toggleLoading(true) when it finishes loading.
            imgChart.Attributes["onload"] = "toggleLoading(true);";
        }

        /// <summary>
        /// Renders one table row per saved chart into phCharts as a single literal. Each row
        /// carries the Base64 name in a chartid attribute, which ManageCharts decodes when the
        /// client posts it back. The visible name is HTML-encoded.
        /// </summary>
        private void BindChartsTable(Templet t)
        {
            phCharts.Controls.Clear();
            Chart def = t.ViewSetting.ChartSetting.GetChart(null);
            StringBuilder sb = new StringBuilder();
            allCharts.Visible = t.ViewSetting.ChartSetting.Charts.Count > 0;
            if (allCharts.Visible)
            {
                foreach (Chart c in t.ViewSetting.ChartSetting.Charts)
                {
                    // Ids stay unique because sb grows with every row. The first radio is "c0" and
                    // the next is "c" plus the length of the first row's markup.
                    string ctlName = "c" + sb.Length;
                    sb.Append("<tr chartid='" + Util.EncodeBase64(c.Name) + "'>"
                        + "<td align='left'>" + HttpUtility.HtmlEncode(c.Name) + "</td>"
                        + "<td><input id='" + ctlName + "' type='radio'" + (def == c ? "checked='checked'" : "")
                        + " name='charts' onclick='setDefault();' /><label for='" + ctlName + "'>默认</label></td>"
                        + "<td><a href='###' onclick='rename();'>更名</a></td>"
                        + "<td><img src='images/del.gif' onclick='delChart();' title='删除' /></td></tr>");
                }
                phCharts.Controls.Add(new LiteralControl(sb.ToString()));
            }
            // On postbacks only the panel m is refreshed, so it must be updated explicitly. On
            // first load the whole page renders anyway.
            if (IsPostBack)
                m.Update();
        }

        /// <summary>
        /// Copies a saved Chart back into the controls. The ChartName attribute becomes the title
        /// Build uses when the build was not started from btnBuild.
        /// </summary>
        private void InitSetting(Chart cs)
        {
            rblType.Attributes["ChartName"] = cs.Name;
            rblType.SelectedValue = ((byte)cs.ChartType).ToString();
            ddlStatMode.SelectedValue = cs.ComputeFunction.ToString();
            ddlXs.SelectedValue = cs.FieldX;
            ddlYs.SelectedValue = cs.FieldY;
            // Sort modes are encoded the way MakeChartSetting decodes them. "ASC"/"DESC" sort by
            // value, the same with a leading underscore sort by the X field, and "" means no sort.
            // For example, SortField equal to FieldX with Descending becomes "_DESC".
            if (!string.IsNullOrEmpty(cs.SortField))
            {
                string mode = (cs.SortDirection == System.Web.UI.WebControls.SortDirection.Descending ? "DESC" : "ASC");
                if (cs.SortField == cs.FieldX)
                    mode = "_" + mode;
                ddlSortMode.SelectedValue = mode;
            }
            else
                ddlSortMode.SelectedValue = "";
            ddlGroupby.SelectedValue = cs.GroupMode.ToString();
            // Manual split points are written back as comma-separated text. Dates use the field's
            // own display format, so MakeSplitVilues can parse them again on the next save.
            if (cs.GroupMode == GroupMode.Manual)
            {
                Field f = Fields.getField(tid, cs.FieldX);
                if (f == null) throw new Exception("作为图表横坐标的字段已不存在！");
                string strValues = "";
                if (Fields.getDbtype(f) == DbType.DateTime)
                {
                    string format = Time.getFormat(f.DateTimeType, true);
                    foreach (object obj in cs.SplitValues)
                        strValues += ((DateTime)obj).ToString(format) + ",";
                }
                else
                    foreach (object obj in cs.SplitValues)
                        strValues += obj.ToString() + ",";
                SepValues.Text = strValues.TrimEnd(',');
            }
            // AutoTimeSpan is nullable, and an empty value selects the "自动" item.
            if (cs.AutoTimeSpan != null)
                ddlTimeSpan.SelectedValue = ((TimeSpanUnit)cs.AutoTimeSpan).ToString();
            else 
                ddlTimeSpan.SelectedValue = "";
        }

        /// <summary>
        /// When X and Y name the same field, Y moves to its next item if it has one, otherwise X
        /// does. If both are at their last item, nothing changes.
        /// </summary>
        private void UnSameXY()
        {
            if (ddlXs.SelectedValue == ddlYs.SelectedValue)
            {
                if (ddlYs.Items.Count - 1 > ddlYs.SelectedIndex)
                    ddlYs.SelectedIndex++;
                else if (ddlXs.Items.Count - 1 > ddlXs.SelectedIndex)
                    ddlXs.SelectedIndex++;
            }
        }

        /// <summary>
        /// getDataTable runs first, so a failure throws before the session table or the image URL
        /// change. The "time" parameter uses the long time format and so changes every second. This
        /// gives a new URL on each build.
        /// </summary>
        protected void Build(object sender, EventArgs e)
        {
            DataTable table = getDataTable();
            Session["dtChart"] = table;

            // Defaults to the saved chart's name. Only a click on btnBuild replaces it with a
            // generated title, e.g. template name + 按“X text”计数 for count.
            string chartTitle = rblType.Attributes["ChartName"];
            if (ddlStatMode.SelectedValue == ComputeFunction.count.ToString())
            {
                if (sender == btnBuild)
                    chartTitle = Templets.getAttribute(tid, "Name") + "按“" + ddlXs.SelectedItem.Text + "”计数";

                imgChart.Src = "chart.aspx?type=" + rblType.SelectedValue + "&y=计数&x=" + Server.UrlEncode(ddlXs.SelectedItem.Text)
                    + "&chartTitle=" + Server.UrlEncode(chartTitle) + "&time=" + DateTime.Now.ToString("T");
            }
            else
            {
                if (sender == btnBuild)
                    chartTitle = Templets.getAttribute(tid, "Name") + "“" + ddlYs.SelectedItem.Text
                        + "”按“" + ddlXs.SelectedItem.Text + "”统计";

                imgChart.Src = "chart.aspx?type=" + rblType.SelectedValue + "&y=" + Server.UrlEncode(ddlYs.SelectedItem.Text) + "&x=" + Server.UrlEncode(ddlXs.SelectedItem.Text)
                    + "&chartTitle=" + Server.UrlEncode(chartTitle) + "&time=" + DateTime.Now.ToString("T");
            }

            Page.Title = chartTitle;
        }

        /// <summary>
        /// 返回一张二维数据表，包括分类和对应的数值
        /// </summary>
        DataTable getDataTable()
        {
            // The setting is rebuilt from the current controls, so validation errors from
            // MakeChartSetting (missing X field, bad split values) surface here.
            Chart setting = MakeChartSetting();

            #region ----------检查数据合法性----------

            string xField = setting.FieldX;
            Field xf = Fields.getField(tid, xField);
            if (xf == null) throw new Exception("作为图表横坐标的字段已不存在！");
            // cat is the display label and val the aggregated value. catValue holds the raw
            // category typed after the X field and is used for sorting by X.
            DataTable dt = new DataTable();
            dt.Columns.Add(new DataColumn("cat", typeof(string)));
            dt.Columns.Add(new DataColumn("val", typeof(double)));

            DbType xType = Fields.getDbtype(xf);

            Type atType;
            switch (xType)
            {
                case DbType.DateTime:
                    atType = typeof(DateTime); break;
                case DbType.Double:
                    atType = typeof(double); break;
                default: atType = typeof(string); break;
            }
            dt.Columns.Add(new DataColumn("catValue", atType));

            #endregion

            DataTable oriDt = getOriDataTable();

            // The aggregate expression for DataTable.Compute: count over the ID column, or the
            // function's enum name applied to the Y column, as in "<function>([FieldY])".
            string comput;
            if (setting.ComputeFunction == ComputeFunction.count)
                comput = "count([ID])";
            else
            {
                Field yf = Fields.getField(tid, setting.FieldY);

                comput = setting.ComputeFunction + "([" + setting.FieldY + "])";
            }

            double max = 0, min = 0;
            DateTime maxDate = DateTime.MinValue, minDate = DateTime.MinValue;
            switch (Fields.getDbtype(xf))
            {
                case DbType.DateTime:
                    DateTimeType atType2 = xf != null ? xf.DateTimeType : DateTimeType.yyyyMd_Hm;
                    // max/min over no usable values yields DBNull, and the cast then fails. That
                    // failure is rethrown as a "no valid data for this field" message.
                    try
                    {
                        maxDate = (DateTime)oriDt.Compute("max(" + xField + ")", "");
                        minDate = (DateTime)oriDt.Compute("min(" + xField + ")", "");
                    }
                    catch
                    {
                        throw new Exception("字段\"" + xf.Name + "\"中没有有效的数据可用于生成图表!");
                    }

                    // A real range is split into groups. Equal min and max give a single category
                    // instead.
                    if (maxDate > minDate)
                    {
                        if (setting.GroupMode != GroupMode.None)
                        {
                            List<DateTime> splitValues;
                            if (setting.GroupMode == GroupMode.Natural)
                            {
                                // With a fixed unit, boundaries come from SplitByTimeSpan, limited
                                // to MaxGroups. Otherwise NaturalSplit chooses them from the
                                // range.
                                if (setting.AutoTimeSpan != null)
                                    splitValues = Analysis.SplitByTimeSpan(minDate, maxDate,
                                        (TimeSpanUnit)setting.AutoTimeSpan, MaxGroups);
                                else
                                    splitValues = Analysis.NaturalSplit(minDate, maxDate);
                            }
                            else
                            {
                                // Manual split points are kept only when strictly inside the data
                                // range, then sorted.
                                splitValues = new List<DateTime>(setting.SplitValues.Count + 2);
                                setting.SplitValues.ForEach(delegate(object obj)
                                {
                                    DateTime d = (DateTime)obj;
                                    if (d > minDate && d < maxDate)
                                        splitValues.Add(d);
                                });

                                splitValues.Sort();
                            }

                            // The data's own min and max are added as outer boundaries, so c
                            // boundaries give c-1 intervals covering every row. For example, data
                            // from 1 Jan to 31 Mar with manual points 1 Feb and 1 Mar gives three
                            // rows.
                            if (!splitValues.Contains(minDate)) splitValues.Insert(0, minDate);
                            if (!splitValues.Contains(maxDate)) splitValues.Add(maxDate);

                            int c = splitValues.Count;
                            for (int i = 0; i < c - 1; i++)
                            {
                                DataRow r = dt.NewRow();

                                ItemLocation loc;
                                // With only two boundaries, the one interval is labelled First,
                                // because i == 0 is tested before the Last case.
                                if (i == 0) loc = ItemLocation.First;
                                else if (i >= c - 2) loc = ItemLocation.Last;
                                else loc = ItemLocation.Betwixt;

                                r["catValue"] = splitValues[i];
                                r["cat"] = ui.getTimeSpanText(splitValues[i], splitValues[i + 1], loc);
                                // Each interval is half-open [a, b) except the last, which is
                                // closed [a, b]. This counts the row holding the maximum exactly
                                // once. Dates go into the filter as #...# literals using
                                // DateTime's default text.
                                r["val"] = oriDt.Compute(comput, xField + " >= #" + splitValues[i] + "# and "
                                    + xField + (i >= c - 2 ? " <= #" : " < #") + splitValues[i + 1] + "#");

                                dt.Rows.Add(r);
                            }
                        }
                        else
                        {
                            // In ungrouped mode each source row gets its label in a new chartCat
                            // column. dt receives one row per distinct label, and every val is
                            // then recomputed by label further down.
                            oriDt.Columns.Add(new DataColumn("chartCat", typeof(string)));
                            foreach (DataRow r in oriDt.Rows)
                            {
                                // Null dates are skipped in ungrouped mode. The category text
                                // truncates to the precision of the field's date-time type, and
                                // each category counts every row that shares its text.
                                if (Util.IsDbNullOrNull(r[xField]))
                                    continue;
                                string cat;
                                // yyyyM and yyyyMd_Hm use fixed short patterns; every other date
                                // type is formatted by Time.getTimeText.
                                switch (atType2)
                                {
                                    case DateTimeType.yyyyM:
                                        cat = ((DateTime)r[xField]).ToString("yy-M");
                                        break;
                                    case DateTimeType.yyyyMd_Hm:
                                        cat = ((DateTime)r[xField]).ToString("yy-M-d HH:mm");
                                        break;
                                    default:
                                        cat = Time.getTimeText((DateTime)r[xField], atType2);
                                        break;
                                }
                                r["chartCat"] = cat;
                                // Distinct labels only. Going past MaxGroups distinct labels
                                // aborts the chart with a message suggesting another field or
                                // fewer records.
                                if (!containCat(dt, cat))
                                {
                                    DataRow dr = dt.NewRow();
                                    dr["catValue"] = r[xField];
                                    dr["cat"] = cat;
                                    dr["val"] = oriDt.Compute(comput, xField + " = #" + ((DateTime)r[xField]).ToString() + "#");
                                    dt.Rows.Add(dr);

                                    if (dt.Rows.Count > MaxGroups)
                                        throw new Exception("字段\"" + xf.Name
                                            + "\"的数量太多，会导致横坐标过长，请筛除部份数据后再试，或选择其它字段作为横坐标！");
                                }
                            }
                            // Replaces the exact-timestamp values set in the loop, so rows whose
                            // dates differ but share a truncated label are aggregated together.
                            foreach (DataRow cr in dt.Rows)
                                cr["val"] = oriDt.Compute(comput, "chartCat = '" + ((string)cr["cat"]).Replace("'", "''") + "'");
                        }
                    }
                    else
                    {
                        DataRow r = dt.NewRow();
                        r["catValue"] = minDate;
                        r["cat"] = Time.getTimeText(minDate, atType2);
                        // The seven-digit fraction keeps the literal precise enough to match the
                        // single stored instant by equality.
                        r["val"] = oriDt.Compute(comput, xField + " = #" + minDate.ToString(Time.Default + ".fffffff") + "#");
                        dt.Rows.Add(r);
                    }
                    break;
                case DbType.Double:
                    #region ----------求最大最小值----------
                    try
                    {
                        max = Convert.ToDouble(oriDt.Compute("max(" + xField + ")", ""));
                        min = Convert.ToDouble(oriDt.Compute("min(" + xField + ")", ""));
                    }
                    catch
                    {
                        throw new Exception("字段\"" + xf.Name + "\"中没有有效的数据可用于生成图表!");
                    }
                    #endregion

                    // One formatter is shared by every numeric label built below.
                    NumberFormat formatter = new NumberFormat();

                    if (max > min)
                    {
                        if (setting.GroupMode != GroupMode.None)
                        {
                            List<double> splitValues;
                            if (setting.GroupMode == GroupMode.Natural)
                                splitValues = Analysis.NaturalSplit(min, max);
                            else
                            {
                                splitValues = new List<double>(setting.SplitValues.Count + 2);
                                setting.SplitValues.ForEach(delegate(object obj)
                                {
                                    double d = Convert.ToDouble(obj);
                                    if (d > min && d < max)
                                        splitValues.Add(d);
                                });

                                splitValues.Sort();
                            }

                            // Same boundary rule as for dates. For example, min 0, max 100 and
                            // manual "50" give "0～50" for [0,50) and "50～100" for [50,100].
                            if (!splitValues.Contains(min)) splitValues.Insert(0, min);
                            if (!splitValues.Contains(max)) splitValues.Add(max);

                            int c = splitValues.Count;
                            for (int i = 0; i < c - 1; i++)
                            {
                                DataRow r = dt.NewRow();
                                r["catValue"] = splitValues[i];
                                r["cat"] = Comm.getDoubleTxt(splitValues[i], formatter, false) + "～" + Comm.getDoubleTxt(splitValues[i + 1], formatter, false);
                                r["val"] = oriDt.Compute(comput, xField + " >= " + splitValues[i] + " and "
                                    + xField + (i >= c - 2 ? " <= " : " < ") + splitValues[i + 1]);
                                dt.Rows.Add(r);
                            }
                        }
                        else
                        {
                            foreach (DataRow r in oriDt.Rows)
                            {
                                // Null numbers count as 0 here, so they form a "0" category. The
                                // filter compares against the label text, which is val.ToString().
                                double val = Convert.ToDouble(Util.ToNotNull(r[xField], 0));
                                string cat = val.ToString();
                                if (!containCat(dt, cat))
                                {
                                    DataRow dr = dt.NewRow();
                                    dr["catValue"] = val;
                                    dr["cat"] = cat;
                                    dr["val"] = oriDt.Compute(comput, xField + " = " + cat);
                                    dt.Rows.Add(dr);

                                    if (dt.Rows.Count > MaxGroups)
                                        throw new Exception("字段\"" + xf.Name
                                            + "\"的数量太多，会导致横坐标过长，请筛除部份数据后再试，或选择其它字段作为横坐标！");
                                }
                            }
                        }
                    }
                    else
                    {
                        DataRow r = dt.NewRow();
                        r["catValue"] = min;
                        r["cat"] = Comm.getDoubleTxt(min, formatter, false);
                        r["val"] = oriDt.Compute(comput, xField + " = " + min);
                        dt.Rows.Add(r);
                    }
                    break;
                // Two fixed rows, 是 and 否. The true row also matches -1, for sources that store
                // true that way.
                case DbType.Boolean:
                    DataRow row = dt.NewRow();
                    row["catValue"] = "是";
                    row["cat"] = "是";
                    row["val"] = oriDt.Compute(comput, xField + " = true or " + xField + " = -1");
                    dt.Rows.Add(row);

                    row = dt.NewRow();
                    row["catValue"] = "否";
                    row["cat"] = "否";
                    row["val"] = oriDt.Compute(comput, xField + " = false");
                    dt.Rows.Add(row);
                    break;
                default:
                    // One row per configured option in option order, including options with no
                    // records (their null value becomes 0 below). This path is not limited by
                    // MaxGroups.
                    if (xf.DataType == DataType.SINGLE_SELECT)
                    {
                        foreach (string item in xf.Options)
                        {
                            DataRow r = dt.NewRow();
                            r["catValue"] = item;
                            r["cat"] = item;
                            r["val"] = oriDt.Compute(comput, xField + " = '" + item.Replace("'", "''") + "'");
                            dt.Rows.Add(r);
                        }
                    }
                    else if (xf.DataType == DataType.MULTI_SELECT)
                    {
                        // Matches the option alone, or as the first, last or middle entry of a
                        // '|'-separated value. A record holding "A|B" therefore counts toward both
                        // A and B.
                        foreach (string item in xf.Options)
                        {
                            DataRow r = dt.NewRow();
                            r["catValue"] = item;
                            r["cat"] = item;
                            string pattern = Util.filterForLikeSQL(item);
                            r["val"] = oriDt.Compute(comput, xField + " = '" + item.Replace("'", "''") + "' or "
                                + xField + " like '" + pattern + "|%' or " + xField + " like '%|" + pattern + "' or "
                                + xField + " like '%|" + pattern + "|%'");
                            dt.Rows.Add(r);
                        }
                    }
                    else
                        foreach (DataRow r in oriDt.Rows)
                        {
                            // Other types group by distinct text, with null collected under the
                            // empty label. The MaxGroups limit applies.
                            string cat = (string)Util.ToNotNull(r[xField], "");
                            if (!containCat(dt, cat))
                            {
                                DataRow dr = dt.NewRow();
                                dr["catValue"] = cat;
                                dr["cat"] = cat;
                                dr["val"] = oriDt.Compute(comput, xField + " = '" + cat.Replace("'", "''") + "'");
                                dt.Rows.Add(dr);

                                if (dt.Rows.Count > MaxGroups)
                                    throw new Exception("字段\"" + xf.Name
                                        + "\"的数量太多，会导致横坐标过长，请筛除部份数据后再试，或选择其它字段作为横坐标！");
                            }
                        }
                    break;
            }

            // An aggregate over no rows gives null, which becomes 0. Values whose text contains a
            // decimal point are rounded with Util.Round to 2 places. An empty table aborts the
            // chart.
            if (dt.Rows.Count > 0)
            {
                foreach (DataRow r in dt.Rows)
                {
                    if (Util.IsDbNullOrNull(r["val"])) r["val"] = 0;
                    double val = Convert.ToDouble(r["val"]);
                    if (val.ToString().IndexOf('.') > -1)
                        r["val"] = Util.Round(Convert.ToDouble(r["val"]), 2);
                }
            }
            else
                throw new Exception("没有有效的数据可供生成图表！");

            if (!string.IsNullOrEmpty(setting.SortField))
            {
                using (DataView dv = new DataView(dt))
                {
                    // Sorting by the X field uses the typed catValue, so dates and numbers sort by
                    // value rather than by label text.
                    dv.Sort = (setting.SortField == xField ? "catValue" : "val")
                        + (setting.SortDirection == System.Web.UI.WebControls.SortDirection.Descending ? " desc" : "");
                    // The sorted result keeps only cat and val and drops duplicate cat/val pairs.
                    // An unsorted result still carries catValue.
                    dt = dv.ToTable(true, "cat", "val");
                }
            }

            return dt;
        }

        bool containCat(DataTable dt, string value)
        {
            // Counts rows whose label equals value, with single quotes doubled for the filter
            // expression.
            return (int)dt.Compute("count(cat)", "cat='" + value.Replace("'", "''") + "'") > 0;
        }

        DataTable getOriDataTable()
        {
            int tid = this.tid;
            Nullable<int> errIndex = null;
            // Loads the source rows for the chart from the records last read for this template.
            DataTable dt = Analysis.getChartData(tid, ObjItems.GetLastReader(errIndex));
            return dt;
        }

        /// <summary>
        /// Saves the current selections as a named chart on the template. The name must be
        /// non-empty and unused, otherwise an exception is thrown before anything changes. After
        /// Templets.Update persists the template, both chart lists are rebound and a success popup
        /// is queued on upBtnArea.
        /// </summary>
        public void SaveSetting(object sender, EventArgs e)
        {
            string name = tbName.Text.Trim();
            if (name == "")
                throw new Exception("请输入名称！");

            Templet t = Templets.getTempletById(tid);
            if (t.ViewSetting.ChartSetting.GetChart(name) != null)
                throw new Exception("名称“" + name + "”已被使用！");

            Chart cs = MakeChartSetting();
            cs.Name = name;
            t.ViewSetting.ChartSetting.Charts.Add(cs);
            Templets.Update(t);
            tbName.Text = "";
            BindChartList(t);
            BindChartsTable(t);

            ScriptManager.RegisterStartupScript(upBtnArea, this.GetType(), "SavePrompt", "ShowMsgPop('保存成功！');", true);
            upBtnArea.Update();
        }

        /// <summary>
        /// The chart picker is shown only when saved charts exist. Its items are valued by name,
        /// with an empty-valued placeholder at index 0 that SwitchChart treats as no choice.
        /// </summary>
        private void BindChartList(Templet t)
        {
            ddlCharts.Visible = t.ViewSetting.ChartSetting.Charts.Count > 0;
            if (ddlCharts.Visible)
            {
                ddlCharts.DataSource = t.ViewSetting.ChartSetting.Charts;
                ddlCharts.DataTextField = "Name";
                ddlCharts.DataValueField = "Name";
                ddlCharts.DataBind();
                ddlCharts.Items.Insert(0, new ListItem("-选择图表-", ""));
                ddlCharts.SelectedIndex = 0;
            }
            chartList.Update();
        }

        /// <summary>
        /// Reads every chart control into a new Chart. It throws when the X field no longer exists
        /// or when manual grouping has no or bad split values.
        /// </summary>
        Chart MakeChartSetting()
        {
            Chart cs = new Chart();
            cs.ChartType = (ChartType)byte.Parse(rblType.SelectedValue);
            cs.ComputeFunction = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), ddlStatMode.SelectedValue);
            cs.FieldX = ddlXs.SelectedValue;
            cs.FieldY = ddlYs.SelectedValue;
            // Chart type "1" always sorts by Y descending, ignoring ddlSortMode.
            if (rblType.SelectedValue == "1")
            {
                cs.SortField = cs.FieldY;
                cs.SortDirection = SortDirection.Descending;
            }
            else
                switch (ddlSortMode.SelectedValue)
                {
                    case "ASC":
                        cs.SortField = cs.FieldY;
                        cs.SortDirection = SortDirection.Ascending;
                        break;
                    case "DESC":
                        cs.SortField = cs.FieldY;
                        cs.SortDirection = SortDirection.Descending;
                        break;
                    case "_ASC":
                        cs.SortField = cs.FieldX;
                        cs.SortDirection = SortDirection.Ascending;
                        break;
                    case "_DESC":
                        cs.SortField = cs.FieldX;
                        cs.SortDirection = SortDirection.Descending;
                        break;
                    default:
                        cs.SortField = null;
                        cs.SortDirection = SortDirection.Ascending;
                        break;
                }

            Field f = Fields.getField(tid, cs.FieldX);
            if (f == null) throw new Exception("作为横坐标的字段已不存在！");
            DbType type = Fields.getDbtype(f);

            cs.GroupMode = GroupMode.None;
            // && binds tighter than ||, so grouping applies to Double fields other than
            // CON_RESULT, and to all DateTime fields. Every other field stays at GroupMode.None.
            if (type == DbType.Double && f.DataType != DataType.CON_RESULT || type == DbType.DateTime)
            {
                cs.GroupMode = (GroupMode)Enum.Parse(typeof(GroupMode), ddlGroupby.SelectedValue);
                if (cs.GroupMode == GroupMode.Manual)
                {
                    string strValues = SepValues.Text.Trim();
                    if (string.IsNullOrEmpty(strValues))
                        throw new Exception("您选择了手动分组，必须输入分组间隔值！");

                    cs.SplitValues = MakeSplitVilues(type, strValues);
                }
                else if (cs.GroupMode == GroupMode.Natural && type == DbType.DateTime)
                {
                    // Only a defined unit name sets AutoTimeSpan; the empty "自动" value leaves it
                    // unset.
                    string timeSpan = ddlTimeSpan.SelectedValue;
                    if (Enum.IsDefined(typeof(TimeSpanUnit), timeSpan))
                        cs.AutoTimeSpan = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), timeSpan);
                }
            }

            return cs;
        }

        /// <summary>
        /// Splits on ASCII comma, full-width comma or '|', parses each piece as a date or a number,
        /// drops duplicates and sorts. For example, "30，10,10|20" gives 10, 20, 30. Any piece that
        /// fails to parse throws, and types other than date and number return null.
        /// </summary>
        List<object> MakeSplitVilues(DbType type, string strValues)
        {
            string[] arrn = strValues.Split(new char[] { ',', '，', '|' }, StringSplitOptions.RemoveEmptyEntries);
            List<object> splitValues = new List<object>(arrn.Length);
            if (type == DbType.DateTime)
            {
                foreach (string str in arrn)
                {
                    DateTime d;
                    if (!DateTime.TryParse(str, out d))
                        throw new Exception("输入了无效的区间分隔值！");
                    if (!splitValues.Contains(d)) splitValues.Add(d);
                }
                splitValues.Sort();
            }
            else if (type == DbType.Double)
            {
                foreach (string v in arrn)
                {
                    double d;
                    if (!double.TryParse(v, out d))
                        throw new Exception("输入了无效的区间分隔值！");
                    if (!splitValues.Contains(d)) splitValues.Add(d);
                }
                splitValues.Sort();
            }
            else
                splitValues = null;
            return splitValues;
        }

        /// <summary>
        /// Loads a saved chart chosen in ddlCharts. The picker is reset to the placeholder first,
        /// so picking the same chart again still raises a change. hideLoading is always sent. A
        /// failed restore appends an alert, and the random key keeps each registration distinct.
        /// </summary>
        protected void SwitchChart(object sender, EventArgs e)
        {
            string name = ddlCharts.SelectedValue;
            ddlCharts.SelectedIndex = 0;
            if (name == "")
                return;

            string script = "hideLoading();";

            Templet t = Templets.getTempletById(tid);
            Chart cs = t.ViewSetting.ChartSetting.GetChart(name);

            if (cs != null)
            {
                try
                {
                    InitSetting(cs);
                    Build(null, null);
                }
                catch
                {
                    script += "alert('可能由于权限原因，或模板被修改，该图表设置已失效！');";
                }

                main.Update();
            }
            ScriptManager.RegisterStartupScript(main, this.GetType(), "script_" + Util.GenerateRanString(), script, true);
        }

        /// <summary>
        /// Handles management actions posted in the form field named by postEventArgumentID, as
        /// "action_Base64Name". The default and delete actions update the template and rebind. The
        /// default branch treats the first part itself as the Base64 new name.
        /// </summary>
        protected void ManageCharts(object sender, EventArgs e)
        {
            Templet t = Templets.getTempletById(tid);
            string arg = Request.Form[postEventArgumentID];
            string[] args = arg.Split('_');
            string act = args[0], val = Util.DecodeBase64(args[1]);
            switch (act)
            {
                case "default":
                    t.ViewSetting.ChartSetting.DefaultChart = val;
                    Templets.Update(t);
                    BindChartsTable(t);
                    m.RegisterScript("ShowMsgPop('已将“" + HttpUtility.JavaScriptStringEncode(val) + "”设为默认图表！');");
                    break;
                case "delete":
                    Chart cs = t.ViewSetting.ChartSetting.GetChart(val);
                    if (cs != null)
                    {
                        t.ViewSetting.ChartSetting.Charts.Remove(cs);
                        Templets.Update(t);
                        BindChartList(t);
                        BindChartsTable(t);
                        m.RegisterScript("ShowMsgPop('已删除图表“" + HttpUtility.JavaScriptStringEncode(val) + "”！');");
                    }
                    break;
                default://rename,act指的是新名称
                    string name = Util.DecodeBase64(act);
                    Chart cs2 = t.ViewSetting.ChartSetting.GetChart(name);
                    // A new name that is already taken aborts before any change.
                    if (cs2 != null)
                        throw new Exception("该名称已被使用！");

                    cs2 = t.ViewSetting.ChartSetting.GetChart(val);
                    if (cs2 != null)
                    {
                        cs2.Name = name;
                        // Moves the default marker along with the renamed chart, so the default is
                        // not lost.
                        if (t.ViewSetting.ChartSetting.DefaultChart == val)
                            t.ViewSetting.ChartSetting.DefaultChart = name;
                        Templets.Update(t);
                        BindChartList(t);
                        BindChartsTable(t);
                    }
                    break;
            }
        }

        public BuildChart()
        {
        }
    }
}
