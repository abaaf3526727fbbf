/*
 * Renders analysis results as HTML fragments. RenderReport and RenderChart both build a
 * data-reading setting with MakeReader and return null when none is produced. They then hand that
 * setting to MakeReport, or to getData. getData loads chart rows through Analysis.getChartData and
 * groups them by the X field into a small DataTable (label, typed sort key, one decimal column per
 * Y series) by running DataTable.Compute with a filter built per group; it can pair each group
 * with a drill-down value, then sorts the table and flattens it into an anonymous object that
 * RenderChart serializes to JSON. RenderReportItem writes nested group rows recursively with row
 * spans, subtotal rows from MakeTotalRow and detail rows, while GetGroupText formats a group value
 * according to the field type.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text.RegularExpressions;
using velleno.Model;

namespace velleno
{
    public static partial class Analyst
    {
        /// <summary>
        /// Returns null when MakeReader yields no setting. Otherwise it returns MakeReport's HTML.
        /// When MakeReport reports a message, only that message is returned, wrapped in an errText
        /// span, and the generated HTML is dropped.
        /// </summary>
        public static string RenderReport(Templet t, RelatedQuery rq, ObjItem objItem, Report rs, List<Field> fields, FlowContext flowContext)
        {
            getData_setting setting = MakeReader(t, rq, objItem, flowContext);
            if (setting == null) return null;
            int intRows;
            string msg;
            string html = MakeReport(t, setting, rs, true, out intRows, out msg);
            if (string.IsNullOrEmpty(msg)) return html;

            return "<span class=\"errText\">" + msg + "</span>";
        }

        /// <summary>
        /// The chart data object becomes JSON in the data attribute of a div with class echart,
        /// inside a chartdiv wrapper, for client script to draw. Any exception from getData,
        /// including its no-data, permission and too-many-categories messages, is returned as a
        /// small gray inline message rather than propagating.
        /// </summary>
        public static string RenderChart(Templet t, RelatedQuery rq, ObjItem objItem, Chart cs, FlowContext flowContext)
        {
            getData_setting setting = MakeReader(t, rq, objItem, flowContext);
            if (setting == null) return null;

            try
            {
                object jsonData = getData(t.ID, setting, cs, cs.Name);

                HtmlGenericControl divChart = new HtmlGenericControl("div");
                divChart.Attributes["class"] = "echart";
                divChart.Attributes["data"] = Util.ToJson(jsonData, false);

                return "<div class=\"chartdiv\">" + Util.RenderControlHTML(divChart) + "</div>";
            }
            catch (Exception ex)
            {
                return "<span class=\"gray smalltxt i\">" + ex.Message + "</span>";
            }

        }

        #region 渲染报表

        /// <summary>
        /// Writes one group node and everything under it into table, starting on trParent. It
        /// returns how many table rows the node occupies, so the caller can set its own row span.
        /// The runtime type of ri.Details picks the case: a list of child ReportItems recurses one
        /// group level deeper; a KeyValuePair is an inclusive range of dtDetail row indexes
        /// rendered as detail rows; anything else marks the deepest group, whose aggregates fill
        /// the rest of trParent. The first child row or detail row reuses trParent so it sits
        /// beside the group cell, and later rows are appended to table in order.
        /// </summary>
        private static int RenderReportItem(int tid, HtmlTable table, HtmlTableRow trParent, ReportItem ri, List<Field> groupFields, int curGroupIndex, List<Field> detailFields, DataTable dtDetail, List<NumberFormat> formats, string totalText, int intSpan, bool showTotalBg, bool showCount, bool hasStatCol, int? intNo,TempletPower tp)
        {
            int rowSpan = 0;
            HtmlTableCell tdGroup = new HtmlTableCell();
            // The group cell is added first so it is leftmost in trParent. Its RowSpan can only be
            // set at the end, once the rows beneath it have been counted.
            SetGroupText(tdGroup, groupFields[curGroupIndex], ri.GroupValue);
            trParent.Cells.Add(tdGroup);

            if (ri.Details is List<ReportItem>)
            {
                List<ReportItem> lstDetail = (List<ReportItem>)ri.Details;
                HtmlTableRow trCur;
                for (int k = 0; k < lstDetail.Count; k++)
                {
                    if (k == 0) trCur = trParent;
                    else
                    {
                        trCur = new HtmlTableRow();
                        table.Rows.Add(trCur);
                    }

                    // Children receive null for intNo, so only top-level nodes can get a
                    // sequence-number cell; each child's returned row count is summed into this
                    // node's span.
                    int rs = RenderReportItem(tid, table, trCur, lstDetail[k], groupFields,
                        curGroupIndex + 1, detailFields, dtDetail, formats, totalText, intSpan, showTotalBg, showCount, hasStatCol, null,  tp);

                    rowSpan += rs;
                }

                // A subtotal row follows the children only when stat columns exist and there are
                // at least two children. Its label spans the detail span plus the group columns to
                // the right of this level: intSpan 3, 4 group fields and level 1 give 3 + 4 - 1 -
                // 1 = 5 columns.
                if (hasStatCol && lstDetail.Count > 1)
                {
                    HtmlTableRow trTotal = new HtmlTableRow();
                    table.Rows.Add(MakeTotalRow(trTotal, intSpan + groupFields.Count - 1 - curGroupIndex, ri.Values, formats, curGroupIndex + 1, totalText, showTotalBg));
                    rowSpan++;
                }
                // A group with no children still takes one row, holding its totals written onto
                // trParent beside the group cell.
                if(lstDetail.Count==0)
                {
                    table.Rows.Add(MakeTotalRow(trParent, intSpan + groupFields.Count - 1 - curGroupIndex, ri.Values, formats, curGroupIndex + 1, totalText, showTotalBg));
                    rowSpan++;
                }
            }
            else if (ri.Details is KeyValuePair<int, int>)
            {
                KeyValuePair<int, int> kv = (KeyValuePair<int, int>)ri.Details;
                HtmlTableRow trCur;
                // The range is inclusive. Key 5 and Value 7 render dtDetail rows 5, 6 and 7, which
                // gives rowSpan 7 - 5 + 1 = 3.
                for (int i = kv.Key; i <= kv.Value; i++)
                {
                    if (i == kv.Key) trCur = trParent;
                    else
                    {
                        trCur = new HtmlTableRow();
                        table.Rows.Add(trCur);
                    }

                    MakeDetailRow(tid, trCur, detailFields, dtDetail.Rows[i], showCount,tp);
                }

                rowSpan = kv.Value - kv.Key + 1;
                // A subtotal row is added only when the range covers two or more rows and there
                // are aggregate values. An inverted range such as Key 5, Value 4 means no detail
                // rows: rowSpan starts at 0 and becomes 1 for the totals placed on trParent.
                if (kv.Value - kv.Key > 0)
                {
                    if (hasStatCol && ri.Values.Count > 0)
                    {
                        HtmlTableRow trTotal = new HtmlTableRow();
                        table.Rows.Add(MakeTotalRow(trTotal, intSpan, ri.Values, formats, curGroupIndex + 1, totalText, showTotalBg));
                        rowSpan++;
                    }
                }
                else if (kv.Value < kv.Key)
                {
                    table.Rows.Add(MakeTotalRow(trParent, intSpan, ri.Values, formats, curGroupIndex + 1, totalText, showTotalBg));
                    rowSpan++;
                }
            }
            else
            {
                //已进入最后一组值
                MakeTotalRow(trParent, intSpan, ri.Values, formats, 0, totalText, showTotalBg);
                // A leaf group always takes exactly one row. Level 0 in the call above means
                // MakeTotalRow gives the value cells no v or b class, although its label cell,
                // when colSpan is positive, still gets class t0.
                rowSpan = 1;
            }

            if (rowSpan > 1) tdGroup.RowSpan = rowSpan;

            // The sequence number is inserted before the group cell, only at the top level and
            // only when a number was given, and it spans the same rows as the node.
            if (curGroupIndex == 0 && intNo != null)
            {
                //处理序号
                HtmlTableCell tdNo = new HtmlTableCell();
                tdNo.InnerText = intNo.Value.ToString();
                tdNo.RowSpan = rowSpan;
                trParent.Cells.Insert(0, tdNo);
            }

            return rowSpan;
        }

        /// <summary>
        /// Converts a group or cell value to display HTML based on the field's database type. Null
        /// or DBNull gives a non-breaking space so empty cells keep their height. Types not handled
        /// by the switch, and String values of other data types, are returned as HTML-encoded text.
        /// forDataTree affects only booleans: it chooses between icons and plain "name: yes/no"
        /// text.
        /// </summary>
        public static string GetGroupText(Field f, object value, bool forDataTree = true)
        {
            if (Util.IsDbNullOrNull(value)) return "&nbsp;";

            DbType dt = Fields.getDbtype(f);

            switch (dt)
            {
                case DbType.String:
                    DataType dataType = Fields.getDataType(f);

                    // String-typed fields must arrive as string objects; any other object makes
                    // this cast throw InvalidCastException.
                    string strV = (string)value;
                    if (dataType == DataType.Text) return HttpUtility.HtmlEncode(strV);        //文本框
                    // Multi-choice values are stored pipe-delimited, so "|A|B|" is shown as "A、B".
                    if (dataType == DataType.Query) return HttpUtility.HtmlEncode(strV.Trim('|').Replace('|', '、'));       //复选框
                    // Photo values are pipe-separated entries, each made of two '#'-separated
                    // parts. Only the first entry that splits into exactly two parts is shown, as
                    // a link under UploadPicts/ plus the database type, with a Thumb.ashx
                    // thumbnail as background. When no entry qualifies, the raw string is encoded
                    // instead.
                    if (dataType == DataType.Photo)
                    {
                        string[] imgs = strV.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                        foreach (string img in imgs)
                        {
                            string[] aImg = img.Split('#');
                            if (aImg.Length == 2)
                            {
                                string imgFile = HttpUtility.HtmlAttributeEncode(aImg[1]);
                                return "<a href='UploadPicts/" + Sys.DatabaseType.ToString() + "/" + imgFile + "' rel='cb'><span class='imgBlock' style='background:url(Thumb.ashx?src=" + imgFile + ") no-repeat 50% 50%'></span></a>";
                            }
                        }
                    }
                    return HttpUtility.HtmlEncode(strV);
                case DbType.Decimal:
                    NumberFormat numFormat = Fields.getNumFormat(f);

                    // A GroupInfo marks a range group. If both ends format to the same text, one
                    // value is shown, for example "10"; otherwise both are joined, as in "10～20".
                    if (value is GroupInfo)
                    {
                        GroupInfo gi = (GroupInfo)value;
                        string txt1 = ui.TryGetDoubleText(gi.StartValue, numFormat);
                        string txt2 = ui.TryGetDoubleText(gi.EndValue, numFormat);

                        if (txt1 == txt2) return txt1;
                        return txt1 + "～" + txt2;
                    }

                    // Formula fields render an icon whose CSS class includes the value converted
                    // to a byte, so a value outside the byte range throws.
                    if (f.DataType == DataType.Formula) return "<i class='seclev sec" + Convert.ToByte(value) + "'></i>";
                    return ui.TryGetDoubleText(value, numFormat);
                case DbType.DateTime:
                    // A date range group with both ends present gets its label from
                    // Analysis.getTimeGroupText, using the group's position and time span unit. A
                    // group missing either end shows blank.
                    if (value is GroupInfo)
                    {
                        GroupInfo gi = (GroupInfo)value;
                        if (Util.NotNull(gi.StartValue) && Util.NotNull(gi.EndValue))
                        {
                            return Analysis.getTimeGroupText((DateTime)gi.StartValue, (DateTime)gi.EndValue, gi.Location, gi.TimeSpanUnit);
                        }

                        return "&nbsp;";
                    }

                    if (value is DateTime)
                    {
                        return Time.getTimeText((DateTime)value, f.DateTimeType);
                    }

                    return HttpUtility.HtmlEncode(Util.AsText(value));

                case DbType.Boolean:
                    bool bl;
                    // A non-bool value is parsed from its text, and anything that does not parse
                    // counts as false.
                    if (!(value is bool))
                    {
                        if (!Util.TryParseBool(value.ToString(), out bl)) bl = false;
                    }
                    else
                    {
                        bl = (bool)value;
                    }

                    if (forDataTree)
                    {
                            if (!bl) return "<i class=\"iNo\">Х</i>";
                            return "<i class=\"iYes\">√</i>";
                    }
                    else
                    {
                        return f.Name+": "+(bl?"是":"否");
                    }

            }

            return HttpUtility.HtmlEncode(Util.AsText(value));
        }


        /// <summary>
        /// Appends an optional label cell and then one cell per aggregate value to trTotal, and
        /// returns that same row so callers can pass it straight to table.Rows.Add. A colSpan of 0
        /// or less omits the label cell. level picks the CSS classes: the label gets t{level}, plus
        /// b{level} when showTotalBg is set; value cells get v{level} (plus b{level}) only when
        /// level is above 0. For example, level 2 with background gives "t2 b2" and "v2 b2".
        /// </summary>
        private static HtmlTableRow MakeTotalRow(HtmlTableRow trTotal, int colSpan, List<decimal> values, List<NumberFormat> formats,int level, string totalText,bool showTotalBg)
        {
            HtmlTableCell tdTotal;
            if (colSpan > 0)
            {
                tdTotal = new HtmlTableCell();
                if (colSpan > 1) tdTotal.ColSpan = colSpan;
                tdTotal.Attributes["class"] = "t" + level + (showTotalBg?" b" + level:"");

                // With no values the label stays blank, so a total caption never appears over an
                // empty row.
                if (values.Count > 0)
                    tdTotal.InnerHtml = totalText;
                else
                    tdTotal.InnerHtml = "&nbsp;";

                trTotal.Cells.Add(tdTotal);
            }

            string cls = "";
            if (level > 0)
            {
                cls += "v" + level;
                if (showTotalBg)  cls += " b"+level;
            }

            for (int i = 0; i < values.Count; i++)
            {
                HtmlTableCell td = new HtmlTableCell();
                if (cls != "") td.Attributes["class"] = cls;

                // formats is indexed in step with values, so it must hold at least as many
                // entries. A null format shows a masked "***" span instead of the number.
                NumberFormat nf = formats[i];

                if (nf != null)
                    td.InnerText = Comm.getDoubleTxt(values[i], nf, true);
                else
                    td.InnerHtml = "<span class='hideValue'>***</span>";

                trTotal.Cells.Add(td);
            }

            return trTotal;
        }

        /// <summary>
        /// Maps the aggregate function to the caption shown before totals, so sum gives "合计：". An
        /// enum value not listed here throws.
        /// </summary>
        private static string getTotalText(ComputeFunction computeFunction)
        {
            switch (computeFunction)
            {
                case ComputeFunction.sum: return "合计：";
                case ComputeFunction.avg: return "平均：";
                case ComputeFunction.max: return "最大：";
                case ComputeFunction.min: return "最小：";
                case ComputeFunction.var: return "方差：";
                case ComputeFunction.stdev: return "标准偏差：";
                case ComputeFunction.count: return "计数：";
                default:
                    throw new Exception("意外的ComputeFunction枚举值！");
            }
        }

        /// <summary>
        /// Expands each Regexes.HtmlVariable match in footer HTML, after trimming its '$'
        /// characters; blank input returns null. A name ending in UserUnit plus digits is parsed
        /// without the digits, while the full name is still passed on, so "$UserUnit2$" is parsed
        /// as "UserUnit" with "UserUnit2" as the argument. Names that parse case-insensitively as a
        /// Variable member take that variable's value, TID becomes the table id, and anything else
        /// is left exactly as written.
        /// </summary>
        public static string ProcessReportFooter(int tid, string footHtml)
        {
            if (string.IsNullOrWhiteSpace(footHtml)) return null;
           
            return Regexes.HtmlVariable.Replace(footHtml, delegate (Match m)
            {
                string v = m.Value.Trim('$');
                string vname = Regex.IsMatch(v, "UserUnit\\d+$", RegexOptions.IgnoreCase) ? Regex.Replace(v, "\\d+$","") : v ; //检测用户单位变量如CEO2,SECRETARY3

                Variable variable;
                if (Enum.TryParse(vname, true, out variable)) return Data.getVariableValue(variable, v, DateTimeType.DateMinute);
                switch (v)
                {
                    case "TID":
                        return tid.ToString();
                }

                return m.Value;
            });
        }
        #endregion

        /// <summary>
        /// A saved layout entry for the field sets the width outright. Otherwise the field's
        /// default width is used, doubled plus 4 when the column shows ranges, meaning a grouped
        /// Decimal or DateTime field not grouped by original value. For example, a default of 80
        /// becomes 80 * 2 + 4 = 164.
        /// </summary>
        private static int getColWidth(Field f, ReportGroup group, List<FieldLayout> layouts, SerializableDictionary<int, ColPosition> dictLayout)
        {
            if (layouts != null)
            {
                int k = layouts.FindIndex(fl => fl.FieldName == f.FieldName);
                if (k > -1) return layouts[k].ColumnWidth;
            }

            DbType dt = Fields.getDbtype(f);
            bool isDouble = group != null && (dt == DbType.Decimal || dt == DbType.DateTime) && group.GroupMode != GroupMode.All; //分组显示为区间的类型：数值类型、时间类型，如果分组模式为“原值”，则也为false
            //根据字段布局或系统设置获取列宽
            int w = Fields.getFieldWidth(f, false, dictLayout);
            if (!isDouble) return w;

            return w * 2 + 4;
        }

        /// <summary>
        /// Builds the view.aspx base address used for chart drill-down links, or returns null when
        /// the chart should not link. A link is produced only when the setting has no extra
        /// filters: a whole-table read links to the table view, and a named filter still present on
        /// the table links through its hash id.
        /// </summary>
        private static string getBaseUrl(int tid,getData_setting setting)
        {
            if (setting.Filters == null || setting.Filters.Count == 0)
            {
                if (setting.Way == GettingDataWay.Templet) return ("view.aspx?tid=" + tid);  //状态表
                if (setting.Way == GettingDataWay.FilterReference)   //传统筛选视图
                {
                    Templet t = Templets.getTempletById(tid);
                    if (t != null && t.Filters != null)
                    {
                        Filter x = setting.Argument as Filter;
                        if (x == t.Filters.Find(item => item.Name == x.Name)) return "view.aspx?tid=" + tid + "&filter=" + Filter.GetHashID(x.Name);
                    }
                }
                if (setting.Way == GettingDataWay.FilterReference) //关联数据
                {
                    KeyValuePair<int, string> tf = (KeyValuePair<int, string>)setting.Argument;
                    if (tf.Key == tid)
                    {
                        string filterName = tf.Value;
                        Templet t = Templets.getTempletById(tid);
                        if (t != null && t.Filters != null && t.Filters.Exists(item => item.Name == filterName)) return "view.aspx?tid=" + tid + "&filter=" + Filter.GetHashID(filterName);
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// 获取图表内容
        /// </summary>
        /// <param name="tid">表格ID。</param>
        /// <param name="setting">获取数据的设置。</param>
        /// <param name="cs">统计图的相关信息设置。</param>
        /// <param name="chartName">统计图名称。</param>
        public static object getData(int tid, getData_setting setting, Chart cs, string chartName)
        {
            // Steps: load the chart rows, build one category row per group of the X field with
            // every Y aggregate computed over that group's rows, record drill-down values, check
            // the category count, sort, and flatten into label and series arrays. Failures throw
            // exceptions with display messages: a missing X field, no data, an unreadable Y field,
            // no usable Y field, X values that cannot be aggregated, or too many categories.
            string fieldX = cs.FieldX;
            Field fiY = null; //纵坐标字段
            Field fiX = Fields.getField(tid, fieldX);
            if (fiX == null) throw new Exception("图表横坐标字段已不存在！");

            //获取正确的数据
            DataTable dtOri = Analysis.getChartData(tid, setting, cs);
            // An empty source throws here, so every later Compute call runs against at least one
            // row.
            if (dtOri.Rows.Count == 0) throw new Exception("无数据");

            //横坐标值即“Key”列的类型：文本类型1种、数值类型1种、日期类型1种、单选类型1种
            DbType dt = Fields.getDbtype(fiX);

            //--图表所需的数据--
            DataTable dtChart = new DataTable();
            // cat holds the display label, used both as the category text and for duplicate
            // checks. catValue keeps the typed group key, so sorting by the X field orders numbers
            // and dates by value rather than as text.
            dtChart.Columns.Add(new DataColumn("cat", typeof(string)));          //分类用
            dtChart.Columns.Add(new DataColumn("catValue", getColumnType(dt)));  //实际分类用

            List<ChartCol> yFields = new List<ChartCol>();
            List<bool> isPercents = new List<bool>();

            // Counting uses a single series over count(ID), so FieldY is ignored and the source
            // rows need an ID column.
            if (cs.ComputeFunction == ComputeFunction.count) //计数
            {
                yFields.Add(new ChartCol("计数", "count", "count(ID)"));
                dtChart.Columns.Add(new DataColumn("count", typeof(decimal)));
                isPercents.Add(false);
            }
            else
            {
                // When IgnorePower is true in the current request's Items, the read-permission
                // check is skipped; otherwise one unreadable Y field aborts the whole chart. Y
                // names that no longer resolve to a field are dropped without error.
                bool ignorePower = HttpContext.Current != null && HttpContext.Current.Items["IgnorePower"] is bool ip && ip;
                foreach (string ss in cs.FieldY.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries))
                {
                    fiY = Fields.getField(tid, ss);
                    if (fiY != null)
                    {
                        if (!ignorePower)
                        {
                            if (!Power.FieldReadable(fiY)) throw new Exception("对图表统计字段没有权限！");
                        }

                        // Each series expression is the SQL aggregate name applied to the
                        // bracketed column. If Data.SqlFunction returns "sum" and the column is
                        // Amount, the expression is sum([Amount]), which DataTable.Compute later
                        // evaluates once per group.
                        yFields.Add(new ChartCol(fiY.Name, ss, Data.SqlFunction(cs.ComputeFunction) + "([" + ss + "])"));
                        dtChart.Columns.Add(new DataColumn(ss, typeof(decimal)));
                        // isPercents runs parallel to yFields and flags series whose number format
                        // is a percentage.
                        isPercents.Add(Fields.getNumFormat(fiY).SpecialFormat == NumSpecialFormat.Percent);
                    }
                }
            }


            if (yFields.Count == 0) throw new Exception("图表设置已失效！");
            string baseURL = getBaseUrl(tid,setting);
            bool hasLink = !string.IsNullOrEmpty(baseURL);
            bool isSolidifyReport = false; //固化的图表不限制单位数
            // rowLimit caps the number of categories at 200. A result with more categories is
            // rejected after grouping, and automatic date splitting also receives this limit.
            int rowLimit = isSolidifyReport ? int.MaxValue : 200;
            Dictionary<string, string> dictLink = new Dictionary<string, string>();

            //最终对客户端显示的数据 （需分组）
            string condNull = fieldX + " is null";
            if (dt == DbType.String) condNull += " or " + fieldX + " = ''";

            switch (dt)
            {
                case DbType.Decimal:
                    decimal max, min, d;
                    try
                    {
                        // When no row holds a usable number, Compute or Convert throws, and the
                        // error is replaced by a message naming the field.
                        max = Convert.ToDecimal(dtOri.Compute("max(" + fieldX + ")", ""));
                        min = Convert.ToDecimal(dtOri.Compute("min(" + fieldX + ")", ""));
                    }
                    catch
                    {
                        throw new Exception("字段\"" + fiX.Name + "\"中没有有效的数据可用于生成图表!");
                    }

                    NumberFormat fmt = new NumberFormat();

                    // When max equals min there is no range to split, so a single category holds
                    // rows equal to that value.
                    if (max > min)
                    {
                        if (cs.GroupMode != GroupMode.All)
                        {
                            List<decimal> splitValues;
                            if (cs.GroupMode == GroupMode.Auto)
                            {
                                splitValues = Analysis.NaturalSplit(min, max);
                            }
                            else
                            {
                                // Manual split points are kept only when strictly inside (min,
                                // max), framed by min and max, and sorted. For example, min 0, max
                                // 100 and splits 50 and 150 give 0, 50, 100.
                                splitValues = new List<decimal>(cs.SplitValues.Count + 2) { min };
                                cs.SplitValues.ForEach(obj =>
                                {
                                    d = Convert.ToDecimal(obj);
                                    if (d > min && d < max) splitValues.Add(d);
                                });
                                splitValues.Add(max);
                                splitValues.Sort();
                            }

                            int splitCount = splitValues.Count;
                            for (int i = 0; i < splitCount - 1; i++)
                            {
                                // Intervals include their lower bound and exclude their upper
                                // bound, except the last, which is closed so the maximum is
                                // counted. Splits 0, 50, 100 give the groups >= 0 and < 50, then
                                // >= 50 and <= 100. The link value marks an open upper bound with
                                // {-} and a closed one with {=}.
                                bool isLast = i >= splitCount - 2; //是否最后一个区间

                                //分组的真实条件
                                string cond = fieldX + " >= " + splitValues[i] + " and " + fieldX + (isLast ? " <= " : " < ") + splitValues[i + 1];

                                string catValue = Comm.getDoubleTxt(splitValues[i], fmt, false) + "～" + Comm.getDoubleTxt(splitValues[i + 1], fmt, false);

                                addGroupValue(dtOri, dtChart, splitValues[i], catValue, yFields, cond);

                                if (hasLink)
                                {
                                    string paramValue = Util.AsText(splitValues[i]) + (isLast ? "{=}" : "{-}") + Util.AsText(splitValues[i + 1]);
                                    dictLink.Add(catValue, paramValue);
                                }
                            }
                        }
                        else
                        {
                            // Original-value grouping creates one category per distinct value
                            // text, in order of first occurrence; containCat keeps each value from
                            // being added twice.
                            foreach (DataRow dr in dtOri.Rows)
                            {
                                object groupValue = dr[fieldX];
                                string catValue = Util.AsText(groupValue);
                                if (!containCat(dtChart, catValue))
                                {
                                    string cond = fieldX + (Convert.IsDBNull(groupValue) ? " is null" : " = " + catValue);
                                    addGroupValue(dtOri, dtChart, groupValue, catValue, yFields, cond);

                                    if (hasLink) dictLink.Add(catValue, catValue);
                                }
                            }
                        }
                    }
                    else
                    {
                        string catValue = Comm.getDoubleTxt(min, fmt, false);
                        addGroupValue(dtOri, dtChart, min, catValue, yFields, fieldX + " = " + min);

                        if (hasLink) dictLink.Add(catValue, min.ToString());
                    }

                    break;
                case DbType.DateTime:
                    DateTimeType timeType = fiX == null ? DateTimeType.DateMinute : fiX.DateTimeType;

                    DateTime maxDate, minDate, time;

                    TimeSpanUnit? autoSpanUnit = null;
                    try
                    {
                        maxDate = (DateTime)dtOri.Compute("max(" + fieldX + ")", "");
                        minDate = (DateTime)dtOri.Compute("min(" + fieldX + ")", "");
                    }
                    catch
                    {
                        throw new Exception("字段\"" + fiX.Name + "\"中没有有效的数据可用于生成图表!");
                    }

                    if (maxDate > minDate)
                    {
                        if (cs.GroupMode != GroupMode.All)
                        {
                            List<DateTime> splitValues;
                            if (cs.GroupMode == GroupMode.Auto)
                            {
                                // An AutoTimeSpan set on the chart wins. Otherwise
                                // Analysis.DetermineTimeSpan picks a unit from the range, and when
                                // it returns none the range is split naturally. The chosen unit is
                                // kept in autoSpanUnit for the labels.
                                TimeSpanUnit? cspausp = cs.AutoTimeSpan;

                                TimeSpanUnit? tspan = cspausp.HasValue ? cspausp.GetValueOrDefault() : Analysis.DetermineTimeSpan(minDate, maxDate);
                                if (tspan != null)
                                    splitValues = Analysis.SplitByTimeSpan(minDate, maxDate, tspan.Value, rowLimit);
                                else
                                    splitValues = Analysis.NaturalSplit(minDate, maxDate);

                                autoSpanUnit = tspan;
                            }
                            else
                            {
                                splitValues = new List<DateTime>(cs.SplitValues.Count + 2) { minDate };
                                cs.SplitValues.ForEach(obj =>
                                {
                                    time = (DateTime)obj;
                                    if (time > minDate && time < maxDate) splitValues.Add(time);
                                });
                                splitValues.Add(maxDate);
                                splitValues.Sort();
                            }

                            int splitCount = splitValues.Count;
                            for (int i = 0; i < splitCount - 1; i++)
                            {
                                bool isLast = i >= splitCount - 2; //是否最后一个区间

                                // The interval's position (first, middle or last) is passed to
                                // getTimeGroupText for its label.
                                ItemLocation loc;
                                if (i == 0) loc = ItemLocation.First;
                                else loc = isLast ? ItemLocation.Last : ItemLocation.Betwixt;

                                //分组的真实条件
                                string cond = fieldX + " >= #" + splitValues[i].ToString(Time.Default + ".fffffff") + "# and " + fieldX + (isLast ? " <= #" : " < #") + splitValues[i + 1].ToString(Time.Default + ".fffffff") + "#";
                                //获取中间日期值的字符串作为分组标签
                                string catValue = Analysis.getTimeGroupText(splitValues[i], splitValues[i + 1], loc, autoSpanUnit);
                                addGroupValue(dtOri, dtChart, splitValues[i], catValue, yFields, cond);

                                if (hasLink)
                                {
                                    string linkParamValue =Util.AsText(splitValues[i]) + (isLast ? "{=}" : "{-}") + Util.AsText(splitValues[i + 1]);
                                    dictLink.Add(catValue, linkParamValue);
                                }
                            }
                        }
                        else
                        {
                            //按日期类型分组
                            foreach (DataRow dr in dtOri.Rows)
                            {
                                // Each date is labelled with getDateFormat for the field's time
                                // type. Its filter runs from the start to the end time point that
                                // Time.getTimePoint gives for that value and type. Null dates form
                                // one category with an empty label.
                                object dateValue = dr[fieldX];
                                bool bIsNull = Convert.IsDBNull(dateValue);
                                string catValue = bIsNull ? "" : ((DateTime)dateValue).ToString(getDateFormat(timeType));
                                if (!containCat(dtChart, catValue))
                                {
                                    string cond;
                                    if (bIsNull) cond = fieldX + " is null";
                                    else
                                    {
                                        cond = fieldX + " >= #" + Time.getTimePoint((DateTime)dateValue, timeType, false).ToString(Time.Default)
                                            + "# and " + fieldX + " <= #" + Time.getTimePoint((DateTime)dateValue, timeType, true).ToString(Time.Default) + "#";
                                    }

                                    addGroupValue(dtOri, dtChart, dateValue, catValue, yFields, cond);

                                    if (hasLink)
                                    {
                                        dictLink.Add(catValue, bIsNull ? "" : Time.getTimeText((DateTime)dateValue, timeType));
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        // When all dates are equal, one category filters on that exact instant.
                        string catValue = Time.getTimeText(minDate, timeType);

                        addGroupValue(dtOri, dtChart, minDate, catValue, yFields, fieldX + " = #" + minDate.ToString(Time.Default + ".fffffff") + "#");

                        if (hasLink)
                        {
                            dictLink.Add(catValue, minDate.ToString(Time.Default));
                        }
                    }

                    break;
                case DbType.Boolean:
                    // Yes and No categories are always added, in that order, even when they match
                    // zero rows, and the Yes filter also accepts -1. Compute's count returns an
                    // Int32, which makes the cast below valid.
                    addGroupValue(dtOri, dtChart, "是", "是", yFields, fieldX + " = true or " + fieldX + " = -1");
                    if (hasLink) dictLink.Add("是", true.ToString());
                    addGroupValue(dtOri, dtChart, "否", "否", yFields, fieldX + " = false");
                    if (hasLink) dictLink.Add("否", false.ToString());

                    if ((int)dtOri.Compute("count(ID)", condNull) > 0)
                    {
                        addGroupValue(dtOri, dtChart, "", "", yFields, condNull);
                        if (hasLink) dictLink.Add("", "");
                    }

                    break;
                default:
                    // Single-choice categories follow the field's option order and appear even
                    // when empty. Values not among the options fall into no category.
                    if (fiX.DataType == DataType.SingleList)
                    {
                        foreach (string ss in fiX.Options)
                        {
                            string cond = fieldX + " = '" + ss.Replace("'", "''") + "'";
                            addGroupValue(dtOri, dtChart, ss, ss, yFields, cond);

                            if (hasLink) dictLink.Add(ss, ss);
                        }
                        if ((int)dtOri.Compute("count(ID)", condNull) > 0)
                        {
                            addGroupValue(dtOri, dtChart, "", "", yFields, condNull);
                            if (hasLink) dictLink.Add("", "");
                        }
                    }
                    else if (fiX.DataType == DataType.Query)
                    {
                        // A row counts toward every option it contains: the value either equals
                        // the option or holds it at the start, end or middle of a pipe list.
                        // Option B matches "B", "B|C", "A|B" and "A|B|C", so one row can add to
                        // several categories.
                        foreach (string ss in fiX.Options)
                        {
                            string filteredValue = Util.filterForLikeSQL(ss);
                            string cond = fieldX + " = '" + ss.Replace("'", "''") + "' or " +
                                fieldX + " like '" + filteredValue + "|%' or " +
                                fieldX + " like '%|" + filteredValue + "' or " +
                                fieldX + " like '%|" + filteredValue + "|%'";

                            addGroupValue(dtOri, dtChart, ss, ss, yFields, cond);

                            if (hasLink) dictLink.Add(ss, ss);
                        }

                        if ((int)dtOri.Compute("count(ID)", condNull) > 0)
                        {
                            addGroupValue(dtOri, dtChart, "", "", yFields, condNull);
                            if (hasLink) dictLink.Add("", "");
                        }
                    }
                    else
                    {
                        // Other text fields group by distinct text, and the empty label also
                        // covers null values.
                        foreach (DataRow dr in dtOri.Rows)
                        {
                            string catValue = Util.AsText(dr[fieldX]);
                            if (!containCat(dtChart, catValue))
                            {
                                string cond = fieldX + " = '" + catValue.Replace("'", "''") + "'";
                                if (string.IsNullOrEmpty(catValue)) cond += " or " + fieldX + " is null";
                                addGroupValue(dtOri, dtChart, catValue, catValue, yFields, cond);

                                if (hasLink) dictLink.Add(catValue, catValue);
                            }
                        }
                    }

                    break;
            }

            //数据处理
            if (dtChart.Rows.Count == 0) throw new Exception("无数据");
            // Both zero categories and more than rowLimit categories abort with a message.
            if (dtChart.Rows.Count > rowLimit) throw new Exception("\"" + fiX.Name + "\"太多，请筛除部份数据再试，或更换分组字段！");

            bool desc = cs.SortDirection == SortDirection.Descending;

            //处理其他项
            if (isSolidifyReport && dtChart.Rows.Count > (cs.ChartType == ChartType.pie ? 8 : 12)) //高于此计数时考虑合并部份项为其他类
            {
                //饼、环形图：8个项  直方图12个项

                string fieldSumName = dtChart.Columns[dtChart.Columns.Count - 1].ColumnName;

                decimal yCount = Convert.ToDecimal(dtChart.Compute("sum(" + fieldSumName + ")", null));
                decimal yPer = yCount / 100;//判断是否小于1%的基数
                DataView dvRank = new DataView(dtChart);

                decimal maxPer=0;
                if (dt == DbType.DateTime)
                {
                    dvRank.Sort = "catValue desc";
                    maxPer=Convert.ToDecimal(dvRank[0][fieldSumName]);      //时间排除最新一项
                }
                else
                {
                    dvRank.Sort = fieldSumName + " desc";

                    maxPer = Convert.ToDecimal(dvRank[cs.ChartType == ChartType.pie ? 4 : 7][fieldSumName]);
                }

                if (maxPer < yPer) yPer = maxPer;       //取较小的一个参考值以确保不删光项（1%为基准的计算）

                DataRow[] existsDRs = dtChart.Select(fieldSumName + " < " + yPer);

                if (existsDRs.Length > 2) //大于2项时，1或2项的其他没有意义
                {
                    //沿循小于1%的依次删除
                    yCount = 0;

                    foreach (DataRow dr in existsDRs)
                    {
                        yCount += Convert.ToDecimal(dr[fieldSumName]);
                        dr.Delete();
                    }

                    DataRow drNew = dtChart.NewRow();
                    if (cs.SortField == fieldX)
                    {
                        //为方便后续的排序，此处的其他作如下处理：数类用最值、日期用最值、文本用“其他”
                        if (dt == DbType.Decimal)
                            drNew["catValue"] = (desc ? decimal.MinValue : decimal.MaxValue);
                        else if (dt == DbType.DateTime)
                            drNew["catValue"] = desc ? DateTime.MinValue : DateTime.MaxValue;
                        else
                            drNew["catValue"] = "其他";
                    }

                    drNew["cat"] = "其他";
                    drNew[fieldSumName] = yCount;

                    dtChart.Rows.Add(drNew);
                }
            }

            // Sorting by the X field uses the typed catValue; sorting by any other field uses the
            // first series. Without a SortField, rows stay in insertion order.
            DataView dv = dtChart.DefaultView;
            if (cs.SortField != null) //排序  与前端Sort函数共同使用
            {
                if (cs.SortField == fieldX) dv.Sort = "catValue" + (desc ? " desc" : "");
                else dv.Sort = yFields[0].ColName + (desc ? " desc" : "");
            }

            int rCount = dv.Count;
            string[] categories = new string[rCount];
            // Series values are output as text without scientific notation.
            NumberFormat fmt3 = new NumberFormat();
            fmt3.EnScientificNotation = false;

            int yFieldsCount = yFields.Count;
            List<string> ySer = yFields.ConvertAll<string>(col => col.ColName);
            List<List<Object>> series = yFields.ConvertAll<List<Object>>(col => new List<Object>());

            for (int i = 0; i < rCount; i++)
            {
                DataRowView drv = dv[i];
                string cat = drv["cat"] as string;
                categories[i] = cat;

                // With links, each point is an object {v, link}; without links, it is a bare
                // string. link is empty when the X field's ID is not positive or the category has
                // no stored value. Otherwise it is the base address plus &f, the field id and the
                // URL-encoded value, so field 12 and "10{-}20" give "&f12=10%7b-%7d20".
                if (hasLink)
                {
                    for (int j = 0; j < yFieldsCount; j++)
                    {
                        List<Object> sj = series[j];

                        string v = Comm.getDoubleTxt((decimal)drv[ySer[j]], fmt3, false);

                        string link;
                        if (fiX.ID <= 0 || !dictLink.TryGetValue(cat, out string val)) link = "";
                        else
                        {
                            link = baseURL + "&f" + fiX.ID + "=" + HttpUtility.UrlEncode(val);
                        }


                        sj.Add(new {v, link});
                    }
                }
                else
                {
                    for (int j = 0; j < yFieldsCount; j++) series[j].Add(Comm.getDoubleTxt((decimal)drv[ySer[j]], fmt3, false));
                }
            }

            // categories and each series list share index order, serNames and isPercents follow
            // yFields order, and time is the local generation time.
            return new
            {
                type = cs.ChartType.ToString(),
                categories,         //分类
                series,             //数据列
                name = chartName,   //名称
                serNames = yFields.ConvertAll<string>(col => col.Name),   //各数据列的名称
                isPercents,         //各数据列是否表示比率
                time = DateTime.Now.ToString("yyyy-M-d H:mm")     //生成时间
            };
        }

        /// <summary>
        /// Appends one category row. For each series, Compute evaluates its aggregate over the rows
        /// matching cond. An aggregate over no rows yields DBNull, which is stored as 0, so empty
        /// groups chart as zero. cond must already be valid DataTable filter syntax.
        /// </summary>
        private static void addGroupValue(DataTable oriTable, DataTable dt, object groupByValue, string groupText, List<ChartCol> cols, string cond)
        {
            DataRow dr = dt.NewRow();
            dr["catValue"] = groupByValue;
            dr["cat"] = groupText;

            foreach (ChartCol col in cols)
            {
                object eval = oriTable.Compute(col.Exp, cond);
                dr[col.ColName] = Convert.IsDBNull(eval) ? 0m : Convert.ToDecimal(eval);
            }

            dt.Rows.Add(dr);
        }

        /// <summary>
        /// Counts rows whose cat equals value. Single quotes are doubled so labels containing
        /// apostrophes still filter correctly.
        /// </summary>
        private static bool containCat(DataTable dt, string value)
        {
            return (int)dt.Compute("count(cat)", "cat='" + value.Replace("'", "''") + "'") > 0;
        }

        /// <summary>
        /// Date and decimal keys keep their types so DataView sorts them by value; every other type
        /// is sorted as text.
        /// </summary>
        private static Type getColumnType(DbType dbType)
        {
            switch (dbType)
            {
                case DbType.DateTime: return typeof(DateTime);
                case DbType.Decimal: return typeof(decimal);
                default: return typeof(string);
            }
        }

        /// <summary>
        /// Formats labels for original-value date categories. Types not listed fall back to the
        /// full date with hours, minutes and seconds.
        /// </summary>
        private static string getDateFormat(DateTimeType timeType)
        {
            switch (timeType)
            {
                case DateTimeType.YearMonth://年月
                    return ("yyyy年M月");

                case DateTimeType.yyyy年MM月dd日://年月日
                    return ("yyyy年M月d日");

                case DateTimeType.Date:
                    return "yyyy-M-d";

                case DateTimeType.Year:
                    return ("yyyy年");

                case DateTimeType.DateMinute:  //日期时分  2009-12-12 12:34
                    return ("yyyy-M-d H:mm");

                case DateTimeType.yyyyM:
                    return ("yyyy-M");

                case DateTimeType.Y:
                    return "yyyy";

                default: return ("yyyy-M-d H:mm:ss");

            }
        }

    }
}
