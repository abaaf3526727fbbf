/*
 * Builds an interactive chart over the records of one template. On first load Page_Load resolves
 * the template id, fills the X-axis list with readable, groupable fields and the Y-axis list with
 * numeric ones, then restores a saved chart or falls back to default selections. Build turns the
 * current selections into a Chart through MakeChartSetting, and getDataTable aggregates the source
 * rows into a category/value table. Build stores that table in session under a random key and
 * points the chart image at getChart.aspx with that key. Saved charts, the default chart and
 * role-based default rules live in the template's ChartSetting; every handler that edits them
 * persists through Templets.Update and then rebinds the lists. tid is restored on every request,
 * and all handlers read it.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using BarcodeLib;
using System.Collections.Generic;
using velleno.Model;
using velleno.DAL;

namespace velleno.web
{
    public partial class chart : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Upper bound on categories. Text fields longer than this are dropped from the X list,
        /// ungrouped data throws once it yields more distinct categories than this, and it is
        /// passed as the limit to the automatic time-span split.
        /// </summary>
        const int MaxGroups = 50;

        /// <summary>
        /// Template id for the request. It is set in Page_Load on every request, from the query or
        /// the data on first load and from ViewState on postbacks, so event handlers can rely on it
        /// because Load runs before postback events.
        /// </summary>
        private int tid;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Caching is turned off so the page, and with it the session key embedded in the chart
            // image URL, is regenerated on each request.
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();

            if (!this.IsPostBack)
            {
                #region init data
                if (string.IsNullOrEmpty(Request["tid"]))
                {
                    // Without a tid, InSameTemplet decides which template the current data belongs
                    // to. A false Key with a non-negative Value means the data spans several
                    // templates; a negative Value means there is no data. In every case Value
                    // becomes tid.
                    KeyValuePair<bool, int> difTempletData = Data.InSameTemplet(null);
                    if (!difTempletData.Key)
                    {
                        if (difTempletData.Value >= 0)
                        {
                            this.ToShowMsg("图表视图只能统计基于同一模板的数据！", PromptType.Alert);
                        }
                        else
                        {
                            this.ToShowMsg("当前没有数据！", PromptType.Info);
                        }                        
                    }
                    this.tid = difTempletData.Value;
                }
                else if (!int.TryParse(Request["tid"], out this.tid))
                {
                    // A failed TryParse leaves tid at 0 through its out parameter.
                    this.ToShowMsg("参数错误！", PromptType.Error);
                }

                // Kept in ViewState so the postback branch below can restore tid without the query
                // string.
                this.ViewState["tid"] = tid;
                Templet t = Templets.getTempletById(tid);
                if (t == null)
                {
                    this.ToShowMsg("相关模板已不存在！", PromptType.Info);
                }
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.无法操作数据)
                {
                    this.ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                }

                // The print button is shown only when the Print operation is not protected for
                // this template.
                this.btnPrint.Visible = !Power.Protected(t, Operate.Print);

                #region init fileds
                List<Field> fields = Fields.getFields(tid, true, true);

                List<Field> computableFields = new List<Field>();
                // One pass over the fields does two jobs. It collects every readable Double-typed
                // field into computableFields as Y candidates, and its return value decides
                // removal from the X candidates. Unreadable fields return before either job, so
                // they never reach either list.
                fields.RemoveAll(delegate(Field f)
                {
                    if (!Power.FieldReadable(f)) return true;

                    if (Fields.getDbtype(f) == DbType.Double) computableFields.Add(f);

                    switch (Fields.getDataType(f))
                    {
                        case DataType.Text:
                            // A Text field stays only when its ContentLen is between 1 and
                            // MaxGroups and EnEditor is false. For example, ContentLen 20 without
                            // an editor is kept, while ContentLen 0 or 200 is removed.
                            if (f.ContentLen > 0 && f.ContentLen <= MaxGroups) return f.EnEditor;
                            return true;
                        case DataType.Photo:
                        case DataType.Variable:
                        case DataType.签名:
                            return true;
                        default:
                            return false;
                    }
                });

                if (fields.Count == 0)
                {
                    this.ToShowMsg("没有可用于统计分析的字段，无法生成图表!", PromptType.Alert);
                }

                // Display order of X fields by data type. A type missing from this list gets
                // IndexOf -1 and therefore sorts ahead of every listed type.
                List<DataType> orderedTypes = new List<DataType>(12) { //对字段按指定类型排序
                        DataType.单选项,
					    DataType.多选项,
					    DataType.Numeric,
					    DataType.SingleList,
					    DataType.Email,
					    DataType.DateTime,
					    DataType.备忘,
					    DataType.YesNo,
					    DataType.Text,					    
					    DataType.金额,			                                            
					    DataType.百分比
                };

                // List.Sort is not stable, so fields that share a data type may not keep their
                // original relative order.
                fields.Sort(delegate(Field x, Field y)
                {
                    int xIndex = orderedTypes.IndexOf(x.DataType);
                    int yIndex = orderedTypes.IndexOf(y.DataType);
                    return xIndex.CompareTo(yIndex);
                });
                
                // Each X item carries a "type" attribute of Numeric or DateTime for Double and
                // DateTime fields, for the client-side ddlXsChanged handler; other fields carry
                // none.
                foreach (Field f in fields)
                {
                    ListItem li = new ListItem(f.Name, f.FieldName);
                    DbType ftype = Fields.getDbtype(f);
                    if (ftype == DbType.Double)
                    {
                        li.Attributes["type"] = DataType.Numeric.ToString();
                    }
                    else if (ftype == DbType.DateTime)
                    {
                        li.Attributes["type"] = DataType.DateTime.ToString();
                    }
                    this.ddlXs.Items.Add(li);
                }
                // Base attributes are appended after the fields. Each item's value is the enum
                // member name, and its label comes from Fields.getBaseAttrName.
                string[] attrNames = Enum.GetNames(typeof(BaseAttribute));
                for (int i = 0; i < attrNames.Length; i++)
                {
                    string attr = attrNames[i];
                    BaseAttribute ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), attr);
                    ListItem li = new ListItem(Fields.getBaseAttrName(ba), attr);
                    DbType ftype = Fields.getAttrDbType(attr);
                    if (ftype == DbType.DateTime)
                    {
                        li.Attributes.Add("type", DataType.DateTime.ToString());
                    }
                    this.ddlXs.Items.Add(li);
                }
                this.ddlXs.Attributes.Add("onchange", "ddlXsChanged();");
                
                // Only Double-typed fields can be aggregated, so they alone feed the Y list.
                this.ddlYs.DataSource = computableFields;
                this.ddlYs.DataTextField = "Name";
                this.ddlYs.DataValueField = "FieldName";
                this.ddlYs.DataBind();
                // With no numeric field, a placeholder with an empty value is added, and the
                // statistic is locked to count. Counting needs no Y field, which is what lets
                // MakeChartSetting accept the empty value. InitSetting also skips the disabled
                // statistic list.
                if (this.ddlYs.Items.Count == 0)
                {
                    this.ddlYs.Items.Add(new ListItem("无", ""));
                    ddlStatMode.SelectedValue = "count";
                    ddlStatMode.Enabled = false;
                }
                #endregion

                this.rblType.Attributes["onclick"] = "modeChanged();";
                this.ddlGroupby.Attributes["onchange"] = "SetGroup();";
                this.ddlStatMode.Attributes["onchange"] = "StatModeChanged();";

                // Only users with full template power see the save controls. The manage button
                // also requires at least one saved chart.
                bool hasPower = Power.getTempletPower(tid).MainPower == OperatePower.全部权限;
                ui.SetVisibility(hasPower, m, btnSave);
                this.btnManage.Visible = hasPower && t.ViewSetting.ChartSetting.Charts.Count > 0;

                // The items use TimeSpanUnit names as values. The empty "auto" item fails
                // Enum.IsDefined in MakeChartSetting, which leaves AutoTimeSpan null, and
                // getDataTable then uses the natural split instead.
                this.ddlTimeSpan.Items.Add(new ListItem("按月", TimeSpanUnit.Month.ToString()));
                this.ddlTimeSpan.Items.Add(new ListItem("按日", TimeSpanUnit.Day.ToString()));
                this.ddlTimeSpan.Items.Add(new ListItem("按年", TimeSpanUnit.Year.ToString()));
                this.ddlTimeSpan.Items.Add(new ListItem("自动", ""));       

                BindChartList(t);
                // A saved chart is chosen by the "chart" query value or by the default rules. If
                // one is found, its settings are applied and the chart is built; any failure, such
                // as a removed X field or a value no longer in a list, is shown as a message
                // instead of breaking the page.
                Chart cs = this.getChart(t);
                if (cs != null)
                {
                    try
                    {
                        InitSetting(cs);
                        this.Build(null, null);
                    }
                    catch
                    {
                        this.showError("可能由于权限原因，或模板被修改，默认的图表设置已失效，请重新设置！");
                    }
                }               
                else
                {
                    #region 默认种类
                    // Without a saved chart the default selections are used. X and Y are first
                    // made to differ, and if building fails and a second X item exists, one retry
                    // is made with that item before the error is shown.
                    this.UnSameXY();   
                    try
                    {
                        this.Build(null, null);
                    }
                    catch (Exception ee)
                    {
                        //默认方案不可用，再设方案2
                        if (this.ddlXs.Items.Count > 1)
                        {
                            this.ddlXs.SelectedIndex = 1;
                            this.UnSameXY();
                            try
                            {
                                this.Build(null, null);
                            }
                            catch (Exception ee1)
                            {
                                this.showError(ee1.Message);
                            }
                        }
                        else
                        {
                            this.showError(ee.Message);
                        }
                    }
                    #endregion
                }

                // Passes tid to the client-side setFinder function once the page has loaded.
                ClientScript.RegisterStartupScript(this.GetType(), "setFinder", "setFinder(" + this.tid + ");", true);

                #endregion
            }
            else
            {
                this.tid = Convert.ToInt32(this.ViewState["tid"]);
            }
            // Set on every request so the loading indicator is toggled when the chart image
            // finishes loading.
            this.imgChart.Attributes["onload"] = "toggleLoading(true);";
            
        }

        /// <summary>
        /// Shows msg in the empty-data prompt, HTML-encoded, and registers a script on the main
        /// panel to hide the loading indicator, since no image will load to do it.
        /// </summary>
        private void showError(string msg)
        {
            this.EmptyPrompt.Visible = true;
            this.EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> " + HttpUtility.HtmlEncode(msg);
            ScriptManager.RegisterStartupScript(this.main, this.GetType(), "hideLoading", "$('#loading').hide();", true);
        }

        /// <summary>
        /// An explicit "chart" query value wins; otherwise ui.GetDefaultLayout picks a name from
        /// the role rules and the default chart. GetChart may return null, and Page_Load then falls
        /// back to the default selections.
        /// </summary>
        private Chart getChart(Templet t)
        {
            string chartName = Request["chart"];
            if (string.IsNullOrEmpty(chartName))
            {
                chartName = ui.GetDefaultLayout(t.ViewSetting.ChartSetting.DefaultLayoutRules, t.ViewSetting.ChartSetting.DefaultChart); ;
            }
            
            return t.ViewSetting.ChartSetting.GetChart(chartName);
        }

        /// <summary>
        /// Renders the management table of saved charts, the rule list and the rule dialog's chart
        /// list. The panel m is refreshed only on postbacks, because on first load the whole page
        /// renders anyway.
        /// </summary>
        private void BindChartsTable(Templet t)
        {
            this.phCharts.Controls.Clear();
            List<Chart> charts = t.ViewSetting.ChartSetting.Charts;

            bool hasChart = charts != null && charts.Count > 0;
            ui.SetVisibility(hasChart, this.allCharts);

            if (hasChart)
            {
                string defaultName = t.ViewSetting.ChartSetting.DefaultChart;

                StringBuilder sb = new StringBuilder();
                foreach (Chart cs in charts)
                {
                    // The id is taken from the builder length before each row is appended. Every
                    // row adds text, so the ids increase strictly and stay unique: the first is
                    // "c0", and the next is "c" plus the first row's length.
                    string id = "c" + sb.Length.ToString();
                    // The chart name is Base64-encoded into the chartid attribute so the client
                    // can post it back. ManageCharts decodes it for every action except the rule
                    // actions. The radio is checked for the current default chart.
                    sb.Append("<tr chartid='"+Util.EncodeBase64(cs.Name) +"'><td class='left'>" + HttpUtility.HtmlEncode(cs.Name) + "</td><td><input id='"+ id +"' type='radio'" + (defaultName == cs.Name ? "checked='checked'" : "") + " name='charts' onclick='setDefault();' /><label for='"+ id +"'>默认</label></td><td><a href='###' onclick='rename();'>更名</a></td><td><img src='images/del.gif' onclick='delChart();' title='删除' /></td></tr>");
                }
                this.phCharts.Controls.Add(new LiteralControl(sb.ToString()));

                this.BindDefaultRules(t);

                this.ddlAll.DataSource = charts;
                this.ddlAll.DataTextField = "Name";
                this.ddlAll.DataValueField = "Name";
                this.ddlAll.DataBind();
            }
            else
            {
                this.rule.Hide();
            }

            if (this.IsPostBack) this.m.Update();
        }

        /// <summary>
        /// Lists each default-layout rule as its roles, trimmed to 13 characters, followed by the
        /// target chart name. A rule without roles is not rendered at all. Rule IDs are written raw
        /// into the script calls, matching ManageCharts, which does not Base64-decode editRule and
        /// delRule arguments.
        /// </summary>
        private void BindDefaultRules(Templet t)
        {
            List<DefaultLayoutRule> rules = t.ViewSetting.ChartSetting.DefaultLayoutRules;
            StringBuilder sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
            {
                foreach (DefaultLayoutRule r in rules)
                {
                    string str = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + r.ID + "\");'>";
                    if (r.Roles != null && r.Roles.Length > 0)
                    {
                        str += HttpUtility.HtmlEncode(Util.TrimStr(Util.ListToString(r.Roles, "、", false, false), 13)) + "：";

                        str += HttpUtility.HtmlEncode(r.DefaultLayout);

                        sb.Append(str + "</a> <a href='#' onclick='return delRule(\"" + r.ID + "\");' title='删除' class='del'>×</a></li>");
                    }
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        /// <summary>
        /// Copies a saved Chart back into the controls, the reverse of MakeChartSetting. The chart
        /// name is parked in a rblType attribute so that Build uses it as the title when btnBuild
        /// is not the sender.
        /// </summary>
        private void InitSetting(Chart cs)
        {
            this.rblType.Attributes["ChartName"] = cs.Name;
            this.rblType.SelectedValue = ((byte)cs.ChartType).ToString();
            if (ddlStatMode.Enabled)
            {
                this.ddlStatMode.SelectedValue = cs.ComputeFunction.ToString();
            }

            this.ddlXs.SelectedValue = cs.FieldX;
            this.ddlYs.SelectedValue = cs.FieldY;

            if (!string.IsNullOrEmpty(cs.SortField))
            {
                // The sort list encodes the column with a leading underscore for X. For example,
                // SortField equal to FieldX with Descending becomes "_DESC", while sorting by Y
                // ascending becomes "ASC".
                string sortMode = (cs.SortDirection == SortDirection.Descending ? "DESC" : "ASC");
                sortMode = cs.SortField == cs.FieldX ? "_" + sortMode : sortMode;

                this.ddlSortMode.SelectedValue = sortMode;
            }
            else
            {
                this.ddlSortMode.SelectedValue = "";
            }

            this.ddlGroupby.SelectedValue = cs.GroupMode.ToString();
            if (cs.GroupMode == GroupMode.Manual)
            {
                // A removed X field throws here; both callers catch the exception and report the
                // chart setting as invalid.
                Field f = Fields.getField(tid, cs.FieldX);
                if (f == null) throw new Exception("作为图表横坐标的字段已不存在！");

                // Split values are rejoined with commas, dates in the field's own display format,
                // so MakeSplitVilues can parse the text back on the next save or build.
                string split = "";
                if (Fields.getDbtype(f) == DbType.DateTime)
                {
                    string dtFormat = Time.getFormat(f.DateTimeType, true);
                    foreach (object value in cs.SplitValues)
                    {
                        split += ((DateTime)value).ToString(dtFormat) + ",";
                    }
                }
                else
                {
                    foreach (object value in cs.SplitValues)
                    {
                        split += value.ToString() + ",";
                    }
                }

                this.SepValues.Text = split.TrimEnd(',');
            }

            if (cs.AutoTimeSpan != null)
            {
                this.ddlTimeSpan.SelectedValue = cs.AutoTimeSpan.Value.ToString();
            }
            else
            {
                this.ddlTimeSpan.SelectedValue = "";
            }

            // The settings panel is refreshed only on postbacks, because on first load the whole
            // page renders anyway.
            if (this.IsPostBack) this.upSetting.Update();
        }

        /// <summary>
        /// Registers the client Init() call on the settings panel so that it runs after this
        /// partial update.
        /// </summary>
        protected void AddInitScript(object sender, EventArgs e)
        {  
            ScriptManager.RegisterStartupScript(this.upSetting, this.GetType(), "toInit", 
                "Init();", true);
        }


        /// <summary>
        /// Makes X and Y differ when they point to the same field. Y moves to the next item first;
        /// if Y is already last, X moves instead; if both are last, nothing changes. For example,
        /// with three Y items and index 2 selected, X advances.
        /// </summary>
        private void UnSameXY()
        {
            if (this.ddlXs.SelectedValue == this.ddlYs.SelectedValue)//选中相同的字段
            {
                if (this.ddlYs.Items.Count - 1 > this.ddlYs.SelectedIndex)
                {
                    this.ddlYs.SelectedIndex += 1;
                }
                else if (this.ddlXs.Items.Count - 1 > this.ddlXs.SelectedIndex)
                {
                    this.ddlXs.SelectedIndex += 1;
                }
            }
        }

        /// <summary>
        /// Handles btnBuild and is also called with a null sender after settings are restored.
        /// Exceptions from getDataTable propagate: Page_Load and SwitchChart catch them, while a
        /// button click passes them on.
        /// </summary>
        protected void Build(object sender, EventArgs e)
        {
            #region 横坐标类型

            DataTable dt = this.getDataTable();
            // Each build stores a new table under a fresh four-character random key, and
            // getChart.aspx reads it back through the session parameter in the URL.
            string sessionName = "dt_" + Util.RanCode(4);
            this.Session[sessionName] = dt;
            string title = rblType.Attributes["ChartName"];
            string dataName;

            if (ddlStatMode.SelectedValue == "count")
            {
                // Only an explicit click on btnBuild generates a title from the template name and
                // the axis labels. Otherwise the saved chart name from the ChartName attribute is
                // kept.
                if (sender == this.btnBuild) title = Templets.getAttribute(tid, "Name") + "按“" + this.ddlXs.SelectedItem.Text + "”计数";
                dataName = "计数";
            }
            else
            {
                if (sender == this.btnBuild) title = Templets.getAttribute(tid, "Name") + "“" + this.ddlYs.SelectedItem.Text + "”按“" + this.ddlXs.SelectedItem.Text + "”统计";
                // In count mode the Y label is a fixed word; otherwise it is the URL-encoded Y
                // field label.
                dataName = Server.UrlEncode(this.ddlYs.SelectedItem.Text);
            }

            // Overrides the title that getOriDataTable set from the reader description.
            this.Page.Title = title;
            string url = "getChart.aspx?type=" + rblType.SelectedValue +
                "&y=" + dataName +
                "&x=" + Server.UrlEncode(this.ddlXs.SelectedItem.Text) +
                "&chartTitle=" + Server.UrlEncode(title) +
                "&session=" + sessionName;
            this.imgChart.Src = url;

            // Refreshes the main update panel so the new image URL reaches the browser.
            this.main.Update();
            #endregion
        }

        /// <summary>
        /// Produces the chart table. cat holds the label, val holds the aggregate for that
        /// category, and catValue holds the category in its original type so sorting by X follows
        /// dates or numbers rather than text. Each val is a DataTable.Compute over the source rows,
        /// with a filter selecting that category.
        /// </summary>
        private DataTable getDataTable()
        {
            Chart cs = MakeChartSetting();

            #region 横坐标类型

            string xFieldName = cs.FieldX;
            Field f = Fields.getField(tid, xFieldName);
            if (f == null)
            {
                throw new Exception("作为图表横坐标的字段已不存在！");
            }

            DataTable dt = new DataTable();
            dt.Columns.Add(new DataColumn("cat", typeof(string)));
            dt.Columns.Add(new DataColumn("val", typeof(double)));

            DbType xDbType = Fields.getDbtype(f);

            Type origCatType;
            switch (xDbType)
            {
                case DbType.DateTime:
                    origCatType = typeof(DateTime);
                    break;
                case DbType.Double:
                    origCatType = typeof(double);
                    break;
                default:
                    origCatType = typeof(string);
                    break;
            }
            // The catValue column takes the X field's type: DateTime, double, or string for
            // everything else.
            dt.Columns.Add(new DataColumn("catValue", origCatType));

            DataTable dataTable = this.getOriDataTable();
            // An empty source reports through ToShowMsg on first load but throws on a postback,
            // where the error reaches the caller.
            if (dataTable.Rows.Count == 0)
            {
                if (!this.IsPostBack)
                {
                    this.ToShowMsg("当前没有数据！", PromptType.Info);
                }
                else
                {
                    throw new Exception("当前没有数据！");
                }
            }

            string dataPointFilter;
            // The expression for each data point. Counting uses count([ID]); otherwise the
            // ComputeFunction member name is written directly in front of the Y column, so it must
            // be an aggregate that DataTable.Compute accepts.
            if (cs.ComputeFunction == ComputeFunction.CountData)
            {
                dataPointFilter = "count([ID])";
            }
            else
            {
                Field fy = Fields.getField(tid, cs.FieldY);
                dataPointFilter = cs.ComputeFunction + "([" + cs.FieldY + "])";
            }

            //查找最大最小值
            double max, min;
            DateTime maxDate, minDate;

            DbType dbT = Fields.getDbtype(f);
            switch (dbT)
            {
                case DbType.Boolean:
                    #region 处理是否
                    // Boolean X gives exactly two rows. "Yes" matches true or -1 and "No" matches
                    // false, so rows with a null value fall into neither.
                    DataRow boolRow = dt.NewRow();
                    boolRow["catValue"] = "是";
                    boolRow["cat"] = "是";
                    boolRow["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = true or " + xFieldName + " = -1"));
                    dt.Rows.Add(boolRow);

                    boolRow = dt.NewRow();
                    boolRow["catValue"] = "否";
                    boolRow["cat"] = "否";
                    boolRow["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = false"));
                    dt.Rows.Add(boolRow);
                    #endregion
                    break;
                case DbType.DateTime:
                    #region 处理时间
                    DateTimeType dtt = f == null ? DateTimeType.DateMinute : f.DateTimeType;
                    try
                    {
                        // Convert.ToDateTime throws when Compute returns DBNull because every X
                        // value is null; that case becomes a message naming the field.
                        maxDate = Convert.ToDateTime(dataTable.Compute("max(" + xFieldName + ")", ""));
                        minDate = Convert.ToDateTime(dataTable.Compute("min(" + xFieldName + ")", ""));
                    }
                    catch
                    {
                        throw new Exception("字段\"" + f.Name + "\"中没有有效的数据可用于生成图表!");
                    }
                    // Grouping happens only when the dates span a range. When all dates are equal,
                    // the else branch below emits a single category.
                    if (maxDate > minDate)
                    { 
                        if (cs.GroupMode != GroupMode.None)
                        {
                            List<DateTime> splitDates = new List<DateTime>();
                            switch (cs.GroupMode)
                            {
                                case GroupMode.Auto:
                                    if (cs.AutoTimeSpan != null)
                                    {
                                        splitDates = Analysis.SplitByTimeSpan(minDate, maxDate, (TimeSpanUnit)cs.AutoTimeSpan, MaxGroups);
                                    }
                                    else
                                    {
                                        splitDates = Analysis.NaturalSplit(minDate, maxDate);
                                    }
                                    break;
                                case GroupMode.Manual:
                                    // Manual boundaries are the minimum, every split value
                                    // strictly inside (min, max), and the maximum, sorted. For
                                    // example, a minimum of Jan 1, a maximum of Dec 31 and splits
                                    // of Jun 1 and the next Feb 1 give Jan 1, Jun 1, Dec 31; the
                                    // out-of-range date is dropped, leaving two groups.
                                    splitDates = new List<DateTime>(cs.SplitValues.Count + 2);
                                    splitDates.Add(minDate);
                                    cs.SplitValues.ForEach(delegate(object obj)
                                    {
                                        DateTime d = (DateTime)obj;
                                        if (d > minDate && d < maxDate)
                                        {
                                            splitDates.Add(d);
                                        }
                                    });
                                    splitDates.Add(maxDate);
                                    splitDates.Sort();
                                    break;
                            }

                            //数据库中最小日期与最大日期都在区间值中含义大不相同
                            int count = splitDates.Count;
                            // N boundaries make N-1 intervals, each half-open [s_i, s_i+1) except
                            // the last, which is closed so rows at the maximum are counted. With
                            // three boundaries, i=0 uses "<" and i=1 uses "<=". When only one
                            // interval exists, it is marked FIRST because that test comes first.
                            // Dates sit between # delimiters as expression date literals.
                            for (int i = 0; i < count - 1; i++)
                            {
                                DataRow row = dt.NewRow();
                                ItemLocation loc;
                                if (i == 0) loc = ItemLocation.FIRST;
                                else if (i >= count - 2) loc = ItemLocation.LAST;
                                else loc = ItemLocation.MIDDLE;

                                row["catValue"] = splitDates[i];
                                row["cat"] = Analysis.getTimeGroupText(splitDates[i], splitDates[i + 1], loc);

                                row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " >= #" + splitDates[i] +
                                                                    "# and " + xFieldName + (i < count - 2? " < #" : " <= #") + splitDates[i + 1] + "#"));
                                dt.Rows.Add(row);                                
                            }                            
                        }
                        else
                        {
                            //当按不分组查看数据时，进行强制分组
                            foreach (DataRow dr in dataTable.Rows)
                            {
                                // Without grouping, each distinct formatted label becomes one
                                // category, and rows with a null X are skipped.
                                if (Util.IsDbNullOrNull(dr[xFieldName])) continue;

                                string catName;
                                switch (dtt)
                                {
                                    case DateTimeType.DateMinute:
                                        catName = ((DateTime)dr[xFieldName]).ToString("yy-M-d H:mm:ss");
                                        break;
                                    case DateTimeType.DateMinute:
                                        catName = ((DateTime)dr[xFieldName]).ToString("yy-M-d HH:mm");
                                        break;
                                    default:
                                        catName = ((DateTime)dr[xFieldName]).ToString("yy-M-d");
                                        break;
                                }

                                // A label creates a row only the first time it appears. Its value
                                // is filtered on the exact timestamp of the row that first
                                // produced the label, and exceeding MaxGroups stops the build.
                                if (!this.containCat(dt, catName))
                                {
                                    DataRow row = dt.NewRow();
                                    row["catValue"] = dr[xFieldName];
                                    row["cat"] = catName;
                                    row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = #" + ((DateTime)dr[xFieldName]).ToString() + "#"));
                                    dt.Rows.Add(row);
                                    if (dt.Rows.Count > MaxGroups) //数量多，生成数据分析基本上无意义，而且会导致横坐标过长
                                    {
                                        throw new Exception("字段\"" + f.Name + "\"的数量太多，会导致横坐标过长，请筛除部份数据后再试，或选择其它字段作为横坐标！");
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        // Minimum equals maximum, so there is one category. The literal keeps
                        // seven fractional digits so the equality filter matches the stored value
                        // to the tick.
                        DataRow row = dt.NewRow();
                        row["catValue"] = minDate;
                        row["cat"] = Time.getTimeText(minDate, dtt);
                        row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = #" + minDate.ToString(Time.Default + ".fffffff") + "#"));
                        dt.Rows.Add(row);
                    }
                    #endregion
                    break;
                case DbType.Double:
                    #region 处理数值
                    try
                    {
                        max = Convert.ToDouble(dataTable.Compute("max(" + xFieldName + ")", ""));
                        min = Convert.ToDouble(dataTable.Compute("min(" + xFieldName + ")", ""));
                    }
                    catch
                    {
                        throw new Exception("字段\"" + f.Name + "\"中没有有效的数据可用于生成图表!");
                    }
                    NumberFormat nf = new NumberFormat();
                    if (max > min)
                    {
                        if (cs.GroupMode != GroupMode.None)
                        {
                            List<double> splitValues = new List<double>();

                            switch (cs.GroupMode)
                            {
                                case GroupMode.Auto:
                                    // Numeric automatic grouping always uses the natural split;
                                    // the time-span unit applies only to dates.
                                    splitValues = Analysis.NaturalSplit(min, max);
                                    break;
                                case GroupMode.Manual:
                                    // Manual boundaries are built as for dates. For example, a
                                    // minimum of 0, a maximum of 100 and a split of 50 give [0,50)
                                    // labelled "0～50" and [50,100] labelled "50～100", with the
                                    // upper bound of the last interval inclusive.
                                    splitValues = new List<double>(cs.SplitValues.Count + 2);
                                    splitValues.Add(min);

                                    double d;
                                    cs.SplitValues.ForEach(delegate(object obj)
                                    {
                                        d = Convert.ToDouble(obj);
                                        if (d > min && d < max)
                                        {
                                            splitValues.Add(d);
                                        }
                                    });
                                    splitValues.Add(max);
                                    splitValues.Sort();
                                    break;
                            }

                            int count = splitValues.Count;
                            for (int i = 0; i < count - 1; i++)
                            {
                                DataRow row = dt.NewRow();

                                row["catValue"] = splitValues[i];

                                row["cat"] = Comm.getDoubleTxt(splitValues[i], nf, false) + "～" + Comm.getDoubleTxt(splitValues[i + 1], nf, false);

                                row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " >= " +
                                    splitValues[i] + " and " + xFieldName + (i < count - 2 ? " < " : " <= ") + splitValues[i + 1]));

                                dt.Rows.Add(row);
                            }
                        }
                        else
                        {
                            double value;
                            string catName;
                            foreach (DataRow dr in dataTable.Rows)
                            {
                                // A null X value is labelled as 0. The category label and the
                                // equality filter both use value.ToString().
                                value = Convert.ToDouble(Util.ToNotNull(dr[xFieldName], 0d));  

                                catName = value.ToString();
                                if (!this.containCat(dt, catName))
                                {
                                    DataRow row = dt.NewRow();
                                    row["catValue"] = value;
                                    row["cat"] = catName;

                                    row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = " + catName));
                                    dt.Rows.Add(row);

                                    if (dt.Rows.Count > MaxGroups) //数量多，生成数据分析基本上无意义，而且会导致横坐标过长
                                    {
                                        throw new Exception("字段\"" + f.Name + "\"的数量太多，会导致横坐标过长，请筛除部份数据后再试，或选择其它字段作为横坐标！");
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        DataRow row = dt.NewRow();
                        row["catValue"] = min;
                        row["cat"] = Comm.getDoubleTxt(min, nf, false);
                        row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = " + min.ToString()));
                        dt.Rows.Add(row);
                    }
                    #endregion
                    break;

                default:
                    #region 处理其它字段
                    switch (f.DataType)
                    {
                        case DataType.单选项:
                            // Single-choice X gives one row per configured option, in option
                            // order, including options with no matching rows. Quotes are doubled
                            // for the filter literal.
                            foreach (string value in f.Options)
                            {
                                DataRow row = dt.NewRow();
                                row["catValue"] = value;
                                row["cat"] = value;

                                row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = '" + value.Replace("'", "''") + "'"));
                                dt.Rows.Add(row);
                            }
                            break;
                        case DataType.多选项:
                            foreach (string value in f.Options)
                            {
                                DataRow row = dt.NewRow();
                                row["catValue"] = value;
                                row["cat"] = value;

                                // Multi-choice values are joined with '|', so an option matches
                                // the whole value, a leading part, a trailing part or a middle
                                // part. For example, "A|B|C" matches option B through '%|B|%'. The
                                // LIKE text passes through filterForLikeSQL first.
                                string likeVal = Util.filterForLikeSQL(value);
                                row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = '" + value.Replace("'", "''") + "' or " +
                                    xFieldName + " like '" + likeVal + "|%' or " +
                                    xFieldName + " like '%|" + likeVal + "' or " +
                                    xFieldName + " like '%|" + likeVal + "|%'"));
                                dt.Rows.Add(row);
                            }
                            break;
                        default:
                            // Any other field type gives one category per distinct string, with
                            // null as the empty string, capped at MaxGroups.
                            foreach (DataRow dr in dataTable.Rows)
                            {
                                string catName = (string)Util.ToNotNull(dr[xFieldName], "");
                                if (!this.containCat(dt, catName))
                                {
                                    DataRow row = dt.NewRow();
                                    row["catValue"] = catName;
                                    row["cat"] = catName;
                                    row["val"] = this.processValue(dataTable.Compute(dataPointFilter, xFieldName + " = '" + (catName).Replace("'", "''") + "'"));
                                    dt.Rows.Add(row);

                                    if (dt.Rows.Count > MaxGroups) //数量多，生成数据分析基本上无意义，而且会导致横坐标过长
                                    {
                                        throw new Exception("字段\"" + f.Name + "\"的数量太多，会导致横坐标过长，请筛除部份数据后再试，或选择其它字段作为横坐标！");
                                    }
                                }
                            }
                            break;
                    }
                    #endregion
                    break;
            }

            #endregion

            // Reached when no branch produced a row, for example when a single-choice field has no
            // options.
            if (dt.Rows.Count == 0)
            {
                throw new Exception("当前没有数据！");
            }

            if (cs.SortField != null)
            {
                DataView dv = dt.DefaultView;
                // Sorts on catValue when the sort field is X. The exception is count mode with Y
                // equal to X: ASC and DESC also set SortField to FieldY, so that case sorts by the
                // count. ChartType "1" always asks for Y descending.
                dv.Sort = (cs.SortField == xFieldName && (cs.ComputeFunction != ComputeFunction.CountData || cs.FieldY != xFieldName) ? "catValue" : "val") + (cs.SortDirection == SortDirection.Descending ? " desc" : "");
                // ToTable with distinct set keeps only unique cat and val pairs and drops
                // catValue. Without a sort field, the table is returned with its catValue column
                // as well.
                return dv.ToTable(true, "cat", "val");
            }
            return dt;
        }

        /// <summary>
        /// True when a row already has this exact label. Quotes are doubled so the label can sit
        /// inside the filter literal.
        /// </summary>
        private bool containCat(DataTable dt, string value)
        {
            return ((int)dt.Compute("count(cat)", "cat='" + value.Replace("'", "''") + "'")) > 0;
        }

        /// <summary>
        /// 将表达式值转换为方便处理的类型
        /// </summary>
        private double processValue(object value)
        {
            // Compute returns DBNull when an aggregate such as Sum matches no rows; that and null
            // both become 0, so empty categories plot as zero.
            return !Convert.IsDBNull(value) && value != null ? Convert.ToDouble(value) : 0;
        }

        private DataTable getOriDataTable()
        {
            // Filter settings are read from the request, so the chart covers the same records the
            // reader selection describes.
            getData_setting set = ui.getReader(Request);
            this.Page.Title = set.Description;
            return Analysis.getChartData(tid, set);         
        }

        /// <summary>
        /// Saves the current selections as a named chart. The name arrives as the postback event
        /// argument and is required.
        /// </summary>
        public void SaveSetting(object sender, EventArgs e)
        {
            string title = Request.Form[this.postEventArgumentID];
            if (string.IsNullOrEmpty(title))
            {
                throw new Exception("请输入名称！");
            }
            title = title.Trim();

            Templet t = Templets.getTempletById(tid);
            string name = title;
            int i = 1;
            // Clashing names get a numeric suffix. If "Sales" exists the chart becomes "Sales1",
            // and if that exists too, "Sales2".
            while (t.ViewSetting.ChartSetting.FindChart(name) != null)
            {
                name = title + i;
                i++;
            }

            Chart cs = this.MakeChartSetting();
            cs.Name = name;
            t.ViewSetting.ChartSetting.Charts.Add(cs);
            // The first chart ever saved becomes the default.
            if (t.ViewSetting.ChartSetting.Charts.Count == 1)
            {
                t.ViewSetting.ChartSetting.DefaultChart = name;
            }
            Templets.Update(t);

            this.BindChartList(t);
            this.BindChartsTable(t);
            this.btnManage.Visible = true;

            ScriptManager.RegisterStartupScript(this.upBtnArea, this.GetType(), "SavePrompt", "ShowMsgPop('保存成功！');", true);
            this.upBtnArea.Update();
        }

        /// <summary>
        /// Hides the chart dropdown when there are no saved charts. A placeholder with an empty
        /// value is inserted first and selected, which SwitchChart treats as "no choice".
        /// </summary>
        private void BindChartList(Templet t)
        {
            this.ddlCharts.Visible = t.ViewSetting.ChartSetting.Charts.Count > 0;
            if (ddlCharts.Visible)
            {
                this.ddlCharts.DataSource = t.ViewSetting.ChartSetting.Charts;
                this.ddlCharts.DataTextField = "Name";
                this.ddlCharts.DataValueField = "Name";
                this.ddlCharts.DataBind();
                this.ddlCharts.Items.Insert(0, new ListItem("-选择图表-", ""));
                this.ddlCharts.SelectedIndex = 0;
            }

            this.upSetting.Update();
        }

        /// <summary>
        /// Reads every setting control into a new Chart. It throws on an empty X, and on an empty Y
        /// unless counting. Callers rely on these exceptions for validation.
        /// </summary>
        private Chart MakeChartSetting()
        {
            Chart cs = new Chart();
            cs.ChartType = (ChartType)(byte.Parse(this.rblType.SelectedValue));
            cs.ComputeFunction = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), this.ddlStatMode.SelectedValue);
            cs.FieldX = this.ddlXs.SelectedValue;
            cs.FieldY = this.ddlYs.SelectedValue;

            if (string.IsNullOrEmpty(cs.FieldX)) throw new Exception("统计字段无效！");
            if (cs.ComputeFunction != ComputeFunction.CountData && string.IsNullOrEmpty(cs.FieldY)) throw new Exception("统计指标字段无效！");

            // Chart type "1" ignores the sort list and always sorts by Y descending.
            if (this.rblType.SelectedValue == "1")
            {
                cs.SortField = cs.FieldY;
                cs.SortDirection = SortDirection.Descending;
            }
            else
            {
                switch (this.ddlSortMode.SelectedValue)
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
            }

            Field f = Fields.getField(tid, cs.FieldX);
            if (f == null)
            {
                throw new Exception("作为横坐标的字段已不存在！");
            }
            DbType dbT = Fields.getDbtype(f);

            cs.GroupMode = GroupMode.None;
            // Grouping applies only to Double fields other than 多级联动菜单 and to DateTime fields;
            // every other X stays GroupMode.None. The && binds tighter than ||, so the data-type
            // test affects only the Double case.
            if (dbT == DbType.Double && f.DataType != DataType.多级联动菜单 || dbT == DbType.DateTime)
            {
                cs.GroupMode = (GroupMode)Enum.Parse(typeof(GroupMode), ddlGroupby.SelectedValue);
                if (cs.GroupMode == GroupMode.Manual)//手动分组
                {
                    string SeqVal = this.SepValues.Text.Trim();
                    if (string.IsNullOrEmpty(SeqVal))
                    {
                        throw new Exception("您选择了手动分组，必须输入分组间隔值！");
                    }
                    // Manual grouping requires at least one split value.
                    cs.SplitValues = this.MakeSplitVilues(dbT, SeqVal);
                }
                else if (cs.GroupMode == GroupMode.Auto && dbT == DbType.DateTime)
                {
                    // Only a valid TimeSpanUnit name sets AutoTimeSpan; the empty "auto" item
                    // leaves it null.
                    string u = this.ddlTimeSpan.SelectedValue;
                    if (Enum.IsDefined(typeof(TimeSpanUnit), u))
                    {
                        cs.AutoTimeSpan = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), u);
                    }
                }
            }

            return cs;
        }

        /// <summary>
        /// Parses the split-value text into sorted, de-duplicated DateTime or double boxes. Tokens
        /// are separated by ASCII comma, full-width comma or '|', and empty tokens are dropped. For
        /// example, "10,5，10|20" gives 5, 10, 20. One unparsable token aborts with an exception,
        /// and other types return null.
        /// </summary>
        private List<object> MakeSplitVilues(DbType type, string strValues)
        {
            string[] values = strValues.Split(new char[]{',', '，', '|'},StringSplitOptions.RemoveEmptyEntries);
            List<object> splitValues = new List<object>(values.Length);
            if (type == DbType.DateTime)
            {
                foreach (string value in values)
                {
                    DateTime d;
                    if (!DateTime.TryParse(value, out d)) throw new Exception("输入了无效的区间分隔值！");
                    if(!splitValues.Contains(d))
                        splitValues.Add(d);
                }
                splitValues.Sort();
            }
            else if (type == DbType.Double)
            {
                foreach (string value in values)
                {
                    double d;
                    if (!double.TryParse(value, out d)) throw new Exception("输入了无效的区间分隔值！");
                    if (!splitValues.Contains(d))
                        splitValues.Add(d);
                }
                splitValues.Sort();
            }
            else
            {
                splitValues = null;//文本类型分组就是本身
            }
            return splitValues;
        }

        /// <summary>
        /// Loads the saved chart picked in the dropdown. The dropdown is reset to the placeholder
        /// first so the same chart can be picked again later.
        /// </summary>
        protected void SwitchChart(object sender, EventArgs e)
        {
            string chart = this.ddlCharts.SelectedValue;

            this.ddlCharts.SelectedIndex = 0;

            if (chart == "") return;

            Templet t = Templets.getTempletById(tid);
            Chart cs = t.ViewSetting.ChartSetting.FindChart(chart);

            // Init and hideLoading always run. An invalid chart appends an alert instead of
            // throwing, and the random key keeps separate registrations from colliding.
            string script = "Init();hideLoading();";
            if (cs != null)
            {
                try
                {
                    this.InitSetting(cs);
                    this.Build(null, null);
                }
                catch
                {
                    script += "alert('可能由于权限原因，或模板被修改，该图表设置已失效！');";
                }
            }
            ScriptManager.RegisterStartupScript(this.main, this.GetType(), "script_" + Util.RanCode(4), script, true);
        }

        /// <summary>
        /// Handles every action from the chart-management dialog. An empty argument just binds and
        /// opens the dialog. Otherwise the argument has the form "action_value", and only the first
        /// two parts are used.
        /// </summary>
        protected void ManageCharts(object sender, EventArgs e)
        {
            Templet t = Templets.getTempletById(tid);

            string eventArgument = Request.Form[this.postEventArgumentID];
            if (string.IsNullOrEmpty(eventArgument))
            {
                this.BindChartsTable(t);
                m.Show();
                return;
            }

            string[] postParam = eventArgument.Split('_');
            string action = postParam[0];
            string argValue = postParam.Length > 1 ? postParam[1] : "";
            // Chart names arrive Base64-encoded and are decoded here; rule IDs are sent raw and
            // are left as they are.
            if (!string.IsNullOrEmpty(argValue) && action != "editRule" && action != "delRule")
            {
                argValue = Util.DecodeBase64(argValue);
            }

            switch (action)
            {
                case "default":
                    // The value is not checked against the saved charts; it is stored as given.
                    t.ViewSetting.ChartSetting.DefaultChart = argValue;
                    Templets.Update(t);
                    this.BindChartList(t);
                    this.BindChartsTable(t);
                    this.m.RegisterScript("ShowMsgPop('已将“" + HttpUtility.JavaScriptStringEncode(argValue) + "”设为默认图表！');");
                    return;
                case "editRule":
                    this.ShowRule(t.ViewSetting.ChartSetting.DefaultLayoutRules, argValue);
                    return;
                case "delRule":
                    this.DelRule(argValue);
                    return;
                case "delete":
                    ChartSetting cts = t.ViewSetting.ChartSetting;
                    Chart cs = cts.FindChart(argValue);
                    if (cs != null)
                    {
                        // Deleting the default chart makes the first remaining chart the default,
                        // or clears the default when none remain. Rules that pointed to the
                        // deleted chart are removed as well.
                        cts.Charts.Remove(cs);
                        if (cts.DefaultChart == argValue)
                        {
                            if (cts.Charts.Count > 0) cts.DefaultChart = cts.Charts[0].Name;
                            else cts.DefaultChart = "";
                        }
                        if(cts.DefaultLayoutRules != null)
                            cts.DefaultLayoutRules.RemoveAll(delegate(DefaultLayoutRule item)
                            {
                                return item.DefaultLayout == argValue;
                            });

                        Templets.Update(t);
                        this.BindChartList(t);
                        this.BindChartsTable(t);
                        // With no charts left, the manage button and dialog are hidden, and the
                        // button panel is refreshed so the change shows.
                        if (cts.Charts.Count == 0)
                        {
                            this.btnManage.Visible = false;
                            this.upBtnArea.Update();
                            this.m.Hide();
                        }
                        this.m.RegisterScript("ShowMsgPop('已删除图表“" + HttpUtility.JavaScriptStringEncode(argValue) + "”！');");
                    }
                    return;
                default:
                    // Any other action is a rename. The action part is the Base64-encoded new name
                    // and the value is the old name. A name already in use throws before anything
                    // changes.
                    string newName = Util.DecodeBase64(action);
                    ChartSetting t1 = t.ViewSetting.ChartSetting;
                    Chart c1 = t1.FindChart(newName);
                    if (c1 != null) throw new Exception("该名称已被使用！");

                    Chart c2 = t1.FindChart(argValue);
                    if (c2 != null)
                    {
                        // Renaming also carries over default status and every rule that targets
                        // the old name, so no references are left dangling.
                        c2.Name = newName;
                        if (t1.DefaultChart == argValue)
                        {
                            t1.DefaultChart = newName;
                        }
                        if (t1.DefaultLayoutRules != null)
                        {
                            foreach (DefaultLayoutRule r in t1.DefaultLayoutRules)
                            {
                                if (r.DefaultLayout == argValue)
                                {
                                    r.DefaultLayout = newName;
                                }
                            }
                        }
                        Templets.Update(t);
                        this.BindChartList(t);
                        this.BindChartsTable(t);
                    }
                    return;
            }
        }


        /// <summary>
        /// Adds or updates a role rule. An empty RuleID in ViewState means a new rule, set by
        /// ToAddRule; otherwise the rule set by ShowRule is edited in place, and it throws if that
        /// rule has since disappeared.
        /// </summary>
        protected void SaveRule(object sender, EventArgs e)
        {
            Templet t = Templets.getTempletById(tid);
            string ruleid = this.ViewState["RuleID"] as string;

            if (t.ViewSetting.ChartSetting.DefaultLayoutRules == null)
            {
                t.ViewSetting.ChartSetting.DefaultLayoutRules = new List<DefaultLayoutRule>();
            }

            //如果未指定ruleid，则为添加规则
            DefaultLayoutRule drule;
            if (string.IsNullOrEmpty(ruleid))
            {
                drule = new DefaultLayoutRule();
            }
            else
            {
                //在现有规则中搜索规则
                drule = t.ViewSetting.ChartSetting.DefaultLayoutRules.Find(delegate(DefaultLayoutRule item)
                {
                    return item.ID == ruleid;
                });
                if (drule == null)
                {
                    throw new Exception("找不到正在编辑的规则！");
                }
            }

            //取出角色
            string str = this.tbRoles.Text.Trim();
            // Roles may be separated by ASCII or full-width semicolons and commas or by '、'. At
            // least one role is required.
            string[] roles = str.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (roles.Length == 0)
            {
                throw new Exception("请指定一个或多个角色！");
            }
            drule.Roles = roles;
            
            string selectedLayout = this.ddlAll.SelectedValue;
            drule.DefaultLayout = selectedLayout;

            // Only a new rule is appended; an edited rule is already in the list.
            if (string.IsNullOrEmpty(ruleid))
            {
                t.ViewSetting.ChartSetting.DefaultLayoutRules.Add(drule);
            }
            Templets.Update(t);
            this.BindChartsTable(t);

            this.rule.Hide();
        }

        /// <summary>
        /// Clears the rule id and roles, then rebinds so the chart list in the dialog is filled
        /// before the dialog opens.
        /// </summary>
        protected void ToAddRule(object sender, EventArgs e)
        {
            this.ViewState["RuleID"] = null;
            this.tbRoles.Text = "";

            Templet t = Templets.getTempletById(tid);
            this.BindChartsTable(t);
            this.rule.Show();
        }

        /// <summary>
        /// Fills the rule dialog for editing and records ruleid for SaveRule. Roles are joined with
        /// '、', which SaveRule accepts as a separator, so the text round-trips.
        /// </summary>
        private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
        {
            this.ViewState["RuleID"] = ruleid;
            DefaultLayoutRule resultRule = null;
            if (rules != null && rules.Count > 0)
            {
                resultRule = rules.Find(delegate(DefaultLayoutRule item)
                {
                    return item.ID == ruleid;
                });
            }

            if (resultRule == null)
            {
                throw new Exception("找不到指定的规则！");
            }

            // TrySetListValue selects the rule's chart in the list.
            Util.TrySetListValue(this.ddlAll, resultRule.DefaultLayout);

            if (resultRule.Roles != null && resultRule.Roles.Length > 0)
            {
                tbRoles.Text = Util.ListToString(resultRule.Roles, "、", false, false);
            }
            else
            {
                tbRoles.Text = "";
            }

            this.rule.Show();
        }

        /// <summary>
        /// Removes every rule with this id and saves. The table is rebound even when no rule list
        /// exists.
        /// </summary>
        private void DelRule(string ruleid)
        {
            Templet t = Templets.getTempletById(tid);

            if (t.ViewSetting.ChartSetting.DefaultLayoutRules != null)
            {
                t.ViewSetting.ChartSetting.DefaultLayoutRules.RemoveAll(delegate(DefaultLayoutRule item)
                {
                    return item.ID == ruleid;
                });
                Templets.Update(t);
            }
            this.BindChartsTable(t);
        }
    }
}
