/*
 * Serves a chart page for one template's records: a first GET picks the template, fills the X-axis
 * list, Y-axis checklist and grouping controls, then applies a saved chart setting or defaults.
 * Postbacks restore tid from ViewState and reload the template and its chart settings before any
 * handler runs. Build turns the controls (via MakeChartSetting) or a preset chart into a config,
 * fetches data through Analyst.getData and pushes it to the client as startup script. ManageCharts
 * and the rule handlers edit the charts, default chart and default-layout rules on view, and each
 * change is persisted with Templets.Update(t). ViewState carries tid, the current chart name, the
 * cached reader JSON and the rule being edited between requests.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Text;
using velleno.Model;
using System.Data;

namespace velleno
{
    public partial class chart : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Template for the current tid, loaded in Page_Load on every request; Templets.Update(t)
        /// is how edits to view are saved.
        /// </summary>
        private Templet t;
        /// <summary>
        /// Chart section of the template's view settings; charts, default chart, layout rules and
        /// ChartChangable are read and edited here.
        /// </summary>
        private ChartSetting view;
        /// <summary>
        /// Template id, taken from the query string or Data.InSameTemplet on the first GET and
        /// restored from ViewState["tid"] on postbacks.
        /// </summary>
        private int tid;

        /// <summary>
        /// Exposes the request's profile typed as ProfileCommon by casting Context.Profile.
        /// </summary>
        protected new ProfileCommon Profile
        {
            get { return (ProfileCommon)this.Context.Profile; }
        }

        /// <summary>
        /// Exposes the running application object typed as ASP.global_asax by casting
        /// Context.ApplicationInstance.
        /// </summary>
        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)(this.Context.ApplicationInstance);
            }
        }

        /// <summary>
        /// On first GET this resolves the template, sets button visibility by permission, builds
        /// the settings controls and registers the client startup script; on postback it only
        /// restores tid, t and view so event handlers can use them.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                if (string.IsNullOrEmpty(Request["tid"]))    // 由公共地址chart.aspx进入
                {
                    // With no tid in the query, the template comes from the current data set; Key
                    // is false when there is no single template, and a non-negative Value then
                    // means the data spans several templates.
                    KeyValuePair<bool, int> tmp = Data.InSameTemplet(null);
                    if (!tmp.Key)
                    {
                        if (tmp.Value >= 0)
                            ToShowMsg("图表视图只能统计同一模板的数据！", PromptType.Alert);
                        else
                            ToShowMsg("当前没有数据！", PromptType.Info);
                    }
                    tid = tmp.Value;    // 没有数据则tid为-1（被附值为null），会报错提示，若提示了还不报错，说明客户端可能直接请求页面，请直接拦截
                }
                else if (!int.TryParse(Request["tid"], out tid))
                    ToShowMsg("参数错误！", PromptType.Error);
                // Postbacks do not go through this branch, so the else branch below depends on
                // this ViewState entry to recover tid.
                this.ViewState["tid"] = tid;    // 在postback时前端hidefield数据会被清掉（在sort方法中有用）
                Items["tid"] = tid; // 在服务端其它页面中可访问
                // 读取模板信息及样式对象
                Templet t = Templets.getTempletById(tid);
                if (t == null)
                    base.ToShowMsg("相关模板已不存在！", PromptType.Info);
                // A template used as a workflow form whose DataOpera is Disable gets the alert
                // instead of a chart.
                if (t.WorkFlow != null
                    && t.WorkFlow.DataOpera == DataOpera.Disable // 模板做为工作流表单使用，必须执行操作后才能浏览数据
                    )
                    base.ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);

                this.t = t;
                view = t.ViewSetting.ChartSetting;

                TempletPower myPower = Power.getTempletPower(tid);
                Page.Title = t.Name;

                // Both export and print are gated by the same Print protection check.
                btnExport.Visible = !Power.Protected(t, Operate.Print);
                btnPrint.Visible = !Power.Protected(t, Operate.Print);
                bool isAdmin = myPower.MainPower == OperatePower.All;
                // 若不是管理员并且不允许切换图表类型时，隐藏切换图表菜单项
                if (!isAdmin && !view.ChartChangable)   // 使用默认（非管理员的时候）
                {
                    // Clearing the panel's controls as well as hiding it keeps the settings UI out
                    // of the rendered page entirely for this viewer.
                    upSetting.ContentTemplateContainer.Controls.Clear(); // 清除设置面板中的控件
                    upSetting.Visible = false;
                    ui.SetVisible(false, m, rule, btnManage, chartList);
                    btnBuild.CssClass = "hide";
                    // Registers only the init plus getDefaulted call and returns early, so
                    // InitSettingCtls, InitSetting and the layout menu are never run for this
                    // viewer.
                    ClientScript.RegisterStartupScript(this.GetType(), "init", "var myChart = initChart(" + tid + ");getDefaulted();", true);
                    return;
                }
                else    // 允许切换时则初始化导航区
                    ui.SetVisible(isAdmin, m, rule);
                // 先取出当前管理员主图表设置项，为了正确初始化默认值
                StringBuilder buf = new StringBuilder("var myChart = initChart(" + tid + ");");
                // The saved chart is chosen by the chart or layout query value, falling back to
                // the default-layout rules and default chart.
                velleno.Model.Chart setting = getChart();
                // Runs before InitSetting because InitSetting selects items in ddlXs and cblYs,
                // which must already be populated and ordered by the setting's SortedFields.
                InitSettingCtls(setting);
                if (setting != null)
                {
                    // InitSetting throws when the saved X or Y fields no longer exist; the catch
                    // keeps the page loading and tells the user the chart is no longer valid.
                    try { InitSetting(setting); buf.Append("FirstChart();"); }
                    catch { buf.Append("showMsg('可能由于权限原因，或模板被修改，该图表已失效！');"); }
                }
                else
                {
                    // 初始化时，默认选中第一个不同于X轴字段的统计字段
                    foreach (ListItem item in cblYs.Items)
                    {
                        // Picks the first Y item whose value differs from the selected X value, in
                        // addition to whatever InitSettingCtls already selected.
                        if (item.Value != ddlXs.SelectedValue)
                        {
                            item.Selected = true;
                            break;
                        }
                    }
                    buf.Append("FirstChart();");
                }
                // 管理员直接初始化图表菜单，普通查看时仅在有多个图表时初始化
                if (isAdmin)
                    UpdateLayoutMenu(isAdmin);
                else
                {
                    // 有多个图表布局时，初始化布局菜单
                    bool hasmore = view.ChartChangable && view.Charts != null && view.Charts.Count > 1;
                    // Non-admins see the switch menu only when changing is allowed and more than
                    // one chart exists; with one chart there is nothing to switch to.
                    ui.SetVisible(hasmore, btnManage, chartList);
                    if (hasmore)
                    {
                        UpdateLayoutMenu(isAdmin);
                        btnManage.Value = "切换图表";
                    }
                }

                ClientScript.RegisterStartupScript(this.GetType(), "init", buf.ToString(), true);
            }
            else
            {
                // Restores the id saved at first load; the template is reloaded because fields are
                // not kept between requests.
                tid = (int)this.ViewState["tid"];
                t = Templets.getTempletById(tid);
                view = t.ViewSetting.ChartSetting;
            }
        }

        /// <summary>
        /// Fills the X-axis dropdown, the Y-axis checklist and the time-span list on first GET; on
        /// postback it only rebuilds the Y checklist so a switched chart's field order can be
        /// applied. With no numeric fields it forces the count statistic and hides the Y list.
        /// </summary>
        private void InitSettingCtls(velleno.Model.Chart setting)
        {
            List<Field> all = Fields.getFields(tid, true, true);    // all的字段和t.Fields里的对象不是指向同一个对象的
            // Numeric (Decimal) fields not formatted as percent; these are the only candidates for
            // Y-axis statistics.
            List<Field> computableFields = new List<Field>();   // 可统计的数值字段
            if (!IsPostBack)
            {
                // The predicate does two jobs: it collects Y candidates as a side effect, even
                // from fields it then removes, and returns true for fields that cannot be X-axis
                // candidates.
                all.RemoveAll(f =>
                {
                    if (Fields.getDbtype(f) == DbType.Decimal && Fields.getNumFormat(f).SpecialFormat != NumSpecialFormat.Percent)
                        computableFields.Add(f);    // 下面for循环里判断条件太多，这里合并处理
                    switch (Fields.getDataType(f))
                    {
                        // Text fields qualify only with a length in 1..100 and no editor enabled;
                        // for example ContentLen 0 or 200 removes the field.
                        case DataType.Text: return f.ContentLen > 100 || f.ContentLen <= 0 || f.EnEditor; // 纯文本输入框或者长度超过100的文本框不能做为X轴的候选项
                        case DataType.Query:
                        case DataType.Attribute:
                        case DataType.Variable:
                        case DataType.MultipleList:
                            return true; // 外链字段不做为统计字段
                        default: return false;
                    }
                });
                if (all.Count == 0)
                    ToShowMsg("没有可用于统计的字段，无法生成图表!", PromptType.Alert);

                // 有多个字段时，按字段类型排序
                List<DataType> orderedTypes = new List<DataType>() { // 字段排序顺序
                    DataType.DateTime, DataType.DateTime, DataType.DateTime, DataType.DateTime, DataType.Text, DataType.Numeric,
                    DataType.YesNo, DataType.SingleList, DataType.DateTime, DataType.DateTime, DataType.DateTime
                };
                // Orders by the first index of each field's DataType in orderedTypes, so every
                // DateTime field gets index 0 and leads; a type absent from the list gets -1 and
                // sorts ahead even of DateTime.
                all.Sort((x, y) =>
                {
                    int xIdx = orderedTypes.IndexOf(x.DataType);
                    int yIdx = orderedTypes.IndexOf(y.DataType);
                    return xIdx.CompareTo(yIdx);
                });

                // Maps field names to "Numeric" or "DateTime" for the client script; other field
                // types are left out. Dictionary.Add throws if a key is added twice.
                Dictionary<string, string> types = new Dictionary<string, string>();
                foreach (Field f in all)
                {
                    ListItem item = new ListItem(f.Name, f.FieldName);
                    DbType type = Fields.getDbtype(f);
                    if (type == DbType.Decimal)
                        types.Add(f.FieldName, DataType.Numeric.ToString());
                    else if (type == DbType.DateTime)
                        types.Add(f.FieldName, DataType.DateTime.ToString());
                    ddlXs.Items.Add(item);
                }

                // LastModified is registered as DateTime here, while the loop below adds every
                // base attribute as an X option.
                types.Add(ui.AttrName(BaseAttribute.LastModified), DataType.DateTime.ToString()); // 添加Datetime属性为特殊的DateTime字段
                // 添加基本属性字段到X轴字段里
                foreach (BaseAttribute attr in ui.BaseAttributes)
                {
                    ListItem item = new ListItem(Fields.getBaseAttrName(attr), ui.AttrName(attr));
                    ddlXs.Items.Add(item);
                }

                // These onchange handlers call client functions that recompute the dependent
                // controls when X, chart type, grouping or statistic changes.
                ddlXs.Attributes.Add("onchange", "ddlXsChanged(true);");
                ddlType.Attributes["onchange"] = "modeChanged();";
                ddlGroupby.Attributes["onchange"] = "SetGroup();";
                ddlStatMode.Attributes["onchange"] = "StatModeChanged();";

                ddlTimeSpan.Items.Add(new ListItem("按月", TimeSpanUnit.Month.ToString()));
                ddlTimeSpan.Items.Add(new ListItem("按日", TimeSpanUnit.Day.ToString()));
                ddlTimeSpan.Items.Add(new ListItem("按年", TimeSpanUnit.Year.ToString()));
                ddlTimeSpan.Items.Add(new ListItem("按周", TimeSpanUnit.Week.ToString()));
                ddlTimeSpan.Items.Add(new ListItem("按季度", TimeSpanUnit.Quarter.ToString()));
                // The empty value means automatic; MakeChartSetting leaves AutoTimeSpan unset
                // because "" is not a TimeSpanUnit name.
                ddlTimeSpan.Items.Add(new ListItem("自动", ""));

                // Sends the name-to-type map to the client as a global variable named types.
                ClientScript.RegisterStartupScript(this.GetType(), "initTypes", "var types = " + Util.ToJson(types, false) + ";", true);
            }
            else
                computableFields = all.FindAll(f => Fields.getDbtype(f) == DbType.Decimal && Fields.getNumFormat(f).SpecialFormat != NumSpecialFormat.Percent);
            if (computableFields.Count > 0)
            {
                // SortedFields holds names wrapped in pipes; a field's position in that string is
                // its rank.
                if (setting != null && !string.IsNullOrEmpty(setting.SortedFields))
                {
                    // 有排序，因为可能不是在服务端发生排序的，所以这里支持重新初始化排序
                    string sortedkeys = setting.SortedFields;
                    int xIdx = 0;
                    int yIdx = 0;
                    computableFields.Sort((x, y) =>
                    {
                        // Example with sortedkeys "|b|a|": b gets 0, a gets 3, and a field not
                        // listed gets int.MaxValue, so listed fields come first in saved order.
                        xIdx = sortedkeys.IndexOf("|" + x.FieldName + "|");
                        yIdx = sortedkeys.IndexOf("|" + y.FieldName + "|");
                        if (xIdx == -1)
                            xIdx = int.MaxValue;
                        if (yIdx == -1)
                            yIdx = int.MaxValue;
                        return xIdx.CompareTo(yIdx);
                    });
                }

                // Cleared first because on postback the checklist already holds items from view
                // state.
                cblYs.Items.Clear();
                int count = 0;
                int MaxCount = 20;
                foreach (Field f in computableFields)
                {
                    ListItem item = new ListItem(f.Name, f.FieldName);
                    item.Attributes["v"] = f.FieldName;
                    // count accumulates the width of every label plus 2 separators; with MaxCount
                    // 20 and label widths 6, 6, 6 the totals are 8, 16, 24, so the third item gets
                    // class "more".
                    count += f.Name.CountCharsAsCHS() + 2; // 每个复选框之间固定2个空格的宽度
                    if (count > MaxCount)
                        item.Attributes["class"] = "more";
                    cblYs.Items.Add(item);
                }

                // Only a brand-new setting on first load gets the first Y item preselected; saved
                // settings are selected by InitSetting.
                if (!IsPostBack && setting == null)  // 只在新建设置时默认选第一个
                    cblYs.Items[0].Selected = true;

                // When the running total never passed 20 the dialog keeps its normal width.
                if (count <= MaxCount) return;
                // 使用加宽样式调整对话框宽度
                setzone.Attributes["class"] = "long";
            }
            else    // 没有数值字段，统计只能用“计数”
            {
                // The value is the integer of ComputeFunction.count, matching how InitSetting and
                // MakeChartSetting read ddlStatMode.
                ddlStatMode.SelectedValue = ((int)ComputeFunction.count).ToString();
                ddlStatMode.Enabled = false;    // 以统计方式只能是“计数”
                cblYs.Visible = false;  // 隐藏统计字段列表
            }
        }

        /// <summary>更新图表布局列表</summary>
        void UpdateLayoutMenu(bool? adminable = null)
        {
            // A null argument means the caller did not know the role, so the template power is
            // looked up again.
            bool isAdmin = adminable ?? (Power.getTempletPower(t.ID).MainPower == OperatePower.All);
            StringBuilder buf = new StringBuilder();
            // The current chart name decides whether a plain Save link appears and which menu
            // entry is marked current and disabled.
            string curChart = this.ViewState["curChartName"] as string;
            if (isAdmin)
            {
                // Save needs a current chart name; without one only Save-as is offered.
                if (!string.IsNullOrEmpty(curChart))
                    buf.Append("<a href=\"#\" onclick=\"return toSave();\" title=\"保存当前设置\">保存</a>");
                buf.Append("<a href=\"#\" class=\"saveas\" onclick=\"return toSaveAs();\" title=\"将当前设置命名保存\">保存为…</a><div></div>");
                buf.Append("<a href=\"#\" class=\"manage\" onclick=\"return toManage();\">图表管理</a>");
            }
            List<velleno.Model.Chart> cs = view.Charts;
            if (cs != null && cs.Count > 0)
            {
                if (isAdmin)
                    buf.AppendLine("<div></div>");
                foreach (velleno.Model.Chart chart in cs)
                {
                    // Chart names are passed Base64-encoded to the client, and ManageCharts
                    // decodes the argument of switchChart before looking the chart up.
                    buf.Append("<a href=\"#\" onclick=\"return switchChart('" + Util.EncodeBase64(chart.Name) + "');\"");
                    if (chart.Name == curChart)
                        buf.Append(" class=\"curItem\" disabled=\"disabled\"");
                    buf.Append(">" + Util.ToHtml(chart.Name) + "</a>");
                }
            }
            // Replaces the contents of the chartList update panel with the built links.
            ui.UpdatePanelContent(chartList, buf.ToString());
        }

        /// <summary>
        /// Returns the chart named by the query's chart or layout value, or, when both are empty,
        /// the one chosen by the default-layout rules and the default chart; it returns null when
        /// view has no chart by that name.
        /// </summary>
        velleno.Model.Chart getChart()
        {
            string layout = Util.NoneAs(Request["chart"], Request["layout"]);   // 若用了chart，则优先级更高
            if (string.IsNullOrEmpty(layout))
            {
                layout = ui.GetDefaultLayout(view.DefaultLayoutRules, view.DefaultChart);
            }
            return view.GetChart(layout);
        }

        /// <summary>
        /// Renders the chart management table, default-chart radios and rule list, and binds ddlAll
        /// with chart names for rule editing; with no charts it hides the table and the rule popup.
        /// </summary>
        void BindChartsTable()
        {
            phCharts.Controls.Clear();
            List<velleno.Model.Chart> cs = view.Charts;
            bool haveListData = cs != null && cs.Count > 0;
            ui.SetVisible(haveListData, allCharts);
            if (haveListData)
            {
                string defaultChart = view.DefaultChart;
                StringBuilder sb = new StringBuilder();
                foreach (velleno.Model.Chart chart in cs)
                    sb.Append("<tr chartid='" + Util.EncodeBase64(chart.Name) + "'><td class='left'>"
                        + Server.HtmlEncode(chart.Name) + "</td><td><input type='radio'" + (defaultChart == chart.Name ? "checked='checked'" : "")
                        + " name='charts' onclick='setDefault(this);' /></td><td><a href='###' onclick='rename(this);'>更名</a></td><td onclick='delChart(this);' title='删除' class='del'></td></tr>");
                phCharts.Controls.Add(new LiteralControl(sb.ToString()));

                BindDefaultRules();
                ddlAll.DataSource = cs;
                ddlAll.DataTextField = "Name";
                ddlAll.DataValueField = "Name";
                ddlAll.DataBind();
            }
            else
                rule.Hide();
            // ================== 为兼容Chrom、Safari，必须绑定完表格后，再用JS脚本初始化，而且必须注册到更新面板指令的后面=================
            m.RegisterScript("SortableLayouts();");
            // On first load the popup renders with the page; on postbacks it must be refreshed
            // explicitly.
            if (IsPostBack)
                m.Update();
        }

        /// <summary>
        /// Writes each default-layout rule as a list item with edit and delete links keyed by rule
        /// ID; rules with no roles are skipped.
        /// </summary>
        void BindDefaultRules()
        {
            List<DefaultLayoutRule> rules = view.DefaultLayoutRules;
            StringBuilder sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
            {
                foreach (DefaultLayoutRule rule in rules)
                {
                    string li = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + rule.ID + "\");'>";
                    if (rule.Roles != null && rule.Roles.Length > 0)
                    {
                        // Role names are joined with the Chinese enumeration comma, trimmed by
                        // TrimStr(13), HTML-encoded and followed by the layout name.
                        li += Server.HtmlEncode(Util.ListToString(rule.Roles, "、", false).TrimStr(13)) + "：";
                        li += Server.HtmlEncode(rule.DefaultLayout);
                        sb.Append(li + "</a><a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'></a></li>");
                    }
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        /// <summary>根据设置初始化UI</summary>
        void InitSetting(velleno.Model.Chart cs)
        {
            // Recording the name here makes the Save link and the current-item mark in
            // UpdateLayoutMenu refer to this chart.
            this.ViewState["curChartName"] = cs.Name;
            ddlType.SelectedValue = ((int)cs.ChartType).ToString();
            // ddlStatMode is disabled only when no numeric fields exist, in which case it stays
            // fixed at count.
            if (ddlStatMode.Enabled) // 存在数值字段时，才初始化统计方式
                ddlStatMode.SelectedValue = ((int)cs.ComputeFunction).ToString();
            // A missing X field invalidates the whole setting; callers catch this exception and
            // show a message.
            if (!Util.TrySetListValue(ddlXs, cs.FieldX))
                throw new Exception("图表设置已失效！");
            // For count the Y fields are irrelevant; otherwise at least one saved Y field must
            // still exist in cblYs, and any that vanished are silently dropped.
            if (cs.ComputeFunction != ComputeFunction.count)
            {
                bool setted = false;
                foreach (string str in cs.FieldY.Split(','))
                {
                    ListItem item = cblYs.Items.FindByValue(str);
                    if (item != null)
                    {
                        item.Selected = true;
                        setted = true;
                    }
                }
                if (!setted)
                    throw new Exception("图表设置已失效！");
            }
            if (cs.SortField != null)
            {
                // Maps back to the codes MakeChartSetting reads: sorting by the X field adds a
                // leading underscore, for example Descending on FieldX gives "_DESC".
                string direction = cs.SortDirection == System.Web.UI.WebControls.SortDirection.Ascending ? "ASC" : "DESC";
                if (cs.SortField == cs.FieldX)
                    direction = "_" + direction;
                ddlSortMode.SelectedValue = direction;
            }
            else
                ddlSortMode.SelectedValue = "";

            ddlGroupby.SelectedValue = ((int)cs.GroupMode).ToString();
            // Split values are shown back as comma-separated text, DateTime ones in the field's
            // date format.
            if (cs.GroupMode == velleno.Model.GroupMode.Specified)   // 只有日期和数值类型才有手动分组，若原先设置了手动分组但修改为数值类型的字段则不显示
            {
                // The field is looked up again to know its database type, which decides how split
                // values are formatted.
                velleno.Model.Field f = Fields.getField(tid, cs.FieldX);
                if (f == null)
                    throw new Exception("作为图表横坐标的字段已不存在！");
                string value = "";
                if (Fields.getDbtype(f) == DbType.DateTime)
                {
                    string dateformat = Time.getFormat(f.DateTimeType, true);
                    foreach (DateTime v in cs.SplitValues)
                        value += v.ToString(dateformat) + ",";
                }
                else
                {
                    foreach (object v in cs.SplitValues)
                        value += v.ToString() + ",";
                }
                SepValues.Text = value.TrimEnd(',');
            }
            // A null AutoTimeSpan selects the empty automatic entry.
            if (cs.AutoTimeSpan != null)
                ddlTimeSpan.SelectedValue = cs.AutoTimeSpan.Value.ToString();
            else
                ddlTimeSpan.SelectedValue = "";
            // During a switch the controls changed inside upSetting, so that panel must be
            // re-rendered.
            if (IsPostBack) upSetting.Update();  // 切换图表时，将控件的值更新到界面上
        }

        /// <summary>
        /// Registering against upSetting makes Init() run on the client when that panel is part of
        /// a partial update.
        /// </summary>
        protected void AddInitScript(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(upSetting, this.GetType(), "toInit", "Init();", true);
        }

        /// <summary>根据客户端返回的数据生成图表</summary>
        protected void Build(object sender, EventArgs e)
        {
            // Every failure, including ones thrown by MakeChartSetting and getChart, ends in the
            // catch, which shows the message on the client instead of failing the request.
            try
            {
                // The argument is "defaulted" to load the preset chart, "first" for the initial
                // build, or other values for a build from the controls.
                string argv = Request.Form[postEventArgumentID];
                string name;
                velleno.Model.Chart config;
                if (argv == "defaulted")
                {
                    config = getChart();
                    if (config == null) throw new Exception("当前没有预设的图表设置！");
                    name = config.Name;
                    this.ViewState["curChartName"] = name;    // 以图表菜单保持一致，修改后变为不可保存状态
                }
                else
                {
                    name = this.ViewState["curChartName"] as string;
                    // 开放图表修改时，每修改了控件项后将清除当前保存的图表名称（管理员除外），视为未保存过图表设置项
                    if (sender == btnBuild && argv != "first" && Power.getTempletPower(tid).MainPower != OperatePower.All || string.IsNullOrWhiteSpace(name))
                    {
                        this.ViewState["curChartName"] = null;
                        name = ddlXs.SelectedItem.Text + "统计";
                    }
                    config = MakeChartSetting(name);   // 解析构建配置
                }
                velleno.Model.getData_setting gd;
                // The data-reader conditions are parsed from the request once and cached as JSON
                // in ViewState, so later postbacks use the same filter even though the request no
                // longer carries it.
                if (this.ViewState["r"] == null)
                {
                    gd = ui.getReader(Request);
                    // 切换视图时，只有面向初始表视图时才记录最后一次图表统计条件
                    if (Util.IsNumeric(Request["tid"]))
                        Data.SetLastReader(gd);
                    this.ViewState["r"] = ui.ReaderJson(gd);    // 第一次赋值
                }
                else
                    gd = ui.ParseReader(this.ViewState["r"] as string);
                this.Page.Title = gd.Description;
                object data = Analyst.getData(tid, gd, config, name);   // 返回echart格式数据
                // Refreshes the menu because curChartName may have changed above.
                UpdateLayoutMenu();
                string js = "chartData = " + Util.ToJson(data, false) + ";updateChart();";
                ScriptManager.RegisterStartupScript(this, this.GetType(), "build", js, true);
            }
            catch (Exception ex)
            {
                // The exception text is HTML-encoded and then prepared for a JS string before
                // being shown by showMsg.
                ScriptManager.RegisterStartupScript(this, this.GetType(), "showErr", "showMsg('" + ui.ProcessMsgForJs(HttpUtility.HtmlEncode(ex.Message)) + "');", true);
            }
        }

        /// <summary>保存图表设置</summary>
        /// <param name="name">图表名称</param>
        /// <param name="isSaveas">是否将设置另存为新的图表布局</param>
        protected void SaveSetting(string name, bool isSaveas)
        {
            // Built from the current controls, so validation errors from MakeChartSetting stop the
            // save before anything changes.
            velleno.Model.Chart md = MakeChartSetting(name);
            if (isSaveas)
            {
                string name0 = name;
                int i = 1;
                // Finds a free name by appending a counter: for "Sales" with "Sales" and "Sales1"
                // taken, the loop tries Sales1 then Sales2 and uses Sales2.
                while (view.FindChart(name0) != null)
                    name0 = name + i++;
                md.Name = name0;
                view.Charts.Add(md);
            }
            else
            {
                // A plain save replaces the chart of that name in place, keeping its position in
                // the list, or appends it when none exists.
                velleno.Model.Chart config = view.FindChart(name);
                if (config != null)
                {
                    int idx = view.Charts.IndexOf(config);
                    view.Charts[idx] = md;
                }
                else
                    view.Charts.Add(md);
            }

            // A lone chart or a missing default makes this chart the default.
            if (string.IsNullOrEmpty(view.DefaultChart) || view.Charts.Count == 1)
                view.DefaultChart = md.Name;    // 当不存在默认图表，或者仅有1个图表时，自动设置为默认图表

            if (isSaveas)    // 另存为时才需更新图表菜单和列表
            {
                UpdateLayoutMenu();
                BindChartsTable();
            }
            // Persists the changed chart list; until then the changes exist only on view.
            Templets.Update(t); // 更新模板
            ScriptManager.RegisterStartupScript(upBtnArea, this.GetType(), "SavePrompt", "ShowMsgPop('保存成功！');", true);
            upBtnArea.Update();
        }

        /// <summary>
        /// Builds a Chart from the current control values and validates them: an X field is
        /// required, 1 to 5 Y fields unless counting, and manual grouping needs split values.
        /// Grouping and time span apply only when X is numeric (not multi-select) or a date.
        /// </summary>
        velleno.Model.Chart MakeChartSetting(string chartName)
        {
            velleno.Model.Chart chart = new velleno.Model.Chart();
            chart.Name = chartName;
            chart.ChartType = (ChartType)Enum.Parse(typeof(ChartType), ddlType.SelectedValue);
            chart.ComputeFunction = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), ddlStatMode.SelectedValue);
            chart.FieldX = ddlXs.SelectedValue;
            if (string.IsNullOrEmpty(chart.FieldX))
                throw new Exception("统计字段无效！");
            List<string> fs = new List<string>();
            foreach (ListItem item in cblYs.Items)
                if (item.Selected) fs.Add(item.Value);
            bool isNoYField = chart.ComputeFunction == velleno.Model.ComputeFunction.count;    // 当统计方式为计数时不需要指定统计字段
            if (!isNoYField && fs.Count == 0)
                throw new Exception("至少需指定一个统计字段！");
            if (fs.Count > 5)
                throw new Exception("统计字段不能超过5个！");
            // The client-side order of Y fields comes from the sorted hidden field, stored raw and
            // also used to order FieldY.
            string sortedkeys = sorted.Value;   // 因为ComputeData里要排除掉秘密字段，所以需要先保存排序值，在ComputeData计算完后再初始化排序值到config中
            chart.SortedFields = sortedkeys;
            if (!string.IsNullOrEmpty(sortedkeys) && fs.Count > 1)
            {
                int xIdx = 0;
                int yIdx = 0;
                // Same ranking as in InitSettingCtls: a name's index of "|name|" in sortedkeys,
                // with unlisted names last.
                fs.Sort((a, b) =>
                {
                    xIdx = sortedkeys.IndexOf("|" + a + "|");
                    yIdx = sortedkeys.IndexOf("|" + b + "|");
                    if (xIdx == -1)
                        xIdx = int.MaxValue;
                    if (yIdx == -1)
                        yIdx = int.MaxValue;
                    return xIdx.CompareTo(yIdx);
                });
            }
            chart.FieldY = Util.ListToString(fs, ",", false);
            switch (ddlSortMode.SelectedValue)
            {
                case "ASC":
                    // When sorting by value, SortField is the whole comma-joined FieldY string,
                    // for example "a,b".
                    chart.SortField = !isNoYField ? chart.FieldY : ""; // 统计方式为计数时x轴就是排序字段
                    chart.SortDirection = System.Web.UI.WebControls.SortDirection.Ascending;
                    break;
                case "DESC":
                    chart.SortField = !isNoYField ? chart.FieldY : ""; // 统计方式为计数时x轴就是排序字段
                    chart.SortDirection = System.Web.UI.WebControls.SortDirection.Descending;
                    break;
                case "_ASC":
                    chart.SortField = chart.FieldX;
                    chart.SortDirection = System.Web.UI.WebControls.SortDirection.Ascending;
                    break;
                case "_DESC":
                    chart.SortField = chart.FieldX;
                    chart.SortDirection = System.Web.UI.WebControls.SortDirection.Descending;
                    break;
                // The empty sort value means no sorting; the direction is reset to Ascending so it
                // has a defined value.
                default:
                    chart.SortField = null; chart.SortDirection = System.Web.UI.WebControls.SortDirection.Ascending;
                    break;
            }

            Field xf = Fields.getField(tid, chart.FieldX);
            if (xf == null)
                throw new Exception("作为横坐标的字段已不存在！");
            DbType dbtype = Fields.getDbtype(xf);
            chart.GroupMode = velleno.Model.GroupMode.All;
            // Precedence makes this (Decimal and not MultipleList) or DateTime; every other X type
            // keeps GroupMode.All and ignores ddlGroupby.
            if (dbtype == DbType.Decimal && xf.DataType != DataType.MultipleList || dbtype == DbType.DateTime)
            {
                chart.GroupMode = (velleno.Model.GroupMode)Enum.Parse(typeof(velleno.Model.GroupMode), ddlGroupby.SelectedValue);
                if (chart.GroupMode == velleno.Model.GroupMode.Specified)
                {
                    string val = SepValues.Text.Trim();
                    if (string.IsNullOrEmpty(val))
                        throw new Exception("您选择了手动分组，必须输入分组间隔值！");
                    chart.SplitValues = MakeSplitVilues(dbtype, val);
                }
                // 当分组类型为自动，并且X轴字段为时间日期类型时，手动指定时间段
                else if (chart.GroupMode == velleno.Model.GroupMode.Auto && dbtype == DbType.DateTime)
                {
                    string timespan = ddlTimeSpan.SelectedValue;
                    // Enum.IsDefined is false for the empty automatic value, so AutoTimeSpan stays
                    // unset.
                    if (Enum.IsDefined(typeof(TimeSpanUnit), timespan))  // 为空表示不强制指定时间段统计
                        chart.AutoTimeSpan = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), timespan);
                }
            }
            return chart;
        }

        /// <summary>
        /// Parses the manual split boundaries into distinct ascending DateTime or decimal values;
        /// any unparseable entry throws, and other database types yield null.
        /// </summary>
        List<object> MakeSplitVilues(DbType type, string strValues)
        {
            // Splits on ASCII comma, full-width comma and pipe, dropping empties: "10,5，5|20"
            // gives 10, 5, 5 and 20, then dedup and sort give 5, 10, 20.
            string[] vals = strValues.Split(new char[] { ',', '，', '|' }, StringSplitOptions.RemoveEmptyEntries);
            List<object> list = new List<object>(vals.Length);
            if (type == DbType.DateTime)
            {
                foreach (string val in vals)
                {
                    DateTime dt;
                    if (!DateTime.TryParse(val, out dt))
                        throw new Exception("输入了无效的区间分隔值！");
                    if (!list.Contains(dt)) list.Add(dt);   // 由于客户端已经帮用户去掉了相邻日期相同的项，这里从预防黑客意义上再防一次
                }
                list.Sort();
            }
            else if (type == DbType.Decimal)
            {
                foreach (string val in vals)
                {
                    decimal d;
                    if (!decimal.TryParse(val, out d))
                        throw new Exception("输入了无效的区间分隔值！");
                    if (!list.Contains(d)) list.Add(d);
                }
                list.Sort();
            }
            else
                list = null;
            return list;
        }

        /// <summary>
        /// Dispatches chart management commands sent as "action_value"; most values are Base64
        /// chart names and are decoded first, and any action not matched below is treated as a
        /// rename whose action part is the Base64 new name.
        /// </summary>
        protected void ManageCharts(object sender, EventArgs e)
        {
            string argument = Request.Form[postEventArgumentID];
            // Only the first two pieces are used, so anything after a second underscore is
            // ignored.
            string[] argus = argument.Split(new char[] { '_' });
            string action = argus[0];
            string argValue = argus.Length > 1 ? argus[1] : ""; // 不解码的argus：ruleid Or sorted
            if (!string.IsNullOrEmpty(argValue))
                if (!Util.Is<string>(action, "saveas", "editRule", "delRule", "sort")) argValue = Util.DecodeBase64(argValue);   // 其余操作的参数需先解码
            // Only switching, opening the manager and viewing a rule are open to non-admins; every
            // other action requires full template power.
            if (!Util.Is<string>(action, "switchChart", "manage", "editRule") && Power.getTempletPower(tid).MainPower != OperatePower.All)
                throw new Exception("没有权限！");
            switch (action)
            {
                case "save":    // 更新当前图表设置
                    string curChartName = this.ViewState["curChartName"] as string;
                    if (string.IsNullOrEmpty(curChartName))
                        throw new Exception("意外错误：找不到当图报表名称！");
                    SaveSetting(curChartName, false);
                    break;
                case "saveas":  // 另存为
                    if (string.IsNullOrEmpty(argValue))
                        throw new Exception("请输入名称！");
                    this.ViewState["curChartName"] = argValue;
                    SaveSetting(argValue, true);
                    break;
                case "switchChart": // 切换图表布局
                    if (string.IsNullOrEmpty(argValue))
                        throw new Exception("找不到指定的图表！");
                    velleno.Model.Chart chart = view.FindChart(argValue);
                    if (chart == null)
                        throw new Exception("找不到指定的图表！");
                    // Set before Build runs so Build, called with a null sender, keeps this name
                    // instead of clearing it.
                    this.ViewState["curChartName"] = chart.Name;
                    string script = "myChart.hideLoading();";   // 让客户端的句柄失效
                    try
                    {
                        // InitSettingCtls reorders the Y checklist by this chart's SortedFields
                        // before InitSetting selects its fields.
                        InitSettingCtls(chart);
                        InitSetting(chart); // 控件初始化
                        Build(null, null);  // 图表更新
                    }
                    catch
                    {
                        script += "alert('因模板修改或权限原因，该图表设置已失效！');";
                    }
                    // A random key suffix lets this script register alongside others already
                    // registered under different keys.
                    ScriptManager.RegisterStartupScript(this, this.GetType(), "script_" + Util.RanCode(4), script, true);
                    break;
                case "manage":
                    if (view.Charts == null || view.Charts.Count == 0)
                        throw new Exception("当前没有任何图表！");
                    // The checkbox means changing is disabled, so it is the inverse of
                    // ChartChangable.
                    cbDisChange.Checked = !view.ChartChangable;
                    BindChartsTable();
                    m.Show();
                    break;
                case "default":
                    view.DefaultChart = argValue;
                    Templets.Update(t);
                    BindChartsTable();
                    m.RegisterScript("ShowMsgPop('设置默认图表成功！');");
                    break;
                case "editRule":
                    BindChartsTable();
                    ShowRule(view.DefaultLayoutRules, argValue);
                    break;
                case "delRule":
                    DelRule(argValue);
                    break;
                case "delete":  // 删除图表
                    velleno.Model.Chart curMd = view.FindChart(argValue);
                    if (curMd == null)
                        break;
                    view.Charts.Remove(curMd);  // 删除
                    // Deleting the default, or having none, makes the first remaining chart the
                    // default, or "" when the list is now empty.
                    if (view.DefaultChart == argValue || string.IsNullOrEmpty(view.DefaultChart))    // 删除默认存在的图表，或默认图表为空时修改默认图表
                        if (view.Charts.Count > 0)
                            view.DefaultChart = view.Charts[0].Name;    // 若删除前有至少两个图表，则默认图表为其中之一
                        else
                            view.DefaultChart = "";   // 删除后一个都不剩
                    // Rules that pointed at the deleted chart are dropped so no rule names a
                    // missing layout.
                    if (view.DefaultLayoutRules != null)    // 删除布局规则中的对应关系
                        view.DefaultLayoutRules.RemoveAll(r => r.DefaultLayout == argValue);

                    Templets.Update(t);
                    UpdateLayoutMenu();
                    BindChartsTable();
                    // With no charts left, the manager popup is closed.
                    if (view.Charts.Count == 0)
                        m.Hide();
                    m.RegisterScript("ShowMsgPop('删除图表成功！');");
                    break;
                case "SwitchChange":
                    BindChartsTable();
                    // Unchecked means users may change charts; an unchanged value returns without
                    // saving.
                    bool canChange = cbDisChange.Checked == false;
                    if (canChange == view.ChartChangable)   // 没做改变
                        return;
                    view.ChartChangable = canChange;
                    Templets.Update(t);

                    m.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    break;
                case "sort":
                    string[] sortedkeys = argValue.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                    List<string> list = new List<string>();
                    foreach (string key in sortedkeys)
                        list.Add(Util.DecodeBase64(key));
                    // Charts are ranked by position in the decoded client list; a name not in the
                    // list gets -1 and sorts first.
                    t.ViewSetting.ChartSetting.Charts.Sort((x, y) => list.IndexOf(x.Name).CompareTo(list.IndexOf(y.Name)));    // 按照客户端提供的排序进行排序
                    Templets.Update(t);
                    BindChartsTable();
                    break;
                default:
                    // Rename: the action piece is the Base64 new name and argValue is the decoded
                    // old name; a name already in use is refused.
                    string newName = Util.DecodeBase64(action);
                    velleno.Model.Chart item = view.FindChart(newName);
                    if (item != null)
                        throw new Exception("该名称已被使用！");
                    item = view.FindChart(argValue);    // 被重命名的那个图表名
                    if (item != null)
                    {
                        // The chart is renamed in place, then the default chart and every rule
                        // pointing at the old name are moved to the new one.
                        item.Name = newName;  // 直接更改记录
                        if (view.DefaultChart == argValue)     // 当重命名为默认布局时，需要处理默认布局规则中的标记
                            view.DefaultChart = newName;
                        if (view.DefaultLayoutRules != null)
                        {
                            foreach (DefaultLayoutRule rule in view.DefaultLayoutRules) // 在可能情况下，把指定DefaultLayout的所有规则设置为新名称
                            {
                                if (rule.DefaultLayout == argValue)
                                    rule.DefaultLayout = newName;
                            }
                        }
                        Templets.Update(t);
                        UpdateLayoutMenu();
                        BindChartsTable();
                    }
                    break;
            }
        }

        // BEGIN   ------图表布局规则
        protected void SaveRule(object sender, EventArgs e)
        {
            // Rules use the same full-power check as chart management.
            TempletPower power = Power.getTempletPower(tid);    // 因为和布局列表放到了一起，所以权限判断用它管理权限
            if (power.MainPower != OperatePower.All)
                throw new Exception("没有权限！");
            // An empty RuleID, set by ToAddRule, means a new rule; a value, set by ShowRule, means
            // editing that rule.
            string ruleid = this.ViewState["RuleID"] as string;
            bool isAdd = string.IsNullOrEmpty(ruleid);
            if (view.DefaultLayoutRules == null)
                view.DefaultLayoutRules = new List<DefaultLayoutRule>();
            else if (isAdd && view.DefaultLayoutRules.Count >= 100)
                throw new Exception("不允许添加更多的规则！");
            DefaultLayoutRule rull;
            if (isAdd)
                rull = new DefaultLayoutRule();
            else
            {
                rull = view.DefaultLayoutRules.Find(item => item.ID == ruleid);
                if (rull == null)
                    throw new Exception("找不到正在编辑的规则！");
            }
            string raws = tbRoles.Text.Trim();
            // Roles are split on Comm.SplitChrs with empties removed, and each must exist in the
            // role provider unless it is the anonymous-user label.
            string[] roles = raws.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
            if (roles.Length == 0)
                throw new Exception("请指定一个或多个角色！");

            foreach (string role in roles)
                if (role != "匿名用户" && !System.Web.Security.Roles.RoleExists(role))
                    throw new Exception("角色\"" + role + "\"不存在！");
            rull.Roles = roles;
            string defLayout = ddlAll.SelectedValue;
            rull.DefaultLayout = defLayout;
            // Edits change the found rule object in place, so only new rules need adding to the
            // list.
            if (isAdd) view.DefaultLayoutRules.Add(rull);
            Templets.Update(t);
            BindChartsTable();
            rule.Hide();
        }

        /// <summary>
        /// Clears the edit id and role text so the next SaveRule adds a rule rather than editing
        /// one.
        /// </summary>
        protected void ToAddRule(object sender, EventArgs e)
        {
            this.ViewState["RuleID"] = null;
            tbRoles.Text = "";
            BindChartsTable();
            rule.Show();
        }

        void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
        {
            // Stored before the lookup, so SaveRule edits this rule id after the popup is shown.
            this.ViewState["RuleID"] = ruleid;
            DefaultLayoutRule item = null;
            if (rules != null && rules.Count > 0)
                item = rules.Find(dflt => dflt.ID == ruleid);
            if (item == null)
                throw new Exception("找不到指定的规则！");
            // If the rule's layout is not among ddlAll's values, the dropdown keeps its current
            // selection.
            Util.TrySetListValue(ddlAll, item.DefaultLayout);
            if (item.Roles != null && item.Roles.Length > 0)
                tbRoles.Text = Util.ListToString(item.Roles, "、", false);
            else
                tbRoles.Text = "";
            rule.Show();
        }

        /// <summary>
        /// Removes every rule with the given id, saves the template when a rule list exists, and
        /// re-renders the table either way.
        /// </summary>
        void DelRule(string ruleid)
        {
            if (view.DefaultLayoutRules != null)
            {
                view.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
                Templets.Update(t);
            }
            BindChartsTable();
        }
        //------图表布局规则  END
    }
}
