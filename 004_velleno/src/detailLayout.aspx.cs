/*
 * Backs an ASP.NET page where a template's detail layouts are designed and one record (tid and rid
 * from the query string) is shown as a preview spread over left, right and bottom zones plus a
 * recycle area. Users pick, create, rename, sort, delete and edit free HTML layouts in the ckHtml
 * editor, keep rules that choose a default layout by record condition, role or device, and edit
 * related queries named $D0 to $D30 that layouts embed as "$Dn.Table". Each handler reloads the
 * template by tid, changes its ViewSetting, saves it with Templets.Update and rebinds the affected
 * lists and panels. Page_Load must therefore set tid and rid on every request before any handler
 * runs. Most handlers take their argument from Request.Form[postEventArgumentID] rather than from
 * the event arguments.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web;
using System.Web.SessionState;
using System.Text;
using System.Collections.Generic;
using velleno.Model;
using System.Text.RegularExpressions;
using velleno.Utility;

namespace velleno
{
    /// <summary>
    /// 详细页面版式页
    /// </summary>
    public partial class detailLayout : MyPage, IRequiresSessionState
    {
        private int tid;  //主模板表
        private int rid;  //数据行ID

        /// <summary>
        /// On the first request this builds the whole page. On postbacks it only parses tid and rid
        /// again, because instance fields do not survive between requests and every event handler
        /// depends on them. The two buttons are registered with sm on both paths.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                try
                {
                    // int.Parse throws when tid or rid is missing or not numeric. On the first
                    // request that exception reaches the general catch below and is shown through
                    // ToShowMsg; on postbacks nothing catches it here.
                    tid = int.Parse(Request["tid"]);
                    rid = int.Parse(Request["rid"]);
                    Templet t = Templets.getTempletById(tid);
                    ObjItem objItem = Data.getObjItem(tid, rid, true, null);
                    if (objItem == null) ToShowMsg("记录不存在，可能已被删除!", PromptType.Alert);
                    BindRecord(t, objItem);
                    BindQuerys(t.ViewSetting.Querys);

                    DetailSetting detailSetting = t.ViewSetting.DetailSetting;
                    // The drop-downs are filled before a layout is chosen, because the selection
                    // steps below call TrySetListValue on ddlLayouts and need its items to be
                    // present.
                    BindLayoutsList(detailSetting.HtmlTemplets, t.ViewSetting.EditSetting.Layouts);
                    BindLayoutsAndRules(t);
                    List<DefaultLayoutRule> rules;
                    //第一优先级：在URL中指定
                    string layout = Request["layout"];
                    //第二优先级：存在匹配规则选择首个匹配的规则
                    if (string.IsNullOrEmpty(layout))
                    {
                        rules =  detailSetting.DefaultLayoutRules;
                        if (rules != null)
                        {
                            string[] roles = ui.My.Roles;
                            // Rules are walked from the last to the first and the loop stops at
                            // the first hit, so when several rules match the record, roles and
                            // device, the rule stored latest wins. Example: rules [R0 → "A", R1 →
                            // "B"] that both match give layout "B". A layout given in the URL
                            // skips this search entirely.
                            for (int i = rules.Count -1;i >= 0;i--)
                                if (MatchRule(rules[i], objItem, roles))
                                {
                                    layout = rules[i].DefaultLayout;
                                    break;
                                }
                        }
                    }
                    // fl is whatever detailSetting.GetLayout returns for the chosen name. When it
                    // is not null, the free-layout help pop-up and the startup script that sets
                    // defTab=1 are emitted.
                    FreeLayout fl = detailSetting.GetLayout(layout);
                    if (fl != null)
                    {
                        ui.ProcessPopHelp("freelayout");
                        ClientScript.RegisterStartupScript(this.GetType(), "DefaultTab", "defTab=1;", true);
                    }
                    // With no chosen name the list is set to fl's name. With a chosen name that
                    // ddlLayouts does not hold (for example "Table", which BindLayoutsList never
                    // adds there) the list also falls back to fl's name.
                    if(string.IsNullOrEmpty(layout))
                    {
                        if (fl != null) Util.TrySetListValue(ddlLayouts, fl.Name);
                    }
                    //第三优先级：取模板设置的默认版式
                    else if (!Util.TrySetListValue(ddlLayouts, layout))
                    {
                        if (fl != null) Util.TrySetListValue(ddlLayouts, fl.Name); 
                    } 
                    // Called with null arguments to load the selected layout's HTML into the
                    // editor. On the first request nothing is posted as the event argument, so no
                    // previous layout is written back.
                    ddlLayoutsChanged(null, null);

                    // These are the current template's fields in table order, used by BindFields.
                    // ddlTemplets lists the writable templates with this one preselected, and
                    // TempletChanged rebinds the fields when another template is picked.
                    List<Field> fields = Fields.getFields(tid, false, false);
                    Fields.SortFields(fields, LayoutType.DisplayTable);
                    List<Templet> tmplts = Templets.getTempletsIgnoreSecOptions(OperatePower.Write, tid);
                    ddlTemplets.DataSource = tmplts;
                    ddlTemplets.DataTextField = "Name";
                    ddlTemplets.DataValueField = "TableName";
                    ddlTemplets.DataBind();
                    ddlTemplets.SelectedValue = t.TableName;
                    BindFields(fields); 

                    // Offers the 31 reference names $D0 to $D30. ShowQuery searches the same range
                    // for a free name, and BindQuerys hides the add control once 31 queries exist.
                    for (int i = 0; i < 31; i++) ddlVarName.Items.Add(new ListItem("$D" + i));

                    ddlQueryTemplets.DataSource = tmplts;
                    ddlQueryTemplets.DataTextField = "Name";
                    ddlQueryTemplets.DataValueField = "TableName";
                    ddlQueryTemplets.DataBind();
                    // The empty "please choose" item lets the query dialog start without a target
                    // template. InitByTemplet treats that empty value as the signal to hide the
                    // condition and option areas.
                    ddlQueryTemplets.Items.Insert(0, new ListItem("-请选择-", ""));
                    ddlQueryTemplets.SelectedValue = "";
                    ui.BindQueryCondOperators(ddlCondOperators, ddlCondOperators3, ddlCondOperators4, ddlCondOperators5);
                    // In the browser, clicking the filter list ticks cbCond1 when that checkbox is
                    // enabled and then calls filterChanged.
                    ddlFilters.Attributes["onclick"] = "$('#" + cbCond1.ClientID + ":enabled').prop('checked', true);filterChanged(this);";
                    // Each of the four dynamic-condition rows has its checkbox paired with its
                    // source, operator and target lists through ui.SetAutoCheck.
                    ui.SetAutoCheck(cbCond2, ddlSourceFields, ddlCondOperators, ddlTargetFields);
                    ui.SetAutoCheck(cbCond3, ddlSourceFields3, ddlCondOperators3, ddlTargetFields3);
                    ui.SetAutoCheck(cbCond4, ddlSourceFields4, ddlCondOperators4, ddlTargetFields4);
                    ui.SetAutoCheck(cbCond5, ddlSourceFields5, ddlCondOperators5, ddlTargetFields5);
                }
                catch (System.Threading.ThreadAbortException) { }
                catch (Exception ex) { ToShowMsg(ex.Message, PromptType.Error); }
            }
            else
            {
                tid = int.Parse(Request["tid"]);
                rid = int.Parse(Request["rid"]);
            }
            sm.RegisterAsyncPostBackControl(btnSaveTable);
            sm.RegisterAsyncPostBackControl(btnManage);
        }

        /// <summary>
        /// Looks up the template picked in ddlTemplets by its table name (the list's value field)
        /// and rebinds the field lists with its fields.
        /// </summary>
        protected void TempletChanged(object sender, EventArgs e)
        {
            Templet t = Templets.getTemplet(ddlTemplets.SelectedValue);
            BindFields(Fields.getFields(t.ID, false, false));
        }

        /// <summary>
        /// 绑定记录数据
        /// </summary>
        /// <param name="t"></param>
        /// <param name="objItem"></param>
        protected void BindRecord(Templet t, ObjItem objItem)
        {
            // The access check runs first. In flow mode (the template has a workflow and
            // mode=flow) the flow instance comes from the task id when one parses, or else from
            // tid and rid, and curNode is cleared when the task cannot be processed by the user.
            // Outside flow mode ordinary read permission on the record is checked. A denial shows
            // a message through ToShowMsg.
            TempletPower tPower = Power.getTempletPower(tid);
            FlowInstance fi = null;
            FlowNode curNode = null;
            bool toFlow = t.WorkFlow != null && Request["mode"] == "flow";
            int taskID;
            if (toFlow)
            {
                if (int.TryParse(Request["task"], out taskID))
                {
                    fi = wf.getFlowInstance(taskID, out curNode);
                    if (fi != null && !wf.TaskProcessable(taskID, fi.State, ui.My.UserInfo)) curNode = null;
                }
                else fi = wf.getFlowInstance(tid, rid);
                // When no flow instance is found the page falls back to normal mode, so
                // flowContext below stays null and field readability is judged without flow
                // information.
                if (fi == null) toFlow = false;
                if (!Power.FlowOperable(tid, rid, ui.My.UserInfo, FlowOperate.Read)) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);  //限制非流程角色看流程信息
            }
            else if (!Power.AllowOperate(objItem, Operate.Read, tPower, t)) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            //流程情况下也需要
            FlowContext flowContext = toFlow ? new FlowContext(fi, curNode, t) : null;

            //标题
            Page.Title = t.Name + " > 版式";
            pageTitle.InnerText = t.Name;

            //条件判断
            List<Field> displayFields = new List<Field>(objItem.Data.Keys);
            // The list is built from the record's own data keys, so only fields present in
            // objItem.Data are laid out, sorted in detail display order.
            Fields.SortFields(displayFields, LayoutType.DisplayDetail);

            //仅当有任何一个字段设置ColInex_Displayd时，才应用左右交替显示到左右两边的规则。
            //方案是将设置了ColInex_Display的字段放置到 tdLeft 或 tdRight
            bool toLeft = true;
            // autoCol is true only when no field has a column or row index above -1, meaning
            // nothing was placed by hand. In that case rich-text, photo and query fields go to the
            // bottom zone, and every other field alternates left, right, left, and so on.
            bool autoCol = displayFields.FindIndex(f => f.ColIndex_Display > -1 || f.RowIndex_Display > -1) == -1;

            List<Field> left = new List<Field>();
            List<Field> right = new List<Field>();
            List<Field> bottom = new List<Field>();
            List<Field> recyc = new List<Field>();
            int cIndex, rIndex;
            foreach (Field f in displayFields)
            {
                // Hidden fields are skipped before the alternation, so they do not use up a left
                // or right turn.
                if (!f.Visible) continue;
                if (autoCol)
                {
                    if ((f.DataType == DataType.Text && f.EnEditor)||
                        f.DataType == DataType.Photo || f.DataType == DataType.Query)
                        cIndex = 2;
                    else
                    {
                        cIndex = toLeft ? 0 : 1;
                        toLeft = !toLeft;
                    }
                }
                else
                {
                    cIndex = f.ColIndex_Display;
                }
                // Column index 0 goes to zone0, 1 goes to zone1, and -1 or 2 goes to the bottom
                // zone2. Any other index goes to the recycle container, so the field is still
                // rendered but kept outside the three zones.
                switch (cIndex)
                {
                    case 0:
                        left.Add(f);
                        break;
                    case 1:
                        right.Add(f);
                        break;
                    case -1:
                    case 2:
                        bottom.Add(f);
                        break;
                    default:
                        recyc.Add(f);
                        break;
                }
            }

            // This balancing step applies to automatic placement only. When left holds more fields
            // than right, the first bottom field moves to the right column. Example: plain fields
            // A, B, C and a photo P give left [A, C], right [B] and bottom [P]. Because 2 > 1, P
            // moves to right, so both columns hold two fields.
            if (autoCol && left.Count > right.Count && bottom.Count > 0)
            {
                Field f = bottom[0];
                bottom.Remove(f);
                right.Add(f);
            }

            // Each field becomes its own small table. Its value is looked up in objItem.Data with
            // the Field object itself as the key.
            foreach (Field f in left)
                zone0.Controls.Add(makeDataItem(f, objItem.Data[f], tPower, flowContext));
            foreach (Field f in right)
                zone1.Controls.Add(makeDataItem(f, objItem.Data[f], tPower, flowContext));

            foreach (Field f in bottom)
                zone2.Controls.Add(makeDataItem(f, objItem.Data[f], tPower, flowContext));

            foreach (Field f in recyc)
                recycle.Controls.Add(makeDataItem(f, objItem.Data[f], tPower, flowContext));
        }

        /// <summary>
        /// 每个字段分两栏，一栏是key，别一栏是value
        /// </summary>
        /// <param name="f">字段</param>
        /// <param name="value">记录值</param>
        /// <param name="tp">模板权限</param>
        /// <param name="flowContext">流程信息</param>
        /// <returns></returns>
        private HtmlTable makeDataItem(Field f, object value, TempletPower tp, FlowContext flowContext)
        {
            // Builds a one-row table with a key cell and a value cell, class "item", no padding or
            // spacing, and an fid attribute holding the field ID for client script. Readable
            // fields show their name and the HTML from ui.makeValueHtml. Fields that fail
            // Power.FieldReadable get masked placeholders, so their value is never written to the
            // page.
            HtmlTable table = new HtmlTable();
            HtmlTableRow tr = new HtmlTableRow();
            HtmlTableCell keyCell = new HtmlTableCell();
            HtmlTableCell valCell = new HtmlTableCell();
            keyCell.Attributes.Add("class", "key");
            valCell.Attributes.Add("class", "val");
            if (Power.FieldReadable(f, tp, flowContext))
            {
                keyCell.InnerText = f.Name;
                // The record id is read from the request here, the same value Page_Load parsed
                // into rid. Photos are rendered in link form.
                valCell.InnerHtml = ui.makeValueHtml(f, int.Parse(Request["rid"]), value, PhotoDisplay.Link);
            }
            else
            {
                keyCell.InnerHtml = "<div class='hideKey' title='没有权限'>☆☆☆</div>";
                valCell.InnerHtml = "<span class='hideValue'>***</span>";
            }
            tr.Cells.Add(keyCell);
            tr.Cells.Add(valCell);
            table.Rows.Add(tr);
            table.Attributes.Add("class", "item");
            table.CellPadding = 0;
            table.CellSpacing = 0;
            table.Attributes.Add("fid", f.ID.ToString());
            return table;
        }

        /// <summary>
        /// 绑定版式列表;
        /// </summary>
        /// <param name="layouts"></param>
        private void BindLayoutsList(List<FreeLayout> layouts, List<EditLayout> editLayouts)
        {
            // Rebuilds three lists from scratch. ddlLayouts holds only free layouts, for editing.
            // ddlFrom holds the sources for a new layout: blank, the four generators "Table",
            // "Auto", "Auto2" and "Auto3", each edit layout as "__" plus its name, then each free
            // layout. ddlAll holds "Table" plus the free layouts, used as rule targets.
            // AddNewLayout dispatches on exactly these values.
            ddlLayouts.Items.Clear();
            ddlAll.Items.Clear();
            ddlFrom.Items.Clear();
            ListItem item = new ListItem("- 选择 -", "");
            ddlFrom.Items.Add(item);
            item = new ListItem("自动｜表格版式", "Table");item.Attributes["class"] = "special";
            ddlFrom.Items.Add(item);
            item = new ListItem("自动｜横线表格", "Auto");item.Attributes["class"] = "special"; ddlFrom.Items.Add(item);
            item = new ListItem("自动｜传统表格", "Auto2"); item.Attributes["class"] = "special"; 
            ddlFrom.Items.Add(item);
            item = new ListItem("自动｜手机版式", "Auto3"); item.Attributes["class"] = "special"; 
            ddlFrom.Items.Add(item);
            ddlAll.Items.Add(new ListItem("表格版式","Table"));
            foreach (EditLayout th in editLayouts)
            {
                // The "__" prefix marks edit layouts. AddNewLayout strips these two characters to
                // find the EditLayout by name.
                item = new ListItem("录入版式｜" + th.Name, "__" + th.Name); item.Attributes["class"] = "special";
                ddlFrom.Items.Add(item);
            }
            foreach (FreeLayout th in layouts)
            {
                ddlLayouts.Items.Add(new ListItem(th.Name, th.Name));
                ddlFrom.Items.Add(new ListItem(th.Name, th.Name));
                ddlAll.Items.Add(new ListItem(th.Name, th.Name));
            }
            // When there are no free layouts, the list gets a disabled "- none -" entry with an
            // empty value, which the save and add handlers treat as "no current layout".
            if (ddlLayouts.Items.Count == 0)
            {
                ddlLayouts.Items.Add(new ListItem("- 无 -", ""));
                ddlLayouts.Enabled = false;
            }
            else ddlLayouts.Enabled = true;
            // The first item is always selected here; callers that need a different selection set
            // it after this call.
            ddlLayouts.SelectedIndex = 0;
            // On postbacks the update panels are refreshed explicitly so the rebuilt lists reach
            // the browser during partial rendering.
            if (IsPostBack)
            {
                freeList.Update();
                add.Update();
                rule.Update();
            }
        }

        /// <summary>
        /// 保存规则
        /// activateOperate("SaveRule");
        /// </summary>
        protected void SaveRule(object sender, EventArgs e)
        {
            // ShowRule puts the rule's ID in view state and ToAddRule clears it, so an empty value
            // means a new rule. New rules are refused once 100 exist; editing an existing rule is
            // not limited.
            string ruleid = ViewState["RuleID"] as string;
            bool blnNew = (string.IsNullOrEmpty(ruleid));
            Templet t = Templets.getTempletById(tid);
            if (t.ViewSetting.DetailSetting.DefaultLayoutRules == null) t.ViewSetting.DetailSetting.DefaultLayoutRules = new List<DefaultLayoutRule>();
            else if (blnNew && t.ViewSetting.DetailSetting.DefaultLayoutRules.Count >= 100) throw new Exception("不允许添加更多的规则！");
            DefaultLayoutRule rule;
            if (blnNew) rule = new DefaultLayoutRule();
            else
            {
                // An existing rule is looked up by ID in the freshly loaded template. If it has
                // been deleted in the meantime, the save fails with an exception.
                rule = t.ViewSetting.DetailSetting.DefaultLayoutRules.Find(item => item.ID == ruleid);
                if (rule == null) throw new Exception("找不到正在编辑的规则！");
            }
            if (cbFilter.Checked)
            {
                // The filter condition comes from Session["DefaultLayoutCond"], not from a
                // control. ShowRule fills it from the edited rule and ToAddRule clears it. With
                // cbFilter checked and no session value, an exception asks the user to set the
                // condition again.
                Filter cond = (Filter)Session["DefaultLayoutCond"];
                if (cond == null) throw new Exception("未设置条件，或会话过期，请重新设置条件。");
                rule.Condition = cond;
            }
            else
            {
                rule.Condition = null;
            }

            if (cbRoles.Checked)
            {
                string roles = tbRoles.Text.Trim();
                if (string.IsNullOrEmpty(roles)) throw new Exception("请指定一个或多个角色！");
                // Role names are split on Comm.SplitChrs with empty entries dropped. Each name
                // must exist in the ASP.NET role store, except the literal anonymous-user name,
                // which is accepted without a check.
                string[] roleArray = roles.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                foreach (string role in roleArray)
                    if (role != "匿名用户" && !System.Web.Security.Roles.RoleExists(role)) throw new Exception("角色\"" + role + "\"不存在！");
                rule.Roles = roleArray;
            }
            else
            {
                rule.Roles = null;
            }
            // ForMobile has three states: null means any device, true means mobile only and false
            // means PC only.
            if (cbDevice.Checked) rule.ForMobile = ddlDevice.SelectedValue == "Mobile";
            else rule.ForMobile = null;
            // The three nested ifs throw only when every part is absent: no condition, no roles
            // and no device setting.
            if (rule.Condition == null)
            if (rule.Roles == null || rule.Roles.Length == 0)
            if (!rule.ForMobile.HasValue) throw new Exception("设置无效！条件、角色和设备，至少要指定一项。");
            // Operator joins the condition with the roles, and MobOperator joins that result with
            // the device test. MatchRule evaluates them in that order.
            rule.Operator = (LogicOperator)Enum.Parse(typeof(LogicOperator), rblOpera.SelectedValue);
            rule.MobOperator = (LogicOperator)Enum.Parse(typeof(LogicOperator), rblOpera2.SelectedValue);
            string layout = ddlAll.SelectedValue;
            rule.DefaultLayout = layout;
            // An edited rule is changed in place inside the list, so only a new rule has to be
            // added before the template is saved.
            if (blnNew) t.ViewSetting.DetailSetting.DefaultLayoutRules.Add(rule);
            Templets.Update(t);
            BindLayoutsAndRules(t);
            this.rule.Hide();
        }

        /// <summary>
        /// 绑定版式匹配规则
        /// </summary>
        private void BindDefaultRules(List<DefaultLayoutRule> rules)
        {
            // Renders each rule as an li that holds an edit link with a readable summary and a
            // delete link, both passing rule.ID to client functions. Role names and layout names
            // are HTML-encoded. Rules with no condition, no roles and no device are skipped.
            StringBuilder sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
            {
                string str;
                foreach (DefaultLayoutRule rule in rules)
                {
                    str = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + rule.ID + "\");'>";
                    bool hasRole = rule.Roles != null && rule.Roles.Length > 0;
                    bool hasdevice = rule.ForMobile.HasValue;
                    if (rule.Condition != null)
                    {
                        str += "符合条件";
                        if (hasRole)
                        {
                            str += rule.Operator == LogicOperator.And ? "，且" : "，或";
                            str += "属于角色\"" + Server.HtmlEncode(Util.ListToString(rule.Roles, "、", false)) + "\"";
                        }
                        if (hasdevice)
                        {
                            str += rule.MobOperator == LogicOperator.And ? "，且" : "，或";
                            str += "使用" + (rule.ForMobile.Value ? "移动设备" : "电脑");
                        }
                    }
                    else //规则中没有条件
                    {
                        if (!hasRole && !hasdevice) continue; //不显示无内容的规则
                        // Without a condition, the joined role text is passed through Util.TrimStr
                        // with 8 before encoding. With a condition, the full role list is shown.
                        if (hasRole) str += "角色\"" + Server.HtmlEncode(Util.TrimStr(Util.ListToString(rule.Roles, "、", false), 8)) + "\"";
                        if (hasdevice)
                        {
                            if(hasRole)
                                str += rule.MobOperator == LogicOperator.And ? "，且" : "，或";
                            str += "使用" + (rule.ForMobile.Value ? "移动设备" : "电脑");
                        }
                    }
                    // "Table" is shown under its display name. Any other layout name is
                    // HTML-encoded.
                    str += "：" + (rule.DefaultLayout == "Table" ? "表格版式" : Server.HtmlEncode(rule.DefaultLayout));
                    // The final Replace removes the word for "use" wherever it directly follows a
                    // tag. That happens for a device-only rule, whose text starts right after the
                    // opening anchor. Where text comes before it, the word stays.
                    sb.Append((str + "</a><a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'></a></li>").Replace(">使用", ">"));
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        /// <summary>
        /// 绑定版式表格
        /// </summary>
        private void BindLayoutsAndRules(Templet t)
        {
            // Rebuilds the management table. The first row is fixed for the table layout, and its
            // rename and delete cells only show an alert. Then comes one row per free layout,
            // whose layoutid is the Base64 form of its name, so any characters in a name can be
            // posted back and decoded in OperaLayout.
            phLayouts.Controls.Clear();
            DetailSetting detailSetting = t.ViewSetting.DetailSetting;
            string defLayout = detailSetting.DefaultLayout;  //默认版式
            // The table layout's radio button is checked when DefaultLayout is empty or equals
            // "Table" in any letter case. A free layout's radio button is checked only on an exact
            // name match.
            bool isDefTable = "Table".Equals(defLayout, StringComparison.OrdinalIgnoreCase) || string.IsNullOrEmpty(defLayout);
            StringBuilder sb = new StringBuilder("<tr layoutid='Table'><td class='left gray'>表格版式</td><td><input id='ltable' type='radio'" + (isDefTable ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td>" +
                "<td title='表格版式禁止更名！' onclick='alert(this.title);' class='f-cancel gray fat pointer'></td><td onclick='toTableLayout(this);' title='编辑版式' class='f-write green fb1 pointer'></td><td title='表格版式禁止删除！' onclick='alert(this.title);' class='f-cancel f0 gray fat pointer'></td></tr>");
            foreach (FreeLayout th in detailSetting.HtmlTemplets)
                sb.Append("<tr layoutid='" + Server.HtmlEncode(Util.EncodeBase64(th.Name)) + "'><td class='left'>" + Server.HtmlEncode(th.Name) + "</td><td><input type='radio'" + (defLayout == th.Name ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td>" +
                "<td><a href='###' onclick='rename(this);'>更名</a></td><td onclick='edit(this);' title='编辑版式' class='f-write green fb1 pointer'></td><td onclick='delLayout(this);' title='删除版式' class='del f0 pointer'></td></tr>");
            phLayouts.Controls.Add(new LiteralControl(sb.ToString()));
            // The checkbox shows the inverse of LayoutChangable, and the SwitchChange command in
            // OperaLayout inverts it back when saving.
            cbDisChange.Checked = !detailSetting.LayoutChangable;
            Util.TrySetListValue(ddlPageWidth, detailSetting.MaxWidth);
            BindDefaultRules(detailSetting.DefaultLayoutRules);
            // SortableLayouts is registered on every bind so the rebuilt rows can be dragged
            // again. The new order comes back through the "Sort" command.
            manage.RegisterScript("SortableLayouts();");
            if (IsPostBack) manage.Update();
        }

        /// <summary>
        /// 添加新版式
        /// </summary>
        protected void AddNewLayout(object sender, EventArgs e)
        {
            // Adds a free layout in four steps: choose a unique name, write back the editor
            // content of the layout currently being edited, fill the editor from the chosen
            // source, then store the new layout with that editor content and rebind everything.
            Templet t = Templets.getTempletById(tid);
            string layoutName = tbName.Text.Trim();
            // The name "Table", in any letter case, is reserved for the built-in table layout.
            if (layoutName == "" || layoutName.Equals("Table", StringComparison.OrdinalIgnoreCase)) throw new Exception("必须输入有效的版式名称！");
            // A name clash is resolved by appending a counter to the originally typed name, not to
            // the last attempt. With "A" and "A1" taken, the tries are "A1" and then "A2", so the
            // result is "A2".
            int i = 1;
            while (t.ViewSetting.DetailSetting.HtmlTemplets.Exists(item => item.Name == layoutName)) layoutName = tbName.Text.Trim() + i++;
            //先保存
            if (ddlLayouts.SelectedValue != "" && Request.Form[postEventArgumentID] == "true") //form中的[postEventArgumentID]才是目标值
            {
                //如果原有的已经被更改，保存。
                string html = Util.ReplaceUnprintableChars(ckHtml.Text);
                // The editor content is written back only when the client posted "true" and a
                // layout is selected. Content of 30 characters or more is always kept. Shorter
                // content is kept unless, with tags removed, it is the command "Reset".
                if (html.Length >= 30 || 
                    !Util.ClearHtmlTags(html, false).Trim().Equals("Reset", StringComparison.OrdinalIgnoreCase))
                {
                    FreeLayout fl = t.ViewSetting.DetailSetting.HtmlTemplets.Find(fr => fr.Name == ddlLayouts.SelectedValue);
                    if (fl != null) fl.HtmlTemplet = html;
                }
            }
            // Dispatch on the ddlFrom value: "Table" builds the grid, values starting with "Auto"
            // use the automatic generators, "__name" converts an edit layout, and anything else is
            // blank or a copy of a free layout.
            string from = ddlFrom.SelectedValue;
            if (from == "Table") InitByTableLayout();
            else if (from.StartsWith("Auto", StringComparison.OrdinalIgnoreCase)) InitByAutoLayout(t, from);
            else if (from.StartsWith("__")) InitByEditLayout(t, from.Substring(2));
            else
            {
                // A blank source starts the editor empty. A free-layout name copies that layout's
                // HTML, or leaves the editor empty if the layout no longer exists.
                if (from == "") ckHtml.Text = "";
                else
                {
                    FreeLayout temp = t.ViewSetting.DetailSetting.HtmlTemplets.Find(l => l.Name == from);
                    ckHtml.Text = temp == null ? "" : temp.HtmlTemplet;
                }
                upEditor.Update();
            }
            //再加
            t.ViewSetting.DetailSetting.HtmlTemplets.Add(new FreeLayout(layoutName, ckHtml.Text));
            // The first layout ever added becomes the default automatically.
            if (t.ViewSetting.DetailSetting.HtmlTemplets.Count == 1) t.ViewSetting.DetailSetting.DefaultLayout = layoutName;
            Templets.Update(t);
            // After saving, the lists are rebuilt, the new layout is selected, and
            // ddlLayoutsChanged loads its HTML back into the editor.
            BindLayoutsList(t.ViewSetting.DetailSetting.HtmlTemplets, t.ViewSetting.EditSetting.Layouts);
            ddlLayouts.SelectedValue = layoutName;
            ddlLayoutsChanged(null, null);

            //绑定版式匹配规则
            BindLayoutsAndRules(t);

            tbName.Text = "";

            //记录操作日志
            Users.OperaLog("为《" + t.Name + "》添加版式“" + layoutName + "”");

            // Clears any read-only marker left over from the placeholder state that
            // ddlLayoutsChanged sets when no layout exists.
            ckHtml.Attributes.Remove("onlyread");
            ScriptManager.RegisterStartupScript(freeList, GetType(), "layoutAdded", "layoutAdded();", true);
        }

        /// <summary>
        /// 保存当前版式
        /// </summary>
        protected void SaveLayout(object sender, EventArgs e)
        {
            // Two senders share this handler. The saveLayout control stores the editor HTML into
            // the selected free layout. Any other sender saves the table layout's field-name width
            // taken from the posted argument.
            Templet t = Templets.getTempletById(tid);
            if (sender == saveLayout)
            {
                string curLayout = ddlLayouts.SelectedValue;
                if (curLayout == "") throw new Exception("请选择一个有效的版式！");
                string html = Util.ReplaceUnprintableChars(ckHtml.Text);
                // Short content works as a command. "Reset" regenerates the editor from the table
                // layout, and text starting with "Auto" uses the automatic generator named by it.
                // Both return without saving, so the generated HTML is stored only on the next
                // save.
                if (html.Length < 30)
                {
                    string cmd = Util.ClearHtmlTags(html, false).Trim();
                    if (cmd.Equals("Reset", StringComparison.OrdinalIgnoreCase)) //清空并回到默认表格
                    {
                        InitByTableLayout();
                        BindQuerys(t.ViewSetting.Querys);
                        return;
                    }
                    if (cmd.StartsWith("Auto", StringComparison.OrdinalIgnoreCase))
                    {
                        InitByAutoLayout(t, cmd);
                        BindQuerys(t.ViewSetting.Querys);
                        return;
                    }
                 }
                //自动替换：将单独一行的 [D@表格段]替换为div包着的 [D@表格段]
                html = new Regex(@"<p>\s*(?<tag>\$D\d+\.Table)\s*</p>", RegexOptions.IgnoreCase).Replace(html, m => "<div>" + m.Groups["tag"].Value + "</div>");
                //找不到就添加
                FreeLayout fl = t.ViewSetting.DetailSetting.HtmlTemplets.Find(l => l.Name == curLayout);
                // If the selected name is not found among the free layouts, a new layout is added
                // under that name.
                if (fl != null) fl.HtmlTemplet = html;
                else t.ViewSetting.DetailSetting.HtmlTemplets.Add(new FreeLayout(curLayout, html));
                Templets.Update(t);

                Users.OperaLog("修改《" + t.Name + "》的版式“" + curLayout + "”");
                // The startup script resets the editor's dirty flag and shows a message, with the
                // layout name encoded as a JavaScript string.
                ScriptManager.RegisterStartupScript(upq, GetType(), "ShowMsg", "CKEDITOR.instances['ckHtml'].resetDirty();ShowMsgPop('已保存版式“" + HttpUtility.JavaScriptStringEncode(curLayout) + "”！');", true);
            }
            else
            {
                //保存表格字段宽度
                int w;
                // A non-numeric argument leaves the stored width unchanged, but the template is
                // still saved and the change logged.
                if (int.TryParse(Request.Form[postEventArgumentID], out w)) t.ViewSetting.DetailSetting.FieldNameWidth = w;
                Templets.Update(t);
                Users.OperaLog("修改《" + t.Name + "》的表格版式");
                ScriptManager.RegisterStartupScript(upq, GetType(), "ShowMsg", "tableDirty=false;ShowMsgPop('已保存表格版式！');", true);
            }

            // Both save paths end by rebinding the query list. The Reset and Auto paths do this
            // before returning, because generation can add queries.
            BindQuerys(t.ViewSetting.Querys);
            upq.Update();
        }

        /// <summary>
        /// 新增规则
        /// </summary>
        protected void ToAddRule(object sender, EventArgs e)
        {
            // Resets the rule dialog for a new rule: no RuleID, nothing checked, device defaulting
            // to Mobile and both operators set to Or. The session condition is cleared so SaveRule
            // cannot reuse one from an earlier edit.
            ViewState["RuleID"] = null;
            cbFilter.Checked = false;
            cbRoles.Checked = false;
            tbRoles.Text = "";
            cbDevice.Checked = false;
            ddlDevice.SelectedValue = "Mobile";
            rblOpera.SelectedValue = LogicOperator.Or.ToString();
            rblOpera2.SelectedValue = LogicOperator.Or.ToString();
            Session["DefaultLayoutCond"] = null;
            BindLayoutsAndRules(Templets.getTempletById(tid));
            rule.Show();
        }

        /// <summary>
        /// 弹出规则编辑窗口
        /// </summary>
        private void ShowRule(Templet t, string ruleid)
        {
            // Fills the rule dialog from the rule with the given ID and copies its condition into
            // the session, where SaveRule reads it. An unknown ID, or an empty rule list, throws.
            List<DefaultLayoutRule> rules = t.ViewSetting.DetailSetting.DefaultLayoutRules;
            ViewState["RuleID"] = ruleid;
            DefaultLayoutRule rule = null;
            if (rules != null && rules.Count > 0) rule = rules.Find(item => item.ID == ruleid);
            if (rule == null) throw new Exception("找不到指定的规则！");
            Util.TrySetListValue(ddlAll, rule.DefaultLayout);
            if (rule.Condition != null)
            {
                cbFilter.Checked = true;
                Session["DefaultLayoutCond"] = rule.Condition;
            }
            else
            {
                cbFilter.Checked = false;
                Session["DefaultLayoutCond"] = null;
            }
            if (rule.Roles != null && rule.Roles.Length > 0)
            {
                cbRoles.Checked = true;
                tbRoles.Text = Util.ListToString(rule.Roles, "、", false);
            }
            else
            {
                cbRoles.Checked = false;
                tbRoles.Text = "";
            }
            if (rule.ForMobile.HasValue)
            {
                cbDevice.Checked = true;
                // The device list uses the values "Mobile" and "PC", matching SaveRule, which
                // treats only "Mobile" as true.
                ddlDevice.SelectedValue = rule.ForMobile.Value ? "Mobile" : "PC";
            }
            else
            {
                cbDevice.Checked = false;
                ddlDevice.SelectedValue = "Mobile";
            }
            rblOpera.SelectedValue = rule.Operator.ToString();
            rblOpera2.SelectedValue = rule.MobOperator.ToString();
            BindLayoutsAndRules(t);
            this.rule.Show();
        }

        /// <summary>
        /// 删除规则，同时刷新规则视图
        /// </summary>
        /// <param name="t"></param>
        /// <param name="ruleid"></param>
        private void DelRule(Templet t, string ruleid)
        {
            // Removes every rule with that ID and saves only when a rule list exists. The views
            // are rebound in both cases.
            if (t.ViewSetting.DetailSetting.DefaultLayoutRules != null)
            {
                t.ViewSetting.DetailSetting.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
                Templets.Update(t);
            }
            BindLayoutsAndRules(t);
        }

        /// <summary>
        /// 版式操作
        /// </summary>
        protected void OperaLayout(object sender, EventArgs e)
        {
            // The posted argument has the form "act_arg", for example "delete_" followed by a
            // Base64 name. Only the first two parts separated by '_' are used, and act alone with
            // no '_' gives a null argument.
            Templet t = Templets.getTempletById(tid);
            string cmd = Request.Form[postEventArgumentID]; //form中的[postEventArgumentID]才是目标值
            string[] opera = cmd.Split('_');
            string act = opera[0];
            string argValue = opera.Length > 1 ? opera[1] : null;
            switch (act)
            {
                case "default": //设置为默认版式
                    // "Table" travels unencoded, while other names are Base64-decoded. Choosing
                    // the table layout stores null as the default.
                    if (argValue != "Table") argValue = Util.DecodeBase64(argValue);
                    t.ViewSetting.DetailSetting.DefaultLayout = argValue == "Table" ? null : argValue;
                    Templets.Update(t);
                    if (argValue == "Table") argValue = "表格版式";
                    manage.RegisterScript("ShowMsgPop('已将“" + HttpUtility.JavaScriptStringEncode(argValue) + "”设为默认版式！');");
                    return;
                case "editRule":
                    ShowRule(t, argValue);
                    return;
                case "delRule":
                    DelRule(t, argValue);
                    return;
                case "SwitchChange":
                    {
                        // Returns without saving when the stored flag already matches the inverted
                        // checkbox.
                        bool n = !cbDisChange.Checked;
                        if (n == t.ViewSetting.DetailSetting.LayoutChangable) return;
                        t.ViewSetting.DetailSetting.LayoutChangable = n;
                    }
                    Templets.Update(t);
                    manage.RegisterScript("ShowMsgPop('选项更改已保存！');"); return;
                case "setPageWidth":
                    t.ViewSetting.DetailSetting.MaxWidth = ddlPageWidth.SelectedValue;
                    Templets.Update(t);
                    manage.RegisterScript("ShowMsgPop('选项更改已保存！');"); return;
                case "delete":
                    {
                        DetailSetting detailSetting;
                        argValue = Util.DecodeBase64(argValue); //从这里开始解码base64
                        detailSetting = t.ViewSetting.DetailSetting;
                        //先删除
                        FreeLayout fl = detailSetting.FindLayout(argValue);
                        if (fl != null)
                        {
                            detailSetting.HtmlTemplets.Remove(fl);
                            if (detailSetting.DefaultLayout == argValue)
                                if (detailSetting.HtmlTemplets.Count > 0) detailSetting.DefaultLayout = detailSetting.HtmlTemplets[0].Name;
                                else detailSetting.DefaultLayout = "";
                            //匹配规则中的该版式也要删除
                            if (detailSetting.DefaultLayoutRules != null) detailSetting.DefaultLayoutRules.RemoveAll(item => item.DefaultLayout == argValue);
                            Templets.Update(t);
                            //更新ddllayouts
                            string last = ddlLayouts.SelectedValue;
                            BindLayoutsList(detailSetting.HtmlTemplets, t.ViewSetting.EditSetting.Layouts);
                            BindLayoutsAndRules(t);
                            if (argValue == last)
                            {
                                ddlLayouts.SelectedIndex = 0;
                                ddlLayoutsChanged(null, null);
                            }
                            else
                            {
                                ddlLayouts.SelectedValue = last;
                            }
                            //记录操作日志
                            Users.OperaLog("删除《" + t.Name + "》的版式“" + argValue + "”");
                        }
                    }
                    // The client callback deleted() runs even when no layout of that name was
                    // found.
                    manage.RegisterScript("deleted('" + HttpUtility.JavaScriptStringEncode(argValue) + "');"); return;
                case "Sort":
                    {
                        // The argument is a comma-separated list of Base64 names in the new order,
                        // and layouts are sorted by their position in it. A name missing from the
                        // list gets index -1 and moves to the front.
                        string[] vals = argValue.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                        List<string> list = new List<string>();
                        foreach (string v in vals)
                        {
                            list.Add(Util.DecodeBase64(v));
                        }
                        t.ViewSetting.DetailSetting.HtmlTemplets.Sort((x, y) => list.IndexOf(x.Name).CompareTo(list.IndexOf(y.Name)));
                        Templets.Update(t);
                    }
                    return;
                default:
                    {
                        // Rename: act carries the new name and argValue the current one, both in
                        // Base64. A rename to a name already in use is refused. Otherwise the
                        // layout named argValue takes the name held in oldname, and every
                        // reference follows: the default layout, UsedDetailLayout in the overview
                        // setting, and rule targets.
                        argValue = Util.DecodeBase64(argValue);  //需要解码
                        string oldname = Util.DecodeBase64(act);
                        DetailSetting detailSetting = t.ViewSetting.DetailSetting;
                        FreeLayout fl = detailSetting.FindLayout(oldname);
                        if (fl != null)
                        {
                            throw new Exception("该版式名称已被使用！");
                        }
                        else
                        {
                            fl = detailSetting.FindLayout(argValue);
                            if (fl != null)
                            {
                                fl.Name = oldname;
                                if (detailSetting.DefaultLayout == argValue) detailSetting.DefaultLayout = oldname;
                                if (t.ViewSetting.OverViewSetting.UsedDetailLayout == argValue) t.ViewSetting.OverViewSetting.UsedDetailLayout = oldname;
                                if (detailSetting.DefaultLayoutRules != null)
                                    foreach (DefaultLayoutRule rule in detailSetting.DefaultLayoutRules)
                                        if (rule.DefaultLayout == argValue) rule.DefaultLayout = oldname;

                                Templets.Update(t);
                                // If the renamed layout was the one being edited, the list selects
                                // it under its new name; otherwise the previous selection is
                                // restored.
                                string last = ddlLayouts.SelectedValue;
                                BindLayoutsList(detailSetting.HtmlTemplets, t.ViewSetting.EditSetting.Layouts);
                                BindLayoutsAndRules(t);
                                if (argValue == last) ddlLayouts.SelectedValue = oldname;
                                else ddlLayouts.SelectedValue = last;
                            }
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// 检测并转为富文本框
        /// activateOperate("MakeEditor");
        /// </summary>
        protected void MakeEditor(object sender, EventArgs e)
        {
            //由于页面加载顺序是从上到下，而初始化编辑器的js方法所依赖的ID是在版式改变事件中创建的，而版式改变事件的触发时
            //机恰恰是在ScriptManager中，所以要到Begin中再更新
            //一定要加条件，否则刷新界面时会导致空白别编辑器
            if (IsPostBack) ScriptManager.RegisterStartupScript(upEditor, GetType(), "MakeEditor", "InitEditor();", true);
        }

        /// <summary>
        /// Switches the editor between layouts. The posted argument names the layout being left.
        /// Its editor content is written back and saved under the same Reset and 30-character rule
        /// as elsewhere, and then the newly selected layout's HTML is loaded. With no matching free
        /// layout, the editor shows a placeholder and gets an onlyread attribute.
        /// </summary>
        protected void ddlLayoutsChanged(object sender, EventArgs e)
        {
            Templet t = Templets.getTempletById(tid);
            //首先将编辑器的内容写入版式
            string oriLayout = Request.Form[postEventArgumentID];
            if (!string.IsNullOrEmpty(oriLayout))
            {
                string html = Util.ReplaceUnprintableChars(ckHtml.Text);
                //XML 中不允许 &#xc;及类似的字符
                if (html.Length >= 30 || 
                    !Util.ClearHtmlTags(html, false).Trim().Equals("Reset", StringComparison.OrdinalIgnoreCase))
                {
                    FreeLayout l = t.ViewSetting.DetailSetting.HtmlTemplets.Find(l1 => l1.Name == oriLayout);
                    if (l != null)
                    {
                        l.HtmlTemplet = html;
                        Templets.Update(t);                      
                    }
                }
            }
            FreeLayout fl2 = t.ViewSetting.DetailSetting.FindLayout(ddlLayouts.SelectedValue);
            if (fl2 != null) ckHtml.Text = fl2.HtmlTemplet;
            else
            {
                ckHtml.Text = "<div class='footBtnArea gray f-idea fat'>点击\"添加版式\"按钮创建新版式</div>";
                ckHtml.Attributes["onlyread"] = "1";
            }
            upEditor.Update();
        }

        /// <summary>
        /// 根据表格生成版式
        /// </summary>
        private void InitByTableLayout()
        {
            // Generates grid HTML: a title line with the FirstIdenField, Builder and LastModified
            // placeholders, then rows of two half-width cells pairing left[i] with right[i], then
            // one full-width row per bottom field. Each value cell holds "[FieldName]", plus an
            // fid attribute for fields that are not dynamic, query or photo types.
            Templet t = Templets.getTempletById(tid);
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("<div class='detailTitle'>[" + t.FirstIdenField + "]<div class=\"attr\">[Builder] · [LastModified] 更新</div></div>");
            List<Field> fields = Fields.getFields(tid, false, true);
            Fields.SortFields(fields, LayoutType.DisplayDetail);
            //仅当有任何一个字段设置ColInex_Displayd时，才应用左右交替显示到左右两边的规则。
            //方案是将设置了ColInex_Display的字段放置到 tdLeft 或 tdRight
            bool toLeft = true;
            bool autoCol = fields.FindIndex(f => f.ColIndex_Display > -1 || f.RowIndex_Display > -1) == -1;
            List<Field> left = new List<Field>();
            List<Field> right = new List<Field>();
            List<Field> bottom = new List<Field>();
            int pos;
            foreach (Field f in fields)
            {
                if (autoCol)
                {
                    if ((f.DataType == DataType.Text && f.EnEditor ) ||
                        f.DataType == DataType.Photo || f.DataType == DataType.Query) pos = 2;
                    else
                    {
                        pos = toLeft ? 0 : 1;
                        toLeft = !toLeft;
                    }
                }
                else pos = f.ColIndex_Display;

                // Unlike BindRecord there is no recycle bucket and no visibility check here. A
                // field positioned outside -1, 0, 1 and 2 is left out of the generated HTML.
                switch (pos)
                {
                    case 0: left.Add(f); break;
                    case 1: right.Add(f); break;
                    case -1:
                    case 2: bottom.Add(f); break;
                }
            }
            if (autoCol && left.Count > right.Count && bottom.Count > 0)
            {
                Field f = bottom[0];
                bottom.Remove(f);
                right.Add(f);
            }
            // The row count is the length of the longer column. Example: left 3 and right 2 give
            // three rows, and the third row's right half stays empty.
            int count = Math.Max(left.Count, right.Count);
            HtmlGenericControl div = new HtmlGenericControl("div");
            div.ID = "layoutTable";
            for (int i = 0; i < count; i++)
            {
                HtmlGenericControl row = ui.MakeHtmlCtl("div", "row"); //整行
                div.Controls.Add(row);
                HtmlGenericControl col = ui.MakeHtmlCtl("div", "col-md-6"); //左半格
                row.Controls.Add(col);
                HtmlGenericControl itemrow = ui.MakeHtmlCtl("div", "row");//字段名+字段数据
                HtmlGenericControl ctlName = ui.MakeHtmlCtl("div", "col-sm-2 keycell");//字段名
                HtmlGenericControl ctlData = ui.MakeHtmlCtl("div", "col-sm-10 valcell"); //数据
                itemrow.Controls.Add(ctlName);
                itemrow.Controls.Add(ctlData);
                col.Controls.Add(itemrow);
                Field f;
                if (i < left.Count)
                {
                    f = left[i];
                    ctlName.InnerText = f.Name;
                    ctlData.InnerHtml = "[" + f.FieldName + "]";
                    if (!f.IsDynamicType && f.DataType != DataType.Query && f.DataType != DataType.Photo)
                        ctlData.Attributes["fid"] = f.ID.ToString();
                }
                HtmlGenericControl col2 = ui.MakeHtmlCtl("div", "col-md-6");//右半格
                itemrow = ui.MakeHtmlCtl("div", "row");
                ctlName = ui.MakeHtmlCtl("div", "col-sm-2 keycell");
                ctlData = ui.MakeHtmlCtl("div", "col-sm-10 valcell");
                itemrow.Controls.Add(ctlName);
                itemrow.Controls.Add(ctlData);
                col2.Controls.Add(itemrow);
                row.Controls.Add(col2);
                if (i < right.Count)
                {
                    f = right[i];
                    ctlName.InnerText = f.Name;
                    ctlData.InnerHtml = "[" + f.FieldName + "]";
                    if (!f.IsDynamicType && f.DataType != DataType.Query && f.DataType != DataType.Photo)
                        ctlData.Attributes["fid"] = f.ID.ToString();
                }
            }
            foreach (Field f in bottom)
            {
                HtmlGenericControl row = ui.MakeHtmlCtl("div", "row"); //整行
                div.Controls.Add(row);
                HtmlGenericControl col = ui.MakeHtmlCtl("div", "col-md-12");
                row.Controls.Add(col);
                HtmlGenericControl itemrow = ui.MakeHtmlCtl("div", "row");//字段名+字段数据
                HtmlGenericControl ctlName = ui.MakeHtmlCtl("div", "col-sm-1 keycell");//字段名
                HtmlGenericControl ctlData = ui.MakeHtmlCtl("div", "col-sm-11 valcell"); //数据
                itemrow.Controls.Add(ctlName);
                itemrow.Controls.Add(ctlData);
                col.Controls.Add(itemrow);
                ctlName.InnerText = f.Name;
                ctlData.InnerHtml = "[" + f.FieldName + "]";
                if (!f.IsDynamicType && f.DataType != DataType.Query && f.DataType != DataType.Photo)
                    ctlData.Attributes["fid"] = f.ID.ToString();
            }
            // The markup is rendered with Util.RenderControlHTML and placed in the editor. Nothing
            // is saved until SaveLayout runs.
            sb.AppendLine(Util.RenderControlHTML(div));
            ckHtml.Text = sb.ToString();
            upEditor.Update();
        }

        /// <summary>
        /// 显示查询设置窗口
        /// </summary>
        protected void ShowQuery(object sender, EventArgs e)
        {
            // The posted argument is a query ID, and an empty or unknown ID opens the dialog for a
            // new query. For an existing query, the column captions stored in TableRender are
            // refreshed from the current names of the queried template's fields, matched by
            // FieldName.
            RelatedQuery rq = null;
            Templet t = Templets.getTempletById(tid);
            string qid = Request.Form[postEventArgumentID];
            if (!string.IsNullOrEmpty(qid)) rq = t.ViewSetting.FindQuery(qid);
            if (rq == null)
            {
                rq = new RelatedQuery(); //新加
            }
            else if (rq.TableRender != null && rq.TableRender.Fields != null)
            {
                Templet tSub = Templets.getTemplet(rq.TempletTable);
                if (tSub != null)
                {
                    QueryRenderField rqf;
                    Field f;
                    for (int i = 0; i < rq.TableRender.Fields.Count; i++)
                    {
                        rqf = rq.TableRender.Fields[i];
                        f = Fields.getField(tSub.ID, rqf.FieldName);
                        if (f != null && rqf.Name != f.Name)
                        {
                            rqf.Name = f.Name;
                            rq.TableRender.Fields[i] = rqf;
                        }
                    }
                }
            }
            // Stored so that SaveQuery replaces this query instead of adding a new one.
            ViewState["QueryID"] = rq.ID;
            //计算可用的查询引用标记
            if (string.IsNullOrEmpty(rq.RefName) && t.ViewSetting.Querys != null)
            {
                // A query without a reference name gets the lowest free name from $D0 to $D30. If
                // all 31 are used, or the template has no query list, the name stays empty.
                for (int i = 0; i < 31; i++)
                    if (!t.ViewSetting.Querys.Exists(rqi => rqi.RefName == "$D" + i))
                    {
                        rq.RefName = "$D" + i;
                        break;
                    }
            }
            InitQueryPop(rq);
            BindQuerys(t.ViewSetting.Querys);
            pop.Show();
        }

        /// <summary>
        /// 根据给定的查询定义初始化查询编辑窗口
        /// </summary>
        /// <param name="q"></param>
        private void InitQueryPop(RelatedQuery q)
        {
            // Fills the dialog from the query. TrySetValue throws when a stored value is no longer
            // in its list; the catch then resets the dialog to the no-template state and, for
            // named queries, warns that the query is invalid.
            try
            {
                TrySetValue(ddlVarName, q.RefName);
                TrySetValue(ddlQueryTemplets, q.TempletTable);
                InitByTemplet(null,null);
                qName.Text = q.Name;
                // condCount is the number of dynamic conditions, plus one when a filter exists.
                // LogicOperators holds one operator between each pair of consecutive parts, so a
                // complete list has condCount - 1 entries. Example: a filter and three conditions
                // give condCount 4, with operators at [0] filter/c1, [1] c1/c2 and [2] c2/c3.
                // Without a filter every index shifts down by one.
                int condCount = q.DynConditions.Count;
                if (!string.IsNullOrEmpty(q.Filter))  //写入过滤器
                {
                    condCount++;
                    cbCond1.Checked = true;
                    TrySetValue(ddlFilters, q.Filter); //两个下拉列表联动          
                }
                //写入动态条件
                if (q.DynConditions.Count > 0)
                {
                    cbCond2.Checked = true;
                    TrySetValue(ddlSourceFields, q.DynConditions[0].SourceField);
                    TrySetValue(ddlCondOperators, q.DynConditions[0].Operator.ToString());
                    TrySetValue(ddlTargetFields, q.DynConditions[0].TargetField);
                    if (cbCond1.Checked && q.LogicOperators != null && q.LogicOperators.Count >= condCount -1)
                        rbl1.SelectedValue = q.LogicOperators[0].ToString() + (q.GroupDynConds ? "All" : "");
                    else rbl1.SelectedValue = "And" + (q.GroupDynConds ? "All" : "");
                }
                else cbCond2.Checked = false;
                if (q.DynConditions.Count > 1)
                {
                    cbCond3.Checked = true;
                    TrySetValue(ddlSourceFields3, q.DynConditions[1].SourceField);
                    TrySetValue(ddlCondOperators3, q.DynConditions[1].Operator.ToString());
                    TrySetValue(ddlTargetFields3, q.DynConditions[1].TargetField);
                    if (q.LogicOperators != null && q.LogicOperators.Count >= condCount -1)
                        rbl2.SelectedValue = q.LogicOperators[cbCond1.Checked ? 1 : 0].ToString();
                    else rbl2.SelectedValue = "And";
                    // Rows d2 to d4 are shown only when their condition exists. The add links add1
                    // to add3 are hidden once the following row is in use.
                    d2.Attributes.Remove("class");
                }
                else d2.Attributes["class"] = "hide";

                if (q.DynConditions.Count > 2)
                {
                    cbCond4.Checked = true;
                    TrySetValue(ddlSourceFields4, q.DynConditions[2].SourceField);
                    TrySetValue(ddlCondOperators4, q.DynConditions[2].Operator.ToString());
                    TrySetValue(ddlTargetFields4, q.DynConditions[2].TargetField);
                    if (q.LogicOperators != null && q.LogicOperators.Count >= condCount -1)
                        rbl3.SelectedValue = q.LogicOperators[cbCond1.Checked ? 2 : 1].ToString();
                    else rbl3.SelectedValue = "And";
                    d3.Attributes.Remove("class");
                }
                else d3.Attributes["class"] = "hide";

                if (q.DynConditions.Count > 3)
                {
                    cbCond5.Checked = true;
                    TrySetValue(ddlSourceFields5, q.DynConditions[3].SourceField);
                    TrySetValue(ddlCondOperators5, q.DynConditions[3].Operator.ToString());
                    TrySetValue(ddlTargetFields5, q.DynConditions[3].TargetField);
                    if (q.LogicOperators != null && q.LogicOperators.Count >= condCount -1)
                        rbl4.SelectedValue = q.LogicOperators[cbCond1.Checked ? 3 : 2].ToString();
                    else rbl4.SelectedValue = "And";
                    d4.Attributes.Remove("class");
                }
                else d4.Attributes["class"] = "hide";

                add1.Attributes["class"] = q.DynConditions.Count < 2 ? "" : "hide";
                add2.Attributes["class"] = q.DynConditions.Count < 3 ? "" : "hide";
                add3.Attributes["class"] = q.DynConditions.Count < 4 ? "" : "hide";

                TrySetValue(ddlResultSortFields, q.SortField);
                TrySetValue(ddlSortDirection, q.SortDirection.ToString());

                // The existing render settings go into the render attribute as JSON for client
                // script. SaveQuery later receives the edited JSON as the posted argument.
                if (q.TableRender != null) aRender.Attributes["render"] = Util.ToJson(q.TableRender, false);

                // The fields panel is rebuilt for the selected query template, after InitByTemplet
                // above has reset it.
                Templet tSub = Templets.getTemplet(ddlQueryTemplets.SelectedValue);
                if (tSub != null) UpdateFieldsPanel(tSub.ID);
            }
            catch
            {
                qName.Text = q.Name;
                ddlQueryTemplets.SelectedValue = "";
                InitByTemplet(null, null);
                if (!string.IsNullOrEmpty(q.Name)) pop.RegisterScript("alert('该查询设置已失效！请重新设定。');");
            }
        }

        /// <summary>
        /// 绑定查询表格的字段层
        /// </summary>
        /// <param name="curTid"></param>
        private void UpdateFieldsPanel(int curTid)
        {
            // Lists a checkbox and label for each field of the template, in the order of its
            // default table layout, and then one for each BaseAttribute value. Each checkbox holds
            // the field name as its value and the column width in its w attribute, for use by
            // client code that builds the query table.
            divFields.Controls.Clear();
            List<Field> fields = Fields.getFields(curTid, false, true);
            Templet t = Templets.getTempletById(curTid);
            TableLayout tl = t.ViewSetting.TableSetting.GetDefaultLayout();
            SerializableDictionary<int, ColPosition> colPos = tl.Fields;
            Fields.SortTableFields(fields, colPos);
            HtmlInputCheckBox cb;
            HtmlGenericControl div;
            foreach (Field f in fields)
            {
                cb = new HtmlInputCheckBox();
                cb.ID = "cbl_" + f.ID.ToString();
                cb.Value = f.FieldName;
                cb.Attributes["w"] = Fields.getFieldWidth(f, true, colPos).ToString();
                divFields.Controls.Add(cb);
                div = new HtmlGenericControl("label");
                div.Attributes["for"] = cb.ID;
                div.InnerText = f.Name;
                divFields.Controls.Add(div);
            }
            foreach(BaseAttribute ba in Enum.GetValues(typeof(BaseAttribute)))
            {
                cb = new HtmlInputCheckBox();
                cb.ID = "cbl_" + ba.ToString();
                cb.Value = ba.ToString();
                cb.Attributes["w"] = Fields.getAttrFieldWidth(ba).ToString();
                divFields.Controls.Add(cb);
                div = new HtmlGenericControl("label");
                div.Attributes["for"] = cb.ID;
                div.InnerText = Fields.getBaseAttrName(ba);
                divFields.Controls.Add(div);
            }
            fs.Update();
            // fieldsUpdated receives two JavaScript booleans: the lowercased results of Util.Have
            // on the template's conditional formats and on its operations.
            ScriptManager.RegisterStartupScript(fs, GetType(), "fieldsUpdated", "fieldsUpdated(" + Util.Have(t.ViewSetting.CondFormats).ToString().ToLower() +
                "," + Util.Have(t.Operations).ToString().ToLower() + ");", true);
        }

         /// <summary>
        /// 级联查询
        /// </summary>
        protected void InitByTemplet(object sender, EventArgs e)
        {
            // Cascades from the chosen query template. An empty choice hides the condition and
            // option panels, empties the report and chart lists and shows msg. Otherwise every
            // list is rebound and all condition rows return to their defaults.
            string hostTableName = ddlQueryTemplets.SelectedValue;
            ui.SetVisible(hostTableName != "", queryCond, divOptions);
            if (hostTableName != "")
            {
                msg.Visible = false;
                Templet t = Templets.getTemplet(hostTableName);
                if (t != null) //避免模板设置错误
                {
                    ddlFilters.DataSource = t.Filters;
                    ddlFilters.DataTextField = "Name";
                    ddlFilters.DataValueField = "Name";
                    ddlFilters.DataBind();
                    bool enFilter = ddlFilters.Items.Count > 0;
                    if (!enFilter) ddlFilters.Items.Add(new ListItem("- 无 -", ""));
                    // Users who pass Power.EnDataAdmin for that template get an extra "-add-"
                    // entry and the template id, and for them the list stays enabled even when no
                    // filter exists.
                    bool gotoTempletEdit = Power.EnDataAdmin(t.ID);
                    if (gotoTempletEdit)
                    {
                        ddlFilters.Items.Add(new ListItem("- 添加过滤器 -", "-add-"));
                        ddlFilters.Attributes["tid"] = t.ID.ToString();
                    }
                    ddlFilters.Enabled = gotoTempletEdit ? true : enFilter;
                    Util.LimitDdlWidth(ddlFilters, 275);

                    List<Field> fields = Fields.getFields(t.ID, false, false);
                    // Source fields leave out file or photo, rich-text and single-list fields.
                    // Target fields come from this page's template, with single-list fields
                    // removed. "[creation time]" is added as a sort option using the value "ID".
                    List<Field> fields2 = fields.FindAll(f => 
                        !f.IsFilePhoto && !f.IsRichText && f.DataType != DataType.SingleList);
                    BindDdls(fields2, false, ddlSourceFields, ddlSourceFields3, ddlSourceFields4, ddlSourceFields5, ddlResultSortFields);
                    ddlResultSortFields.Items.Add(new ListItem("[创建时间]", "ID"));

                    List<Field> src = Fields.getFields(tid, false, false);
                    src.RemoveAll(field => field.DataType == DataType.SingleList);
                    BindDdls(src, false, ddlTargetFields, ddlTargetFields3, ddlTargetFields4, ddlTargetFields5);
                    Util.TrySetListValue(ddlResultSortFields, t.ViewSetting.DefaultSort.SortExpression);
                    Util.TrySetListValue(ddlSortDirection, t.ViewSetting.DefaultSort.SortDirection.ToString());
                    // When the template sorts by its first identifying field, the default
                    // direction is forced to ascending.
                    if (t.ViewSetting.DefaultSort.According == SortAccording.FirstIdenField) Util.TrySetListValue(ddlSortDirection, SortDirection.Ascending.ToString());

                    cbCond1.Enabled = enFilter;
                    // The chained assignment gives all four controls the same value: the first
                    // dynamic row is usable only if both its source and target lists are enabled.
                    // Rows 3 to 5 follow row 2.
                    cbCond2.Enabled = ddlCondOperators.Enabled = ddlSourceFields.Enabled = ddlTargetFields.Enabled =
                        ddlSourceFields.Enabled && ddlTargetFields.Enabled;
                    cbCond3.Enabled = cbCond4.Enabled = cbCond5.Enabled = cbCond2.Enabled;
                    cbCond1.Checked = false;
                    cbCond2.Checked = cbCond2.Enabled;
                    cbCond3.Checked = cbCond4.Checked = cbCond5.Checked = false;
                    rbl1.SelectedValue = rbl2.SelectedValue = rbl3.SelectedValue = rbl4.SelectedValue = "And";
                    DropDownList[] ddls = new DropDownList[] { ddlCondOperators, ddlCondOperators3, ddlCondOperators4, ddlCondOperators5 };
                    foreach (DropDownList ddl in ddls) ddl.SelectedIndex = 0;
                    d2.Attributes["class"] = d3.Attributes["class"] = d4.Attributes["class"] = "hide";
                    add1.Attributes["class"] = add2.Attributes["class"] = add3.Attributes["class"]  = "";
                    // The render attribute is reset to the JSON of ui.getDefaultRender for the
                    // chosen template and this one, replacing any previous settings.
                    QueryRender qr = ui.getDefaultRender(t, Templets.getTempletById(tid));
                    aRender.Attributes["render"] = Util.ToJson(qr, false);
                    UpdateFieldsPanel(t.ID);
                    //为模板的打印報表赋值
                    ddlReports.DataSource = t.ViewSetting.ReportSetting.Reports;
                    ddlReports.DataTextField = "Name";
                    ddlReports.DataValueField = "Name";
                    ddlReports.DataBind();
                    ddlReports.Items.Insert(0, new ListItem("-选择报表-", ""));

                    //为模板的打印图表赋值
                    Util.BindList(ddlCharts, t.ViewSetting.ChartSetting.Charts, "Name", "Name");
                    ddlCharts.Items.Insert(0, new ListItem("-选择图表-", ""));
                }
                else throw new Exception("选定的模板可能已被删除！");
            }
            else
            {
                ddlReports.Items.Clear();
                ddlReports.Items.Add(new ListItem("-无报表-", ""));
                ddlCharts.Items.Clear();
                ddlCharts.Items.Add(new ListItem("-无图表-", ""));
                msg.Visible = true;
            }
        }

        /// <summary>
        /// 保存查询
        /// </summary>
        protected void SaveQuery(object sender, EventArgs e)
        {
            //规范性检查：
            string refName = ddlVarName.SelectedValue;
            // Validates the dialog, then builds a new RelatedQuery from it. The reference name
            // must be unused by other queries; the one being edited, found through ViewState
            // QueryID, is excluded from that check.
            string name = qName.Text.Trim();
            string tableName = ddlQueryTemplets.SelectedValue;
            Templet t = Templets.getTempletById(tid);
            string qid = (string)ViewState["QueryID"];
            if (t.ViewSetting.Querys != null && t.ViewSetting.Querys.Exists(rq => rq.ID != qid && rq.RefName == refName))
                throw new Exception("当前已有其它查询使用了\"" + refName + "\"这个引用标记，请重新选择一个引用标记！");
            if (string.IsNullOrEmpty(name)) throw new Exception("必须输入查询的名称！");
            if (string.IsNullOrEmpty(tableName)) throw new Exception("查询设置无效：必须选择查询对象！");
            Templet t2 = Templets.getTemplet(tableName);
            if (t2 == null) throw new Exception("所选的查询对象的模板已不存在，可能已被删除！");
            RelatedQuery rq = new RelatedQuery();
            rq.RefName = refName;
            rq.Name = name;
            rq.HostTempletId = tid;
            rq.TempletTable = tableName;
            // A ticked filter row needs a selected filter with a non-empty value.
            if (cbCond1.Checked)
            {
                rq.Filter = ddlFilters.SelectedValue;
                if (string.IsNullOrEmpty(rq.Filter)) throw new Exception("查询条件设置无效！");
            }
            if (cbCond2.Checked)
            {
                DynCondition dyn = new DynCondition();
                dyn.SourceField = ddlSourceFields.SelectedValue;
                dyn.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators.SelectedValue);
                dyn.TargetField = ddlTargetFields.SelectedValue;
                if (string.IsNullOrEmpty(dyn.SourceField) || string.IsNullOrEmpty(dyn.TargetField)) throw new Exception("查询条件设置无效！");
                CheckTypeMatch(dyn, t2.ID);
                rq.DynConditions.Add(dyn);
                // rbl1's operator sits between the filter and the first dynamic condition, so it
                // is recorded only when a filter is in use. A trailing "All" sets GroupDynConds.
                // Example: "OrAll" gives Or with GroupDynConds = true.
                if (cbCond1.Checked)
                {
                    string operString = rbl1.SelectedValue;
                    if (operString.EndsWith("All"))
                    {
                        operString = Util.TrimEnd(operString, "All");
                        rq.GroupDynConds = true;
                    }
                    LogicOperator oper = (LogicOperator)Enum.Parse(typeof(LogicOperator), operString);
                    rq.LogicOperators.Add(oper);
                }
            }
            if (cbCond3.Checked)
            {
                DynCondition dyn = new DynCondition();
                dyn.SourceField = ddlSourceFields3.SelectedValue;
                dyn.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators3.SelectedValue);
                dyn.TargetField = ddlTargetFields3.SelectedValue;
                if (string.IsNullOrEmpty(dyn.SourceField) || string.IsNullOrEmpty(dyn.TargetField)) throw new Exception("查询条件设置无效！");
                CheckTypeMatch(dyn, t2.ID);
                rq.DynConditions.Add(dyn);
                // The list already contains this row's condition at this point, so the count test
                // holds and rbl2's operator is appended whenever row 3 is used. Rows 4 and 5
                // behave the same way.
                if (cbCond1.Checked || rq.DynConditions.Count > 0)
                {
                    LogicOperator oper = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl2.SelectedValue);
                    rq.LogicOperators.Add(oper);
                }
            }

            if (cbCond4.Checked)
            {
                DynCondition dyn = new DynCondition();
                dyn.SourceField = ddlSourceFields4.SelectedValue;
                dyn.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators4.SelectedValue);
                dyn.TargetField = ddlTargetFields4.SelectedValue;
                if (string.IsNullOrEmpty(dyn.SourceField) || string.IsNullOrEmpty(dyn.TargetField)) throw new Exception("查询条件设置无效！");
                CheckTypeMatch(dyn, t2.ID);
                rq.DynConditions.Add(dyn);
                if (cbCond1.Checked || rq.DynConditions.Count > 0)
                {
                    LogicOperator oper = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl3.SelectedValue);
                    rq.LogicOperators.Add(oper);
                }
            }
            if (cbCond5.Checked)
            {
                DynCondition dyn = new DynCondition();
                dyn.SourceField = ddlSourceFields5.SelectedValue;
                dyn.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators5.SelectedValue);
                dyn.TargetField = ddlTargetFields5.SelectedValue;
                if (string.IsNullOrEmpty(dyn.SourceField) || string.IsNullOrEmpty(dyn.TargetField)) throw new Exception("查询条件设置无效！");
                CheckTypeMatch(dyn, t2.ID);
                rq.DynConditions.Add(dyn);
                if (cbCond1.Checked || rq.DynConditions.Count > 0)
                {
                    LogicOperator oper = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl4.SelectedValue);
                    rq.LogicOperators.Add(oper);
                }
            }
            // Rows must be filled from the first one: conditions in rows 3 to 5 without row 2 are
            // rejected.
            if (rq.DynConditions.Count > 0 && !cbCond2.Checked) throw new Exception("请按顺序设置查询条件！");

            rq.SortField = ddlResultSortFields.SelectedValue;
            rq.SortDirection = (SortDirection)Enum.Parse(typeof(SortDirection), ddlSortDirection.SelectedValue, true);
            string val = Request.Form[postEventArgumentID];
            QueryRender qr = Util.ParseJson<QueryRender>(val, false);
            // PageSize must be an optional leading underscore, one or two digits, and optionally a
            // comma (ASCII or full-width) followed by one or two more digits. Example: "20", "_5"
            // and "10,20" pass, while "100" fails.
            if (!string.IsNullOrEmpty(qr.PageSize) && !Regex.IsMatch(qr.PageSize, "^_?\\d{1,2}([,，]\\d{1,2})?$"))
                throw new Exception("打印分页设置无效！");
            rq.TableRender = qr;

            //加入主模板的Templet.ViewSetting.Querys
            if (t.ViewSetting.Querys == null) t.ViewSetting.Querys = new List<RelatedQuery>(1);
            // An edit keeps the old ID and replaces the query at its index; a new query is
            // appended. The list is then sorted by plain string comparison of RefName, and
            // BindQuerys re-sorts it numerically.
            int i = t.ViewSetting.Querys.FindIndex(query => query.ID == qid);
            if (i > -1)
            {
                rq.ID = qid;
                t.ViewSetting.Querys[i] = rq;
            }
            else t.ViewSetting.Querys.Add(rq);
            //排序
            t.ViewSetting.Querys.Sort((x, y) => x.RefName.CompareTo(y.RefName));
            Templets.Update(t);
            DbHelper.AddOptimizePlan();
            BindQuerys(t.ViewSetting.Querys);
            upq.Update();
            pop.Hide();
        }

        /// <summary>
        /// 绑定查询列表
        /// </summary>
        /// <param name="querys"></param>
        private void BindQuerys(List<RelatedQuery> querys)
        {
            // Sorts the list in place by the number after "$D", so $D2 comes before $D10, and this
            // reorders the template's own list. int.Parse throws for a RefName that does not have
            // that form.
            ulQuerys.Visible = querys != null && querys.Count > 0;
            string cls = "right";
            if (ulQuerys.Visible)
            {
                ulQuerys.Controls.Clear();
                querys.Sort((x, y) => int.Parse(x.RefName.Substring(2)).CompareTo(int.Parse(y.RefName.Substring(2))));
                foreach (RelatedQuery rq in querys)
                {
                    HtmlGenericControl li = new HtmlGenericControl("li"); //简写li:hover，IE6-8不支持此方式
                    li.InnerHtml = rq.RefName + "：<a href='#' onclick='return editQuery(\"" + rq.ID + "\");' title='查看或修改查询'>" + Server.HtmlEncode(rq.Name) + "</a>";
                    li.InnerHtml += "<a href='#' onclick='return delQuery(\"" + rq.ID + "\");' title='删除' class='del'></a>";
                    ulQuerys.Controls.Add(li);
                }
            }
            // divAdd's class is "" with no list or an empty list, "right" for 1 to 30 queries, and
            // "hide" for 31 or more, so the add control disappears once $D0 to $D30 are all taken.
            if (querys == null) cls = "";
            else cls = querys.Count < 31 ? (querys.Count > 0 ? cls : "") : "hide";
            divAdd.Attributes["class"] = cls;
        }

        /// <summary>
        /// 删除查询
        /// </summary>
        protected void DelQuery(object sender, EventArgs e)
        {
            // Removes the query by ID, saves only when something was removed, and rebinds the
            // list.
            string qid = Request.Form[postEventArgumentID];
            Templet t = Templets.getTempletById(tid);
            if (t != null && t.ViewSetting.Querys != null)
            {
                if (t.ViewSetting.Querys.RemoveAll(rq => rq.ID == qid) > 0) Templets.Update(t);
                BindQuerys(t.ViewSetting.Querys);
            }
        }

        //---其它
        private void CheckTypeMatch(DynCondition cond, int srctid)
        {
            // The target field comes from this page's template (tid) and the source field from the
            // queried one. Both must exist and map to the same DbType, and for Boolean pairs only
            // the 等于 and 不等于 operators are allowed.
            Field f2 = Fields.getField(tid, cond.TargetField);
            Field f = Fields.getField(srctid, cond.SourceField);
            if (f == null || f2 == null) throw new Exception("条件设置错误：所引用的字段之一不存在，可能已被删除！");
            System.Data.DbType type = Fields.getDbtype(f2);
            System.Data.DbType type2 = Fields.getDbtype(f);
            if (type != type2) throw new Exception("条件设置错误：条件中所引用的字段之间数据类型不兼容！");
            if (type == System.Data.DbType.Boolean && cond.Operator != CondOperator.等于 && cond.Operator != CondOperator.不等于)
                throw new Exception("条件设置错误：根据组成条件的字段的数据类型，条件匹配方式只能选择“等于”或“不等于”！");
        }

        private void BindDdls(List<Field> fields, bool addEmptyItem, params DropDownList[] ddls)
        {
            // Moves a preferred field to the front: the first Query-type field, or else the first
            // Text field that allows repeats, is not nullable, has no editor and has a length from
            // 1 to 255. The caller's list is reordered in place. Every list is then bound to it
            // with FieldName values, base attributes are appended, width is limited to 132, and an
            // optional empty first item is added.
            Field f = fields.Find(field => field.DataType == DataType.Query); //先那主索引，没有再那StringA1-A20中长度小于255可索引的字段
            if (f == null) f =
                    fields.Find(field => field.DataType == DataType.Text && field.AllowRepeat && !field.AllowNull &&
                        !field.EnEditor && field.ContentLen > 0 && field.ContentLen <= 255);
            if (f != null)
            {
                fields.Remove(f);
                fields.Insert(0, f);
            }
            Array attrs = Enum.GetValues(typeof(BaseAttribute));
            foreach (DropDownList ddl in ddls)
            {
                ddl.DataSource = fields;
                ddl.DataTextField = "Name";
                ddl.DataValueField = "FieldName"; //为兼容变更名称模式
                ddl.DataBind();
                //设置基本属性字段
                foreach(BaseAttribute attr in attrs)
                    ddl.Items.Add(new ListItem(Fields.getBaseAttrName(attr), attr.ToString()));

                Util.LimitDdlWidth(ddl, 132);
                if (addEmptyItem)
                {
                    ddl.Items.Insert(0, new ListItem("[该字段值]", ""));
                    ddl.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Reports whether a field depends on dynamic-type fields. For formulas this means any
        /// [name] token whose field is dynamic. For query fields it checks the source field, the
        /// sort field in Top1 mode, and both sides of each dynamic condition. A query field without
        /// a query value, or any failure during the lookups, counts as dependent.
        /// </summary>
        private bool RefDynFields(Field f)
        {
            if (f.DataType == DataType.Formula)
            {
                foreach (Match m in Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]"))
                {
                    Field f2 = Fields.getField(f.TempletId, m.Groups["fn"].Value);
                    if (f2.IsDynamicType) return true;  //不再支持公式中嵌条件公式
                }
                return false;
            }
            else if (f.DataType == DataType.Query)
            {
                if (!f.Query.HasValue) return true;
                Query q = f.Query.Value;
                Templet t = Templets.getTemplet(q.TempletTable);
                try
                {
                    Field f2 = Fields.getField(t.ID, q.SourceField);
                    if (f2.IsDynamicType) return true;
                    if (f.Query.Value.ResultMode == QueryResultMode.Top1)
                    {
                        f2 = Fields.getField(t.ID, q.SortField);
                        if (f2.IsDynamicType) return true;
                    }
                    if (q.DynConditions != null && q.DynConditions.Count > 0)
                    {
                        for (int i = 0; i < q.DynConditions.Count; i++)
                        {
                            f2 = Fields.getField(t.ID, q.DynConditions[i].SourceField);
                            if (f2.IsDynamicType) return true;
                            f2 = Fields.getField(f.TempletId, q.DynConditions[i].TargetField);
                            if (f2.IsDynamicType) return true;
                        }
                    }
                    return false;
                }
                catch { return true; }
            }
            else return false;
        }

        /// <summary>
        /// Unlike Util.TrySetListValue, which returns a flag, this method throws when the value is
        /// missing. InitQueryPop relies on that to detect stale settings.
        /// </summary>
        private void TrySetValue(DropDownList ddl, string value)
        {
            ListItem it = ddl.Items.FindByValue(value);
            if (it != null) ddl.SelectedValue = value;
            else throw new Exception("指定的Dropdownlist中不存在值为“" + value + "”的项！");
        }

        /// <summary>
        /// 按编辑版式方式添加版式
        /// </summary>
        private void InitByEditLayout(Templet t, string editLayoutName)
        {
            // Converts an edit layout's HTML into a detail layout in three regex passes, then adds
            // the standard title line. Queries created along the way are saved at once.
            EditLayout layout = t.ViewSetting.EditSetting.FindLayout(editLayoutName);
            if (layout == null) throw new Exception("未找到该编辑版式！");
            string html = layout.Html;
            // Strips list options from tokens. Example: "[Status,1,2]" becomes "[Status]".
            html = Regex.Replace(html, @"\[\w{4,20},[0-9,]+\]", m => m.Value.Substring(0, m.Value.IndexOf(",")) + "]");//移掉无效的List属性
            // A token that is alone between tags marks its element. Example: "<td>[Name]</td>"
            // becomes "<td fid='7'>[Name]</td>" when Name is editable, because the fid is inserted
            // before the '>' that starts the match.
            html = Regex.Replace(html, @"\>\s*\[(?<field>\w{2,20})\]\s*\<", m => {
                Field f1 = Fields.getField(t.ID, m.Groups["field"].Value);
                if (Fields.Editable(f1)) return " fid='" + f1.ID.ToString() + "'" + m.Value;
                return m.Value;
            }); //仅auto特征值独立：表格内
            bool queryAdded = false; //是否添加了查询
            List<RelatedQuery> qs = t.ViewSetting.Querys;
            // Each remaining [code] token is resolved as a field of this template, or else as a
            // template's table name, or else left as it is.
            html = Regex.Replace(html, @"\[(?<field>\w{2,20})\]", m =>
            {
                string value = m.Value;
                string code = m.Groups["field"].Value;
                Field f = Fields.getField(t.ID, code);
                if (f == null)
                {
                    Templet tSub = Templets.getTemplet(code);
                    if (tSub != null) 
                    {
                        // For a related template, an existing query is reused when it has no
                        // filter and exactly one condition linking ForeignKeyField to KeyField.
                        // Otherwise such a query is created, sorted ascending by ID.
                        if (Util.Have(t.Relations) && t.Relations.Exists(rel => rel.TempletTable == code))
                        {
                            //取Queries向查询v通过[$D@]方式引用
                            Relation rel = t.Relations.Find(rel2 => rel2.TempletTable == code);
                            string queryCode = "";
                            if (qs != null)
                                foreach (RelatedQuery q in qs)
                                    if (q.TempletTable == code && string.IsNullOrEmpty(q.Filter) && q.DynConditions != null && q.DynConditions.Count == 1)
                                    {
                                        DynCondition dc = q.DynConditions[0];
                                        if (dc.SourceField == rel.ForeignKeyField && dc.TargetField == rel.KeyField)
                                        {
                                            queryCode = q.RefName;
                                            break;
                                        }
                                    }
                            if (string.IsNullOrEmpty(queryCode))
                            {
                                //@……中自动添加查询
                                RelatedQuery rq = new RelatedQuery(); //从原始模板添加
                                rq.TempletTable = code;
                                int i = 0;
                                // Tries $D0, $D1 and so on until a name unused by the current
                                // queries is found.
                                do
                                {
                                    queryCode = "$D" + i;
                                    i++;
                                }
                                while (qs != null && qs.Exists(item => item.RefName == queryCode)); //寻找可用的Idx
                                rq.RefName = queryCode;
                                rq.HostTempletId = t.ID;
                                rq.Name = tSub.Name;
                                rq.SortField = BaseAttribute.ID.ToString();
                                rq.SortDirection = SortDirection.Ascending;
                                rq.DynConditions = new List<DynCondition>();
                                DynCondition dc = new DynCondition();
                                dc.SourceField = rel.ForeignKeyField;
                                dc.TargetField = rel.KeyField;
                                dc.Operator = CondOperator.等于;
                                rq.DynConditions.Add(dc);
                                rq.TableRender = null;
                                if (qs == null) qs = t.ViewSetting.Querys = new List<RelatedQuery>();
                                t.ViewSetting.Querys.Add(rq);
                                queryAdded = true;
                            }
                            // The token becomes "$Dn.Table", the embed form that SaveLayout also
                            // recognises.
                            return queryCode + ".Table";
                        }
                        else if(Sys.InnerLinkToSelf) return "<a href='view.aspx?tid=" + tSub.ID + "'>" + tSub.Name + "</a>";
                        else return "<a href='view.aspx?tid=" + tSub.ID + "' onclick='return toPopup(this.href);'>" + tSub.Name + "</a>";
                    }
                    //不是字段也不是模板名称，说明是标题占位符
                }
                else
                {
                    //判断左右
                    bool startBy = html.Substring(0, m.Index).Trim().EndsWith(">");
                    // A field token directly between the end of one tag and the start of another
                    // is kept as it is, since the second pass already marked its element.
                    // Otherwise an editable field is wrapped in a span carrying fid. These checks
                    // read html as it was before this pass, which is the string that m.Index
                    // refers to.
                    bool endBy = html.Substring(m.Index + value.Length).Trim().StartsWith("<");
                    if (startBy && endBy) return value;
                    else
                    {
                        if (Fields.Editable(f)) return "<span fid='" + f.ID.ToString() + "'>" + value + "</span>";
                    }
                }
                // Tokens that name neither a field nor a template stay unchanged, for example the
                // title placeholders.
                return m.Value;
            }
            );
            // Auto-created queries are saved immediately and the query list is refreshed, even
            // though the layout itself is not yet saved.
            if (queryAdded)
            {
                Templets.Update(t);
                BindQuerys(t.ViewSetting.Querys);
                upq.Update();
            }
            // Red required-field asterisks copied from the edit form are removed.
            html = html.Replace("<span class=\"red\">*</span>", "");
            ckHtml.Text = "<div class='detailTitle'>[" + t.FirstIdenField + "]<div class='attr'>[Builder] · [LastModified] 更新</div></div>\n" + html;
            upEditor.Update();
        }

        private void InitByAutoLayout(Templet t, string cmd)
        {
            // "Auto3" gives stacked name and value divs. "Auto" and "Auto2" give a table with
            // class "hr" or "fine"; Auto2 is the old style, with key and val classes and no colon
            // after names.
            List<Field> fields = Fields.getFields(tid, false, true);
            Fields.SortFields(fields, LayoutType.DisplayTable);
            bool horiOptimized = cmd.Equals("Auto3", StringComparison.OrdinalIgnoreCase);
            string html;
            if (horiOptimized) //横向优化
            {
                StringBuilder sb = new StringBuilder(); 
                foreach (Field f in fields)
                {
                    sb.AppendLine("<div class='name'>" + Util.ToHtml(f.Name) + "</div>");
                    sb.Append("<div class='value'");
                    if (Fields.Editable(f)) sb.Append(" fid='" + f.ID.ToString() + "'");
                    sb.AppendLine(">[" + f.FieldName + "]</div>");
                }
                html = sb.ToString();
            }
            else //优化表格
            {
                //因为原临时表字段名列表允许较长字段名，现在内容页面使用了横线表格，所以可能会引起Key格比较宽的问题
                bool oldStyle = cmd.Equals("Auto2", StringComparison.OrdinalIgnoreCase);
                int keyCellLen = 0;
                HtmlTable table = new HtmlTable();
                table.Attributes["class"] = oldStyle ? "fine" : "hr";
                HtmlTableRow tr = null;
                List<HtmlTableRow> others = new List<HtmlTableRow>();
                List<HtmlTableRow> others2 = new List<HtmlTableRow>();
                string colon = oldStyle ? "" : "：";
                foreach (Field f in fields)
                {
                    keyCellLen = Math.Max(keyCellLen, Util.getStringWidth(f.Name + colon));
                    // Long text fields (rich editor, unknown length, or a length over 50) each get
                    // their own row, collected in others2 and placed after all other rows.
                    if (f.DataType == DataType.Text && (f.EnEditor || f.ContentLen <= 0 || f.ContentLen > 50))
                    {
                        tr = new HtmlTableRow();
                        addFieldCells(f, tr, colon, oldStyle);
                        others2.Add(tr);
                        continue;
                    }
                    else
                    {
                        // Short fields fill rows two at a time (four cells). Example: A short, B
                        // short, C long and D short. A opens row r1 and B fills it. C gets r2 in
                        // others2. For D, tr is r2, which is in others2, so the last row of
                        // others, r1, is taken; it is full, so a new row r3 is opened. The final
                        // order is r1, r3, r2.
                        if (tr == null || tr.Cells.Count > 3)
                        {
                            tr = new HtmlTableRow();
                            others.Add(tr);
                        }
                        else if (others2.Contains(tr))
                        {
                            if (others.Count > 0)
                            {
                                tr = others[others.Count - 1];
                                if (tr.Cells.Count > 3)
                                {
                                    tr = new HtmlTableRow();
                                    others.Add(tr);
                                }
                            }
                            else
                            {
                                tr = new HtmlTableRow();
                                others.Add(tr);
                            }

                        }
                    }
                    addFieldCells(f, tr, colon, oldStyle);
                }
                others.AddRange(others2);
                // When any row holds two pairs, each value cell in a single-pair row spans three
                // columns so rows line up; in the example above r3 and r2 are stretched.
                bool anyThree = others.Exists(r => r.Cells.Count >= 4);
                foreach (HtmlTableRow r in others)
                {
                    table.Rows.Add(r);
                    if (anyThree && r.Cells.Count == 2) r.Cells[1].ColSpan = 3;
                }
                if (table.Rows.Count > 0)
                {
                    HtmlTableCellCollection cells = table.Rows[0].Cells;
                    int ext = oldStyle ? 6 : 1; //预留空白防溢出
                    // The key column width is the widest name plus a margin of 6 (old style) or 1,
                    // capped at 108. Example: a widest name of 60 gives 61, or 66 in old style.
                    keyCellLen = Math.Min(108, keyCellLen + ext);
                    setKeyCell(cells[0], keyCellLen, oldStyle);
                    if (cells.Count > 2) setKeyCell(cells[2], keyCellLen, oldStyle);
                }
                html = Util.RenderControlHTML(table); //先缩小宽度，再加上关联表的显示
            }

            //子表关联处理
            if (t.Relations != null && t.Relations.Count > 0)
            {
                // Each related template that still exists gets a query, reused or created as in
                // InitByEditLayout, and boxes maps that query's code to the sub-template's name.
                bool queryAdded = false; //是否添加了查询
                Dictionary<string, string> boxes = new Dictionary<string, string>();
                List<RelatedQuery> qs = t.ViewSetting.Querys;
                string queryCode;
                foreach (Relation rel in t.Relations)
                {
                    Templet tSub = Templets.getTemplet(rel.TempletTable);
                    if (tSub == null) continue;
                    queryCode = "";
                    if (qs != null)
                        foreach (RelatedQuery q in qs)
                            if (q.TempletTable == rel.TempletTable && string.IsNullOrEmpty(q.Filter) && q.DynConditions != null && q.DynConditions.Count == 1)
                            {
                                DynCondition dc = q.DynConditions[0];
                                if (dc.SourceField == rel.ForeignKeyField && dc.TargetField == rel.KeyField)
                                {
                                    queryCode = q.RefName;
                                    break;
                                }
                            }

                    if (string.IsNullOrEmpty(queryCode))
                    {
                        //@……中自动添加查询
                        RelatedQuery rq = new RelatedQuery(); //从原始模板添加
                        rq.TempletTable = rel.TempletTable;                        
                        int i = 0;
                        do { queryCode = "$D" + i; i++; }
                        while (qs != null && qs.Exists(item => item.RefName == queryCode)); //寻找可用的Idx
                        rq.RefName = queryCode;
                        rq.HostTempletId = t.ID;
                        rq.Name = tSub.Name;
                        rq.SortField = BaseAttribute.ID.ToString();
                        rq.SortDirection = SortDirection.Ascending;
                        rq.DynConditions = new List<DynCondition>();
                        DynCondition dc = new DynCondition();
                        dc.SourceField = rel.ForeignKeyField;
                        dc.TargetField = rel.KeyField;
                        dc.Operator = CondOperator.等于;
                        rq.DynConditions.Add(dc);
                        rq.TableRender = null;
                        if (qs == null) qs = t.ViewSetting.Querys = new List<RelatedQuery>();
                        t.ViewSetting.Querys.Add(rq);
                        queryAdded = true;
                    }
                    boxes.Add(queryCode, tSub.Name);
                }
                if (queryAdded)
                {
                    Templets.Update(t);
                    BindQuerys(t.ViewSetting.Querys);
                    upq.Update();
                }
                if(boxes.Count > 0)
                    if (horiOptimized) //横向优化
                    {
                        foreach (KeyValuePair<string, string> kv in boxes)
                        {
                            html += "<div class='subTitle'>" + kv.Value + "</div>\n";
                            html += "<div class='subArea'>" + kv.Key + ".Table</div>";
                        }
                    }
                    else //优化表格
                    {
                        // The table style wraps the main content in a "basic information" tab and
                        // adds one tab per related query.
                        StringBuilder ul = new StringBuilder("<li><a href='#tabs-0'>基本信息</a></li>");
                        StringBuilder div = new StringBuilder("<div class='tab' id='tabs-0'>" + html + "</div>");
                        foreach (KeyValuePair<string, string> kv in boxes)
                        {
                            // The tab id comes from the current length of the tab list, which
                            // grows with each appended item, so each id differs from the others.
                            string tabId = "tabs-" + ul.Length;
                            ul.AppendLine("<li><a href='#" + tabId + "'>" + kv.Value + "</a></li>");
                            div.AppendLine("<div class='tab' id='" + tabId + "'>" + kv.Key + ".Table</div>");
                        }
                        html = "<div class='ui-tabs'><ul class='ui-tabs-nav ui-helper-clearfix'>" + ul.ToString() + "</ul>" + div.ToString() + "</div>";
                    }
            }
            // The title line is prepended and the result is placed in the editor without being
            // saved.
            ckHtml.Text = "<div class='detailTitle'>[" + t.FirstIdenField + "]<div class='attr'>[Builder] · [LastModified] 更新</div></div>\n" + html;
            upEditor.Update();
        }

        private void setKeyCell(HtmlTableCell cell, int width, bool oldStyle)
        {
            // Fixes the key column width on the cells of the first row. Old style also writes the
            // key class into the HTML, so copied markup keeps its styling.
            cell.Style["width"] = width + "px";
            //每行的key、value类必须写在html中，否则复制后无法取得正确类控制
            if (oldStyle) cell.Attributes["class"] = "key";
        }

        private void addFieldCells(Field f, HtmlTableRow tr, string colon, bool oldStyle)
        {
            // Adds a name cell (name plus colon) and a value cell holding "[FieldName]" as text.
            // Editable fields also get an fid on the value cell.
            HtmlTableCell cell;
            cell = new HtmlTableCell();
            cell.InnerHtml = Util.ToHtml(f.Name) + colon;
            if (oldStyle) cell.Attributes["class"] = "key";
            tr.Cells.Add(cell);
            cell = new HtmlTableCell();
            cell.InnerText = "[" + f.FieldName + "]";
            if (oldStyle) cell.Attributes["class"] = "val";
            if (Fields.Editable(f)) cell.Attributes["fid"] = f.ID.ToString();
            tr.Cells.Add(cell);
        }

        /// <summary>
        /// 查看选定记录是否与当前规则匹配
        /// </summary>
        private bool MatchRule(DefaultLayoutRule rule, ObjItem objItem, string[] roles)
        {
            // With a condition, the filter result is combined with the role test using Operator.
            // Without a condition, roles are tested when they exist or when no device is set; a
            // device-only rule returns the device test directly. Any other result is then combined
            // with the device test using MobOperator. Example: roles {A}, ForMobile = true and
            // MobOperator Or, for a mobile user outside A, give false || true = true.
            bool result;
            if (rule.Condition != null)
            {
                bool match = Data.MatchFilter(objItem, rule.Condition); //比如来自文件夹时可以为文件夹名写规则赋默认版式
                if (rule.Roles != null && rule.Roles.Length > 0)
                {
                    bool matchRole = Users.InRoles(rule.Roles, roles);
                    if (rule.Operator == LogicOperator.And) { result = match ? matchRole : false; }
                    else { result = !match ? matchRole : true; }
                }
                else result = match;
            }
            else if (!rule.ForMobile.HasValue || (rule.Roles != null && rule.Roles.Length > 0))
            {
                result = Users.InRoles(rule.Roles, roles);
            }
            else return IsMobile == rule.ForMobile.Value;
            if (!rule.ForMobile.HasValue) return result;
            bool matchDevice = IsMobile == rule.ForMobile.Value;
            return rule.MobOperator == LogicOperator.And ? (result && matchDevice) : (result || matchDevice);
        }

        /// <summary>
        /// Registers AutoWidth for the select elements inside the control that raised the event,
        /// keyed so that only one such startup script is registered per request.
        /// </summary>
        protected void InitAutoWidth(object sender, EventArgs e)
        {
            Control ctl = (Control)sender;
            ScriptManager.RegisterStartupScript(ctl, GetType(), "InitAutoWidth", "AutoWidth('#" + ctl.ClientID + " select');", true);
        }
    }
}
