/*
 * Builds an advanced search form of eight condition rows for the template named by the tid query
 * value, and reads the checked rows back into a Filter. On first load, Page_Load checks
 * permissions and fills the field, operator, date-section and variable lists through Initial and
 * BindVarsList. It then sets buttons, title and default button by the mode query value (empty,
 * applyFilter, fixedFinder, addFilter, editFilter, temp), and may reload a stored Filter into the
 * rows through InitFilter. Postback handlers call BuildFilter and then run the search and cache
 * the result indexes, save a named filter or shortcut, put a temporary filter in session, or add a
 * search layout to the template. The layout-management handlers edit t.Search (layouts, default
 * layout, role rules) and persist it with Templets.Update; they rely on Page_Load having reloaded
 * t on the same request.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Utility;
using System.Data;

namespace velleno
{
    public partial class adv_Search : MyPage
    {
        /// <summary>
        /// Template id parsed from the query string at the start of every request; all handlers
        /// reuse it instead of reparsing, except SaveFilter.
        /// </summary>
        int tid;
        /// <summary>
        /// Template loaded by id on both first load and postback, so handlers can read it and
        /// modify its Search settings before saving it with Templets.Update.
        /// </summary>
        Templet t;

        protected void Page_Load(object sender, EventArgs e)
        {
            // A missing or non-numeric tid sends the user to the template selection page in search
            // mode.
            if (!int.TryParse(Request["tid"], out tid)) Response.Redirect("select.aspx?action=Search");
            if (!IsPostBack)
            {
                t = Templets.getTempletById(tid);
                if (t == null) ToShowMsg("模板不存在（可能已被删除）！", PromptType.Error);

                // 检查搜索权限
                string mode = Request["mode"];
                TempletPower pt = Power.getTempletPower(tid);
                // canFind is true only for workflow templates opened with findflow=1 or
                // readonly=true; it lets a read-only user through the next checks and is passed
                // inverted to Fields.getFields below.
                bool canFind = t.WorkFlow != null && (Request["findflow"] == "1" || Request["readonly"] == "true");
                if (t.WorkFlow != null) pt = Power.getMaxTempletPower();     // 流程模板采用“搜索权限”字段控制是否可以浏览（而非搜索）流程表单
                if (pt.MainPower == OperatePower.Read && !canFind) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                // The browsing modes (plain search, applyFilter, fixedFinder) also honour the
                // workflow read-only setting and the template's read protection; the
                // filter-editing and temp modes skip both checks.
                if (string.IsNullOrEmpty(mode) || mode == "applyFilter" || mode == "fixedFinder")
                {
                    if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Readonly) ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                    if (Power.Protected(t, Operate.Read)) ToShowMsg("《" + t.Name + "》被设置为禁止浏览！", PromptType.Alert);
                }

                string preTitle = t.Name + " > ";
                if (mode == "applyFilter")
                {
                    //快速浏览捷径过滤器
                    string filterName = Request["FilterName"];

                    // Runs a stored filter looked up by the (tid, filterName) pair instead of one
                    // built from the form; the description becomes "TemplateName > filterName" for
                    // the result view.
                    getData_setting gds = new getData_setting(GettingDataWay.FilterReference, new KeyValuePair<int, string>(tid, filterName));
                    gds.SortSetting = t.ViewSetting.DefaultSort;
                    gds.Description = preTitle + filterName;
                    List<ObjIndex> ids = null;
                    try
                    {
                        ids = Data.GetObjIndexes(gds);
                    }
                    catch (Exception ex)
                    {
                        ToShowMsg(ex.Message, PromptType.Error);
                    }
                    // Only a non-empty result is written to the operation log.
                    if (ids.Count > 0) Users.OperaLog("浏览｜" + t.Name + " > " + filterName);
                    // Zero matches shows an info message; one match goes straight to the detail
                    // page when UniquedMatch accepts the named filter; otherwise the indexes are
                    // cached with their settings and the template's default view is opened.
                    if (ids.Count == 0) ToShowMsg("没有匹配的结果！", PromptType.Info);
                    else if (ids.Count == 1 && ui.UniquedMatch(t, t.Filters.Find(item => item.Name == filterName))) Response.Redirect("detail.aspx?tid=" + tid + "&rid=" + ids[0].RecordID);
                    else
                    {
                        Data.CacheObjIndexes(ids, gds);
                        ui.ToViewPage(ui.getDefaultView(t));
                    }
                }

                // System attributes are offered in the field lists only for plain search and
                // fixedFinder.
                bool sysAtr = string.IsNullOrEmpty(mode) || mode == "fixedFinder";
                List<Field> fields = Fields.getFields(tid, !canFind, sysAtr);
                Initial(fields);
                BindVarsList(fields);

                // Seven connectors serve eight rows: rblN holds the and/or operator between row N
                // and row N+1, and each starts on "and" (index 0).
                RadioButtonList[] rbls = new RadioButtonList[] { rbl1, rbl2, rbl3, rbl4, rbl5, rbl6, rbl7 };
                foreach (RadioButtonList rbl in rbls)
                {
                    rbl.Items.Add(new ListItem("并且", "and"));
                    rbl.Items.Add(new ListItem("或者", "or"));
                    rbl.SelectedIndex = 0;
                }

                this.Page.Title = "搜索 > " + t.Name;

                // fixedFinder and temp are not template modes, so the Save button here and the
                // save menu below are hidden in them.
                bool templetMode = mode != "fixedFinder" && mode != "temp";
                bool enDataAdmin = Power.EnDataAdmin(tid, pt);
                bool isAdmin = pt.MainPower == OperatePower.All;
                btnSave.Visible = templetMode;
                if (mode == "addFilter" || mode == "editFilter")
                {
                    // Adding a filter needs data-admin rights; editing one also needs full (All)
                    // power on the template.
                    if (!enDataAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    if (mode == "editFilter" && !isAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    btnDoSearch.Visible = false;
                    btnSave.OnClientClick = "return toSaveFilter();";
                    this.Page.Title = preTitle + "设置过滤器";
                    this.form1.DefaultButton = btnSave.UniqueID;
                }
                else
                {
                    filterAttr.Visible = true;
                    // For users without data-admin rights, the Save button asks for a shortcut
                    // name on the client instead of saving a shared filter.
                    if (btnSave.Visible && !enDataAdmin) btnSave.OnClientClick = "return toPrompt('保存为捷径：', toSavesc);";    // 执勤人员快速浏览
                    // Only full-power users get the layout list bound, which the default-layout
                    // rule editor uses.
                    if (isAdmin) BindLayoutList();
                }
                menuSave.Visible = enDataAdmin && templetMode;

                UpdateLayoutMenu();

                if (mode == "fixedFinder")
                {
                    // 这玩意是特殊功能，可调出任何模板实现数据浏览、操作
                    ui.SetVisible(false, divHeader, btnBack, divPrompt, btnLayout);
                    // Marks the form as finder for client script; header, back button, prompt and
                    // layout button are hidden above.
                    advSearch.Attributes["finder"] = "1";

                    Filter preFilter;
                    // Restores the condition set this user last searched with in fixedFinder for
                    // this template, which doSearch stores in the profile.
                    if (Profile.CommProfile.Finder.TryGetValue(tid, out preFilter)) InitFilter(preFilter);
                }
                else this.form1.DefaultButton = btnDoSearch.UniqueID;

                if (mode == "editFilter")
                {
                    string filterName = Request["FilterName"];
                    // Filter is found by exact name; the "另存" (save as) button is then wired to
                    // the client saveAs function.
                    Filter filter = t.Filters.Find(F => F.Name == filterName);
                    if (filter == null) ToShowMsg("《" + t.Name + "》中不存在名为\"" + filterName + "\"的过滤器！", PromptType.Error);
                    InitFilter(filter);
                    filterAttr.CustomButtonA_Text = "另存";
                    filterAttr.CustomButtonA_OnClick = "saveAs();";
                }
                else if (mode == "temp")
                {
                    divHeader.Visible = false;
                    this.Page.Title = "设置条件";
                    ui.SetVisible(false, btnDoSearch, btnBack, btnLayout);
                    ui.SetVisible(true, btnSaveTempFilter, btnCanel);
                    // readonly is compared case-insensitively; read-only mode hides the save,
                    // prompt and add-row controls and styles the conditions as read-only.
                    if ("true".Equals(Request["readonly"], StringComparison.OrdinalIgnoreCase))
                    {
                        this.Page.Title = "条件";
                        header.InnerText = "条件：";
                        ui.SetVisible(false, btnSaveTempFilter, divPrompt, divadd);
                        conds.Attributes["class"] = "readonly";
                        btnCanel.Text = "关闭";
                    }
                    // Session slot defaults to TempFilter; btnSaveTempFilter_Click uses the same
                    // default, so a caller can keep several temporary filters under different
                    // SessionName values.
                    string key = Util.NoneAs(Request["SessionName"], "TempFilter");
                    Filter temp = Session[key] as Filter;
                    if (temp != null)
                    {
                        // A session filter that belongs to another template is not loaded; the
                        // user is told to set the conditions again.
                        if (temp.TempletID == tid) InitFilter(temp);
                        else ClientScript.RegisterStartupScript(this.GetType(), "ErrPrompt", "alert('条件设置已失效，请重新设置。');", true);
                    }
                    this.form1.DefaultButton = btnSaveTempFilter.UniqueID;
                }
                else if (IsMobile)
                {
                    divPrompt.Visible = false;
                }

                ClientScript.RegisterStartupScript(this.GetType(), "initAutoCheck", "setAutoCheck();", true);
                if (mode != "temp" && mode != "fixedFinder") ui.ProcessPopHelp("advsearch");

                if (string.IsNullOrEmpty(mode)) header.InnerText = "搜索 > " + t.Name;
            }
            else
            {
                t = Templets.getTempletById(tid);
            }

            // Registered on every request, first load and postback alike.
            sm.RegisterAsyncPostBackControl(btnOpera);
        }

        /// <summary>
        /// Fills ddlVars with insertable tokens: template fields as [FieldName], base attributes as
        /// [attribute name], and each Variable enum name as $Name$, shown with its replaced text
        /// and marked with class special.
        /// </summary>
        private void BindVarsList(List<Field> fields)
        {
            foreach (Field field in fields) ddlVars.Items.Add(new ListItem(field.Name, "[" + field.FieldName + "]"));
            ListItem item;
            string itemTxt;
            foreach (BaseAttribute ba in ui.BaseAttributes)
            {
                itemTxt = Fields.getBaseAttrName(ba);
                item = new ListItem(itemTxt, "[" + ui.AttrName(ba) + "]");
                ddlVars.Items.Add(item);
            }
            foreach (string name in Enum.GetNames(typeof(Variable)))
            {
                // The three user-attribute variables are offered only when the system has a name
                // configured for that attribute.
                if (name == Variable.UserAttr1.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr1)) continue;
                if (name == Variable.UserAttr2.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr2)) continue;
                if (name == Variable.UserAttr3.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr3)) continue;
                string vName = "$" + name + "$";
                itemTxt = Data.ReplaceVarText(vName);
                item = new ListItem(itemTxt, vName);
                item.Attributes["class"] = "special";
                ddlVars.Items.Add(item);
            }
        }

        /// <summary>
        /// Saves the current conditions as a temporary filter in session and calls the client
        /// filterSetted function with the session key.
        /// </summary>
        protected void btnSaveTempFilter_Click(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();
            string key = Request["SessionName"] == null ? "TempFilter" : Request["SessionName"];
            Session[key] = filter;
            // The key comes from the query string, so it is JavaScript-string encoded before going
            // into the script.
            ScriptManager.RegisterStartupScript(up, this.GetType(), "CloseWin", "filterSetted('" + HttpUtility.JavaScriptStringEncode(key) + "');", true);
        }

        /// <summary>
        /// Loads a Filter into the form: condition k (0-based) goes to row k+1, so conditions fill
        /// rows from the top with no gaps whatever rows they came from. Field lookup uses
        /// filter.TempletID, not tid.
        /// </summary>
        private void InitFilter(Filter filter)
        {
            List<Field> fields = Fields.getFields(filter.TempletID, false, false);
            int count = filter.Filters.Count;
            for (int i = 1; i <= count; i++)
            {
                FilterCondition cond = filter.Filters[i - 1];
                CheckBox cb = (CheckBox)this.FindControl("cb" + i);
                cb.Checked = true;
                HtmlGenericControl cond1 = (HtmlGenericControl)this.FindControl("Cond" + i);
                // Clearing the class attribute removes whatever class the markup gave the row
                // container.
                cond1.Attributes["class"] = string.Empty;

                DropDownList dplFileds = (DropDownList)this.FindControl("dplFileds" + i);
                DropDownList dplOper = (DropDownList)this.FindControl("dplOper" + i);
                TextBox tb1 = (TextBox)this.FindControl("tb1_" + i);
                TextBox tb2 = (TextBox)this.FindControl("tb2_" + i);
                DropDownList dplYN = (DropDownList)this.FindControl("dplYN" + i);

                // Row field lists use the attribute name as value for base attributes and the
                // field ID for template fields (see Initial), so a template field name is
                // converted to its ID here.
                if (Fields.IsAttrField(cond.FieldName)) Util.TrySetListValue(dplFileds, cond.FieldName);
                else
                {
                    Field f = fields.Find(field => field.FieldName == cond.FieldName);
                    if (f != null) Util.TrySetListValue(dplFileds, f.ID.ToString());
                    else ClientScript.RegisterStartupScript(this.GetType(), "ErrPrompt", "alert('条件字段之一已不存在！请重新设置。');", true);
                }

                // Relative date conditions are stored by BuildFilter as operator 最大的 with a JSON
                // DateSpan in Value1; the operator list is set back to the DatePart name, for
                // example "Last".
                if (cond.Operator == CondOperator.最大的 && cond.Value1.StartsWith("{"))
                {
                    DateSpan span = Util.ParseJson<DateSpan>(cond.Value1, false);
                    dplOper.SelectedValue = span.DatePart.ToString();
                    if (Util.Is(span.DatePart, DatePart.Current, DatePart.Current, DatePart.Current, DatePart.Current))
                    {
                        TextBox tb3 = (TextBox)this.FindControl("tb3_" + i);
                        tb3.Text = span.SectionNum.ToString();
                    }
                    DropDownList d = (DropDownList)this.FindControl("d_" + i);
                    Util.TrySetListValue(d, span.DateSection.ToString());
                }
                else
                {
                    // Operator lists are bound to CondOperator values, so the enum name matches an
                    // item value; dplYN uses lowercase "true"/"false".
                    dplOper.SelectedValue = cond.Operator.ToString();
                    tb1.Text = cond.Value1;
                    tb2.Text = cond.Value2;
                    dplYN.SelectedValue = cond.BoolValue.ToString().ToLower();
                }

                // LogicOperators[k] joins conditions k and k+1, so row i's connector lives in
                // rbl(i-1) at index i-2; for i=3, rbl2 gets LogicOperators[1].
                if (i > 1)
                {
                    RadioButtonList rbl_before = (RadioButtonList)this.FindControl("rbl" + (i - 1));
                    rbl_before.SelectedValue = filter.LogicOperators[i - 2].ToString().ToLower();
                }
            }

            if (count == 0) cb1.Checked = false; // 当只有一个查询条件且第一个条件行被清空时，搜索前无须提示“至少要设置一个搜索条件”
            // With more than seven conditions loaded all eight rows are used, so the add-row link
            // is hidden.
            if (count > 7) addCond.Style["display"] = "none";
            tbFilterName.Text = filter.Name;
            cbFilterHide.Checked = !filter.Visible;
            ClientScript.RegisterStartupScript(this.GetType(), "initFilter", "InitFilter();", true);    // 给 SaveAs 函数考虑
        }

        protected void SaveFilter(object sender, EventArgs e)
        {
            // An event argument of "_" turns on appointedOrder, which is passed on to
            // Templets.SaveFilter.
            bool appointedOrder = Request.Form[postEventArgumentID] == "_";
            Filter filter = BuildFilter();
            // Building the command validates the filter against the template; any exception from
            // it stops the save before the name is checked.
            Data.getCommand(t, null, filter, true, false);  // 对过滤器进行检查

            string filterName = tbFilterName.Text.Trim();
            string oldName = Request["FilterName"];
            if (Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") > -1) oldName = Server.UrlDecode(oldName);      // UltiDev 这个破玩意会 Urlencode 掉单引号之类的东东
            if (filterName == "") throw new Exception("必须输入过滤器名称！");
            filter.Name = filterName;
            filter.Visible = !cbFilterHide.Checked;
            // The template id is parsed again from the query string rather than taken from tid.
            filter.TempletID = int.Parse(Request["tid"]);
            Templets.SaveFilter(filter, oldName, appointedOrder);
            // In the filter-management modes the page returns to the filter list; from normal
            // search it shows a popup with a link to that list and hides the filter dialog.
            if (Request["mode"] == "addFilter" || Request["mode"] == "editFilter")
            {
                filterAttr.RegisterScript("location = 'filters.aspx?tid=" + filter.TempletID + "';");
            }
            else
            {
                filterAttr.RegisterScript("ShowMsgPop('保存过滤器成功！ <a href=\"filters.aspx?tid=" + filter.TempletID + "\">管理过滤器</a>');");
                filterAttr.Hide();
            }
        }

        /// <summary>
        /// Fills the per-row lists for all eight rows; fields are sorted by their multi-column edit
        /// layout first, and every row gets the same list.
        /// </summary>
        private void Initial(List<Field> fields)
        {
            // Template fields use their numeric ID as value and base attributes their attribute
            // name; BuildFilter tells them apart with int.TryParse. Each item carries dbType, and
            // date items a strFormat, for the client FiledsChged script.
            DropDownList[] dpls = new DropDownList[] { dplFileds1, dplFileds2, dplFileds3, dplFileds4, dplFileds5, dplFileds6, dplFileds7, dplFileds8 };
            Fields.SortFields(fields, LayoutType.MultiColEdit);
            if (fields.Count == 0) ToShowMsg("没有可用的字段！", PromptType.Info);
            DbType dbType;
            int id;
            ListItem item;
            foreach (DropDownList dpl in dpls)
            {
                dpl.Items.Clear();
                // 第一步是添加业务表字段
                foreach (Field field in fields)
                {
                    if (Fields.IsFormulaBtn(field)) continue;	// 公式或按钮不允许用于搜索
                    dbType = Fields.getDbtype(field);
                    item = new ListItem(field.Name, (id = field.ID).ToString());
                    item.Attributes.Add("dbType", dbType.ToString());
                    DataType ft = Fields.getDataType(field);
                    if (ft == DataType.File || ft == DataType.File) item.Attributes.Add("fType", ft.ToString());
                    // Template date fields use the format of their own date-time type;
                    // base-attribute dates below use Time.Normal.
                    if (dbType == DbType.DateTime) item.Attributes.Add("strFormat", Time.getFormat(Fields.getDateTimeType(field), false));
                    dpl.Items.Add(item);
                }
                // 第二步，添加系统变量
                foreach (BaseAttribute ba in ui.BaseAttributes)
                {
                    item = new ListItem(Fields.getBaseAttrName(ba), ui.AttrName(ba));
                    dbType = Fields.getAttrDbType(ba);
                    item.Attributes.Add("dbType", dbType.ToString());
                    if (dbType == DbType.DateTime) item.Attributes.Add("strFormat", Time.Normal);
                    dpl.Items.Add(item);
                }
                // Selecting the first item and wiring FiledsChged happens after both groups are
                // added, so the first template field is the default.
                dpl.SelectedIndex = 0;
                dpl.Attributes.Add("onchange", "FiledsChged(this)");
            }

            // Operator lists hold the bound CondOperator names followed by seven relative-date
            // items; their values Previous, Current, Next, Last, Future, Before and After are what
            // BuildFilter matches against DatePart names.
            dpls = new DropDownList[] { dplOper1, dplOper2, dplOper3, dplOper4, dplOper5, dplOper6, dplOper7, dplOper8 };
            List<CondOperator> ops = new List<CondOperator> { CondOperator.等于, CondOperator.不等于, CondOperator.不等于, CondOperator.等于, CondOperator.大于, CondOperator.大于等于, CondOperator.小于, CondOperator.小于等于, CondOperator.介于, CondOperator.不包含, CondOperator.包含, CondOperator.包含全部, CondOperator.不包含, CondOperator.包含 };
            foreach (DropDownList dpl in dpls)
            {
                dpl.DataSource = ops;
                dpl.DataBind();
                item = new ListItem("在上…", "Previous");
                item.Attributes["title"] = "在上一个时间单位";
                item.Attributes["class"] = "special";
                dpl.Items.Add(item);
                item = new ListItem("在本…", "Current");
                item.Attributes["title"] = "在当前时间单位";
                item.Attributes["class"] = "special";
                dpl.Items.Add(item);
                item = new ListItem("在下…", "Next");
                item.Attributes["title"] = "在下一个时间单位";
                item.Attributes["class"] = "special";
                dpl.Items.Add(item);
                item = new ListItem("在过去…", "Last");
                item.Attributes["title"] = "从此时此刻起，到过去N个时间单位";
                item.Attributes["class"] = "special";
                dpl.Items.Add(item);
                item = new ListItem("在未来…", "Future");
                item.Attributes["title"] = "从此时此刻起，到未来N个时间单位";
                item.Attributes["class"] = "special";
                dpl.Items.Add(item);
                item = new ListItem("在之前…", "Before");
                item.Attributes["title"] = "在当前时间单位之前的N个时间单位内，如'在之前2年'指去年和前年";
                item.Attributes["class"] = "special";
                dpl.Items.Add(item);
                item = new ListItem("在之后…", "After");
                item.Attributes["title"] = "在当前时间单位之后的N个时间单位内，如'在之后2年'指明年和后年";
                item.Attributes["class"] = "special";
                dpl.Items.Add(item);
                dpl.Attributes.Add("onchange", "symChged(this,true);");
            }

            // Each row's date-section list (d_1..d_8) is filled by ui.GenerateDateSectionList.
            dpls = new DropDownList[] { d_1, d_2, d_3, d_4, d_5, d_6, d_7, d_8 };
            foreach (DropDownList dpl in dpls) ui.GenerateDateSectionList(dpl);
        }


        /// <summary>
        /// Reads rows 1..8 in order and adds a FilterCondition for each checked row, keeping its
        /// row number in CondIndex. placeholders holds 0-based row indexes whose values may be left
        /// incomplete; forNavLayout lets every row be incomplete. Any invalid row throws with the
        /// row number in the message.
        /// </summary>
        protected Filter BuildFilter(List<int> placeholders = null, bool forNavLayout = false)
        {
            Filter filter = new Filter(tid);
            for (byte i = 1; i <= 8; i++)
            {
                DropDownList dplFileds = (DropDownList)this.FindControl("dplFileds" + i);
                CheckBox cb = (CheckBox)this.FindControl("cb" + i);

                if (cb.Checked)
                {
                    FilterCondition fc = new FilterCondition();
                    Field f;
                    int fid;
                    // A numeric value is a template field ID; anything else is an attribute name
                    // resolved through Fields.getField.
                    if (int.TryParse(dplFileds.SelectedValue, out fid)) f = Fields.getFieldById(fid);
                    else 
                    {
                        f = Fields.getField(tid, dplFileds.SelectedValue);
                        // Builder and LastMender hold user names, so the $UserRealName$ variable
                        // (matched case-insensitively, trimmed) is rejected for them.
                        if (f.FieldName == "Builder" || f.FieldName == "LastMender")
                            if ("$UserRealName$".Equals(((TextBox)this.FindControl("tb1_" + i)).Text.Trim(), StringComparison.OrdinalIgnoreCase))
                                throw new Exception("条件设置错误：" + dplFileds.SelectedItem.Text + "字段实际存储的是用户名（尽管可能显示的实名），不应该以用户实名作为条件！");
                    }

                    if (f == null) throw new Exception("条件所涉及的字段已被删除！");
                    fc.FieldName = f.FieldName;
                    DataType type = Fields.getDataType(f);
                    DbType dbType = Fields.getDbtype(f);
                    fc.CondIndex = i;
                    fc.DataType = type;

                    DropDownList dplOper = (DropDownList)this.FindControl("dplOper" + i);
                    string op = dplOper.SelectedValue;
                    // An operator value matching a DatePart name, ignoring case, marks a relative
                    // date condition; such a row must be on a DateTime field.
                    if (Enum.GetNames(typeof(DatePart)).Contains(op, StringComparer.OrdinalIgnoreCase))
                    {
                        // 日期条件
                        if (dbType != DbType.DateTime) throw new Exception("条件" + i + "逻辑错误！");
                        fc.Operator = CondOperator.最大的;
                        DateSpan span = new DateSpan();
                        span.DatePart = (DatePart)Enum.Parse(typeof(DatePart), op);
                        DropDownList dateSec = (DropDownList)this.FindControl("d_" + i);
                        span.DateSection = (DateSection)Enum.Parse(typeof(DateSection), dateSec.SelectedValue);
                        if (Util.Is(span.DatePart, DatePart.Current, DatePart.Current, DatePart.Current, DatePart.Current))
                        {
                            // The unit count must be an integer of at least 1; an empty box is
                            // allowed only for placeholder rows or nav layouts and leaves
                            // SectionNum unset. For "在过去" with 3 and a year section, DatePart is
                            // Last and SectionNum is 3.
                            TextBox tbNum = (TextBox)this.FindControl("tb3_" + i);
                            if (string.IsNullOrWhiteSpace(tbNum.Text))
                            {
                                if (!forNavLayout && !InPlaceholders(placeholders, i - 1)) throw new Exception("条件" + i + "设置不完整！");
                            }
                            else
                            {
                                int num;
                                if (!int.TryParse(tbNum.Text.Trim(), out num)) throw new Exception("条件" + i + "必须输入数字！");
                                else if (num < 1) throw new Exception("字段“" + dplFileds.SelectedItem.Text + "”条件设置不合逻辑！");
                                span.SectionNum = num;
                            }
                        }
                        fc.Value1 = Util.ToJson(span, false);   // 特殊解释风格的条件开始结束也放在 Value1 中，用 Json 编码
                    }
                    else
                    {
                        // Unlike the DatePart test above, this parse is case-sensitive, so the
                        // value must match a CondOperator name exactly.
                        CondOperator o = (CondOperator)Enum.Parse(typeof(CondOperator), op);
                        fc.Operator = o;
                        if (o == CondOperator.属于 || o == CondOperator.属于)
                        {
                            fc.Value1 = ((TextBox)this.FindControl("tb1_" + i)).Text.Trim();
                            int idm;
                            // The value must be an integer of at least 1 unless the row is a
                            // placeholder or a nav layout row.
                            if (string.IsNullOrEmpty(fc.Value1) || !int.TryParse(fc.Value1, out idm) || idm < 1)
                                if (!forNavLayout && !InPlaceholders(placeholders, i - 1)) throw new Exception("条件" + i + "中必须输入大于 0 的数字！");
                        }
                        else
                        {
                            fc.Value1 = ((TextBox)this.FindControl("tb1_" + i)).Text.Trim();
                            fc.Value2 = ((TextBox)this.FindControl("tb2_" + i)).Text.Trim();
                            // The yes/no list value is compared in lowercase, matching the
                            // "true"/"false" values InitFilter sets.
                            fc.BoolValue = ((DropDownList)this.FindControl("dplYN" + i)).SelectedValue.ToLower() == "true";

                            // Decimal and DateTime checks run even for placeholder rows; Value2 is
                            // checked only for 介于 (between).
                            if (dbType == DbType.Decimal)
                            {
                                if (!Data.IsValidDecimal(o, fc.Value1)) throw new Exception("条件" + i + "中只能输入数字作为搜索关键字！");
                                if (o == CondOperator.介于 && !Data.IsValidDecimal(o, fc.Value2)) throw new Exception("条件" + i + "中只能输入数字作为搜索关键字！");
                            }
                            else if (dbType == DbType.DateTime)
                            {
                                if (!Data.IsValidDatetime(o, fc.Value1)) throw new Exception("条件" + i + "中只能输入日期时间值作为搜索关键字！");
                                else if (o == CondOperator.介于 && !Data.IsValidDatetime(o, fc.Value2)) throw new Exception("条件" + i + "中只能输入日期时间值作为搜索关键字！");
                            }
                            else if (o == CondOperator.介于) if (fc.Value1 == "" || fc.Value2 == "") if (!forNavLayout && !InPlaceholders(placeholders, i - 1)) throw new Exception("条件" + i + "设置不完整！");
                            // An empty value with any of the four comparison operators counts as
                            // incomplete unless the row may be left open.
                            if (string.IsNullOrEmpty(fc.Value1))
                                if (o == CondOperator.大于 || o == CondOperator.大于等于 || o == CondOperator.小于 || o == CondOperator.小于等于)
                                    if (!forNavLayout && !InPlaceholders(placeholders, i - 1)) throw new Exception("条件" + i + "设置不完整！");
                        }
                    }

                    // Conditions are stored compactly, so their positions can differ from row
                    // numbers.
                    filter.Filters.Add(fc);
                    // The connector is read from the radio list just above the current row, even
                    // when that row was unchecked: with rows 1 and 3 checked, rbl2 joins them.
                    // LogicOperators therefore always has one entry fewer than Filters.
                    if (filter.Filters.Count > 1)
                    {
                        RadioButtonList rbl = (RadioButtonList)this.FindControl("rbl" + (i - 1));
                        filter.LogicOperators.Add((LogicOperator)Enum.Parse(typeof(LogicOperator), rbl.SelectedValue, true));
                    }
                }
            }
            return filter;
        }

        /// <summary>
        /// A null list means no placeholders, so every row must be complete.
        /// </summary>
        private bool InPlaceholders(List<int> placeholders, int idx)
        {
            if (placeholders == null) return false;
            else return placeholders.Contains(idx);
        }

        /// <summary>
        /// Runs the form's conditions with the template's default sort; query errors are rethrown
        /// with a "条件设置错误" prefix and an empty result is raised as an exception too.
        /// </summary>
        protected void doSearch(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();
            getData_setting gds = new getData_setting(GettingDataWay.Filter, filter);
            gds.SortSetting = t.ViewSetting.DefaultSort;
            gds.Description = t.Name + " > 搜索结果";
            List<ObjIndex> ids;
            try
            {
                ids = Data.GetObjIndexes(gds);
            }
            catch (Exception ex)
            {
                throw new Exception("条件设置错误：" + ex.Message);
            }
            if (ids.Count == 0) throw new Exception("没有匹配的结果！");
            Users.OperaLog("搜索《" + t.Name + "》");

            // fixedFinder caches the results, sends the parent window to the table view (keeping
            // select mode when srcmode=select) and stores the filter in the user profile so
            // Page_Load can restore it next time.
            if (Request["mode"] == "fixedFinder")
            {
                // 这个功能是应用于下位机执勤信息检索
                Data.CacheObjIndexes(ids, gds);
                string viewPage = ui.getViewPage(DataViews.Table, true);
                if (Request["srcmode"] == "select") viewPage = Util.AddUrlParam(viewPage, "mode", "select");
                ScriptManager.RegisterStartupScript(up, this.GetType(), "toResult", "parent.location='" + viewPage + "';", true);
                Profile.CommProfile.Finder[tid] = filter;
                Profile.Save();
            }
            else if (ids.Count == 1 && ui.UniquedMatch(t, filter))
            {
                // 若搜索结果唯一，直接跳至详细页
                Response.Redirect("detail.aspx?tid=" + tid + "&rid=" + ids[0].RecordID);
            }
            else
            {
                // Unlike applyFilter, the view is chosen by ToViewPage from the template itself.
                Data.CacheObjIndexes(ids, gds);
                ui.ToViewPage(t);
            }
        }

        /// <summary>
        /// Saves the current conditions as a personal shortcut; the name comes from the event
        /// argument, with characters illegal in file names handled by Util.SpecificCharsProcess,
        /// and is rejected if that leaves it empty.
        /// </summary>
        protected void SaveasShortcut(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();
            string filterName = Request.Form[postEventArgumentID];
            filterName = Util.SpecificCharsProcess(filterName, Util.SpecificChars.FileNameIllegalChars);
            if (string.IsNullOrEmpty(filterName)) throw new Exception("请输入有效的捷径名称！");
            filter.Name = filterName;
            getData_setting gds = new getData_setting(GettingDataWay.Filter, filter);
            gds.SortSetting = Templets.getDefaultSort(filter.TempletID);
            gds.Description = t.Name + " - " + filterName;
            // Building the command validates the filter before the shortcut is added; any
            // exception stops the save.
            Data.getCommand(t, null, filter, true, false);  // 检查过滤器
            Shortcut s = new Shortcut(filterName, gds);
            ui.AddShortcut(s);
            ScriptManager.RegisterStartupScript(upSc, this.GetType(), "saveOk", "shortcutAdded();", true);
        }

        /// <summary>
        /// Adds the current conditions as a new search layout on the template and saves the
        /// template.
        /// </summary>
        protected void SaveLayout(object sender, EventArgs e)
        {
            string layoutName = tbTitle.Text.Trim();
            if (string.IsNullOrEmpty(layoutName)) throw new Exception("请输入版式名称！");
            SearchLayout layout = new SearchLayout();
            string name;
            int c;
            // With no Search yet, one is created and the name is used as typed; otherwise a
            // counter is appended until the name is free, so with "Monthly" and "Monthly1" taken
            // the layout becomes "Monthly2".
            if (t.Search == null)
            {
                t.Search = new Search();
                layout.Name = layoutName;
            }
            else
            {
                name = layoutName;
                c = 1;
                while (t.Search.FindLayout(name) != null) name = layoutName + c++;
                layout.Name = name;
            }
            // An empty rblNav value means tile mode: the event argument is a comma list of 0-based
            // row indexes left open as placeholders, and int.Parse throws on any non-numeric
            // entry.
            if (rblNav.SelectedValue == "")
            {
                string raw = Request.Form[postEventArgumentID];
                string[] sp = raw.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                List<int> placeHolders = new List<int>();
                foreach (string item in sp) placeHolders.Add(int.Parse(item));
                if (placeHolders.Count == 0) throw new Exception("至少要指定一个占位条件！");
                layout.Mode = SearchMode.Tile;
                layout.Filter = BuildFilter(placeHolders);
                layout.PlaceHolders = placeHolders;
                // Placeholders are row indexes, while Filters holds only checked rows, so more
                // placeholders than conditions are rejected.
                if (layout.Filter.Filters.Count < placeHolders.Count) throw new Exception("意外错误：占位条件数量超过了条件总数！");
            }
            else
            {
                // "Nav" gives a level-by-level layout and any other value a normal one;
                // forNavLayout=true lets rows stay incomplete. The duplicate-field check below
                // runs for both of these modes.
                layout.Mode = rblNav.SelectedValue == "Nav" ? SearchMode.NavLevely : SearchMode.Normal;
                layout.Filter = BuildFilter(null, true);
                if (layout.Filter.Filters.Count == 0) throw new Exception("至少要指定一个搜索条件！");
                // 若为逐级导航方式，必须保证每个过滤器都使用了相同的字段
                Dictionary<string, string> fields = new Dictionary<string, string>();
                foreach (FilterCondition o in layout.Filter.Filters)
                {
                    if (fields.ContainsKey(o.FieldName)) throw new Exception("逐级导航搜索不允许使用重复的字段条件！");
                    fields.Add(o.FieldName, null);
                }
            }

            // The layout is appended to the template's list, the template is saved, and the layout
            // menu and rule dropdown are rebuilt.
            if (t.Search.Layouts == null) t.Search.Layouts = new List<SearchLayout>();
            t.Search.Layouts.Add(layout);
            Templets.Update(t);
            UpdateLayoutMenu();
            BindLayoutList();
            addl.RegisterScript("ShowMsgPop('已保存为版式\"" + layout.Name + "\"！');");
            addl.Hide();
        }

        /// <summary>
        /// Hides the layout button and menu in the filter modes; otherwise shows them only when the
        /// template has at least one layout.
        /// </summary>
        private void UpdateLayoutMenu()
        {
            string mode = Request["mode"];
            if (mode == "addFilter" || mode == "editFilter")
            {
                ui.SetVisible(false, btnLayout, layouts);
                return;
            }

            Search search = t.Search;
            bool display = search != null && search.Layouts != null && search.Layouts.Count > 0;
            // The update panel is refreshed only when the button's visibility actually changes.
            bool updatePanel = btnLayout.Visible != display;
            btnLayout.Visible = display;
            if (display) ui.UpdatePanelContent(layouts, getLayoutsMenuHtml());
            if (updatePanel) up.Update();
        }

        /// <summary>
        /// Builds the layout dropdown: links to search.aspx with the URL-encoded layout name and
        /// HTML-escaped text, headed by a manage link and separator for full-power users.
        /// </summary>
        private string getLayoutsMenuHtml()
        {
            // 列出版式
            string preUrl = "search.aspx?tid=" + tid + "&view=default&search=";
            StringBuilder sb = new StringBuilder();
            TempletPower tp = Power.getTempletPower(t.ID);
            if (tp.MainPower == OperatePower.All) sb.Append("<a class=\"manage\" href=\"#\" onclick=\"return manageLayout();\">版式管理</a>");
            List<SearchLayout> ss = t.Search.Layouts;
            if (ss != null && ss.Count > 0)
            {
                if (tp.MainPower == OperatePower.All) sb.AppendLine("<div></div>");
                foreach (SearchLayout item in ss)
                    sb.Append("<a href=\"" + preUrl + HttpUtility.UrlEncode(item.Name) + "\">" + Util.ToHtml(item.Name) + "</a>");
            }
            return sb.ToString();
        }

        /// <summary>
        /// Rebuilds the layout-management table. The first row stands for the built-in advanced
        /// search, has an empty layoutid and is checked when no default layout is set; other rows
        /// carry the Base64 layout name, which OperaLayout decodes.
        /// </summary>
        protected void BindLayoutsAndRules()
        {
            phLayouts.Controls.Clear();
            StringBuilder sb = new StringBuilder("<tr layoutid=''><td class='left gray'>高级搜索</td><td><input type='radio'" +
                (string.IsNullOrEmpty(t.Search.DefaultLayout) ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td><td class='gray'>/</td><td class='gray'>/</td><td class='hide'>系统默认的搜索界面</td></tr>");
            if (t.Search != null && t.Search.Layouts != null)
            {
                foreach (SearchLayout item in t.Search.Layouts)
                    sb.AppendLine("<tr layoutid='" + Util.EncodeBase64(item.Name) + "'><td class='left'>" + Server.HtmlEncode(item.Name) + "</td><td><input type='radio'" +
                                  (item.Name == t.Search.DefaultLayout ? "checked='checked'" : "") + " name='layouts' onclick='setDefault(this);' /></td><td><a href='###' onclick='rename(this);'>更名</a></td><td onclick='delLayout(this);' title='删除版式' class='del pointer'></td><td class='hide'>" + ui.getLayoutDescription(tid, item) + "</td></tr>");
            }
            phLayouts.Controls.Add(new LiteralControl(sb.ToString()));
            BindDefaultRules();
            manage.Update();
        }

        /// <summary>
        /// Lists default-layout rules; rules without roles are not shown. Roles are joined with "、"
        /// and passed to Util.TrimStr with 13, and an empty DefaultLayout is shown as 高级搜索.
        /// </summary>
        private void BindDefaultRules()
        {
            StringBuilder sb = new StringBuilder();

            if (t.Search != null)
            {
                List<DefaultLayoutRule> rules = t.Search.DefaultLayoutRules;
                if (rules != null && rules.Count > 0)
                {
                    foreach (DefaultLayoutRule rule in rules)
                    {
                        string txt = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + rule.ID + "\");'>";
                        if (rule.Roles != null && rule.Roles.Length > 0)
                        {
                            txt += Server.HtmlEncode(Util.TrimStr(Util.ListToString(rule.Roles, "、", false), 13)) + "：";
                            if (string.IsNullOrEmpty(rule.DefaultLayout)) txt += "高级搜索";
                            else txt += Server.HtmlEncode(rule.DefaultLayout);
                            sb.Append(txt + "</a><a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'></a></li>");
                        }
                    }
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        /// <summary>
        /// Adds or edits a rule: ViewState RuleID is cleared by ToAddRule for a new rule and set by
        /// ShowRule for an edit. A new rule is refused once there are 100.
        /// </summary>
        protected void SaveRule(object sender, EventArgs e)
        {
            TempletPower tp = Power.getTempletPower(tid);
            if(tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
            string ruleid = this.ViewState["RuleID"] as string;
            bool @new = string.IsNullOrEmpty(ruleid);
            if (t.Search.DefaultLayoutRules == null) t.Search.DefaultLayoutRules = new List<DefaultLayoutRule>();
            else if(@new && t.Search.DefaultLayoutRules.Count >= 100) throw new Exception("不允许添加更多的规则！");
            DefaultLayoutRule layoutRule;
            if (@new) layoutRule = new DefaultLayoutRule();
            else
            {
                layoutRule = t.Search.DefaultLayoutRules.Find(item => item.ID == ruleid);
                if (layoutRule == null) throw new Exception("找不到正在编辑的规则！");
            }
            string roleTxt = tbRoles.Text.Trim();
            // Roles are split on Comm.SplitChrs; each must exist in the role provider, except 匿名用户
            // (anonymous user).
            string[] roles = roleTxt.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
            if (roles.Length == 0) throw new Exception("请指定一个或多个角色！");
            foreach (string role in roles)
            {
                if (role != "匿名用户" && !System.Web.Security.Roles.RoleExists(role)) throw new Exception("角色\"" + role + "\"不存在！");
            }
            layoutRule.Roles = roles;
            // An empty value chooses the built-in advanced search, matching the last item added in
            // BindLayoutList.
            string layout = ddlAll.SelectedValue;
            layoutRule.DefaultLayout = layout;
            if (@new) t.Search.DefaultLayoutRules.Add(layoutRule);
            Templets.Update(t);
            BindLayoutsAndRules();
            rule.Hide();
        }

        protected void ToAddRule(object sender, EventArgs e)
        {
            // Clearing RuleID makes the next SaveRule create a rule.
            this.ViewState["RuleID"] = null;
            this.tbRoles.Text = "";
            BindLayoutsAndRules();
            rule.Show();
        }

        /// <summary>
        /// Remembers the rule id for SaveRule, then loads its layout and "、"-joined roles into the
        /// dialog; an unknown id throws.
        /// </summary>
        private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
        {
            this.ViewState["RuleID"] = ruleid;
            DefaultLayoutRule layoutRule = null;
            if(rules != null && rules.Count > 0) layoutRule = rules.Find(item => item.ID == ruleid);
            if (layoutRule == null) throw new Exception("找不到指定的规则！");
            Util.TrySetListValue(this.ddlAll, layoutRule.DefaultLayout);
            if (layoutRule.Roles != null && layoutRule.Roles.Length > 0) this.tbRoles.Text = Util.ListToString(layoutRule.Roles, "、", false);
            else this.tbRoles.Text = "";
            rule.Show();
        }

        /// <summary>
        /// Removes every rule with this id and saves; the table is rebuilt even when there were no
        /// rules.
        /// </summary>
        private void DelRule(string ruleid)
        {
            if (t.Search.DefaultLayoutRules != null)
            {
                t.Search.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
                Templets.Update(t);
            }
            BindLayoutsAndRules();
        }

        /// <summary>
        /// Binds layout names as both text and value, then appends 高级搜索 with an empty value; the
        /// rule panel is refreshed only on postback.
        /// </summary>
        private void BindLayoutList()
        {
            if (t.Search != null)
            {
                ddlAll.DataSource = t.Search.Layouts;
                ddlAll.DataTextField = "Name";
                ddlAll.DataValueField = "Name";
                ddlAll.DataBind();
                ddlAll.Items.Add(new ListItem("高级搜索", ""));
                if(IsPostBack) rule.Update();
            }
        }

        /// <summary>
        /// Handles layout-management commands sent as "command_value" in the event argument; layout
        /// names travel Base64-encoded, and only the first two parts of the split are used.
        /// Requires full power.
        /// </summary>
        protected void OperaLayout(object sender, EventArgs e)
        {
            TempletPower tp = Power.getTempletPower(tid);
            if (tp.MainPower != OperatePower.All) throw new Exception("没有权限！");
            string argument = Request.Form[postEventArgumentID];
            string[] sp = argument.Split('_');
            string opera = sp[0];
            string argValue = sp.Length > 1 ? sp[1] : "";
            switch (opera)
            {
                case "default":
                    argValue = Util.DecodeBase64(argValue);
                    t.Search.DefaultLayout = argValue;
                    Templets.Update(t);
                    manage.RegisterScript("ShowMsgPop('默认版式设置成功！');");
                    break;
                case "editRule":
                    ShowRule(t.Search.DefaultLayoutRules, argValue);
                    break;
                case "delRule":
                    DelRule(argValue);
                    break;
                case "manage":
                    BindLayoutsAndRules();
                    cbDisChange.Checked = t.Search != null ? !t.Search.LayoutChangable : false;
                    manage.Show();
                    break;
                case "SwitchChange":
                    bool b1 = !cbDisChange.Checked;
                    // Nothing is saved when the checkbox already matches the stored setting.
                    if (b1 == t.Search.LayoutChangable) return;
                    else
                    {
                        t.Search.LayoutChangable = b1;
                        Templets.Update(t);
                        manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    }
                    break;
                case "delete":
                    argValue = Util.DecodeBase64(argValue);
                    Search search = t.Search;
                    SearchLayout del = search.FindLayout(argValue);
                    if (del != null)
                    {
                        search.Layouts.Remove(del);
                        // Deleting the default layout promotes the first remaining layout, or
                        // clears the default when none remain; rules pointing at the deleted
                        // layout are removed.
                        if (search.DefaultLayout == argValue)
                        {
                            if (search.Layouts.Count > 0) search.DefaultLayout = search.Layouts[0].Name;
                            else search.DefaultLayout = "";
                        }
                        if (search.DefaultLayoutRules != null) search.DefaultLayoutRules.RemoveAll(item => item.DefaultLayout == argValue);

                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();
                        // The management dialog closes when the last layout is gone.
                        if (search.Layouts.Count == 0) manage.Hide();
                        Users.OperaLog("删除《" + t.Name + "》的表单版式“" + argValue + "”");
                    }
                    // The confirmation is shown even when no layout had that name.
                    manage.RegisterScript("ShowMsgPop('已删除版式“" + argValue + "”！');");
                    break;
                default:
                    // Any other command is a rename: the command part is the Base64 new name and
                    // the value the Base64 old name; an existing new name is rejected.
                    argValue = Util.DecodeBase64(argValue);
                    string newName = Util.DecodeBase64(opera);
                    Search s2 = t.Search;
                    SearchLayout nameExists = s2.FindLayout(newName);
                    if (nameExists != null) throw new Exception("该版式名称已被使用！");
                    SearchLayout layout = s2.FindLayout(argValue);
                    if (layout != null)
                    {
                        layout.Name = newName;
                        if (s2.DefaultLayout == argValue) s2.DefaultLayout = newName;   // 注意这个多个 if 可能同时成立
                        if (s2.DefaultLayoutRules != null)
                        {
                            // Rules using the old name are moved to the new name so they still
                            // resolve.
                            foreach (DefaultLayoutRule rule in s2.DefaultLayoutRules)
                                if (rule.DefaultLayout == argValue) rule.DefaultLayout = newName;
                        }
                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();
                    }
                    break;
            }
        }
    }
}
