/*
 * Runs the design page for one template's fields. Page_Load reads the template id, loads the
 * template into t and gates every request: design protection needs a session flag that
 * CheckPassword sets, and the user needs full power on the template. On first load it also fills
 * the page's option lists once. A popup edits fields. showAttributes loads a new, existing or
 * cloned field into the controls, and the query, link and auto-complete panels rebind their
 * dependent lists on postback. saveAttributes reads the controls back into a Field, validates it
 * and stores it, and showRefs lists every setting across all templates that names the field.
 */
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Data;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Text.RegularExpressions;
using System.Text;
using velleno.Model;
using System.Web.SessionState;
using System.Collections;
using System.Web;

namespace velleno
{
    public partial class templet : MyPage, IRequiresSessionState
    {
        /// <summary>
        /// Template id parsed from the "tid" request value on every request. If parsing fails,
        /// TryParse leaves it at 0. Field lists, formula loop checks and condition type checks all
        /// look fields up by this id.
        /// </summary>
        private int tid;
        /// <summary>
        /// Template loaded for tid on each request before any handler runs. Handlers read its ID,
        /// TableName, Name and settings, and saveAttributes and corIdenField may write back through
        /// Templets.Update.
        /// </summary>
        private Templet t;

        /// <summary>
        /// Runs on first load and on every postback; t must be loaded first because both permission
        /// checks and all event handlers depend on it.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!int.TryParse(Request["tid"], out tid)) ToShowMsg("参数错误！", PromptType.Error);

            t = Templets.getTempletById(tid);
            if (t == null) ToShowMsg("该模板不存在，可能已被删除。", PromptType.Info);

            // On postback the same gate as the first load applies: a protected table whose session
            // lacks the ProtectValidated flag, or a main power other than All, shows the no-right
            // message before any posted event is handled.
            if (IsPostBack)
            {
                if ((Sys.DesignProtector != null && Sys.DesignProtector.Enabled
                    && Sys.DesignProtector.Protected.Contains(t.TableName)
                    && Session["ProtectValidated"] == null)
                    || Power.getTempletPower(t.ID).MainPower != OperatePower.All)
                    ToShowMsg(ui.getNoRightMsg());
            }

            if (!IsPostBack)
            {
                // These headers tell browsers and proxies not to cache or store the page, so
                // returning to it requests it again and repeats the checks below.
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();

                // When the table is under design protection and this session has not passed
                // CheckPassword, the buttons and attribute area are hidden and the client
                // chkPassword script runs. The early return skips all the list filling below, so
                // the page stays a bare shell until the password is accepted and the page reloads.
                if (Sys.DesignProtector != null && Sys.DesignProtector.Enabled
                    && Sys.DesignProtector.Protected.Contains(t.TableName)
                    && Session["ProtectValidated"] == null)
                {
                    ui.SetVisible(false, btns, attr);
                    ClientScript.RegisterStartupScript(GetType(), "chkPassword", "chkPassword();", true);
                    return;
                }

                // Only a user whose main power on this template is OperatePower.All gets past this
                // point.
                if (Power.getTempletPower(t.ID).MainPower != OperatePower.All) ToShowMsg(ui.getNoRightMsg());

                Page.Title = t.Name;

                #region pageTitle

                // Builds two breadcrumbs in one walk: sbNav for pageTitle with bold separators,
                // sbNav2 for curInfo with plain " &gt; ". Each folder is inserted at position 0,
                // so ancestors end up first. Example: the template sits in folder 7, whose parent
                // is 3, whose ParentID is 0. The first pass inserts 7 and the second inserts 3 in
                // front, giving "3 > 7 >" before the template name.
                StringBuilder sbNav = new StringBuilder(), sbNav2 = new StringBuilder();
                TempletFolder folder;

                if (t.FolderID > 0)
                {
                    folder = Templets.getFolder(t.FolderID);
                    for (; folder != null; folder = Templets.getFolder(folder.ParentID))
                    {
                        sbNav.Insert(0,
                            "<a href=\"templets.aspx?folder=" + folder.ID + "\">"
                            + folder.Name + "</a><b>&gt;</b>");
                        sbNav2.Insert(0, "<a href=\"templets.aspx?folder=" + folder.ID + "\">" + folder.Name + "</a> &gt; ");

                        // Stops at a root folder so getFolder is not called with 0.
                        if (folder.ParentID == 0) break;
                    }
                }
                pageTitle.InnerHtml = @"<span class=""hide2""><a href=""templets.aspx"">设计中心</a><b>&gt;</b>" + sbNav.ToString() + @"</span>" + t.Name;

                curInfo.InnerHtml = @"<li>位置：<a href=""templets.aspx"">设计中心</a> &gt; " + sbNav2.ToString() + t.Name + @"</li>";

                // Setting and power links carry both the folder (to reopen it) and this template's
                // id.
                aSetting.HRef = "templets.aspx?folder=" + t.FolderID + "&setting=" + t.ID;
                aPower.HRef = "templets.aspx?folder=" + t.FolderID + "&power=" + t.ID;
                #endregion
                // Exposes the template's record count to client script as objCount before any
                // field list is built.
                ClientScript.RegisterStartupScript(GetType(), "pageVars", "var objCount=" + Templets.Count(t.TableName) + ";", true);

                #region 时间格式
                // Each option's text is the current time in that type's display format, so users
                // see a live sample. The value is the enum name, which saveAttributes and
                // VarChanged parse back. DateTime is preselected.
                DateTime now = DateTime.Now;
                foreach (DateTimeType type in new DateTimeType[] { DateTimeType.yyyy年MM月dd日, DateTimeType.yyyy年MM月, DateTimeType.MM月dd日,
                    DateTimeType.HH时mm分ss秒, DateTimeType.HH时mm分, DateTimeType.DateTime, DateTimeType.ahh时mm分ss秒, DateTimeType.ahh时mm分 })
                    ddlDateTimeType.Items.Add(new ListItem(now.ToString(Time.getDisplayFormat(type)), type.ToString()));
                ddlDateTimeType.SelectedValue = DateTimeType.DateTime.ToString();
                #endregion

                RptFieldsBind();

                ui.BindDataTypeList(dataType);

                #region 变量
                // Each item's text is the variable's display name and its value is the Variable
                // enum name, parsed in saveAttributes. The three user attribute variables are
                // offered only when Sys.UserAttrs has a non-empty name for that slot.
                ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.UserName), Variable.UserName.ToString()));
                ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.UserRealName), Variable.UserRealName.ToString()));
                ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.UserUnit), Variable.UserUnit.ToString()));
                ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.Now), Variable.Now.ToString()));
                if (!string.IsNullOrEmpty(Sys.UserAttrs.Attr1)) ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.UserAttr1), Variable.UserAttr1.ToString()));
                if (!string.IsNullOrEmpty(Sys.UserAttrs.Attr2)) ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.UserAttr2), Variable.UserAttr2.ToString()));
                if (!string.IsNullOrEmpty(Sys.UserAttrs.Attr3)) ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.UserAttr3), Variable.UserAttr3.ToString()));
                ddlVars.Items.Add(new ListItem(Data.getVariableName(Variable.Now), Variable.Now.ToString()));

                // The first item has an empty value, meaning no level; the others use the index
                // into Sys.WorkFlow.UnitLevels. Example: levels ["A","B"] give values "", "0",
                // "1". saveAttributes sets the VarSetting argument only for a non-empty value.
                ddlUnitLevel.Items.Add(new ListItem("直属机构", ""));
                var us = Sys.WorkFlow.UnitLevels;
                if (us != null)
                {
                    for (int i = 0; i < us.Count; i++) ddlUnitLevel.Items.Add(new ListItem(us[i], i.ToString()));
                }
                #endregion

                #region 编号
                // Values are NumberPeriod names, parsed in saveAttributes as the period after
                // which the serial number restarts.
                ddlLoop.Items.Add(new ListItem("无", NumberPeriod.None.ToString()));
                ddlLoop.Items.Add(new ListItem("日", NumberPeriod.Day.ToString()));
                ddlLoop.Items.Add(new ListItem("月", NumberPeriod.Month.ToString()));
                ddlLoop.Items.Add(new ListItem("年", NumberPeriod.Year.ToString()));
                #endregion

                // Link and auto-complete sources list every template the user can read, ignoring
                // security options. Values are table names because InnerLink and AutoComplete
                // store TempletTable names.
                List<Templet> ts = Templets.getTempletsIgnoreSecOptions(OperatePower.Read, null);
                foreach (DropDownList ddl in new DropDownList[] { ddlLinkTemplets, acTemplets })
                {
                    ddl.DataSource = ts;
                    ddl.DataTextField = "Name";
                    ddl.DataValueField = "TableName";
                    ddl.DataBind();
                }
                // Target fields for link conditions and the URL argument field come from this
                // template.
                BindLinkCurrentFields();

                ui.BindQueryCondOperators(ddlCondOperators, ddlCondOperators3, ddlCondOperators4, ddlCondOperators5, ddlCondOperators6);
                // When pop help for the contain mode is allowed, the query row is marked and each
                // condition operator list calls checkCondMode on change.
                if (ui.AllowPopHelp("containmode"))
                {
                    tr_query.Attributes["pop"] = "1";
                    ddlCondOperators.Attributes["onchange"] = "checkCondMode(this);";
                    ddlCondOperators3.Attributes["onchange"] = "checkCondMode(this);";
                    ddlCondOperators4.Attributes["onchange"] = "checkCondMode(this);";
                    ddlCondOperators5.Attributes["onchange"] = "checkCondMode(this);";
                    ddlCondOperators6.Attributes["onchange"] = "checkCondMode(this);";
                }

                ui.BindQueryCondOperators(operators, operators3, operators4, operators5, ac_operators, ac_operators3, ac_operators4, ac_operators5, ac_operators6);

                // Once records exist, changing the data type first asks for confirmation on the
                // client through confirmChg.
                if (Templets.Count(t.TableName) > 0)
                {
                    dataType.Attributes.Add("onchange", "return confirmChg(this);");
                }
                ui.BindSecLevelList(secLevel);

                #region JS

                // Autocomplete is turned off so the browser does not offer earlier entries while a
                // formula is typed.
                formula.Attributes.Add("autocomplete", "off");

                // Clicking a filter list ticks the matching filter checkbox, but only if it is
                // enabled. The :enabled selector leaves a disabled checkbox unchecked, for example
                // when the source template has no filters.
                ddlFilters.Attributes["onclick"] = "$('#" + cbCond1.ClientID
                    + ":enabled').prop('checked', true);filterChanged(this);";
                ddlFilters_Ac.Attributes["onclick"] = "$('#" + acCond1.ClientID
                    + ":enabled').prop('checked', true);filterChanged(this);";
                ddlFilters_Link.Attributes["onclick"] = "$('#" + cond1.ClientID
                    + ":enabled').prop('checked', true);filterChanged(this);";

                // Each call passes a condition checkbox or result radio first and then that row's
                // controls: query conditions 2–6, query result modes, link conditions 2–5,
                // auto-complete conditions 2–6 and result modes, and the auto-number parts.
                ui.SetAutoCheck(cbCond2, ddlSourceFields, ddlTargetFields, ddlCondOperators);
                ui.SetAutoCheck(cbCond3, ddlSourceFields3, ddlTargetFields3, ddlCondOperators3);
                ui.SetAutoCheck(cbCond4, ddlSourceFields4, ddlTargetFields4, ddlCondOperators4);
                ui.SetAutoCheck(cbCond5, ddlSourceFields5, ddlTargetFields5, ddlCondOperators5);
                ui.SetAutoCheck(cbCond6, ddlSourceFields6, ddlTargetFields6, ddlCondOperators6);

                ui.SetAutoCheck(rbResult2, ddlResultFields2, ddlCompute);
                ui.SetAutoCheck(rbResult1, ddlResultSortFields, ddlSortDirection, ddlResultFields1);

                ui.SetAutoCheck(cond2, ddlSrcFields, operators, ddlTarFields);
                ui.SetAutoCheck(cond3, ddlSrcFields3, operators3, ddlTarFields3);
                ui.SetAutoCheck(cond4, ddlSrcFields4, operators4, ddlTarFields4);
                ui.SetAutoCheck(cond5, ddlSrcFields5, operators5, ddlTarFields5);

                ui.SetAutoCheck(acCond2, ddlSrcFields_Ac, ac_operators, ddlTarFields_Ac);
                ui.SetAutoCheck(acCond3, ddlSrcFields3_Ac, ac_operators3, ddlTarFields3_Ac);
                ui.SetAutoCheck(acCond4, ddlSrcFields4_Ac, ac_operators4, ddlTarFields4_Ac);
                ui.SetAutoCheck(acCond5, ddlSrcFields5_Ac, ac_operators5, ddlTarFields5_Ac);
                ui.SetAutoCheck(acCond6, ddlSrcFields6_Ac, ac_operators6, ddlTarFields6_Ac);

                ui.SetAutoCheck(rbResult1_Ac, ddlResultSortFields_Ac, ddlSortDirection_Ac, ddlTopn, ddlResultFields1_Ac);
                ui.SetAutoCheck(rbResult2_Ac, ddlResultFields2_Ac, ddlCompute_Ac);

                ui.SetAutoCheck(cbPrefix, tbPrefix);
                ui.SetAutoCheck(cbTime, tbTime);
                ui.SetAutoCheck(cbSerial, tbSerial, tbInitValue, tbStep, ddlLoop);
                ui.SetAutoCheck(cbSuffix, tbSuffix);

                // The custom number format checkbox runs cbCustomChanged; showAttributes also
                // calls it when the number format row is shown.
                cbCustom.Attributes["onclick"] = "cbCustomChanged();";

                #endregion

            }

            // Outside the IsPostBack branch, so the add-option button is registered for partial
            // postback on every request, not only the first.
            s1.RegisterAsyncPostBackControl(btnAddItem);
        }

        /// <summary>
        /// Lists this template's fields that can serve as link condition targets or URL argument.
        /// Text, list, yes/no, formula, photo, file, signature, special text and variable fields
        /// are removed. They are bound with a leading "[此字段]" empty item plus the base attributes.
        /// Called on load, after a save and after a delete so the lists match the current fields.
        /// </summary>
        private void BindLinkCurrentFields()
        {
            List<Field> fs = Fields.getFields(tid, false);
            fs.RemoveAll(f =>
                    f.DataType == DataType.Text
                    || (f.DataType == DataType.Text && f.ContentLen > 255)
                    || f.DataType == DataType.SingleList
                    || f.DataType == DataType.MultipleList
                    || f.DataType == DataType.YesNo
                    || f.DataType == DataType.Formula
                    || f.DataType == DataType.Photo
                    || f.DataType == DataType.File
                    || f.DataType == DataType.Signature
                    || f.DataType == DataType.SpecialText
                    || f.DataType == DataType.Variable);
            BindDdls(fs, true, true, ddlTarFields, ddlTarFields3, ddlTarFields4, ddlTarFields5, ddlCurFields);
        }

        /// <summary>
        /// Binds the field repeater in MultiColEdit layout order. When the template has no fields,
        /// the repeater is hidden and a prompt with a help link is shown instead.
        /// </summary>
        private void RptFieldsBind()
        {
            List<Field> fs = Fields.getFields(tid, false);

            Fields.SortFields(fs, LayoutType.MultiColEdit);

            rpt.DataSource = fs;
            rpt.DataBind();
            rpt.Visible = fs.Count > 0;
            EmptyPrompt.Visible = fs.Count == 0;

            if (EmptyPrompt.Visible)
                EmptyPrompt.InnerHtml = "请添加字段。如，管理联系人需要姓名、电话等字段。"
                    + @" <a href='#' onclick='showHelp(""index"",false,""anchor_define"");'>什么是模板和字段？</a>";
        }

        /// <summary>
        /// Once a link or auto-complete is switched on, its settings panel replaces the switching
        /// checkbox. While it is off, only the checkbox shows.
        /// </summary>
        protected void Pop_PreRender(object sender, EventArgs e)
        {
            linkSetting.Visible = linkTo.Checked;
            linkTo.Visible = !linkTo.Checked;
            acOptions.Visible = enAutoComplete.Checked;
            enAutoComplete.Visible = !enAutoComplete.Checked;
        }

        /// <summary>
        /// Re-runs attrShown after upOptions refreshes in a partial postback. The fixed key means
        /// repeated registration in one request adds the script once.
        /// </summary>
        protected void RegSortable(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(upOptions, GetType(),
                "RegSortable", "attrShown();", true);
        }

        /// <summary>
        /// Resizes the query popup's selects and reapplies the condition logic layout after the
        /// sender control's partial update.
        /// </summary>
        protected void InitQueryZone(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(sender as Control, GetType(),
                "InitQueryZone", "AutoWidth('#pop_upQuery select');setCondlogic('#pop_queryCond');", true);
        }

        /// <summary>
        /// Same as InitQueryZone, but for the link settings popup.
        /// </summary>
        protected void InitLinkZone(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(sender as Control, GetType(),
                "InitLinkZone", "AutoWidth('#pop_upLink select');setCondlogic('#pop_linkSetting');", true);
        }

        /// <summary>
        /// A filter references the field when any condition names it directly or mentions "[name]"
        /// in Value1. For the 介于 (between) operator, Value2 is checked too. Example: Value1
        /// "[Price]*2" matches fieldName "Price", but "[PriceOld]" does not, since the brackets are
        /// part of the search. A null filter gives false.
        /// </summary>
        private bool RefedField(Filter filter, string fieldName)
        {
            if (filter == null) return false;

            return filter.Filters.Exists(cond =>
                {
                    if (cond.FieldName == fieldName) return true;
                    if (!string.IsNullOrEmpty(cond.Value1) && cond.Value1.Contains("[" + fieldName + "]")) return true;
                    if (cond.Operator == CondOperator.介于 && !String.IsNullOrEmpty(cond.Value2) && cond.Value2.Contains("[" + fieldName + "]")) return true;
                    return false;
                });
        }

        /// <summary>
        /// Collects every setting that names the field, grouped by template name, into dict, and
        /// renders them into divRefs. Settings of the current template (identifier, sort, filters,
        /// workflow, powers, charts and more) are checked once, when the loop reaches it.
        /// Field-level queries, auto-completes, links, relations, unions, generators and custom
        /// queries are checked in every template, in both directions. With no hits it throws
        /// instead of showing an empty list.
        /// </summary>
        private void showRefs(int fid)
        {
            if (fid <= 0) throw new Exception("参数错误！");

            Field field = Fields.getFieldById(fid);
            if (field == null) throw new Exception("错误：该字段可能已被删除！");

            var fieldName = field.FieldName;
            var curTplName = t.Name;
            // Keyed by template name, so hits from templates that share a name merge into one
            // block.
            var dict = new Dictionary<string, List<string>>();
            List<Templet> templets = Templets.getTemplets();

            foreach (Templet templet in templets)
            {
                var curName = templet.Name;

                // Compares IDs, but the checks below read the page's t, loaded for the same id.
                if (templet.ID == tid) // 当前模板所用的字段
                {
                    if (t.FirstIdenField == fieldName) AddRefItem(dict, curTplName, "标识字段");
                    if (t.ViewSetting.DefaultSort.SortExpression == fieldName) AddRefItem(dict, curTplName, "默认排序字段");
                    if (t.ViewSetting.ThumbSetting.ThumbFieldName == fieldName) AddRefItem(dict, curTplName, "缩略图字段");
                    if (t.UnionKeys != null && t.UnionKeys.Contains(fieldName)) AddRefItem(dict, curTplName, "组合唯一字段");
                    if (Sys.EnableEShop && t.EShop && t.PriceField == fieldName) AddRefItem(dict, curTplName, "价格字段");

                    if (t.Filters != null)
                    {
                        foreach (Filter f in t.Filters)
                            if (RefedField(f, fieldName)) AddRefItem(dict, curTplName, "过滤器：" + f.Name);
                    }

                    if (t.Operations != null)
                    {
                        foreach (Operation op in t.Operations)
                        {
                            // Message shape: a condition hit alone gives "…的操作条件", a hit in both
                            // gives "…的动作和操作条件", and an action hit alone gives just the operation
                            // name.
                            bool inAction = op.Actions.Exists(act => act.Field == fieldName),
                                inCond = RefedField(op.Condition, fieldName);
                            if (inAction || inCond)
                            {
                                var msg = "自定义操作“" + op.Name + "”";
                                if (inCond) msg += inAction ? "的动作和操作条件" : "的操作条件";
                                AddRefItem(dict, curTplName, msg);
                            }
                        }
                    }

                    if (t.SecOptions != null && RefedField(t.SecOptions.Condition, fieldName))
                        AddRefItem(dict, curTplName, "数据保护设置中的条件");
                    if (t.Validator != null && RefedField(t.Validator, fieldName))
                        AddRefItem(dict, curTplName, "数据有效性验证中的条件");

                    if (Util.Have(t.Carryovers))
                    {
                        foreach (Carryover carry in t.Carryovers)
                            if (carry.Condition != null && RefedField(carry.Condition, fieldName))
                                AddRefItem(dict, curTplName, "数据结转中的条件");
                    }

                    if (t.Search != null && t.Search.Layouts != null)
                    {
                        foreach (SearchLayout layout in t.Search.Layouts)
                            if (RefedField(layout.Filter, fieldName)) AddRefItem(dict, curTplName, "搜索版式：" + layout.Name);
                    }

                    if (t.WorkFlow != null)
                    {
                        WorkFlow flow = t.WorkFlow;
                        foreach (FlowNode node in flow.FlowNodes)
                        {
                            if (node.Nexts != null)
                            {
                                foreach (Next next in node.Nexts)
                                    if (next.FlowCondition != null && RefedField(next.FlowCondition.Filter, fieldName))
                                    {
                                        // A flow condition is reported only when its next node
                                        // still exists, since the message names both nodes.
                                        FlowNode nextNode = flow.FindNode(next.NextID);
                                        if (nextNode != null)
                                            AddRefItem(dict, curTplName, "流程中“" + node.Name + "”到“" + nextNode.Name + "”的流转条件");
                                    }
                            }

                            if (node.OnProcessed != null && node.OnProcessed.Exists(m => m.FieldName == fieldName))
                                AddRefItem(dict, curTplName, "流程中“" + node.Name + "”的事件设置");
                            if (node.AutoProcess != null && RefedField(node.AutoProcess.Condition, fieldName))
                                AddRefItem(dict, curTplName, "流程中“" + node.Name + "”的自动处理条件");
                        }
                    }

                    IList<CondFormat> cfs = t.ViewSetting.CondFormats;
                    if (cfs != null)
                    {
                        for (int i = 0; i < cfs.Count; i++)
                        {
                            CondFormat cf = cfs[i];
                            // Conditional formats are numbered from 1 in the message, e.g. index 0
                            // is reported as the 1st condition.
                            if (RefedField(cf.Condition, fieldName)) AddRefItem(dict, curTplName, "条件格式中第 " + (i + 1) + " 个条件");
                        }
                    }

                    List<Reminder> reminds = Reminds.getReminds(tid);
                    foreach (Reminder remind in reminds)
                        if (RefedField(remind.Condition, fieldName)) AddRefItem(dict, curTplName, "提醒“" + remind.Name + "”的条件设置");

                    var tp = Power.getTempletPowers(tid);
                    foreach (KeyValuePair<string, TempletPower> pair in tp)
                    {
                        // For each power entry, read and edit conditions are checked separately.
                        // The message names "浏览条件", "编辑条件" or both joined by "和".
                        bool inR = pair.Value.ReadConditions != null ? pair.Value.ReadConditions.Exists(readPower => RefedField(readPower, fieldName)) : false,
                            inE = pair.Value.EditConditions != null ? pair.Value.EditConditions.Exists(readPower => RefedField(readPower, fieldName)) : false;
                        if (inR || inE)
                        {
                            var msg = "权限中“" + pair.Key + "”的";
                            if (inR) msg += "浏览条件";
                            if (inR && inE) msg += "和";
                            if (inE) msg += "编辑条件";
                            AddRefItem(dict, curTplName, msg);
                        }
                    }

                    var dlrs = t.ViewSetting.DetailSetting.DefaultLayoutRules;
                    if (dlrs != null && dlrs.Exists(dlr => RefedField(dlr.Condition, fieldName)))
                        AddRefItem(dict, curTplName, "详情视图默认版式规则的条件设置");

                    var charts = t.ViewSetting.ChartSetting.Charts;
                    if (charts != null)
                    {
                        foreach (Chart chart in charts)
                            if (chart.FieldX == fieldName || chart.FieldY == fieldName)
                                AddRefItem(dict, curTplName, "图表“" + chart.Name + "”");
                    }

                    var reports = t.ViewSetting.ReportSetting.Reports;
                    if (reports != null)
                    {
                        foreach (Report report in reports)
                            if (report.Groups.Exists(g => g.GroupBy == fieldName)) AddRefItem(dict, curTplName, "报表“" + report.Name + "”的分组字段");
                    }
                }

                // Runs for every template, including the current one. In the current template, a
                // query, auto-complete or link counts when one of its dynamic conditions uses this
                // field as TargetField. In another template, it counts when its source template is
                // this one and it reads this field as source, sort or condition source. That hit
                // is filed under the referencing template's name.
                var fs = Fields.getFields(templet.ID, false);
                foreach (Field f in fs)
                {
                    if (f.DataType == DataType.Query && f.Query != null)
                    {
                        var q = f.Query.Value;

                        Templet qt = Templets.getTemplet(q.TempletTable);
                        // continue moves straight to the next field, so this field's formula,
                        // auto-complete and link checks are not run when its query source template
                        // is gone.
                        if (qt == null) continue;

                        if (templet.ID == tid)
                        {
                            if (q.DynConditions != null && q.DynConditions.Exists(cond => cond.TargetField == fieldName))
                            {
                                if (curName != curTplName) AddRefItem(dict, curTplName, "字段“" + f.Name + "”的查询设置");
                                else AddRefItem(dict, curTplName, "字段“" + f.Name + "”的查询设置");
                            }
                        }
                        else if (qt.ID == tid)
                        {
                            if (q.SourceField == fieldName || q.SortField == fieldName
                                || (q.DynConditions != null && q.DynConditions.Exists(cond => cond.SourceField == fieldName)))
                                AddRefItem(dict, curName, "字段“" + f.Name + "”的查询设置");
                        }
                    }

                    // Formulas store field names in brackets (saveAttributes converts ids to
                    // names), so a plain substring search for "[name]" finds references.
                    if (templet.ID == tid && f.DataType == DataType.Formula && f.Formula.IndexOf("[" + fieldName + "]") > -1)
                        AddRefItem(dict, curTplName, "字段“" + f.Name + "”的公式");


                    if (f.AutoComplete != null)
                    {
                        var a = f.AutoComplete.Value;

                        Templet qt = Templets.getTemplet(a.TempletTable);
                        // As with the query check, a missing source template skips this field's
                        // remaining link check too.
                        if (qt == null) continue;

                        if (templet.ID == tid)
                        {
                            if (a.DynConditions != null && a.DynConditions.Exists(cond => cond.TargetField == fieldName))
                            {
                                if (curName != curTplName) AddRefItem(dict, curTplName, "字段“" + f.Name + "”的输入提示设置");
                                else AddRefItem(dict, curTplName, "字段“" + f.Name + "”的输入提示设置");
                            }
                        }
                        else if (qt.ID == tid)
                        {
                            if (a.FieldName == fieldName || a.SortField == fieldName
                                || (a.DynConditions != null && a.DynConditions.Exists(cond => cond.SourceField == fieldName)))
                                AddRefItem(dict, curName, "字段“" + f.Name + "”的输入提示设置");
                        }
                    }

                    if (f.InnerLink != null)
                    {
                        var innerLink = f.InnerLink.Value;

                        Templet qt = Templets.getTemplet(innerLink.TempletTable);
                        if (qt == null) continue;

                        if (templet.ID == tid)
                        {
                            // Only a query-results link has dynamic conditions. A URL link
                            // references the field only as its argument field.
                            if (innerLink.Target == InnerLinkTarget.QueryResults && innerLink.DynConditions != null
                                && innerLink.DynConditions.Exists(cond => cond.TargetField == fieldName))
                            {
                                if (curName != curTplName) AddRefItem(dict, curTplName, "字段“" + f.Name + "”的链接设置");
                                else AddRefItem(dict, curTplName, "字段“" + f.Name + "”的链接设置");
                            }
                            if (innerLink.Target == InnerLinkTarget.Url && innerLink.ArgField == fieldName)
                            {
                                AddRefItem(dict, curTplName, "字段“" + f.Name + "”的链接设置");
                            }
                        }
                        else if (qt.ID == tid)
                        {
                            // For a link in another template pointing at this one, only a dynamic
                            // condition's SourceField counts; continue skips to the next field
                            // otherwise.
                            if (innerLink.DynConditions == null || !innerLink.DynConditions.Exists(cond => cond.SourceField == fieldName))
                                continue;
                            AddRefItem(dict, curName, "字段“" + f.Name + "”的链接设置");
                        }
                    }
                }

                if (templet.Relations != null)
                {
                    foreach (Relation r in templet.Relations)
                    {
                        Templet qt = Templets.getTemplet(r.TempletTable);
                        if (qt == null) continue;

                        // KeyField is on the parent side and ForeignKeyField on the child side.
                        // When this template is the child, the hit is filed under the child's name
                        // (qt.Name), describing the parent relation.
                        if (templet.ID == tid && r.KeyField == fieldName)
                            AddRefItem(dict, curName, "子模板《" + qt.Name + "》关系中作为关联字段");
                        if (qt.ID == tid && r.ForeignKeyField == fieldName)
                            AddRefItem(dict, qt.Name, "父模板《" + curName + "》关系中作为关联字段");
                        if (templet.ID == tid && RefedField(r.ProtectCondition, fieldName))
                            AddRefItem(dict, curName, "子模板《" + qt.Name + "》关系中锁定关联记录的条件");
                    }
                }

                if (templet.ViewSetting.UnionQueries != null)
                {
                    foreach (var uq in templet.ViewSetting.UnionQueries)
                    {
                        Templet unionTpl = Templets.getTemplet(uq.TempletTable);
                        if (unionTpl == null) continue;

                        // TargetField is on the host template. SourceField and FieldNames belong
                        // to the unioned template, which must be this one for those checks.
                        if (templet.ID == tid && uq.TargetField == fieldName)
                            AddRefItem(dict, curName, "组合《" + unionTpl.Name + "》时作为关联字段");
                        if (uq.TempletTable == t.TableName)
                        {
                            if (uq.SourceField == fieldName)
                                AddRefItem(dict, curName, "组合《" + unionTpl.Name + "》时作为关联字段");
                            if (uq.FieldNames.Contains(fieldName))
                                AddRefItem(dict, curName, "组合了该字段");
                        }
                    }
                }

                #region 聚合
                if (templet.Generators != null)
                {
                    foreach (var gen in templet.Generators)
                    {
                        // Only generators fed by this template matter. One hit per generating
                        // template is enough, hence the break.
                        if (gen.SourceTemplet != t.TableName) continue;

                        if (gen.Maps.ContainsValue(fieldName) || RefedField(gen.Condition, fieldName))
                        {
                            AddRefItem(dict, curName, "生成：用\"" + t.Name + "\"生成");
                            break;
                        }
                    }
                }
                #endregion

                var queries = templet.ViewSetting.Querys;
                if (queries != null)
                {
                    foreach (var query in queries)
                    {
                        Templet qt = Templets.getTemplet(query.TempletTable);
                        if (qt == null) continue;

                        // Custom queries follow the same two directions as query fields: target
                        // side in this template, source side when this template is the query
                        // source.
                        foreach (var cond in query.DynConditions)
                        {
                            if (templet.ID == tid && cond.TargetField == fieldName) AddRefItem(dict, curTplName, "自定义查询：" + query.Name);
                            if (qt.ID == tid && cond.SourceField == fieldName) AddRefItem(dict, curName, "自定义查询：" + query.Name);
                        }
                    }
                }
            }

            // Each template becomes a title block followed by a bullet list of its hits.
            StringBuilder sb = new StringBuilder();
            foreach (var pair in dict)
            {
                var ls = pair.Value;
                if (ls.Count > 0)
                {
                    sb.AppendLine("<div class=\"btitle\"><span>" + pair.Key + "</span></div>");
                    sb.AppendLine("<ul class=\"dot\">");
                    foreach (var item in ls)
                        sb.AppendLine("<li>" + item + "</li>");
                    sb.AppendLine("</ul>");
                }
            }

            // Reaching here with nothing found is reported by throwing the message, not by an
            // empty popup.
            if (sb.Length == 0) throw new Exception("未找到对该字段的引用！");
            divRefs.InnerHtml = sb.ToString();
            refs.Title = field.Name + " 引用";
            // The field popup is hidden before the references popup opens.
            pop.Hide();
            refs.Show();
        }

        /// <summary>
        /// Opens the field popup. curFieldId holds the field id, 0 for a new field, and the
        /// postback argument selects the mode. "viewRefs" shows references. An integer clones that
        /// field. Any other value that matches an item in dataType preselects that data type. After
        /// InitControlsByField, the title, a client script for the number format or auto-number
        /// row, and a "查看引用" button (only when editing) are set before the popup is shown.
        /// </summary>
        protected void showAttributes(object sender, EventArgs e)
        {
            int fieldid = Convert.ToInt32(curFieldId.Value);

            var arg = Request.Form[postEventArgumentID];

            if (arg == "viewRefs")
            {
                showRefs(fieldid);
                return;
            }

            bool isEdit = fieldid > 0;
            int cloneId;
            Field f;

            // Example: argument "15" clones field 15. The clone's id goes into curFieldId on the
            // server and the client, so the following save edits the clone, and the repeater is
            // refreshed to show it.
            if (int.TryParse(arg, out cloneId))
            {
                isEdit = true;

                f = Fields.getFieldById(cloneId);
                if (f == null) throw new Exception("未找到要复制的源字段！");

                f = Fields.CloneField(f);
                RptFieldsBind();
                upRpt.Update();
                curFieldId.Value = f.ID.ToString();
                pop.RegisterScript("$f('curFieldId').value = " + f.ID + ";");
            }
            else if (isEdit) f = Fields.getFieldById(fieldid);
            else f = new Field();

            if (f == null) throw new Exception("字段不存在！");

            InitControlsByField(f);


            // A matching data type item replaces the selection and controlField is called to
            // adjust the popup for that type.
            if (!string.IsNullOrEmpty(arg))
            {
                ListItem li = dataType.Items.FindByValue(arg);
                if (li != null)
                {
                    dataType.ClearSelection();
                    li.Selected = true;
                    controlField(null, null);
                }
            }
            pop.Title = isEdit ? f.Name : "添加字段";
            if (tr_numformat.Visible)
                pop.RegisterScript("cbCustomChanged();");
            else if (tr_autoNumber.Visible)
                pop.RegisterScript("switchNo();");

            pop.CustomButtonA_Text = isEdit ? "查看引用" : null;

            pop.Show();
        }

        /// <summary>
        /// Gets or creates the list for a template name, so the first hit for a template creates
        /// its entry.
        /// </summary>
        private void AddRefItem(Dictionary<string, List<string>> dict, string templetName, string item)
        {
            List<string> ls;
            if (!dict.TryGetValue(templetName, out ls))
            {
                ls = new List<string>();
                dict.Add(templetName, ls);
            }
            ls.Add(item);
        }

        /// <summary>
        /// Checks the radio within its group and then refreshes linkDiv visibility as if the user
        /// had changed it.
        /// </summary>
        private void SelectRbTarget(RadioButton rb)
        {
            CheckRadioButton(rb);
            rbTarget_Changed(null, null);
        }

        /// <summary>
        /// Fills the query panel. It lists readable templates with a "选择源" placeholder, then for a
        /// saved query restores the source, conditions, logic operators, visible rows and result
        /// mode. Any TrySetValue failure (a template, field or operator no longer offered) lands in
        /// the catch. That resets the panel to no source and alerts that the query setting is no
        /// longer valid. A new field gets the reset state directly.
        /// </summary>
        private void InitQueryControls(Field f)
        {
            List<Templet> ts = Templets.getTempletsIgnoreSecOptions(OperatePower.Read, null);
            ddlTemplets.DataSource = ts;
            ddlTemplets.DataTextField = "Name";
            ddlTemplets.DataValueField = "TableName";
            ddlTemplets.DataBind();
            ddlTemplets.Items.Insert(0, new ListItem("- 选择源 -", ""));

            if (f.ID > 0 && f.Query != null)
            {
                try
                {
                    var q = f.Query.Value;
                    TrySetValue(ddlTemplets, q.TempletTable);
                    // InitByTemplet must run after the source is selected and before the condition
                    // values are restored, because it rebinds the field lists and resets the
                    // condition controls.
                    InitByTemplet(null, null);

                    var condList = q.DynConditions;
                    // tmpCnt counts the filter as a condition, and one logic operator sits between
                    // each pair, so at least tmpCnt-1 are expected. Example: a filter plus 3
                    // dynamic conditions gives tmpCnt 4. rbl1 reads index 0, rbl2 index 1 and rbl3
                    // index 2. Without a filter, rbl2 reads index 0 and rbl3 index 1.
                    int condCnt = condList.Count, tmpCnt = condCnt;
                    rbl1.SelectedValue = "And";
                    if (!string.IsNullOrEmpty(q.Filter))
                    {
                        tmpCnt++;
                        cbCond1.Checked = true;
                        TrySetValue(ddlFilters, q.Filter);
                    }

                    if (condCnt > 0)
                    {
                        cbCond2.Checked = true;
                        TrySetValue(ddlSourceFields, condList[0].SourceField);
                        TrySetValue(ddlCondOperators, condList[0].Operator.ToString());
                        TrySetValue(ddlTargetFields, condList[0].TargetField);
                        // The "All" suffix on rbl1 encodes GroupDynConds; saveAttributes strips it
                        // again.
                        if (cbCond1.Checked && q.LogicOperators != null && q.LogicOperators.Count >= tmpCnt - 1)
                            rbl1.SelectedValue = q.LogicOperators[0].ToString() + (q.GroupDynConds ? "All" : "");
                        else rbl1.SelectedValue = "And" + (q.GroupDynConds ? "All" : "");
                    }
                    else cbCond2.Checked = false;

                    if (condCnt > 1)
                    {
                        cbCond3.Checked = true;
                        TrySetValue(ddlSourceFields3, condList[1].SourceField);
                        TrySetValue(ddlCondOperators3, condList[1].Operator.ToString());
                        TrySetValue(ddlTargetFields3, condList[1].TargetField);
                        if (q.LogicOperators != null && q.LogicOperators.Count >= tmpCnt - 1)
                            rbl2.SelectedValue = q.LogicOperators[cbCond1.Checked ? 1 : 0].ToString();
                        else rbl2.SelectedValue = "And";
                        d2.Attributes.Remove("class");
                    }
                    else d2.Attributes["class"] = "hide";

                    if (condCnt > 2)
                    {
                        cbCond4.Checked = true;
                        TrySetValue(ddlSourceFields4, condList[2].SourceField);
                        TrySetValue(ddlCondOperators4, condList[2].Operator.ToString());
                        TrySetValue(ddlTargetFields4, condList[2].TargetField);
                        if (q.LogicOperators != null && q.LogicOperators.Count >= tmpCnt - 1)
                            rbl3.SelectedValue = q.LogicOperators[cbCond1.Checked ? 2 : 1].ToString();
                        else rbl3.SelectedValue = "And";
                        d3.Attributes.Remove("class");
                    }
                    else d3.Attributes["class"] = "hide";

                    if (condCnt > 3)
                    {
                        cbCond5.Checked = true;
                        TrySetValue(ddlSourceFields5, condList[3].SourceField);
                        TrySetValue(ddlCondOperators5, condList[3].Operator.ToString());
                        TrySetValue(ddlTargetFields5, condList[3].TargetField);
                        if (q.LogicOperators != null && q.LogicOperators.Count >= tmpCnt - 1)
                            rbl4.SelectedValue = q.LogicOperators[cbCond1.Checked ? 3 : 2].ToString();
                        else rbl4.SelectedValue = "And";
                        d4.Attributes.Remove("class");
                    }
                    else d4.Attributes["class"] = "hide";

                    if (condCnt > 4)
                    {
                        cbCond6.Checked = true;
                        TrySetValue(ddlSourceFields6, condList[4].SourceField);
                        TrySetValue(ddlCondOperators6, condList[4].Operator.ToString());
                        TrySetValue(ddlTargetFields6, condList[4].TargetField);
                        if (q.LogicOperators != null && q.LogicOperators.Count >= tmpCnt - 1)
                            rbl5.SelectedValue = q.LogicOperators[cbCond1.Checked ? 4 : 3].ToString();
                        else rbl5.SelectedValue = "And";
                        d5.Attributes.Remove("class");
                    }
                    else d5.Attributes["class"] = "hide";

                    // Each add link is shown only while the row it would add is unused. Example: 2
                    // conditions show add2, add3 and add4 but hide add1.
                    add1.Attributes["class"] = condCnt < 2 ? "" : "hide";
                    add2.Attributes["class"] = condCnt < 3 ? "" : "hide";
                    add3.Attributes["class"] = condCnt < 4 ? "" : "hide";
                    add4.Attributes["class"] = condCnt < 5 ? "" : "hide";

                    rbResult1.Checked = rbResult2.Checked = rbResult3.Checked = false;

                    switch (f.Query.Value.ResultMode)
                    {
                        case QueryResultMode.Top1:
                            rbResult1.Checked = true;
                            TrySetValue(ddlResultSortFields, f.Query.Value.SortField);
                            ddlSortDirection.SelectedValue = f.Query.Value.SortDirection.ToString();
                            TrySetValue(ddlResultFields1, f.Query.Value.SourceField);
                            break;

                        // setComputeFuns runs before the function is selected because it rebuilds
                        // ddlCompute's items to suit the chosen field's type.
                        case QueryResultMode.Statistics:
                            rbResult2.Checked = true;
                            TrySetValue(ddlResultFields2, f.Query.Value.SourceField);
                            setComputeFuns(null, null);
                            TrySetValue(ddlCompute, f.Query.Value.ComputeFunction.ToString());
                            break;

                        case QueryResultMode.Count:
                            rbResult3.Checked = true;
                            break;
                    }

                }
                catch
                {
                    ddlTemplets.SelectedValue = "";
                    InitByTemplet(null, null);
                    pop.RegisterScript("winalert('该字段查询设置已失效！请重新设定。');");
                }
                return;
            }

            ddlTemplets.SelectedValue = "";
            InitByTemplet(null, null);
        }

        /// <summary>
        /// 将指定的 RadioButton 放入同名 RadioButton 组
        /// </summary>
        /// <param name="rb"></param>
        private void CheckRadioButton(RadioButton rb)
        {
            // Searches from rb's parent down, so only radios inside that subtree are updated.
            SetRadioButton(rb.Parent, rb, rb.GroupName);
        }

        /// <summary>
        /// Recurses through child controls. Every radio with the group name is checked only if it
        /// is rb itself, so exactly rb ends up checked within the subtree.
        /// </summary>
        private void SetRadioButton(Control ctl, RadioButton rb, string groupName)
        {
            foreach (Control c in ctl.Controls)
            {
                if (c is RadioButton)
                {
                    RadioButton tmp = (RadioButton)c;
                    if (tmp.GroupName == groupName)
                        tmp.Checked = tmp == rb;
                }
                else if (c.HasControls())
                    SetRadioButton(c, rb, groupName);
            }
        }

        /// <summary>
        /// 尝试在下拉列表中选择指定的值，失败时抛出异常。
        /// </summary>
        /// <param name="ddl"></param>
        /// <param name="value"></param>
        private void TrySetValue(DropDownList ddl, string value)
        {
            // Callers such as InitQueryControls rely on the exception to detect a saved value that
            // is no longer offered.
            ListItem li = ddl.Items.FindByValue(value);
            if (li != null)
            {
                ddl.SelectedValue = value;
                return;
            }

            throw new Exception("指定的Dropdownlist中不存在值为“" + value + "”的项！");
        }

        /// <summary>
        /// Rebinds the query panel for the chosen source template. It fills filters (plus an add
        /// entry for data admins), result, sort and statistics lists from the source, and target
        /// lists from this template. It then resets the conditions to a single enabled condition
        /// with "And" logic and selects a result mode that can be used. With no source selected,
        /// only a prompt is shown.
        /// </summary>
        protected void InitByTemplet(object sender, EventArgs e)
        {
            string tableName = ddlTemplets.SelectedValue;
            if (tableName != "")
            {
                queryCond.Visible = queryResult.Visible = true;
                promptMsg.Visible = false;
                Templet t = Templets.getTemplet(tableName);
                if (t == null) throw new Exception("选定的数据源模板可能已被删除！");

                #region 过滤器
                ddlFilters.DataSource = t.Filters;
                ddlFilters.DataTextField = "Name";
                ddlFilters.DataValueField = "Name";
                ddlFilters.DataBind();

                bool hasItems = ddlFilters.Items.Count > 0;
                // With no filters, a "- 无 -" placeholder keeps the list non-empty. A data admin
                // also gets "- 添加过滤器 -" with the source template id in a tid attribute.
                if (!hasItems) ddlFilters.Items.Add(new ListItem("- 无 -", ""));
                bool enUpdate = Power.EnDataAdmin(t.ID);
                if (enUpdate)
                {
                    ddlFilters.Items.Add(new ListItem("- 添加过滤器 -", "-add-"));
                    ddlFilters.Attributes["tid"] = t.ID.ToString();
                }
                // A data admin can always open the list, even to add the first filter; others only
                // when filters exist.
                ddlFilters.Enabled = enUpdate ? true : hasItems;
                Util.LimitDdlWidth(ddlFilters, 275);
                #endregion

                List<Field> fs = Fields.getFields(t.ID, false);

                // Keeps the field being edited out of its own query lists. On Access, text fields
                // are offered only when their real length is between 1 and 255.
                int curfid = int.Parse(curFieldId.Value);
                List<Field> ls = fs.FindAll(f =>
                    {
                        if (f.ID == curfid || f.DataType == DataType.Signature) return false;
                        if (Sys.IsAccess)
                        {
                            var tempField = Fields.getRealField(f);

                            if (tempField.DataType == DataType.Text) return tempField.ContentLen <= 255 && tempField.ContentLen >= 1;
                            else return true;
                        }
                        return true;
                    });
                // ddlResultFields1 is bound before the RemoveAll below. DataBind copies the items,
                // so that list keeps the file, photo and rich text fields the later lists drop.
                BindDdls(ls, false, true, ddlResultFields1);
                ls.RemoveAll(f =>
                    {
                        try
                        {
                            var tempField = Fields.getRealField(f);

                            return tempField.DataType == DataType.File || tempField.DataType == DataType.Photo
                                || tempField.DataType == DataType.Text && tempField.EnEditor;
                        }
                        catch { return true; }
                    });
                BindDdls(ls, false, true, ddlSourceFields, ddlSourceFields3, ddlSourceFields4,
                        ddlSourceFields5, ddlSourceFields6, ddlResultSortFields);
                // Sorting defaults to the last-modified attribute when that item exists.
                Util.TrySetListValue(ddlResultSortFields, BaseAttribute.LastModified.ToString());
                // Statistics need a DateTime or Decimal source field, and up is shown only when
                // such fields exist.
                ls = fs.FindAll(f => f.ID != curfid && Util.Is(Fields.getDbtype(f), System.Data.DbType.DateTime, System.Data.DbType.Decimal));
                BindDdls(ls, false, false, ddlResultFields2);

                #region 过滤用源字段
                // Target fields come from this template (tid), not the source template.
                fs = Fields.getFields(tid, false);
                fs.RemoveAll(f => f.IsFilePhoto || f.IsRichText || f.DataType == DataType.Signature || f.ID == curfid);
                BindDdls(fs, false, true, ddlTargetFields, ddlTargetFields3, ddlTargetFields4, ddlTargetFields5, ddlTargetFields6);
                #endregion

                cbCond1.Enabled = hasItems;
                // All four take the current Enabled state of both field lists combined with AND.
                // Conditions 3–6 follow condition 2.
                cbCond2.Enabled =
                    ddlCondOperators.Enabled = ddlSourceFields.Enabled = ddlTargetFields.Enabled = ddlSourceFields.Enabled
                    && ddlTargetFields.Enabled;
                cbCond3.Enabled = cbCond4.Enabled = cbCond5.Enabled = cbCond6.Enabled = cbCond2.Enabled;
                rbResult1.Enabled = ddlSortDirection.Enabled = ddlResultFields1.Enabled;
                up.Visible = ddlResultFields2.Items.Count > 0;
                cbCond1.Checked = false;
                cbCond2.Checked = cbCond2.Enabled;
                cbCond3.Checked =
                    cbCond4.Checked =
                    cbCond5.Checked =
                    cbCond6.Checked = false;

                rbl1.SelectedValue = rbl2.SelectedValue = rbl3.SelectedValue = rbl4.SelectedValue = rbl5.SelectedValue = "And";

                foreach (DropDownList ddl in new DropDownList[] { ddlCondOperators,ddlCondOperators3,
                    ddlCondOperators4, ddlCondOperators5, ddlCondOperators6 })
                {
                    ddl.SelectedIndex = 0;
                }

                foreach (HtmlGenericControl div in new HtmlGenericControl[] { d2, d3, d4, d5 })
                {
                    div.Attributes["class"] = "hide";
                }

                foreach (HtmlAnchor anchor in new HtmlAnchor[] { add1, add2, add3, add4 })
                {
                    anchor.Attributes["class"] = "";
                }

                // Top1 is the default. If its radio is disabled, count mode is chosen instead.
                CheckRadioButton(rbResult1);
                if (rbResult2.Checked && !rbResult2.Enabled)
                    CheckRadioButton(rbResult1);
                if (rbResult1.Checked && !rbResult1.Enabled)
                    CheckRadioButton(rbResult3);
            }
            else
            {
                queryCond.Visible = queryResult.Visible = false;
                promptMsg.Visible = true;
            }
        }

        /// <summary>
        /// Binds the given fields to each dropdown by Name and FieldName. First it moves one field
        /// to the front: the first AutoNumber field, else the first required plain text field that
        /// allows repeats and has a length of 1–255. The move changes the caller's list. Optionally
        /// the base attributes are appended. Widths are limited to 145, and optionally an empty
        /// "[此字段]" item is inserted first and selected.
        /// </summary>
        private void BindDdls(List<Field> fields, bool addEmptyItem, bool appendAttrs, params DropDownList[] ddls)
        {
            Field f = fields.Find(field => field.DataType == DataType.AutoNumber);
            if (f == null) f = fields.Find(field => field.DataType == DataType.Text && field.AllowRepeat && !field.AllowNull && !field.EnEditor && field.ContentLen > 0 && field.ContentLen < 256);
            if (f != null)
            {
                fields.Remove(f);
                fields.Insert(0, f);
            }

            foreach (DropDownList ddl in ddls)
            {
                ddl.DataSource = fields;
                ddl.DataTextField = "Name";
                ddl.DataValueField = "FieldName";
                ddl.DataBind();

                if (appendAttrs)
                    foreach (BaseAttribute attribute in (BaseAttribute[])Enum.GetValues(typeof(BaseAttribute)))
                        ddl.Items.Add(new ListItem(Fields.getBaseAttrName(attribute), attribute.ToString()));

                Util.LimitDdlWidth(ddl, 145);
                if (addEmptyItem)
                {
                    ddl.Items.Insert(0, new ListItem("[此字段]", ""));
                    ddl.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Serves both the query panel and the auto-complete panel. The sender picks the source
        /// template list, the field list and the function list; a null sender, as from
        /// InitQueryControls, means the query panel. A field not found leaves only "count",
        /// disabled. A Decimal field gets the full function list minus 表达式. A DateTime field gets
        /// earliest and latest date. Other types leave the list unchanged.
        /// </summary>
        protected void setComputeFuns(object sender, EventArgs e)
        {
            string tableName = sender == ddlResultFields2_Ac ? acTemplets.SelectedValue : ddlTemplets.SelectedValue;
            Templet t = Templets.getTemplet(tableName);
            if (t == null) return;

            string fieldName = sender == ddlResultFields2_Ac ? ddlResultFields2_Ac.SelectedValue : ddlResultFields2.SelectedValue;
            Field f = Fields.getField(t.ID, fieldName);

            DropDownList ddl = sender == ddlResultFields2_Ac ? ddlCompute_Ac : ddlCompute;

            ddl.Enabled = f != null;

            if (f == null)
            {
                ddl.Items.Clear();
                ddl.Items.Add(new ListItem(ui.getComputeFuncsText(ComputeFunction.count), ComputeFunction.count.ToString()));
                return;
            }

            System.Data.DbType type = Fields.getDbtype(f);
            switch (type)
            {
                case System.Data.DbType.Decimal:
                    ui.BindComputeFuncsList(ddl);
                    ListItem li = ddl.Items.FindByValue(ComputeFunction.表达式.ToString());
                    if (li != null) ddl.Items.Remove(li);
                    break;

                case System.Data.DbType.DateTime:
                    ddl.Items.Clear();
                    ddl.Items.Add(new ListItem(ui.getComputeFuncsText(ComputeFunction.EarliestDate), ComputeFunction.EarliestDate.ToString()));
                    ddl.Items.Add(new ListItem(ui.getComputeFuncsText(ComputeFunction.LatestDate), ComputeFunction.LatestDate.ToString()));
                    break;
            }
        }

        /// <summary>
        /// Fills the formula helper list with fields of this template as "[id] name". It omits the
        /// field being edited and any Decimal formula field that already refers back to it, then
        /// adds the base attributes. Inserted references therefore use ids, which saveAttributes
        /// rewrites to "[fieldname]". For a new field the id is 0, so CheckLoopRef removes nothing.
        /// </summary>
        private void BindComputableItems()
        {
            computableItems.Items.Clear();

            var fields = Fields.getFields(tid, false);

            fields.RemoveAll(field =>
            {
                if (field.ID.ToString() == curFieldId.Value)
                    return true;
                if (field.DataType == DataType.Formula && Fields.getDbtype(field) == System.Data.DbType.Decimal)
                {
                    if (CheckLoopRef(int.Parse(curFieldId.Value), field))
                        return true;
                    else
                        return false;
                }
                return false;
            });
            fields.ForEach(field =>
                {
                    ListItem li = new ListItem("[" + field.ID + "] " + field.Name, field.ID.ToString());
                    computableItems.Items.Add(li);
                });

            foreach (BaseAttribute attr in (BaseAttribute[])Enum.GetValues(typeof(BaseAttribute)))
            {
                ListItem li = new ListItem("[" + attr.ToString() + "] " + Fields.getBaseAttrName(attr), attr.ToString());
                computableItems.Items.Add(li);
            }

            computableItems.Items.Insert(0, new ListItem("-引用字段-", ""));
            Util.LimitDdlWidth(computableItems, 95);
            computableItems.Attributes["onchange"] = symbol.Attributes["onchange"] = "helperListChanged(this);";
        }

        /// <summary>
        /// Looks up each "[name]" in the formula within templetid and checks those fields for a
        /// path back to fid. Names with no field yield null, which CheckLoopRef skips. Example:
        /// editing field 5 with formula "[A]+[B]", where B is a formula "[C]*2" and C has id 5,
        /// gives true.
        /// </summary>
        private bool HasLoopRef(int fid, int templetid, string strFormula)
        {
            MatchCollection mc = Regex.Matches(strFormula, @"\[(?<fn>\w+)\]");
            List<Field> fs = new List<Field>(mc.Count);

            foreach (Match m in mc)
            {
                Field f = Fields.getField(templetid, m.Groups["fn"].Value);
                fs.Add(f);
            }
            return CheckLoopRef(fid, fs.ToArray());
        }

        /// <summary>
        /// Gathers every field a query reads: the result field (plus the sort field for Top1), the
        /// named filter's condition fields, each dynamic condition's source field in the source
        /// template, and its target field in hostid. Count mode adds no result field. A missing
        /// source template means no loop.
        /// </summary>
        private bool HasLoopRef(int fid, int hostid, Query q)
        {
            Templet qt = Templets.getTemplet(q.TempletTable);
            if (qt == null) return false;

            List<Field> fs = new List<Field>();
            switch (q.ResultMode)
            {
                case QueryResultMode.Top1:
                    fs.Add(Fields.getField(qt.ID, q.SourceField));
                    fs.Add(Fields.getField(qt.ID, q.SortField));
                    break;
                case QueryResultMode.Statistics:
                    fs.Add(Fields.getField(qt.ID, q.SourceField));
                    break;
            }
            if (!string.IsNullOrEmpty(q.Filter))
            {
                Filter filter = qt.Filters.Find(item => item.Name == q.Filter);
                if (filter != null)
                {
                    foreach (FilterCondition cond in filter.Filters)
                        fs.Add(Fields.getField(qt.ID, cond.FieldName));
                }
            }
            if (q.DynConditions != null)
            {
                foreach (DynCondition cond in q.DynConditions)
                {
                    fs.Add(Fields.getField(qt.ID, cond.SourceField));
                    fs.Add(Fields.getField(hostid, cond.TargetField));
                }
            }
            return CheckLoopRef(fid, fs.ToArray());
        }

        /// <summary>
        /// Depth-first search: true when any field, or any formula or query it depends on, is field
        /// fid. fid 0 is a field not yet saved, which nothing can reference, so it returns false at
        /// once.
        /// </summary>
        private bool CheckLoopRef(int fid, params Field[] fields)
        {
            if (fid == 0) return false;
            foreach (Field field in fields)
            {
                if (field == null) continue;
                if (field.ID == fid) return true;

                if (field.DataType == DataType.Formula &&
                    HasLoopRef(fid, field.TempletId, field.Formula)) return true;

                if (field.DataType == DataType.Query &&
                    HasLoopRef(fid, field.TempletId, field.Query.Value)) return true;
            }
            return false;
        }

        /// <summary>
        /// Selects the value if offered. Otherwise it inserts a "-未选择-" empty item (only once,
        /// found by its text) and selects it.
        /// </summary>
        private void setSelectedItem(DropDownList ddl, string value)
        {
            ListItem li = ddl.Items.FindByValue(value);

            if (li != null)
            {
                ddl.ClearSelection();
                li.Selected = true;
                return;
            }

            ListItem emptyItem = new ListItem("-未选择-", "");
            if (ddl.Items.FindByText(emptyItem.Text) == null)
                ddl.Items.Insert(0, emptyItem);
            ddl.SelectedValue = "";
        }

        protected void rbTarget_Changed(object sender, EventArgs e)
        {
            // The link condition area applies only to the query-results target.
            linkDiv.Visible = rbTarget1.Checked;
        }

        /// <summary>
        /// Rebinds the link panel for the chosen target template. It fills the filters like
        /// InitByTemplet and resets all link conditions to unchecked with "And" logic and rows 2–4
        /// hidden. Source fields are limited to DateTime, Decimal and String types, without file,
        /// photo or rich text fields.
        /// </summary>
        protected void ddlLinkTemplets_Changed(object sender, EventArgs e)
        {
            Templet t = Templets.getTemplet(ddlLinkTemplets.SelectedValue);

            ddlFilters_Link.DataSource = t.Filters;
            ddlFilters_Link.DataTextField = "Name";
            ddlFilters_Link.DataValueField = "Name";
            ddlFilters_Link.DataBind();

            bool hasItems = ddlFilters_Link.Items.Count > 0;
            if (!hasItems) ddlFilters_Link.Items.Add(new ListItem("- 无 -", ""));
            bool enUpdate = Power.EnDataAdmin(t.ID);
            if (enUpdate)
            {
                ddlFilters_Link.Items.Add(new ListItem("-添加过滤器-", "-add-"));
                ddlFilters_Link.Attributes["tid"] = t.ID.ToString();
            }
            ddlFilters_Link.Enabled = enUpdate ? true : hasItems;
            Util.LimitDdlWidth(ddlFilters_Link, 275);

            cond1.Enabled = hasItems;
            cond1.Checked = false;
            cond2.Checked = false; //sender是linkTo时会出现触发cond1的事件
            cond3.Checked = false;
            cond4.Checked = false;
            cond5.Checked = false;
            rbl_1.SelectedValue = "And";
            rbl_2.SelectedValue = "And";
            rbl_3.SelectedValue = "And";
            rbl_4.SelectedValue = "And";
            operators.SelectedIndex = 0;
            operators3.SelectedIndex = 0;
            operators4.SelectedIndex = 0;
            operators5.SelectedIndex = 0;
            c2.Attributes["class"] = "hide";
            c3.Attributes["class"] = "hide";
            c4.Attributes["class"] = "hide";
            add_1.Attributes["class"] = "";
            add_2.Attributes["class"] = "";
            add_3.Attributes["class"] = "";

            var fs = Fields.getFields(t.ID, false);
            fs.RemoveAll(f => f.IsFilePhoto || f.IsRichText || !Util.Is(Fields.getDbtype(f), System.Data.DbType.DateTime, System.Data.DbType.Decimal, System.Data.DbType.String));
            BindDdls(fs, false, true, ddlSrcFields, ddlSrcFields3, ddlSrcFields4, ddlSrcFields5);
        }

        /// <summary>
        /// Rebinds the auto-complete panel for the chosen source template. It fills the filters,
        /// resets conditions 1–6 and their logic, and binds source fields (DateTime, Decimal or
        /// String, not file, photo, rich text or single list), target fields from this template,
        /// sort and result fields, and statistics fields. Top1 is selected, and the client
        /// condition layout is reapplied.
        /// </summary>
        protected void FillAcFields(object sender, EventArgs e)
        {
            Templet t = Templets.getTemplet(acTemplets.SelectedValue);
            if (t == null) return;

            #region 过滤器
            var fs = Fields.getFields(t.ID, false);

            ddlFilters_Ac.DataSource = t.Filters;
            ddlFilters_Ac.DataTextField = "Name";
            ddlFilters_Ac.DataValueField = "Name";
            ddlFilters_Ac.DataBind();

            bool hasItems = ddlFilters_Ac.Items.Count > 0;
            if (!hasItems) ddlFilters_Ac.Items.Add(new ListItem("- 无 -", ""));
            bool enUpdate = Power.EnDataAdmin(t.ID);
            if (enUpdate)
            {
                ddlFilters_Ac.Items.Add(new ListItem("-添加过滤器-", "-add-"));
                ddlFilters_Ac.Attributes["tid"] = t.ID.ToString();
            }
            ddlFilters_Ac.Enabled = enUpdate ? true : hasItems;
            Util.LimitDdlWidth(ddlFilters_Ac, 275);
            #endregion

            acCond1.Enabled = hasItems;
            foreach (CheckBox cb in new CheckBox[] { acCond1, acCond2, acCond3, acCond4, acCond5, acCond6 })
                cb.Checked = false;
            foreach (RadioButtonList rbl in new RadioButtonList[] { ac_rbl_1, ac_rbl_2, ac_rbl_3, ac_rbl_4, ac_rbl_5 })
                rbl.SelectedValue = "And";
            foreach (DropDownList ddl in new DropDownList[] { ac_operators, ac_operators3,
                   ac_operators4, ac_operators5,ac_operators6 })
                ddl.SelectedIndex = 0;
            ac_c2.Attributes["class"] = "hide";
            ac_c3.Attributes["class"] = "hide";
            ac_c4.Attributes["class"] = "hide";
            ac_c5.Attributes["class"] = "hide";
            ac_add_1.Attributes.Remove("class");
            ac_add_2.Attributes.Remove("class");
            ac_add_3.Attributes.Remove("class");
            ac_add_4.Attributes.Remove("class");

            BindDdls(fs.FindAll(f =>
                        Util.Is(Fields.getDbtype(f), System.Data.DbType.DateTime, System.Data.DbType.Decimal, System.Data.DbType.String)
                        &&
                        !f.IsFilePhoto && !f.IsRichText && f.DataType != DataType.SingleList), false, true, ddlSrcFields_Ac,
                ddlSrcFields3_Ac, ddlSrcFields4_Ac, ddlSrcFields5_Ac, ddlSrcFields6_Ac);

            var ls = Fields.getFields(tid, false);
            ls.RemoveAll(f => f.IsFilePhoto || f.IsRichText || f.DataType == DataType.Signature);
            BindDdls(ls, false, true, ddlTarFields_Ac, ddlTarFields3_Ac, ddlTarFields4_Ac, ddlTarFields5_Ac, ddlTarFields6_Ac);

            // The identifying field is moved to the front, but BindDdls then moves its own pick
            // (an AutoNumber field or short plain text field) to index 0, so the identifying field
            // stays first only when that pick is absent or is the identifying field itself.
            var fsSort = fs.FindAll(f =>
                f.DataType != DataType.SingleList && f.DataType != DataType.MultipleList);
            Field idenField = fsSort.Find(f => f.FieldName == t.FirstIdenField);
            if (idenField != null && fsSort.Remove(idenField))
                fsSort.Insert(0, idenField);
            BindDdls(fsSort, false, true, ddlResultSortFields_Ac, ddlResultFields1_Ac);
            Util.TrySetListValue(ddlResultSortFields_Ac, BaseAttribute.LastModified.ToString());
            // Fields whose DbType cannot be determined are left out of the statistics list.
            fs = fs.FindAll(f =>
                {
                    try
                    {
                        return Util.Is(Fields.getDbtype(f), System.Data.DbType.DateTime, System.Data.DbType.Decimal);
                    }
                    catch { return false; }
                });
            BindDdls(fs, false, false, ddlResultFields2_Ac);
            divFuns.Visible = ddlResultFields2_Ac.Items.Count > 0;
            rbResult1_Ac.Checked = true;
            pop.RegisterScript("setCondlogic('#acConds');");
        }

        /// <summary>
        /// linkTo and cbLinkTo mirror each other; the sender decides which one's state wins.
        /// Turning the link on reloads the link panel. The pop help appears only when linkTo
        /// started it, and tryFitParent runs either way.
        /// </summary>
        protected void linkTo_changed(object sender, EventArgs e)
        {
            bool linktoIsChecked;
            if (sender == cbLinkTo)
                linktoIsChecked = cbLinkTo.Checked;
            else linktoIsChecked = linkTo.Checked;
            linkTo.Checked = linktoIsChecked;
            cbLinkTo.Checked = linktoIsChecked;
            if (linktoIsChecked)
            {
                ddlLinkTemplets_Changed(null, null);

                if (sender == linkTo && ui.AllowPopHelp("innerlink"))
                    pop.RegisterScript("ShowPopHelp('innerlink', 0);");
            }
            pop.RegisterScript("tryFitParent();");
        }

        /// <summary>
        /// Saves the popup into a field. It reads the common settings, validates and reads the
        /// type-specific settings, then the link and auto-complete settings and the flags, and
        /// stores the result. On an empty template it simply adds or updates. With existing
        /// records, a new field's values are rebuilt or filled with the default, and conversion to
        /// auto-number may clear data. It ends by logging, fixing the identifying field and
        /// thumbnail, and rebinding the lists.
        /// </summary>
        protected void saveAttributes(object sender, EventArgs e)
        {
            int fid = int.Parse(curFieldId.Value);
            // A new field starts empty. An existing one is edited as a full copy, so comparisons
            // with the stored settings, such as the formula check below, still see the old values
            // until Fields.Update.
            Field field = fid == 0 ? new Field() : Util.FullClone(Fields.getFieldById(fid));
            if (field == null) throw new Exception("该字段已被删除！");

            string name = itemName.Text.Trim();
            // A rename that only changes letter case keeps the typed name; any other rename goes
            // through Fields.checkName for this template.
            if (field.Name != name)
            {
                if (!field.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
                    name = Fields.checkName(name, t.ID);
                field.Name = name;
            }

            field.DataType = (DataType)Enum.Parse(typeof(DataType), dataType.SelectedValue);
            field.EnEditor = enEditor.Checked;
            field.SecLevel = Convert.ToByte(secLevel.SelectedValue);

            // Filtered once here; the type cases below may still replace it before it is stored.
            string strDefVal = Util.commFilter(defaultVal.Text.Trim());

            switch (field.DataType)
            {
                case DataType.Text:
                    // An empty length means 0, shown as no limit by getDesc. Example: length 10
                    // with default "hello world!" (12 characters) throws, unless the default
                    // matches Regs.CondVar.
                    int len = 0;
                    if (!string.IsNullOrEmpty(contentLen.Text))
                        if (!int.TryParse(contentLen.Text, out len) || len < 0)
                            throw new Exception("内容长度应设置为不小于0的整数！");

                    if (len > 0 && strDefVal.Length > len && !Regs.CondVar.IsMatch(strDefVal))
                        throw new Exception("默认值长度超过了字段的内容长度限制！");
                    field.ContentLen = len;
                    field.Regex = tbReg.Text.Trim();
                    break;

                case DataType.Numeric:
                    if (strDefVal != "" && !Util.IsNumeric(strDefVal))
                        throw new Exception("所设置的默认值与选定的数据类型不匹配！");
                    field.NumberFormat = MakeNumberFormat();
                    field.Regex = tbReg.Text.Trim();
                    break;

                case DataType.DateTime:
                    field.DateTimeType = (DateTimeType)Enum.Parse(typeof(DateTimeType), ddlDateTimeType.SelectedValue);
                    // A default is accepted if empty, a date, or a Regs.Now match. Text containing
                    // "(" is tried as a date function through Data.getDefaultValue, whose error is
                    // passed on in the message. Anything else is a type mismatch.
                    if (strDefVal != "" && !Util.IsDateTime(strDefVal) && !Regs.Now.IsMatch(strDefVal))
                        if (strDefVal.Contains("("))
                        {
                            try
                            {
                                Data.getDefaultValue(new Field { DataType = DataType.DateTime, DefaultVal = strDefVal });
                            }
                            catch (Exception ex)
                            {
                                throw new Exception("您似乎使用了日期函数作为默认值，但是：" + ex.Message);
                            }
                        }
                        else
                            throw new Exception("所设置的默认值与选定的数据类型不匹配！");
                    break;

                case DataType.SingleList:
                    // readOptions applies the client's drag order. The default must be one of the
                    // options or a Regs.CondVar match, and enTag is stored in EnEditor for list
                    // fields.
                    field.Options = readOptions(options);
                    if (!Regs.CondVar.IsMatch(strDefVal) && strDefVal != ""
                        && !field.Options.Contains(strDefVal)) throw new Exception("所设置的默认值不在选项之内！");
                    if (field.Options.Count < 1) throw new Exception("单选或多选列表类型字段至少需要一个选项！");
                    field.EnEditor = enTag.Checked;
                    break;

                case DataType.MultipleList:
                    field.Options = readOptions(options);

                    // A multi-list default may be a single option or options joined by "|", with
                    // empty pieces ignored. Example: options A, B, C accept "A|B" but reject
                    // "A|D".
                    if (strDefVal != "" && !Regs.CondVar.IsMatch(strDefVal) && !field.Options.Contains(strDefVal))
                    {
                        foreach (string s in strDefVal.Split('|'))
                            if (s != "" && !field.Options.Contains(s))
                                throw new Exception("所设置的默认值不在选项之内！");
                    }

                    if (field.Options.Count < 1) throw new Exception("必须为列表类型的字段至少设置一个选项！");
                    field.EnEditor = enTag.Checked;
                    break;

                case DataType.YesNo:
                    bool defVal;
                    if (strDefVal != "" && !Util.TryParseBool(strDefVal, out defVal))
                        throw new Exception("所设置的默认值与选定的数据类型不匹配！");
                    // An empty yes/no default is stored as "否".
                    if (strDefVal == "") strDefVal = "否";
                    break;

                case DataType.Photo:
                case DataType.File:
                    strDefVal = "";
                    break;

                case DataType.Formula:
                    var formula = this.formula.Text.Trim();

                    if (formula == "") throw new Exception("请输入该字段的计算公式！");

                    // Rejects the words select, insert, delete or update unless the formula also
                    // contains one of them right after "=", or one followed by ".aspx"; the tests
                    // look at the whole formula, not at each match.
                    if (Regex.IsMatch(formula, @"\b(select|insert|delete|update)\b", RegexOptions.IgnoreCase)
                        && !Regex.IsMatch(formula, @"=(select|insert|delete|update)\b", RegexOptions.IgnoreCase)
                        && !Regex.IsMatch(formula, @"\b(select|insert|delete|update)\.aspx", RegexOptions.IgnoreCase))
                        throw new Exception("公式中输入了不被允许的SQL关键字！");

                    // Converts helper-list ids to names. Example: "[12]+[13]" becomes
                    // "[Price]+[Qty]" when fields 12 and 13 are named Price and Qty. The loop
                    // check below then reads names.
                    var ms = Regex.Matches(formula, @"\[\d+\]");
                    foreach (Match m in ms)
                        formula = formula.Replace(m.Value, "[" + Fields.getFieldNameByID(int.Parse(m.Value.Trim('[', ']'))) + "]");

                    // Checked only for a saved field whose formula changed, comparing with the
                    // copy's old formula.
                    if (fid > 0 && field.Formula != formula && HasLoopRef(fid, tid, formula))
                        throw new Exception("公式存在循环引用！");

                    field.Formula = formula;

                    DbType dbType;
                    // The value type is parsed case-insensitively into the DbType stored in
                    // Argument, which getDesc casts back to pick the type icon.
                    dbType = (DbType)Enum.Parse(typeof(DbType), ddlValueType.SelectedValue, true);
                    field.Argument = dbType;
                    if (dbType == DbType.Decimal)
                    {
                        field.NumberFormat = MakeNumberFormat();
                    }
                    else if (dbType == DbType.DateTime)
                    {
                        field.DateTimeType = (DateTimeType)Enum.Parse(typeof(DateTimeType), ddlDateTimeType.SelectedValue);
                    }
                    break;

                case DataType.Query:
                    // Builds the query from the panel. Both source and target field are required
                    // for every checked condition, and CheckTypeMatch compares their types. The
                    // source template is looked up before the emptiness check, and its id is used
                    // by CheckTypeMatch.
                    var q = new Query
                    {
                        DynConditions = new List<DynCondition>(4),
                        LogicOperators = new List<LogicOperator>(4),
                        TempletTable = ddlTemplets.SelectedValue
                    };
                    Templet qt = Templets.getTemplet(q.TempletTable);
                    if (string.IsNullOrEmpty(q.TempletTable)) throw new Exception("查询设置无效！");
                    if (cbCond1.Checked)
                    {
                        q.Filter = ddlFilters.SelectedValue;
                        if (string.IsNullOrEmpty(q.Filter)) throw new Exception("查询条件设置无效！");
                    }

                    if (cbCond2.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSourceFields.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators.SelectedValue);
                        cond.TargetField = ddlTargetFields.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField) || string.IsNullOrEmpty(cond.TargetField))
                            throw new Exception("查询条件设置无效！");
                        CheckTypeMatch(cond, qt.ID, field);
                        q.DynConditions.Add(cond);
                        if (cbCond1.Checked)
                        {
                            var typeName = rbl1.SelectedValue;
                            // "All" marks grouped dynamic conditions. Example: "OrAll" is stored
                            // as LogicOperator Or with GroupDynConds true.
                            if (typeName.EndsWith("All")) { typeName = Util.TrimEnd(typeName, "All"); q.GroupDynConds = true; }
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), typeName);
                            q.LogicOperators.Add(lo);
                        }
                    }
                    if (cbCond3.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSourceFields3.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators3.SelectedValue);
                        cond.TargetField = ddlTargetFields3.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField) || string.IsNullOrEmpty(cond.TargetField))
                            throw new Exception("查询条件设置无效！");
                        CheckTypeMatch(cond, qt.ID, field);
                        q.DynConditions.Add(cond);
                        // cond was added just above, so Count is at least one here and every
                        // checked condition from the third onward appends its logic operator.
                        if (cbCond1.Checked || q.DynConditions.Count > 0)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl2.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }
                    if (cbCond4.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSourceFields4.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators4.SelectedValue);
                        cond.TargetField = ddlTargetFields4.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField) || string.IsNullOrEmpty(cond.TargetField))
                            throw new Exception("查询条件设置无效！");
                        CheckTypeMatch(cond, qt.ID, field);
                        q.DynConditions.Add(cond);
                        if (cbCond1.Checked || q.DynConditions.Count > 0)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl3.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }
                    if (cbCond5.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSourceFields5.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators5.SelectedValue);
                        cond.TargetField = ddlTargetFields5.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField) || string.IsNullOrEmpty(cond.TargetField))
                            throw new Exception("查询条件设置无效！");
                        CheckTypeMatch(cond, qt.ID, field);
                        q.DynConditions.Add(cond);
                        if (cbCond1.Checked || q.DynConditions.Count > 0)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl4.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }
                    if (cbCond6.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSourceFields6.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators6.SelectedValue);
                        cond.TargetField = ddlTargetFields6.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField) || string.IsNullOrEmpty(cond.TargetField))
                            throw new Exception("查询条件设置无效！");
                        CheckTypeMatch(cond, qt.ID, field);
                        q.DynConditions.Add(cond);
                        if (cbCond1.Checked || q.DynConditions.Count > 0)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl5.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }

                    // Conditions must start from the second row; any later row without it is
                    // rejected.
                    if (q.DynConditions.Count > 0 && !cbCond2.Checked) throw new Exception("请按顺序设置查询条件！");

                    if (rbResult1.Checked)
                    {
                        q.ResultMode = QueryResultMode.Top1;
                        q.SortField = ddlResultSortFields.SelectedValue;
                        q.SortDirection = (System.Web.UI.WebControls.SortDirection)
                            Enum.Parse(typeof(System.Web.UI.WebControls.SortDirection), ddlSortDirection.SelectedValue);
                        q.SourceField = ddlResultFields1.SelectedValue;
                    }
                    else if (rbResult3.Checked)
                    {
                        q.ResultMode = QueryResultMode.Count;
                    }
                    else
                    {
                        // Reached when neither Top1 nor count is checked; statistics are refused
                        // when their radio is disabled.
                        if (!rbResult2.Enabled) throw new Exception("查询结果设置无效！");
                        q.ResultMode = QueryResultMode.Statistics;
                        q.SourceField = ddlResultFields2.SelectedValue;
                        q.ComputeFunction = (ComputeFunction)
                            Enum.Parse(typeof(ComputeFunction), ddlCompute.SelectedValue);
                    }

                    if (string.IsNullOrEmpty(q.SourceField) && q.ResultMode != QueryResultMode.Count)
                        throw new Exception("查询结果设置无效！");

                    // For a saved field, the query must not read this field directly or through
                    // formulas and other queries.
                    if (fid > 0 && HasLoopRef(fid, tid, q)) throw new Exception("查询存在循环引用！");
                    field.Query = q;
                    break;

                case DataType.AutoNumber:
                    var rule = new AutoNumberRule();
                    if (cbPrefix.Checked)
                    {
                        string s = tbPrefix.Text.Trim();
                        if (s == "") throw new Exception("请输入有效的前缀字符！");
                        rule.Prefix = s;
                    }

                    rule.RandomString = cbRandom.Checked;

                    if (cbSuffix.Checked)
                    {
                        string s = tbSuffix.Text.Trim();
                        if (s == "") throw new Exception("请输入有效的后缀字符！");
                        rule.Suffix = s;
                    }

                    // The time format is validated by formatting the current time with it; any
                    // exception becomes the invalid-format message.
                    if (cbTime.Checked)
                    {
                        string s = tbTime.Text.Trim();
                        if (s == "") throw new Exception("请输入有效的时间格式字符！");

                        try
                        {
                            DateTime.Now.ToString(s);
                        }
                        catch { throw new Exception("您输入了无效的时间格式字符！"); }

                        rule.TimeFormat = s;
                    }
                    else rule.TimeFormat = null;

                    if (cbSerial.Checked)
                    {
                        byte digit;
                        // The digit count must be a byte of at least 1. SerialDigit 0 stands for
                        // no serial part.
                        if (!byte.TryParse(tbSerial.Text.Trim(), out digit) || digit < 1)
                            throw new Exception("请输入有效的顺序号位数（1～15）！");
                        rule.SerialDigit = digit;

                        int ini, step;
                        if (!int.TryParse(tbInitValue.Text.Trim(), out ini))
                            throw new Exception("请输入有效的顺序号初始值！");
                        rule.SerialInitValue = ini;

                        if (!int.TryParse(tbStep.Text.Trim(), out step))
                            throw new Exception("请输入有效的顺序号递增值！");
                        rule.StepValue = step;

                        rule.NumberPeriod = (NumberPeriod)Enum.Parse(typeof(NumberPeriod), ddlLoop.SelectedValue);
                    }
                    else rule.SerialDigit = 0;

                    string msg = rule.CheckValid();
                    if (!string.IsNullOrEmpty(msg)) throw new Exception("编号组成设置无效：" + msg);

                    field.AutoNumberRule = rule;
                    break;

                case DataType.SpecialText:
                    // For special text, the postback argument carries the executor as JSON; the
                    // same argument carries option order for list fields.
                    string tmpStr = Request.Form[postEventArgumentID];
                    Executor exec = Util.ParseJson<Executor>(tmpStr, false);
                    if (exec != null)
                    {
                        bool emptyUser = exec.Users == null || exec.Users.Count == 0,
                            emptyRole = exec.Roles == null || exec.Roles.Count == 0,
                            emptyUnit = exec.Units == null || exec.Units.Count == 0;
                        // An executor with no users, roles or units is kept only when it excludes
                        // specified users with a non-empty list. It then becomes an assigned
                        // executor for those users; otherwise it is dropped.
                        if (emptyUser && emptyRole && emptyUnit)
                        {
                            if (exec.Excluded == RelatedUser.SpecifiedUser && exec.ExcludeAssigned != null && exec.ExcludeAssigned.Count > 0)
                            {
                                exec = new Executor
                                {
                                    ExecutorMode = ExecutorMode.Assigned,
                                    Users = exec.ExcludeAssigned
                                };
                            }
                            else exec = null;
                        }
                    }

                    SpecialText type = (SpecialText)Enum.Parse(typeof(SpecialText), ddlSubType.SelectedValue);
                    SpecialTexts tmpValue = new SpecialTexts(type, exec);
                    field.Argument = tmpValue;
                    field.ContentLen = 255;

                    // A user name field may default to the $UserName$ or $UserRealName$ variables
                    // without validation. Other defaults must fit 255 characters and pass
                    // ValidateSpecialText after variable replacement, and any failure gives one
                    // generic message.
                    if (!string.IsNullOrEmpty(strDefVal) && !(type == SpecialText.UserName &&
                        Util.ContainsItem(new string[] { "$UserName$", "$UserRealName$" }, strDefVal)))
                    {
                        if (strDefVal.Length > 255)
                            throw new Exception("默认值超出了允许的长度！");
                        try
                        {
                            ui.ValidateSpecialText(Data.ReplaceVarValue(strDefVal), tmpValue, "默认值");
                        }
                        catch
                        {
                            throw new Exception("默认值无效！");
                        }
                    }
                    break;

                case DataType.Variable:
                    Variable v = (Variable)Enum.Parse(typeof(Variable), ddlVars.SelectedValue);
                    VarSetting vs = new VarSetting(v, updateVar.Checked);
                    // An empty unit level means no argument. The Now variable stores its date type
                    // name as the argument and in DateTimeType.
                    if (v == Variable.UserUnit && ddlUnitLevel.SelectedValue != "")
                        vs.Argument = int.Parse(ddlUnitLevel.SelectedValue);
                    if (v == Variable.Now)
                    {
                        DateTimeType dateTimeType = 
                            (DateTimeType)Enum.Parse(typeof(DateTimeType), ddlDateTimeType.SelectedValue);
                        vs.Argument = dateTimeType.ToString();
                        field.DateTimeType = dateTimeType;
                    }

                    field.Argument = vs;
                    field.ContentLen = 255;
                    // Variable fields are always nullable and repeatable with length 255, whatever
                    // the checkboxes say.
                    field.AllowNull = true;
                    field.AllowRepeat = true;
                    break;

                case DataType.Signature:
                    field.NoEdit = cbDisReSign.Checked;
                    break;
            }

            // Stored after the switch, so "否" for yes/no and the cleared photo or file default are
            // what get saved.
            field.DefaultVal = strDefVal;

            // Only when the link row is shown and switched on. FieldID is 0 for a new field.
            // Inside the query-results branch t is a local holding the link's target template, not
            // the page's template.
            if (tr_innerLink.Visible && linkTo.Checked)
            {
                var l = new InnerLink { HostTempletID = t.ID, FieldID = field.ID };
                if (rbTarget1.Checked)
                {
                    l.Target = InnerLinkTarget.QueryResults;
                    l.TempletTable = ddlLinkTemplets.SelectedValue;
                    l.DynConditions = new List<DynCondition>(4);
                    l.LogicOperators = new List<LogicOperator>(4);

                    Templet t = Templets.getTemplet(l.TempletTable);

                    // Link conditions, unlike query conditions, require only the source field. An
                    // empty target, the "[此字段]" item, means the field being edited, and
                    // CheckTypeMatch then uses its type.
                    if (cond1.Checked)
                    {
                        l.Filter = ddlFilters_Link.SelectedValue;
                        if (string.IsNullOrEmpty(l.Filter)) throw new Exception("链接设置错误：过滤器无效！");
                    }

                    if (cond2.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSrcFields.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), operators.SelectedValue);
                        cond.TargetField = ddlTarFields.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("链接条件设置无效！");
                        CheckTypeMatch(cond, t.ID, field);
                        l.DynConditions.Add(cond);
                        if (cond1.Checked)
                        {
                            var typeName = rbl_1.SelectedValue;
                            if (typeName.EndsWith("All")) { typeName = Util.TrimEnd(typeName, "All"); l.GroupDynConds = true; }
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), typeName);
                            l.LogicOperators.Add(lo);
                        }
                    }
                    if (cond3.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSrcFields3.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), operators3.SelectedValue);
                        cond.TargetField = ddlTarFields3.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("链接条件设置无效！");
                        CheckTypeMatch(cond, t.ID, field);
                        l.DynConditions.Add(cond);
                        if (cond1.Checked || l.DynConditions.Count > 0)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl_2.SelectedValue);
                            l.LogicOperators.Add(lo);
                        }
                    }
                    if (cond4.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSrcFields4.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), operators4.SelectedValue);
                        cond.TargetField = ddlTarFields4.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("链接条件设置无效！");
                        CheckTypeMatch(cond, t.ID, field);
                        l.DynConditions.Add(cond);
                        if (cond1.Checked || l.DynConditions.Count > 0)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl_3.SelectedValue);
                            l.LogicOperators.Add(lo);
                        }
                    }
                    if (cond5.Checked)
                    {
                        DynCondition cond = new DynCondition();
                        cond.SourceField = ddlSrcFields5.SelectedValue;
                        cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), operators5.SelectedValue);
                        cond.TargetField = ddlTarFields5.SelectedValue;
                        if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("链接条件设置无效！");
                        CheckTypeMatch(cond, t.ID, field);
                        l.DynConditions.Add(cond);
                        if (cond1.Checked || l.DynConditions.Count > 0)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl_4.SelectedValue);
                            l.LogicOperators.Add(lo);
                        }
                    }

                    if (l.DynConditions.Count > 0 && !cond2.Checked) throw new Exception("请按顺序设置链接条件！");
                }
                else if (rbTarget3.Checked)
                {
                    // A URL link passes ddlCurFields' field as argument; the directory target
                    // below also uses the Url target type, with the directory id that DirChanged
                    // stored.
                    l.Target = InnerLinkTarget.Url;
                    l.BaseUrl = tbUrl.Text.Trim();
                    l.ArgField = ddlCurFields.SelectedValue;
                }
                else
                {
                    l.Target = InnerLinkTarget.Url;
                    l.TargetDirID = int.Parse(selectedDir.Attributes["dirid"]);
                    if (l.TargetDirID < 0)
                        throw new Exception("链接设置错误：目标目录无效！");
                }

                field.InnerLink = l;
            }
            else field.InnerLink = new InnerLink?();

            // enAutoComplete is hidden once checked (Pop_PreRender); when hidden, cbAc carries the
            // choice.
            bool isAcField = enAutoComplete.Checked;
            if (!enAutoComplete.Visible) isAcField = cbAc.Checked;
            // In this block t is the auto-complete source template, not the page's template.
            if (tr_autoComplete.Visible && isAcField)
            {
                AutoComplete ac = new AutoComplete();
                ac.TempletTable = acTemplets.SelectedValue;
                if (string.IsNullOrEmpty(ac.TempletTable)) throw new Exception("输入提示功能数据源设置无效！");
                ac.DynConditions = new List<DynCondition>();
                ac.LogicOperators = new List<LogicOperator>();
                Templet t = Templets.getTemplet(ac.TempletTable);

                if (acCond1.Checked)
                {
                    ac.Filter = ddlFilters_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(ac.Filter)) throw new Exception("输入提示筛选设置错误：过滤器无效！");
                }

                if (acCond2.Checked)
                {
                    DynCondition cond = new DynCondition();
                    cond.SourceField = ddlSrcFields_Ac.SelectedValue;
                    cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators.SelectedValue);
                    cond.TargetField = ddlTarFields_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("输入提示筛选条件设置无效！");
                    CheckTypeMatch(cond, t.ID, field);
                    ac.DynConditions.Add(cond);
                    if (acCond1.Checked)
                    {
                        var typeName = ac_rbl_1.SelectedValue;
                        if (typeName.EndsWith("All")) { typeName = Util.TrimEnd(typeName, "All"); ac.GroupDynConds = true; }
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), typeName);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (acCond3.Checked)
                {
                    DynCondition cond = new DynCondition();
                    cond.SourceField = ddlSrcFields3_Ac.SelectedValue;
                    cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators3.SelectedValue);
                    cond.TargetField = ddlTarFields3_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("输入提示筛选条件设置无效！");
                    CheckTypeMatch(cond, t.ID, field);
                    ac.DynConditions.Add(cond);
                    if (acCond1.Checked || ac.DynConditions.Count > 0)
                    {
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), ac_rbl_2.SelectedValue);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (acCond4.Checked)
                {
                    DynCondition cond = new DynCondition();
                    cond.SourceField = ddlSrcFields4_Ac.SelectedValue;
                    cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators4.SelectedValue);
                    cond.TargetField = ddlTarFields4_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("输入提示筛选条件设置无效！");
                    CheckTypeMatch(cond, t.ID, field);
                    ac.DynConditions.Add(cond);
                    if (acCond1.Checked || ac.DynConditions.Count > 0)
                    {
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), ac_rbl_3.SelectedValue);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (acCond5.Checked)
                {
                    DynCondition cond = new DynCondition();
                    cond.SourceField = ddlSrcFields5_Ac.SelectedValue;
                    cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators5.SelectedValue);
                    cond.TargetField = ddlTarFields5_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("输入提示筛选条件设置无效！");
                    CheckTypeMatch(cond, t.ID, field);
                    ac.DynConditions.Add(cond);
                    if (acCond1.Checked || ac.DynConditions.Count > 0)
                    {
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), ac_rbl_4.SelectedValue);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (acCond6.Checked)
                {
                    DynCondition cond = new DynCondition();
                    cond.SourceField = ddlSrcFields6_Ac.SelectedValue;
                    cond.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators6.SelectedValue);
                    cond.TargetField = ddlTarFields6_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(cond.SourceField)) throw new Exception("输入提示筛选条件设置无效！");
                    CheckTypeMatch(cond, t.ID, field);
                    ac.DynConditions.Add(cond);
                    if (acCond1.Checked || ac.DynConditions.Count > 0)
                    {
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), ac_rbl_5.SelectedValue);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (ac.DynConditions.Count > 0 && !acCond2.Checked) throw new Exception("请按顺序设置输入提示条件！");

                if (rbResult1_Ac.Checked)
                {
                    ac.ResultMode = QueryResultMode.Top1;
                    ac.SortField = ddlResultSortFields_Ac.SelectedValue;
                    ac.SortDirection = (System.Web.UI.WebControls.SortDirection)
                        Enum.Parse(typeof(System.Web.UI.WebControls.SortDirection), ddlSortDirection_Ac.SelectedValue);
                    ac.TopN = int.Parse(ddlTopn.SelectedValue);
                    ac.FieldName = ddlResultFields1_Ac.SelectedValue;
                }
                else if (rbResult2_Ac.Checked)
                {
                    ac.ResultMode = QueryResultMode.Statistics;
                    ac.FieldName = ddlResultFields2_Ac.SelectedValue;
                    ac.ComputeFunction = (ComputeFunction)
                        Enum.Parse(typeof(ComputeFunction), ddlCompute_Ac.SelectedValue);
                }
                else if (rbResult3_Ac.Checked)
                    ac.ResultMode = QueryResultMode.Count;
                else throw new Exception("输入提示设置无效：请指定一个“取值”选项!");

                // Auto-fill needs a single value: any mode but Top1, or Top1 with TopN ≤ 1.
                // Example: Top1 with TopN 5 gives AutoFill false, Editable true and Updatable
                // false. A delimiter is kept only for Top1 with TopN above 1 and multi-item entry
                // on.
                ac.AutoFill = (ac.ResultMode != QueryResultMode.Top1 || ac.TopN <= 1) && cbAutoFill.Checked;
                ac.Editable = !ac.AutoFill || !cbDisEdit.Checked;
                ac.Updatable = ac.AutoFill && cbSynUpdate.Checked;
                if (ac.ResultMode == QueryResultMode.Top1 && ac.TopN > 1 && cbEnMutiItems.Checked) ac.DelimiterChars = ddlChars.SelectedValue;
                else ac.DelimiterChars = null;

                ac.LimitInSource = cbLimit.Checked;

                // A numeric field needs a Decimal or simple text source field. A date field needs
                // a DateTime source, and a date field without a result field is refused.
                if (field.DataType == DataType.Numeric)
                {
                    if (!string.IsNullOrEmpty(ac.FieldName))
                    {
                        Field f = Fields.getField(t.ID, ac.FieldName);
                        if (f != null && Fields.getDbtype(f) != DbType.Decimal && !f.IsSimpleText)
                            throw new Exception("输入提示的数据源类型与当前字段的类型不匹配！");
                    }
                }
                else if (field.DataType == DataType.DateTime)
                {
                    if (!string.IsNullOrEmpty(ac.FieldName))
                    {
                        Field f = Fields.getField(t.ID, ac.FieldName);
                        if (f != null && Fields.getDbtype(f) != DbType.DateTime)
                            throw new Exception("输入提示的数据源类型与当前字段的类型不匹配！");
                    }
                    else throw new Exception("输入提示的数据源类型与当前字段的类型不匹配！");
                }

                field.AutoComplete = ac;
            }
            else field.AutoComplete = new AutoComplete?();

            // Clears settings that do not apply to the chosen type, so a type change leaves no
            // stale formula or number format.
            if (field.DataType != DataType.Formula) field.Formula = "";
            if (Fields.getDbtype(field) != System.Data.DbType.Decimal) field.NumberFormat = null;

            // cbVisible checked means hidden. Yes/no fields are never nullable. The note is
            // dropped for computed, auto-number and variable fields.
            field.Visible = !cbVisible.Checked;
            field.AllowNull = field.DataType != DataType.YesNo && !required.Checked;
            field.AllowRepeat = !distinct.Checked;
            if (field.DataType != DataType.Query && field.DataType != DataType.Formula
                && field.DataType != DataType.AutoNumber && field.DataType != DataType.Variable)
                field.Note = tbNote.Text.Trim();
            else field.Note = null;
            field.Remark = tbMent.Text.Trim();

            int newId = -1;
            // With no records, adding or updating only changes the definition.
            if (Templets.Count(t.TableName) == 0)
            {
                if (fid == 0)
                    newId = Fields.addField(field, t.ID, false);
                else
                    Fields.Update(field);
            }
            else
            {
                if (fid == 0)
                {
                    // A new auto-number field on a template with records gets numbers generated
                    // for the existing records right after it is added.
                    if (field.DataType == DataType.AutoNumber)
                    {
                        newId = Fields.addField(field, t.ID, false);
                        Field fTemp = Fields.getFieldById(newId);
                        Data.ReBuildNumbers(fTemp);
                    }
                    else
                    {
                        newId = Fields.addField(field, t.ID, false);
                        // Existing records get the default only when the field allows repeats.
                        // Numeric defaults are parsed as decimal, yes/no defaults as bool, and
                        // others through Data.getDefaultValue.
                        if (!string.IsNullOrEmpty(field.DefaultVal) && field.AllowRepeat)
                        {
                            Field f = Fields.getFieldById(newId);
                            object defVal;
                            switch (f.DataType)
                            {
                                case DataType.Numeric:
                                    defVal = decimal.Parse(field.DefaultVal); break;
                                case DataType.YesNo:
                                    bool bVal;
                                    Util.TryParseBool(field.DefaultVal, out bVal);
                                    defVal = bVal; break;
                                default:
                                    defVal = Data.getDefaultValue(field); break;
                            }
                            Data.BatchUpdate(f, defVal);
                        }
                    }
                }
                else
                {
                    Field old = Fields.getFieldById(fid);

                    if (field.DataType == DataType.AutoNumber)
                    {
                        if (old.DataType != DataType.AutoNumber)
                        {
                            // d1：不是文本或其它可以转为数值的字段，或者文本字段也有数据
                            bool d1;
                            // d1 true means the old values cannot be kept. That is the case unless
                            // the old field was plain text up to 255, special text or numeric, has
                            // no empty and no repeated values, and the update itself succeeds.
                            if ((old.DataType == DataType.Text && !old.EnEditor && old.ContentLen <= 255 || old.DataType == DataType.SpecialText)
                                || (old.DataType == DataType.Numeric))
                                d1 = false;
                            else d1 = true;
                            d1 = d1 || Data.hasNullValue(t.ID,field.ID) || Data.hasRepeatedValue(t.ID,field.ID);

                            if (!d1)
                            {
                                try
                                {
                                    Fields.Update(field);
                                }
                                catch { d1 = true; }
                            }


                            if (d1)
                            {
                                // Clearing and renumbering needs a serial part; otherwise the save
                                // is refused with existing data.
                                if (field.AutoNumberRule.SerialDigit < 1)
                                    throw new Exception("目前已经存在此模板类型的数据，在这种情况下，自动编号字段必须使用顺序号！");

                                Data.ClearFieldData(old);

                                Fields.Update(field);

                                Data.ReBuildNumbers(field);
                            }
                        }
                        else Fields.Update(field);
                    }
                    else
                    {
                        try
                        {
                            Fields.Update(field);
                        }
                        catch (Exception ex)
                        {
                            var msg = "修改字段失败：" + ex.Message;
                            // Update failures are rethrown with a prefix; unless the message
                            // mentions length (长度), it suggests clearing the field's values first.
                            if (!ex.Message.Contains("长度"))
                                msg += "\n请尝试清空该字段的值之后再试。";
                            throw new Exception(msg);
                        }
                    }
                }
            }

            // Adding a field may leave the template without a valid identifying field, so
            // corIdenField repairs it. The help hint shows when a default detail layout or an edit
            // layout other than "MutliRows" is set.
            if (fid == 0)
            {
                corIdenField(t);

                if (ui.AllowPopHelp("FieldAdded"))
                {
                    bool e1 = !string.IsNullOrEmpty(t.ViewSetting.DetailSetting.DefaultLayout),
                        e2 = !string.IsNullOrEmpty(t.ViewSetting.EditSetting.DefaultLayout)
                            && !string.Equals("MutliRows", t.ViewSetting.EditSetting.DefaultLayout,
                                StringComparison.OrdinalIgnoreCase);
                    if (e1 || e2)
                        pop.RegisterScript("ShowPopHelp('FieldAdded',1000);");
                }
                Users.OperaLog("为《" + t.Name + "》添加字段“" + field.Name + "”");
            }
            else
            {
                Users.OperaLog("修改《" + t.Name + "》中字段“" + field.Name + "”的设置");
            }

            BindLinkCurrentFields();

            // The first photo field added becomes the thumbnail field when none is set.
            if (newId > 0)
            {
                if (field.DataType == DataType.Photo && string.IsNullOrEmpty(t.ViewSetting.ThumbSetting.ThumbFieldName))
                {
                    t.ViewSetting.ThumbSetting.ThumbFieldName = Fields.getFieldNameByID(newId);
                    Templets.Update(t);
                }
            }

            // The popup closes and the repeater is rebound and its panel refreshed.
            pop.Hide();
            RptFieldsBind();
            upRpt.Update();
        }

        /// <summary>
        /// Custom format wins over special format; with neither, no special format. Custom text is
        /// required only when custom is checked. bitsMode "long" sets FullDecimalBits, and the bit
        /// count is parsed as a byte.
        /// </summary>
        private NumberFormat MakeNumberFormat()
        {
            NumberFormat result = new NumberFormat();
            result.CurrencySymbol = tbCurrency.Text;
            result.Unit = tbUnit.Text;

            if (cbCustom.Checked)
            {
                result.SpecialFormat = NumSpecialFormat.Custom;
            }
            else if (cbSpecial.Checked)
            {
                result.SpecialFormat = (NumSpecialFormat)Enum.Parse(typeof(NumSpecialFormat), ddlSpecial.SelectedValue);
            }
            else
                result.SpecialFormat = NumSpecialFormat.None;

            string tmpStr = tbCustom.Text.Trim();
            if (cbCustom.Checked && tmpStr == "")
                throw new Exception("请输入自定义格式字符！");
            result.CustomFormat = tmpStr;

            result.FullDecimalBits = bitsMode.SelectedValue == "long";
            result.DecimalBitLength = byte.Parse(bits.SelectedValue);
            result.EnScientificNotation = cbSciNotation.Checked;

            return result;
        }

        /// <summary>
        /// The current template's field (TargetField, or the field being edited when empty) must
        /// have the same DbType as SourceField in tidTarget. Example: a Numeric target against a
        /// text source throws. Boolean pairs accept only 等于 or 不等于.
        /// </summary>
        private void CheckTypeMatch(DynCondition cond, int tidTarget, Field curField)
        {
            DbType dbT1;
            if (string.IsNullOrEmpty(cond.TargetField)) dbT1 = Fields.getDbtype(curField);
            else
            {
                Field f = Fields.getField(tid, cond.TargetField); //源字段
                if (f == null) throw new Exception("条件设置错误：源字段不存在，可能已被删除！");
                dbT1 = Fields.getDbtype(f);
            }

            Field fTemp = Fields.getField(tidTarget, cond.SourceField); //引用字段
            if (fTemp == null) throw new Exception("条件设置错误：所引用的字段之一不存在，可能已被删除！");
            DbType dbT2 = Fields.getDbtype(fTemp);

            if (dbT1 != dbT2) throw new Exception("条件设置错误：条件中所引用的字段之间数据类型不兼容！");
            if (dbT1 == System.Data.DbType.Boolean && cond.Operator != CondOperator.等于 && cond.Operator != CondOperator.不等于)
                throw new Exception("条件设置错误：根据组成条件的字段的数据类型，条件匹配方式只能选择“等于”或“不等于”！");
        }

        /// <summary>
        /// When FirstIdenField no longer names a field, the first field returned by getFields with
        /// the third argument true becomes the identifier and the template is saved. When that list
        /// is empty, nothing changes.
        /// </summary>
        private void corIdenField(Templet t)
        {
            if (Fields.getField(t.ID, t.FirstIdenField) == null)
            {
                List<Field> idenFields = Fields.getFields(t.ID, false, true);
                if (idenFields.Count > 0)
                {
                    t.FirstIdenField = idenFields[0].FieldName;
                    Templets.Update(t);
                }
            }
        }

        /// <summary>
        /// Returns option texts in list order, then, if the postback argument holds "|"-separated
        /// hash codes in client order, sorts by each text's position there. Texts whose hash is not
        /// listed get -1 and sort first. The codes match the values AddItem gave each option.
        /// </summary>
        private List<string> readOptions(CheckBoxList cbl)
        {
            List<string> items = new List<string>(cbl.Items.Count);

            foreach (ListItem li in cbl.Items)
                items.Add(li.Text);

            string arg = Request.Form[postEventArgumentID];
            if (!string.IsNullOrEmpty(arg))
            {
                List<string> codes = Util.SplitToList(arg, "|".ToCharArray(), removeEmptyItem: false);
                items.Sort((x, y) => codes.IndexOf(x.GetHashCode().ToString()).CompareTo(codes.IndexOf(y.GetHashCode().ToString())));
            }

            return items;
        }

        /// <summary>
        /// The unit level list is shown only for the user unit variable. The date format row is
        /// shown for date fields, for formulas with a DateTime value and for the Now variable.
        /// </summary>
        protected void VarChanged(object sender, EventArgs e)
        {
            ddlUnitLevel.Visible = ddlVars.SelectedValue == Variable.UserUnit.ToString();
            DataType dataType = (DataType)Enum.Parse(typeof(DataType), this.dataType.SelectedItem.Value, true);
            tr_DateTimeType.Visible =
                dataType == DataType.DateTime
                || (dataType == DataType.Formula && ddlValueType.SelectedValue == DbType.DateTime.ToString()
                || dataType == DataType.Variable && ddlVars.SelectedValue == Variable.Now.ToString());
        }

        /// <summary>
        /// The date format row is shown for date fields and DateTime formulas, and the number
        /// format row for numeric fields and Decimal formulas.
        /// </summary>
        protected void ValueTypeChanged(object sender, EventArgs e)
        {
            DataType dataType = (DataType)Enum.Parse(typeof(DataType), this.dataType.SelectedItem.Value, true);
            tr_DateTimeType.Visible =
                dataType == DataType.DateTime
                || (dataType == DataType.Formula && ddlValueType.SelectedValue == DbType.DateTime.ToString());

            tr_numformat.Visible = dataType == DataType.Numeric
                || (dataType == DataType.Formula && ddlValueType.SelectedValue == DbType.Decimal.ToString());
        }

        protected void AddItem(object sender, EventArgs e)
        {
            // "|" is replaced by a full-width bar because "|" joins multi-list defaults and the
            // order codes.
            string item = newItem.Text.Trim().Replace("|", "｜");

            if (options.Items.FindByText(item) != null)
                throw new Exception("该项已存在！");

            if (item.Length == 0) throw new Exception("请输入要添加的项！");
            if (item.Length > 255) throw new Exception("一个选项的长度不允许超过255个字符！");

            item = Util.ReplaceUnprintableChars(item);

            // Existing options are put in the client's order first, so the new option is appended
            // after them.
            correctOrder();

            // The value and the hash attribute both hold the text's hash code, the key the client
            // posts back to give the order.
            options.Items.Add(new ListItem(item, item.GetHashCode().ToString()) { Attributes = { ["hash"] = item.GetHashCode().ToString() } });
            newItem.Text = "";
        }

        /// <summary>
        /// Reorders the options by the posted value codes and resets each hash attribute. ListItem
        /// attributes are not kept in view state, so they must be set again on every postback.
        /// </summary>
        private void correctOrder()
        {
            string arg = Request.Form[postEventArgumentID];
            if (!string.IsNullOrEmpty(arg))
            {
                List<string> codes = Util.SplitToList(arg, "|".ToCharArray(), removeEmptyItem: false);

                List<ListItem> items = new List<ListItem>(options.Items.Count);
                foreach (ListItem li in options.Items) items.Add(li);
                items.Sort((x, y) => codes.IndexOf(x.Value).CompareTo(codes.IndexOf(y.Value)));

                options.Items.Clear();
                foreach (ListItem li in items)
                {
                    li.Attributes["hash"] = li.Value;
                    options.Items.Add(li);
                }
            }
            else foreach (ListItem li in options.Items) li.Attributes["hash"] = li.Value;
        }

        protected void RemoveItems(object sender, EventArgs e)
        {
            if (sender == removeAll)
            {
                options.Items.Clear();
                return;
            }

            // Selected items are collected first because the collection cannot change while being
            // enumerated.
            List<ListItem> selected = new List<ListItem>();

            foreach (ListItem li in options.Items)
                if (li.Selected)
                    selected.Add(li);

            foreach (ListItem li in selected)
                options.Items.Remove(li);

            correctOrder();
        }

        /// <summary>
        /// The options area gets a CSS class for whether any options exist, and a drag hint title
        /// when it has some.
        /// </summary>
        protected void setHeight(object sender, EventArgs e)
        {
            if (options.Items.Count > 0)
            {
                optionsDiv.Attributes["class"] = "hasItems";
                optionsDiv.Attributes["title"] = "鼠标拖动选项调整顺序";
            }
            else
            {
                optionsDiv.Attributes["class"] = "noItems";
                optionsDiv.Attributes["title"] = null;
            }
        }

        protected void RptItemBound(object sender, RepeaterItemEventArgs e)
        {
            // Only data rows hold a Field. The delete button gets the field id, and a confirm call
            // with IsDynamicType as a lowercase JavaScript literal, "true" or "false".
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                Field f = (Field)e.Item.DataItem;

                LinkButton ibDel = (LinkButton)e.Item.FindControl("ibDel");
                ibDel.CommandArgument = f.ID.ToString();
                ibDel.Attributes.Add("onclick", "return toConfirm(" + f.IsDynamicType.ToString().ToLower() + ");");

                Literal lMent = (Literal)e.Item.FindControl("lMent");
                lMent.Text = getDesc(f);
            }
        }

        protected void RptItemCommand(object sender, RepeaterCommandEventArgs e)
        {
            switch (e.CommandName)
            {
                // After deleting, the link field lists and repeater are rebound. t still holds the
                // identifier name loaded before the delete, so corIdenField runs when the deleted
                // field was the identifier.
                case "del":
                    int id = Convert.ToInt32(e.CommandArgument);

                    Field f = Fields.getFieldById(id);
                    if (f != null)
                    {
                        Fields.delField(id);
                        BindLinkCurrentFields();
                        RptFieldsBind();
                        Users.OperaLog("删除《" + t.Name + "》的“" + f.Name + "”字段");
                        if (t.FirstIdenField == f.FieldName) corIdenField(t);
                    }
                    break;
            }
        }

        /// <summary>
        /// Builds the HTML badges for one field's repeater row: required, unique, default,
        /// auto-complete, editor, link and type details. Formulas show field names in place of
        /// bracketed names, with a type icon. Queries read as "source &gt; [匹配的] field [function]"
        /// or count. Example: a required text field of length 50 with default "x" gives "长50",
        /// "必填", "默认: x". An unknown query result mode throws.
        /// </summary>
        protected string getDesc(Field f)
        {
            List<string> items = new List<string>();

            switch (f.DataType)
            {
                case DataType.AutoNumber:
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.Text:
                    items.Add("<b class='it'>长" + (f.ContentLen <= 0 ? "度不限" : f.ContentLen.ToString()) + "</b>");
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    if (!f.AllowRepeat) items.Add("<b class='it it4'>不重复</b>");
                    if (!string.IsNullOrEmpty(f.DefaultVal)) items.Add("<b class='it it5'>默认: " + f.DefaultVal + "</b>");
                    if (f.AutoComplete != null) items.Add("<b class='it it10'>输入提示</b>");
                    if (f.EnEditor) items.Add("<b class='it it7'>编辑器</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.Numeric:
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    if (!f.AllowRepeat) items.Add("<b class='it it4'>不重复</b>");
                    if (!string.IsNullOrEmpty(f.DefaultVal)) items.Add("<b class='it it5'>默认: " + f.DefaultVal + "</b>");
                    if (f.AutoComplete != null) items.Add("<b class='it it10'>输入提示</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.DateTime:
                    ListItem li = ddlDateTimeType.Items.FindByValue(f.DateTimeType.ToString());
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    if (!f.AllowRepeat) items.Add("<b class='it it4'>不重复</b>");
                    if (!string.IsNullOrEmpty(f.DefaultVal)) items.Add("<b class='it it5'>默认: " + f.DefaultVal + "</b>");
                    if (f.AutoComplete != null) items.Add("<b class='it it10'>输入提示</b>");
                    if (li != null) items.Add("<b class='it it9'>格式: " + li.Text + "</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.SingleList:
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    if (!f.AllowRepeat) items.Add("<b class='it it4'>不重复</b>");
                    if (!string.IsNullOrEmpty(f.DefaultVal)) items.Add("<b class='it it5'>默认: " + f.DefaultVal + "</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.MultipleList:
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    // A multi-list default "A|B" is displayed as "A、B".
                    if (!string.IsNullOrEmpty(f.DefaultVal)) items.Add("<b class='it it5'>默认: " + f.DefaultVal.Replace("|", "、") + "</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.YesNo:
                    if (!string.IsNullOrEmpty(f.DefaultVal)) items.Add("<b class='it it5'>默认: " + f.DefaultVal + "</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.Formula:
                    if (!string.IsNullOrEmpty(f.Formula))
                    {
                        var s = Regex.Replace(f.Formula, @"\[(?<fn>\w+)\]", delegate (Match m)
                        {
                            Field fTemp = Fields.getField(f.TempletId, m.Groups["fn"].Value);
                            if (fTemp != null)
                                return "[" + fTemp.Name + "]";
                            return m.Value;
                        });
                        s = Util.ToHtml(s);

                        DbType type = (DbType)f.Argument;
                        if (type == DbType.Decimal) s = s.Insert(0, @"<i class=""type-Numeric""></i>");
                        else if (type == DbType.DateTime) s = s.Insert(0, @"<i class=""type-DateTime""></i>");
                        else if (type == DbType.Boolean) s = s.Insert(0, @"<i class=""type-YesNo""></i>");
                        else s = s.Insert(0, @"<i class=""type-Text""></i>");

                        items.Add(s + " ");
                    }
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.Query:
                    Query q = f.Query.Value;
                    Templet qt = Templets.getTemplet(q.TempletTable);
                    if (qt != null)
                    {
                        var desc = qt.Name + " > ";

                        if (!string.IsNullOrEmpty(q.Filter) || Util.Have(q.DynConditions))
                            desc += "匹配的";

                        switch (q.ResultMode)
                        {
                            case QueryResultMode.Top1:
                            case QueryResultMode.Statistics:
                                Field f1 = Fields.getField(qt.ID, q.SourceField);
                                if (f1 != null)
                                    desc += "\"" + f1.Name + "\"";
                                else
                                    desc += "[" + q.SourceField + "]";

                                if (q.ResultMode == QueryResultMode.Statistics)
                                    desc += ui.getComputeFuncsText(q.ComputeFunction);
                                break;

                            case QueryResultMode.Count:
                                desc += "数量";
                                break;

                            default:
                                throw new Exception("意外的 QueryResultMode 枚举值：" + q.ResultMode);
                        }

                        items.Add(desc + " ");
                    }
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;

                case DataType.Photo:
                case DataType.File:
                case DataType.HyperLink:
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    if (!string.IsNullOrEmpty(f.DefaultVal)) items.Add("<b class='it it5'>默认: " + f.DefaultVal + "</b>");
                    break;

                case DataType.SpecialText:
                    SpecialTexts tmpSt = (SpecialTexts)f.Argument;
                    items.Add("<b class='it it6'>" + ui.getSpecialText(tmpSt.Type) + "</b>");
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    if (!f.AllowRepeat) items.Add("<b class='it it4'>不重复</b>");
                    break;

                case DataType.Variable:
                    VarSetting tmp = (VarSetting)f.Argument;
                    items.Add("<b class='it it6'>" + Data.getVariableName(tmp.VariableType) + "</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    if (tmp.UpdateOnEdit) items.Add("<b class='it it3'>编辑时更新</b>");
                    break;

                case DataType.Signature:
                    if (!f.AllowNull) items.Add("<b class='it it1'>必填</b>");
                    if (f.InnerLink != null) items.Add("<b class='it it2 f-link f0' title='链接'></b>");
                    break;
            }

            var result = Util.ListToString(items);
            // A hidden field gets a closed-eye badge. The joined result and "&nbsp;" go to
            // Util.NoneAs.
            if (!f.Visible) result += "<b class='it it11 f-eyeclose fb1 f0' title='隐藏'></b>";

            return Util.NoneAs(result, "&nbsp;");
        }

        /// <summary>
        /// The directory id arrives as the postback argument and is kept in the dirid attribute,
        /// which saveAttributes parses. The name is shown and the directory target radio is
        /// selected.
        /// </summary>
        protected void DirChanged(object sender, EventArgs e)
        {
            selectedDir.Attributes["dirid"] = Request.Form[postEventArgumentID];
            selectedDir.InnerText = Dirs.getDirById(int.Parse(Request.Form[postEventArgumentID])).DirName;
            SelectRbTarget(rbTarget2);
        }

        /// <summary>
        /// Re-runs InitTable after the repeater panel refreshes.
        /// </summary>
        protected void AttMouseEvent(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(upRpt, GetType(),
                "AttMouseEvent", "InitTable();", true);
        }

        /// <summary>
        /// Re-runs setAcOptions after the auto-complete panel refreshes.
        /// </summary>
        protected void AddScript(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(up_Ac, GetType(),
                "setAcOptions", "setAcOptions();", true);
        }

        /// <summary>
        /// Page method called from the client password prompt. An empty password fails at once. On
        /// a match with the stored hash it sets the session flag that Page_Load checks on every
        /// request.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static bool CheckPassword(string pwd)
        {
            if (string.IsNullOrEmpty(pwd)) return false;
            var valid = Templets.ValidateProtectPassword(pwd, Sys.DesignProtector.HashedPassword);
            if (valid)
                HttpContext.Current.Session["ProtectValidated"] = true;
            return valid;
        }
    }
}
