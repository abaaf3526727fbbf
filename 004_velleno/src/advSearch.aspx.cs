/*
 * Runs an ASP.NET page that builds a search filter of up to eight conditions for the template
 * given by the tid query value. Depending on the mode query value, the filter is then run, saved
 * as a named filter, stored in session as a temporary filter, saved as a shortcut, or saved as a
 * reusable search layout. On first load, Page_Load checks tid and permissions and fills each
 * condition row's field, operator and date-section lists through Initial and BindVarsList. It then
 * restores any existing filter into the rows through InitFilter. On postback it only reloads the
 * template into the field t, which the handlers below read and change. BuildFilter reads the
 * checked rows back into a Filter and validates values by field type; doSearch, SaveFilter,
 * SaveasShortcut, btnSaveTempFilter_Click and SaveLayout all build on it, while the remaining
 * handlers manage layouts and default-layout rules and persist them with Templets.Update.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    /// <summary>
    /// IRequiresSessionState gives the page read/write session access, which temp mode needs
    /// because the temporary filter is exchanged with the opener through Session.
    /// </summary>
    public class advSearch : MyPage, IRequiresSessionState
    {
        protected ScriptManager sm;
        protected HtmlTableCell header;
        protected HtmlGenericControl divHeader;
        /// <summary>
        /// Each condition row is a set of controls sharing a numeric suffix 1 to 8 (cb, dplFileds,
        /// dplOper, dplYN, tb1_, tb2_, tb3_, d_, Cond). InitFilter and BuildFilter find them by
        /// concatenating the prefix and row number in FindControl, so renaming any of them breaks
        /// that lookup.
        /// </summary>
        protected CheckBox cb1;
        protected DropDownList dplFileds1;
        protected DropDownList dplOper1;
        protected DropDownList dplYN1;
        protected TextBox tb1_1;
        protected TextBox tb2_1;
        protected TextBox tb3_1;
        protected DropDownList d_1;
        protected HtmlGenericControl Cond1;
        /// <summary>
        /// The rbl lists are the and/or connectors between rows: rbl1 sits between rows 1 and 2,
        /// and so on up to rbl7, which is why there is no rbl8.
        /// </summary>
        protected RadioButtonList rbl1;
        protected CheckBox cb2;
        protected DropDownList dplFileds2;
        protected DropDownList dplOper2;
        protected DropDownList dplYN2;
        protected TextBox tb1_2;
        protected TextBox tb2_2;
        protected TextBox tb3_2;
        protected DropDownList d_2;
        protected HtmlGenericControl Cond2;
        protected RadioButtonList rbl2;
        protected CheckBox cb3;
        protected DropDownList dplFileds3;
        protected DropDownList dplOper3;
        protected DropDownList dplYN3;
        protected TextBox tb1_3;
        protected TextBox tb2_3;
        protected TextBox tb3_3;
        protected DropDownList d_3;
        protected HtmlGenericControl Cond3;
        protected RadioButtonList rbl3;
        protected CheckBox cb4;
        protected DropDownList dplFileds4;
        protected DropDownList dplOper4;
        protected DropDownList dplYN4;
        protected TextBox tb1_4;
        protected TextBox tb2_4;
        protected TextBox tb3_4;
        protected DropDownList d_4;
        protected HtmlGenericControl Cond4;
        protected RadioButtonList rbl4;
        protected CheckBox cb5;
        protected DropDownList dplFileds5;
        protected DropDownList dplOper5;
        protected DropDownList dplYN5;
        protected TextBox tb1_5;
        protected TextBox tb2_5;
        protected TextBox tb3_5;
        protected DropDownList d_5;
        protected HtmlGenericControl Cond5;
        protected RadioButtonList rbl5;
        protected CheckBox cb6;
        protected DropDownList dplFileds6;
        protected DropDownList dplOper6;
        protected DropDownList dplYN6;
        protected TextBox tb1_6;
        protected TextBox tb2_6;
        protected TextBox tb3_6;
        protected DropDownList d_6;
        protected HtmlGenericControl Cond6;
        protected RadioButtonList rbl6;
        protected CheckBox cb7;
        protected DropDownList dplFileds7;
        protected DropDownList dplOper7;
        protected DropDownList dplYN7;
        protected TextBox tb1_7;
        protected TextBox tb2_7;
        protected TextBox tb3_7;
        protected DropDownList d_7;
        protected HtmlGenericControl Cond7;
        protected RadioButtonList rbl7;
        protected CheckBox cb8;
        protected DropDownList dplFileds8;
        protected DropDownList dplOper8;
        protected DropDownList dplYN8;
        protected TextBox tb1_8;
        protected TextBox tb2_8;
        protected TextBox tb3_8;
        protected DropDownList d_8;
        protected HtmlGenericControl Cond8;
        /// <summary>
        /// Link that reveals further condition rows; InitFilter hides it once all eight rows are
        /// occupied.
        /// </summary>
        protected HtmlAnchor addCond;
        protected Button btnDoSearch;
        protected Button btnSaveTempFilter;
        protected Button btnCanel;
        protected Button btnSave;
        protected Button btnLayout;
        protected HtmlInputButton btnBack;
        protected UpdatePanel up;
        protected DropDownList ddlVars;
        protected ImageButton ibSavesc;
        protected UpdatePanel upSc;
        protected HtmlGenericControl divPrompt;
        protected HtmlGenericControl menuSave;
        protected TextBox tbFilterName;
        protected CheckBox cbFilterHide;
        /// <summary>
        /// Popup holding the filter name and hidden flag; SaveFilter reports through its
        /// RegisterScript and closes it with Hide.
        /// </summary>
        protected pop filterAttr;
        protected TextBox tbTitle;
        /// <summary>
        /// Popup used when saving the current conditions as a search layout; SaveLayout reports
        /// through it.
        /// </summary>
        protected pop addl;
        protected PlaceHolder phLayouts;
        protected HtmlGenericControl olRules;
        protected HtmlAnchor aAddRule;
        protected CheckBox cbDisChange;
        /// <summary>
        /// Popup listing layouts and default-layout rules; BindLayoutsAndRules refreshes it with
        /// Update.
        /// </summary>
        protected pop manage;
        protected TextBox tbRoles;
        protected DropDownList ddlAll;
        /// <summary>
        /// Popup for editing a single default-layout rule, opened by ToAddRule and ShowRule and
        /// closed by SaveRule.
        /// </summary>
        protected pop rule;
        protected UpdatePanel layouts;
        /// <summary>
        /// Hidden trigger for layout operations handled by OperaLayout; Page_Load registers it as
        /// an async postback control on every request.
        /// </summary>
        protected Button btnOpera;
        protected HtmlForm form1;
        protected HtmlGenericControl htmlBody;

        /// <summary>
        /// Typed access to the user profile; its CommProfile.Finder dictionary, keyed by tid, keeps
        /// the last filter used in fixedFinder mode.
        /// </summary>
        protected new ProfileCommon Profile => (ProfileCommon)Context.Profile;
        protected new ASP.global_asax ApplicationInstance => (ASP.global_asax)Context.ApplicationInstance;
        /// <summary>
        /// Parsed from the query string at the start of every request, before any handler runs.
        /// </summary>
        private int tid;
        /// <summary>
        /// Reloaded from Templets on each request and not kept across postbacks, so handlers change
        /// this copy and then call Templets.Update to persist it.
        /// </summary>
        private Templet t;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Response.Redirect with one argument ends the response, so a missing or non-numeric
            // tid never reaches the code below.
            if (!int.TryParse(Request["tid"], out tid)) // tid非法
                Response.Redirect("select.aspx?action=Search");

            if (!IsPostBack) // 初始化加载
            {
                t = Templets.getTempletById(tid);
                if (t == null) //数据库中不存在记录
                    ToShowMsg("模板不存在（可能已被删除）！", PromptType.Error);
                string mode = Request["mode"];
                // Workflow templates replace the template power with the maximum power. findFlow
                // (workflow plus findflow=1) skips the no-right check and is later passed negated
                // to Fields.getFields.
                TempletPower power = Power.getTempletPower(tid);
                bool findFlow = t.WorkFlow != null && Request["findflow"] == "1";
                if (t.WorkFlow != null) power = Power.getMaxTempletPower();
                if (power.MainPower == OperatePower.None && !findFlow)
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                // The browse restrictions only apply to modes that show data: no mode, applyFilter
                // and fixedFinder.
                if (string.IsNullOrEmpty(mode) || mode == "applyFilter" || mode == "fixedFinder")
                {
                    if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable)
                        ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                    if (Power.Protected(t, Operate.Read))
                        ToShowMsg("《" + t.Name + "》被设置为禁止浏览！", PromptType.Alert);
                }
                // Prefix "Name > " reused for result descriptions and the page title.
                string a0 = t.Name + " > ";
                // applyFilter runs a saved filter by reference (tid plus filter name) instead of
                // building conditions from the controls.
                if (mode == "applyFilter") // 应用过滤器
                {
                    string fName = Request["FilterName"];
                    getData_setting a = new getData_setting(GettingDataWay.FilterReference, new KeyValuePair<int, string>(tid, fName))
                    { SortSetting = t.ViewSetting.DefaultSort, Description = a0 + fName };
                    List<ObjIndex> qResults = null; //搜索结果
                    try
                    {
                        qResults = Data.GetObjIndexes(a, false, false);
                    }
                    catch (Exception ex)
                    {
                        ToShowMsg(ex.Message, PromptType.Error);
                    }
                    if (qResults.Count > 0)
                        Users.OperaLog("使用过滤器“" + fName + "”浏览《" + t.Name + "》");
                    // Zero results show an info message. Exactly one result whose filter
                    // UniquedMatch accepts jumps straight to the record's detail page. Otherwise
                    // the result indexes are cached and the default view is opened.
                    if (qResults.Count == 0)
                        ToShowMsg("没有匹配的结果！", PromptType.Info);
                    else if (qResults.Count == 1 && ui.UniquedMatch(t, t.Filters.Find(item => item.Name == fName)))
                        Response.Redirect("detail.aspx?tid=" + tid + "&rid=" + qResults[0].RecordID);
                    else
                    {
                        Data.CacheObjIndexes(qResults, a);
                        ui.ToViewPage(ui.getDefaultView(t));
                    }
                }
                // Only the plain search and fixedFinder modes ask Fields.getFields for all fields
                // through its third argument.
                bool allFields = string.IsNullOrEmpty(mode) || mode == "fixedFinder";
                List<Field> fields = Fields.getFields(tid, !findFlow, allFields);
                // The lists must be filled before InitFilter runs below, because InitFilter
                // selects values inside them.
                Initial(fields);
                BindVarsList(fields);

                // Every connector gets the items and/or with "and" preselected; InitFilter and
                // BuildFilter rely on these lowercase values.
                RadioButtonList[] rbls = new RadioButtonList[] { rbl1, rbl2, rbl3, rbl4, rbl5, rbl6, rbl7 };
                foreach (RadioButtonList rbl in rbls)
                {
                    rbl.Items.Add(new ListItem("并且", "and"));
                    rbl.Items.Add(new ListItem("或者", "or"));
                    rbl.SelectedIndex = 0;
                }

                Page.Title = "搜索 > " + t.Name;
                // fixedFinder and temp modes have no save button, which also hides the save menu
                // below.
                bool btnSaveVisible = mode != "fixedFinder" && mode != "temp";
                bool enDataAdmin = Power.EnDataAdmin(tid, power);
                // Layout management, and editing existing filters, requires the All power level.
                bool enLayoutMgr = power.MainPower == OperatePower.All;
                btnSave.Visible = btnSaveVisible;
                // Filter-editing modes replace searching with saving: the search button is hidden
                // and Enter triggers btnSave through the client-side toSaveFilter.
                if (mode == "addFilter" || mode == "editFilter")
                {
                    if (!enDataAdmin)
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    if (mode == "editFilter" && !enLayoutMgr)
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    btnDoSearch.Visible = false;
                    btnSave.OnClientClick = "return toSaveFilter();";
                    Page.Title = a0 + "设置过滤器";
                    form1.DefaultButton = btnSave.UniqueID;
                }
                else
                {
                    // In the other modes the filter-attribute popup is available; users without
                    // data-admin rights get a prompt that saves a shortcut instead of a filter.
                    filterAttr.Visible = true;
                    if (btnSave.Visible && !enDataAdmin)
                        btnSave.OnClientClick = "return toPrompt('保存为快捷方式：', toSavesc);";
                    if (enLayoutMgr)
                        BindLayoutList();
                }
                // The save menu is shown only to data admins, and only in modes where the save
                // button is visible.
                menuSave.Visible = (!enDataAdmin) ? false : btnSaveVisible;
                UpdateLayoutMenu();

                // fixedFinder runs inside a frame without header, back, prompt or layout controls,
                // and restores the filter doSearch last stored in the profile for this tid.
                if (mode == "fixedFinder") // 固定搜索框
                {
                    ui.SetVisible(false, divHeader, btnBack, divPrompt, btnLayout);
                    htmlBody.Attributes["class"] = "finderBody";
                    Filter filter;
                    if (Profile.CommProfile.Finder.TryGetValue(tid, out filter))
                        this.InitFilter(filter);
                }
                else
                    form1.DefaultButton = btnDoSearch.UniqueID;

                // editFilter loads the named filter into the rows and turns the popup's custom
                // button A into a save-as action.
                if (mode == "editFilter")
                {
                    string fName = Request["FilterName"];
                    Filter filter = t.Filters.Find(F => F.Name == fName);
                    if (filter == null) ToShowMsg("《" + t.Name + "》中不存在名为\"" + fName + "\"的过滤器！", PromptType.Error);
                    InitFilter(filter); //  从数据库读取过滤器
                    filterAttr.CustomButtonA_Text = "另存";
                    filterAttr.CustomButtonA_OnClick = "saveAs();";
                }
                else if (mode == "temp")
                {
                    // In temp mode the page only edits a filter held in Session. The session key
                    // comes from SessionName, with "TempFilter" used through NoneAs, and a
                    // readonly=true request turns it into a view with only a close button.
                    divHeader.Visible = false;
                    Page.Title = "设置条件";
                    ui.SetVisible(false, btnDoSearch, btnBack, btnLayout);
                    ui.SetVisible(true, btnSaveTempFilter, btnCanel);
                    if ("true".Equals(Request["readonly"], StringComparison.OrdinalIgnoreCase))
                    {
                        Page.Title = "条件";
                        header.InnerText = "条件：";
                        ui.SetVisible(false, btnSaveTempFilter, divPrompt);
                        btnCanel.Text = "关闭";
                    }
                    string sessionName = Util.NoneAs(Request["SessionName"], "TempFilter");
                    Filter filter = Session[sessionName] as Filter;
                    // The stored filter is restored only when it belongs to this template;
                    // otherwise the user is told to set the conditions again.
                    if (filter != null)
                        if (filter.TempletID == tid)
                            InitFilter(filter);
                        else
                            ClientScript.RegisterStartupScript(this.GetType(), "ErrPrompt", "alert('条件设置已失效，请重新设置。');", true);
                    form1.DefaultButton = btnSaveTempFilter.UniqueID;
                }
                else if (IsMobile)
                    divPrompt.Visible = false;

                // setAutoCheck is registered on every first load, whatever the mode.
                ClientScript.RegisterStartupScript(this.GetType(), "initAutoCheck", "setAutoCheck();", true);
                if (mode != "temp" && mode != "fixedFinder")
                    ui.ProcessPopHelp("advsearch");
                if (string.IsNullOrEmpty(mode)) header.InnerText = "搜索 > " + t.Name;
            }
            else t = Templets.getTempletById(tid);
            sm.RegisterAsyncPostBackControl(btnOpera);
        }

        /// <summary>
        /// Fills ddlVars with tokens that can be inserted into condition values: each field as
        /// [FieldName], each base attribute as [attribute name], then each Variable enum name
        /// wrapped in dollar signs. The display text of each variable token comes from
        /// Data.ReplaceVarText.
        /// </summary>
        private void BindVarsList(List<Field> fields)
        {
            foreach (Field f in fields)
                ddlVars.Items.Add(new ListItem(f.Name, "[" + f.FieldName + "]"));

            ListItem li;
            foreach (BaseAttribute attr in ui.BaseAttributes)
            {
                li = new ListItem(Fields.getBaseAttrName(attr), "[" + ui.AttrName(attr) + "]");
                ddlVars.Items.Add(li);
            }
            foreach (string v in System.Enum.GetNames(typeof(Variable)))
            {
                // The three user-attribute variables are offered only when the matching
                // Sys.UserAttrs attribute is configured (non-empty).
                if (v == Variable.UserAttr1.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr1)) continue;
                if (v == Variable.UserAttr2.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr2)) continue;
                if (v == Variable.UserAttr3.ToString() && string.IsNullOrEmpty(Sys.UserAttrs.Attr3)) continue;
                // For an enum member named X, the item value is "$X$" and it is styled with the
                // class special.
                string text = "$" + v + "$";
                li = new ListItem(Data.ReplaceVarText(text), text);
                li.Attributes["class"] = "special";
                ddlVars.Items.Add(li);
            }
        }

        /// <summary>
        /// Stores the built filter in Session under SessionName, or "TempFilter" when the parameter
        /// is absent. It then calls filterSetted with the JavaScript-encoded key so the calling
        /// page can read the filter.
        /// </summary>
        protected void btnSaveTempFilter_Click(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();
            string sessionName = Request["SessionName"] == null ? "TempFilter" : Request["SessionName"];
            Session[sessionName] = filter;
            ScriptManager.RegisterStartupScript(this.up, this.GetType(), "CloseWin", "filterSetted('" + HttpUtility.JavaScriptStringEncode(sessionName) + "');", true);
        }

        /// <summary>
        /// Writes the filter's conditions into rows 1 to n in order, so a filter built from rows 1
        /// and 3 comes back in rows 1 and 2. The condition count must not exceed the eight rows,
        /// since row controls are found by name.
        /// </summary>
        private void InitFilter(Filter filter)
        {
            List<Field> fields = Fields.getFields(filter.TempletID, false, false);
            int condCount = filter.Filters.Count;
            FilterCondition cond;
            for (int i = 1; i <= condCount; i++)
            {
                cond = filter.Filters[i - 1];
                CheckBox cb = (CheckBox)FindControl("cb" + i); cb.Checked = true; // 设置CheckBox为Checked
                // Clearing the class on the row container is how a restored row is shown as
                // active.
                HtmlGenericControl cond_i = (HtmlGenericControl)FindControl("Cond" + i); cond_i.Attributes["class"] = "";
                DropDownList filedsDpl = (DropDownList)FindControl("dplFileds" + i);
                DropDownList opDpl = (DropDownList)FindControl("dplOper" + i);
                TextBox fVal1 = (TextBox)FindControl("tb1_" + i);
                TextBox fVal2 = (TextBox)FindControl("tb2_" + i);
                DropDownList YNDpl = (DropDownList)FindControl("dplYN" + i);

                // Attribute fields are selected by name, because Initial uses the attribute name
                // as their item value. Ordinary fields are selected by ID.
                if (Fields.IsAttrField(cond.FieldName))
                    Util.TrySetListValue(filedsDpl, cond.FieldName);
                else
                {
                    Field field = fields.Find(item => item.FieldName == cond.FieldName);
                    if (field != null)
                        Util.TrySetListValue(filedsDpl, field.ID.ToString());
                    else
                        ClientScript.RegisterStartupScript(this.GetType(), "ErrPrompt", "alert('条件字段之一已不存在！请重新设置。');", true);
                }

                // BuildFilter stores a date span as operator 介于 with a JSON DateSpan in Value1.
                // Here the row shows the DatePart name (such as Last) in the operator list instead
                // of 介于.
                if (cond.Operator == CondOperator.介于
                    && cond.Value1.StartsWith("{")) // 以JSON格式保存的日期跨段
                {
                    DateSpan ds = Util.ParseJson<DateSpan>(cond.Value1, false);
                    opDpl.SelectedValue = ds.DatePart.ToString();
                    if (Util.Is(ds.DatePart, DatePart.Last, DatePart.Future, DatePart.Before, DatePart.After))
                    {
                        // Only the four relative parts Last, Future, Before and After carry a
                        // count N, kept in the tb3 box.
                        TextBox tb3 = (TextBox)FindControl("tb3_" + i);
                        tb3.Text = ds.SectionNum.ToString();
                    }
                    DropDownList sectionDpl = (DropDownList)FindControl("d_" + i);
                    Util.TrySetListValue(sectionDpl, ds.DateSection.ToString());
                }
                else
                {
                    opDpl.SelectedValue = cond.Operator.ToString();
                    fVal1.Text = cond.Value1;
                    fVal2.Text = cond.Value2;
                    // bool.ToString gives "True" or "False", so it is lowercased to match the
                    // yes/no list values.
                    YNDpl.SelectedValue = cond.BoolValue.ToString().ToLower();
                }
                if (i > 1)
                {
                    // The connector before condition i is LogicOperators[i-2] and goes into
                    // rbl(i-1); for i = 3, LogicOperators[1] fills rbl2.
                    RadioButtonList rbl_i = (RadioButtonList)FindControl("rbl" + (i - 1));
                    rbl_i.SelectedValue = filter.LogicOperators[i - 2].ToString().ToLower();
                }
            }
            // With no conditions, row 1 is left unchecked so BuildFilter would skip it.
            if (condCount == 0)
                cb1.Checked = false;
            // More than seven conditions means all eight rows are in use, so the add-row link is
            // hidden.
            if (condCount > 7) addCond.Style["display"] = "none";

            tbFilterName.Text = filter.Name;
            cbFilterHide.Checked = !filter.Visible;
            ClientScript.RegisterStartupScript(this.GetType(), "initFilter", "InitFilter();", true);
        }

        /// <summary>
        /// 保存为过滤器
        /// </summary>
        protected void SaveFilter(object sender, EventArgs e)
        {
            if (!Power.EnDataAdmin(tid, t.WorkFlow != null ? Power.getMaxTempletPower() : Power.getTempletPower(tid)))
                throw new Exception(ui.getNoRightMsg());
            // The client posts "_" as the event argument to confirm overwriting an existing filter
            // with the same name.
            bool forOverride = Request.Form[postEventArgumentID] == "_"; // 覆盖
            Filter filter = BuildFilter();
            // The return value is not used; any exception thrown while building the command stops
            // the save before Templets.SaveFilter runs.
            Data.getCommand(t, null, filter, true, false, null, null);
            string fName = tbFilterName.Text.Trim();
            // Name the filter had when the page was opened, passed to Templets.SaveFilter together
            // with the new name and the overwrite flag.
            string originFName = Request["FilterName"];
            if (Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") > -1)  //patch for CassiniDev: decode twice
                originFName = Server.UrlDecode(originFName);

            if (fName == "")
                throw new Exception("必须输入过滤器名称！");
            filter.Name = fName;
            filter.Visible = !cbFilterHide.Checked;
            // The template id is parsed again from the query string; int.Parse throws on a
            // non-numeric value.
            filter.TempletID = int.Parse(Request["tid"]);
            Templets.SaveFilter(filter, originFName, forOverride);
            // In the filter-editing modes the browser goes back to the filter list. From a search
            // page, a message with a link is shown and the popup closes.
            if (Request["mode"] == "addFilter" || Request["mode"] == "editFilter")
            {
                filterAttr.RegisterScript("location = 'filters.aspx?tid=" + filter.TempletID + "';");
                return;
            }
            filterAttr.RegisterScript("ShowMsgPop('保存过滤器成功！ <a href=\"filters.aspx?tid=" + filter.TempletID + "\">管理过滤器</a>');");
            filterAttr.Hide();
        }

        /// <summary>
        /// Gives all eight rows the same choices. Field lists hold the template fields (skipping
        /// formula buttons) followed by base attributes. Operator lists hold nine standard
        /// operators followed by seven relative date parts, and each row gets a date-section list.
        /// </summary>
        private void Initial(List<Field> fields)
        {
            DropDownList[] filedsDpls = { dplFileds1, dplFileds2, dplFileds3, dplFileds4, dplFileds5, dplFileds6, dplFileds7, dplFileds8 };
            // Fields are ordered as in the multi-column edit layout.
            Fields.SortFields(fields, LayoutType.MultiColEdit);
            if (fields.Count == 0)
                ToShowMsg("没有可用的字段！", PromptType.Info);
            foreach (DropDownList ddpl in filedsDpls)
            {
                ddpl.Items.Clear();
                foreach (Field f in fields)
                {
                    if (Fields.IsFormulaBtn(f)) continue;
                    DbType type = Fields.getDbtype(f);
                    // Field items use the numeric field ID as their value. BuildFilter relies on
                    // that, because base-attribute items use their non-numeric name and are
                    // resolved through Fields.getField.
                    ListItem li = new ListItem(f.Name, f.ID.ToString());
                    // The dbType, fType and strFormat attributes are read by client script when
                    // the chosen field changes.
                    li.Attributes.Add("dbType", type.ToString());
                    DataType dt = Fields.getDataType(f);
                    if (dt == DataType.HyperLink || dt == DataType.Query)  // 查找字段中暂不允许自动补全
                        li.Attributes.Add("fType", dt.ToString());
                    if (type == DbType.DateTime)
                        li.Attributes.Add("strFormat", Time.getFormat(Fields.getDateTimeType(f), false));
                    ddpl.Items.Add(li);
                }
                foreach (BaseAttribute attr in ui.BaseAttributes) // 系统内置属性无row_parent属性
                {
                    ListItem li = new ListItem(Fields.getBaseAttrName(attr), ui.AttrName(attr));
                    DbType type = Fields.getAttrDbType(attr);
                    li.Attributes.Add("dbType", type.ToString());
                    if (type == DbType.DateTime)
                        li.Attributes.Add("strFormat", Time.Normal);
                    ddpl.Items.Add(li);
                }
                // The first field is preselected, and client-side FiledsChged adjusts the row when
                // the field changes.
                ddpl.SelectedIndex = 0;
                ddpl.Attributes.Add("onchange", "FiledsChged(this)");
            }
            DropDownList[] opDpls = { dplOper1, dplOper2, dplOper3, dplOper4, dplOper5, dplOper6, dplOper7, dplOper8 };
            // Binding a list of enum values uses each value's ToString as both text and value, so
            // these items carry the CondOperator member names that BuildFilter parses back with
            // Enum.Parse.
            List<CondOperator> actOps = new List<CondOperator> { CondOperator.等于, CondOperator.不等于,
                CondOperator.大于, CondOperator.小于,
                CondOperator.包含, CondOperator.不包含,
                CondOperator.始于, CondOperator.止于,
                CondOperator.介于
            };
            foreach (DropDownList opDpl in opDpls)
            {
                opDpl.DataSource = actOps;
                opDpl.DataBind();

                // These seven values must equal DatePart member names, because BuildFilter
                // recognises a date span by checking the selected value against
                // Enum.GetNames(typeof(DatePart)).
                ListItem li = new ListItem("在上…", "Previous");
                li.Attributes["title"] = "在上一个时间单位";
                li.Attributes["class"] = "special";
                opDpl.Items.Add(li);
                li = new ListItem("在本…", "Current");
                li.Attributes["title"] = "在当前时间单位";
                li.Attributes["class"] = "special";
                opDpl.Items.Add(li);
                li = new ListItem("在下…", "Next");
                li.Attributes["title"] = "在下一个时间单位";
                li.Attributes["class"] = "special";
                opDpl.Items.Add(li);
                li = new ListItem("在过去…", "Last");
                li.Attributes["title"] = "从此时此刻起，到过去N个时间单位";
                li.Attributes["class"] = "special";
                opDpl.Items.Add(li);
                li = new ListItem("在未来…", "Future");
                li.Attributes["title"] = "从此时此刻起，到未来N个时间单位";
                li.Attributes["class"] = "special";
                opDpl.Items.Add(li);
                li = new ListItem("在之前…", "Before");
                li.Attributes["title"] = "在当前时间单位之前的N个时间单位内，如'在之前2年'指去年和前年";
                li.Attributes["class"] = "special";
                opDpl.Items.Add(li);
                li = new ListItem("在之后…", "After");
                li.Attributes["title"] = "在当前时间单位之后的N个时间单位内，如'在之后2年'指明年和后年";
                li.Attributes["class"] = "special";
                opDpl.Items.Add(li);

                opDpl.Attributes.Add("onchange", "symChged(this,true);");
            }
            DropDownList[] dpls = { d_1, d_2, d_3, d_4, d_5, d_6, d_7, d_8 };
            foreach (DropDownList dpl in dpls)
            {
                ui.GenerateDateSectionList(dpl);
            }
        }

        /// <summary>
        /// Reads the checked rows among the eight, in order, into a Filter for this tid. CondIndex
        /// keeps the row number, so rows 1 and 3 give CondIndex 1 and 3. placeholders lists
        /// zero-based row indices that may be left incomplete; for example, index 0 lets row 1 keep
        /// an empty value. Invalid input throws with a message naming the row.
        /// </summary>
        protected Filter BuildFilter(List<int> placeholders = null)
        {
            Filter filter = new Filter(tid);
            for (byte i = 1; i <= 8; i++)
            {
                DropDownList filedsDpl = (DropDownList)FindControl("dplFileds" + i);
                CheckBox cb = (CheckBox)FindControl("cb" + i);
                if (cb.Checked)
                {
                    FilterCondition cond;
                    cond = new FilterCondition();
                    Field f;
                    int fid;
                    // A numeric value is a field ID; any other value is a pseudo-field or
                    // base-attribute name, resolved through Fields.getField.
                    if (int.TryParse(filedsDpl.SelectedValue, out fid))
                        f = Fields.getFieldById(fid);
                    else
                    {
                        f = Fields.getField(tid, filedsDpl.SelectedValue); // 处理伪字段和属性
                        // Builder and LastMender hold user names, so a condition comparing them
                        // with $UserRealName$ is rejected.
                        if (f.FieldName == "Builder" || f.FieldName == "LastMender")
                            if ("$UserRealName$".Equals(((TextBox)FindControl("tb1_" + i)).Text.Trim(), StringComparison.OrdinalIgnoreCase))
                                throw new Exception("条件设置错误：" + filedsDpl.SelectedItem.Text + "字段实际存储的是用户名（尽管可能显示的实名），不应该以用户实名作为条件！");
                    }
                    // A numeric ID whose field no longer exists yields null here.
                    if (f == null) throw new Exception("条件所涉及的字段已被删除！");
                    cond.FieldName = f.FieldName;
                    DataType fieldType = Fields.getDataType(f);
                    DbType dbType = Fields.getDbtype(f);
                    cond.CondIndex = i;
                    cond.DataType = fieldType;
                    DropDownList opDpl = (DropDownList)FindControl("dplOper" + i);
                    string operStr = opDpl.SelectedValue;
                    // The operator value is compared with DatePart names ignoring case; a match
                    // means a relative date span, which only DateTime fields accept.
                    if (System.Enum.GetNames(typeof(DatePart)).Contains(operStr, StringComparer.OrdinalIgnoreCase))
                    {
                        if (dbType != DbType.DateTime) throw new Exception("条件" + i + "逻辑错误！"); // 日期跨段最后方便再设计动态图形来修正逻辑

                        // A date span is stored as operator 介于 with the DateSpan serialised to
                        // JSON in Value1; InitFilter recognises it by the leading brace.
                        cond.Operator = CondOperator.介于;
                        DateSpan ds = new DateSpan();
                        ds.DatePart = (DatePart)System.Enum.Parse(typeof(DatePart), operStr);
                        DropDownList dpl = (DropDownList)FindControl("d_" + i);
                        ds.DateSection = (DateSection)System.Enum.Parse(typeof(DateSection), dpl.SelectedValue);
                        // For the relative parts, the count N comes from tb3: blank is allowed
                        // only for a placeholder row, and otherwise it must be an integer of at
                        // least 1. For example, Last with 3 and a section gives SectionNum 3,
                        // while "0" or "x" throws.
                        if (Util.Is(ds.DatePart, DatePart.Last, DatePart.Future, DatePart.Before, DatePart.After))
                        {
                            string v = ((TextBox)FindControl("tb3_" + i)).Text;   //取出值
                            if (string.IsNullOrWhiteSpace(v))
                            {
                                if (!InPlaceholders(placeholders, i - 1))
                                    throw new Exception("条件" + i + "设置不完整！");
                            }
                            else
                            {
                                int num;
                                if (!int.TryParse(v.Trim(), out num))
                                    throw new Exception("条件" + i + "必须输入数字！");
                                if (num < 1)
                                    throw new Exception("字段“" + filedsDpl.SelectedItem.Text + "”条件设置不合逻辑！");
                                ds.SectionNum = num;
                            }
                        }
                        cond.Value1 = Util.ToJson(ds, false);
                    }
                    else
                    {
                        cond.Operator = (CondOperator)System.Enum.Parse(typeof(CondOperator), operStr);
                        // Greater-than and less-than only check Value1, which must be an integer
                        // of at least 1 unless the row is a placeholder. Value2 and BoolValue stay
                        // unset for them.
                        if (cond.Operator == CondOperator.小于 || cond.Operator == CondOperator.大于)
                        {
                            cond.Value1 = ((TextBox)FindControl("tb1_" + i)).Text.Trim();
                            int num;
                            if ((string.IsNullOrEmpty(cond.Value1) || !int.TryParse(cond.Value1, out num) || num < 1) && !InPlaceholders(placeholders, i - 1))
                                throw new Exception("条件" + i + "中必须输入大于 0 的数字！");
                        }
                        else
                        {
                            cond.Value1 = ((TextBox)FindControl("tb1_" + i)).Text.Trim();
                            cond.Value2 = ((TextBox)FindControl("tb2_" + i)).Text.Trim();
                            cond.BoolValue = ((DropDownList)FindControl("dplYN" + i)).SelectedValue.ToLower() == "true";
                            // The checks depend on the field's storage type. For both Decimal and
                            // DateTime fields, Value2 is checked only for 介于, and for any other
                            // type 介于 needs both values unless the row is a placeholder.
                            if (dbType == DbType.Decimal)
                            {
                                decimal d = 0M;
                                // Decimal fields accept an empty value, a decimal number, or a
                                // string that the VarOrCode pattern matches in full, such as a
                                // variable token.
                                if (!string.IsNullOrEmpty(cond.Value1) && !decimal.TryParse(cond.Value1, out d) && Regs.VarOrCode.Match(cond.Value1).Value != cond.Value1)
                                    throw new Exception("条件" + i + "中只能输入数字作为搜索关键字！");
                                if (cond.Operator == CondOperator.介于 && !string.IsNullOrEmpty(cond.Value2) && !decimal.TryParse(cond.Value2, out d) && Regs.VarOrCode.Match(cond.Value2).Value != cond.Value2)
                                    throw new Exception("条件" + i + "中只能输入数字作为搜索关键字！");
                            }
                            else if (dbType == DbType.DateTime)
                            {
                                System.DateTime time = System.DateTime.Now;
                                string other;
                                // DateTime fields accept an empty value, a value
                                // Time.CheckInputTime parses, a Regs.Now match, or a full
                                // VarOrCode match.
                                if (!string.IsNullOrEmpty(cond.Value1) && !Time.CheckInputTime(cond.Value1, out other, out time) && !Regs.Now.IsMatch(cond.Value1) && Regs.VarOrCode.Match(cond.Value1).Value != cond.Value1)
                                    throw new Exception("条件" + i + "中只能输入日期时间值作为搜索关键字！");
                                if (cond.Operator == CondOperator.介于 && !string.IsNullOrEmpty(cond.Value2) && !Time.CheckInputTime(cond.Value2, out other, out time)
                                    && !Regs.Now.IsMatch(cond.Value2) && Regs.VarOrCode.Match(cond.Value2).Value != cond.Value2) //日期跨段
                                    throw new Exception("条件" + i + "中只能输入日期时间值作为搜索关键字！");
                            }
                            else if (cond.Operator == CondOperator.介于) // 字段类型不是数字、时间
                                if ((cond.Value1 == "" || cond.Value2 == "") && !InPlaceholders(placeholders, i - 1))
                                    throw new Exception("条件" + i + "设置不完整！");

                            // The text operators (包含, 不包含, 始于, 止于) need a non-empty Value1 unless
                            // the row is a placeholder; 等于 and 不等于 accept an empty value.
                            if (string.IsNullOrEmpty(cond.Value1) && Util.Is(cond.Operator, CondOperator.包含, CondOperator.不包含, CondOperator.始于, CondOperator.止于) && !InPlaceholders(placeholders, i - 1))
                                throw new Exception("条件" + i + "设置不完整！");
                        }
                    }
                    filter.Filters.Add(cond);
                    // From the second added condition on, the connector is read from rbl(i-1), the
                    // list directly above the current row, whichever earlier row was checked. With
                    // rows 1 and 3 checked, LogicOperators[0] comes from rbl2.
                    if (filter.Filters.Count > 1)
                    {
                        RadioButtonList rbl = (RadioButtonList)FindControl("rbl" + (i - 1));
                        // Parsing ignores case, so the list values "and" and "or" map onto
                        // LogicOperator members.
                        filter.LogicOperators.Add((LogicOperator)System.Enum.Parse(typeof(LogicOperator), rbl.SelectedValue, true));
                    }
                }
            }
            return filter;
        }

        /// <summary>
        /// A null list means no row is a placeholder.
        /// </summary>
        private bool InPlaceholders(List<int> placeholders, int idx)
        {
            if (placeholders == null)
                return false;
            return placeholders.Contains(idx);
        }

        /// <summary>
        /// 搜索
        /// </summary>
        protected void doSearch(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();
            getData_setting a = new getData_setting(GettingDataWay.Filter, filter);
            a.SortSetting = t.ViewSetting.DefaultSort;
            a.Description = t.Name + " > 搜索结果";
            List<ObjIndex> qResults;
            try
            {
                qResults = Data.GetObjIndexes(a, false, false);
            }
            catch (Exception ex)
            {
                throw new Exception("条件设置错误：" + ex.Message);
            }
            if (qResults.Count == 0) throw new Exception("没有匹配的结果！");
            Users.OperaLog("搜索《" + t.Name + "》");

            // In fixedFinder mode the parent frame is sent to the table view, keeping select mode
            // when srcmode=select. The filter is saved to the profile under tid so Page_Load can
            // restore it next time.
            if (Request["mode"] == "fixedFinder")
            {
                Data.CacheObjIndexes(qResults, a);
                string url = ui.getViewPage(DataViews.Table, true);
                if (Request["srcmode"] == "select")
                    url = Util.AddUrlParam(url, "mode", "select");
                ScriptManager.RegisterStartupScript(this.up, this.GetType(), "toResult", "parent.location='" + url + "';", true);
                Profile.CommProfile.Finder[tid] = filter;
                Profile.Save();
                return;
            }
            // A single result accepted by UniquedMatch opens its detail page directly; otherwise
            // the indexes are cached and the template's view opens.
            if (qResults.Count == 1 && ui.UniquedMatch(t, filter))
            {
                Response.Redirect("detail.aspx?tid=" + tid + "&rid=" + qResults[0].RecordID);
                return;
            }
            Data.CacheObjIndexes(qResults, a);
            ui.ToViewPage(t);
        }

        /// <summary>
        /// The shortcut name comes from the postback argument, which the client-side toPrompt
        /// supplies, and is passed through SpecificCharsProcess for symbols. A name that ends up
        /// empty is rejected.
        /// </summary>
        protected void SaveasShortcut(object sender, EventArgs e)
        {
            Filter filter = BuildFilter();
            string shortcatName = Request.Form[postEventArgumentID];
            shortcatName = Util.SpecificCharsProcess(shortcatName, Util.SpecificChars.Symbol, Util.SpecificCharsProcessMode.None);
            if (string.IsNullOrEmpty(shortcatName)) throw new Exception("请输入有效的快捷方式名称！");
            filter.Name = shortcatName;
            getData_setting a = new getData_setting(GettingDataWay.Filter, filter);
            a.SortSetting = Templets.getDefaultSort(filter.TempletID);
            a.Description = t.Name + " - " + shortcatName;
            // As in SaveFilter, the returned command is not used; an exception here stops the
            // shortcut from being added.
            Data.getCommand(t, null, filter, true, false, null, null);
            Shortcut sc = new Shortcut(shortcatName, a);
            ui.AddShortcut(sc);
            ScriptManager.RegisterStartupScript(this.upSc, this.GetType(), "saveOk", "shortcutAdded();", true);
        }

        protected void SaveLayout(object sender, EventArgs e)
        {
            if (!Power.EnDataAdmin(tid, t.WorkFlow != null ? Power.getMaxTempletPower() : Power.getTempletPower(tid)))
                throw new Exception(ui.getNoRightMsg());
            // The event argument is a comma-separated list of zero-based placeholder row indices.
            // For example, "0,2" gives [0, 2], and a non-numeric entry makes int.Parse throw.
            string plaStr = Request.Form[postEventArgumentID];
            string[] placeholders = plaStr.Split(",".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries);
            List<int> idxPlaceholders = new List<int>(); //占位条件索引列表
            foreach (string idx in placeholders)
                idxPlaceholders.Add(int.Parse(idx));
            if (idxPlaceholders.Count == 0)
                throw new Exception("至少要指定一个占位条件！");

            string laytName = tbTitle.Text.Trim();
            if (string.IsNullOrEmpty(laytName))
                throw new Exception("请输入版式名称！");
            SearchLayout lt = new SearchLayout();
            // A template without search settings gets a fresh Search, and the typed name is used
            // as is.
            if (t.Search == null)
            {
                t.Search = new Search();
                lt.Name = laytName;
            }
            else
            {
                // A taken name gets an increasing number appended: if "A" and "A1" exist, the loop
                // tries "A1", then settles on "A2".
                string layoutName = laytName;
                int idx = 1;
                while (t.Search.FindLayout(layoutName) != null)
                    layoutName = laytName + (idx++).ToString();
                lt.Name = layoutName;
            }
            // Placeholder rows may be incomplete only here, because BuildFilter receives their
            // indices.
            lt.Filter = BuildFilter(idxPlaceholders);
            lt.PlaceHolders = idxPlaceholders;
            // Indices that name unchecked rows add no condition, so there can be more placeholders
            // than built conditions.
            if (lt.Filter.Filters.Count < idxPlaceholders.Count) // 意外错误：占位条件数量超过了条件总数
                throw new Exception("意外错误：占位条件数量超过了条件总数！");
            if (t.Search.Layouts == null)
                t.Search.Layouts = new List<SearchLayout>();
            t.Search.Layouts.Add(lt);
            // After persisting, the layout menu and the rule dialog's layout list are rebuilt so
            // they include the new layout.
            Templets.Update(t);
            UpdateLayoutMenu();
            BindLayoutList();
            addl.RegisterScript("ShowMsgPop('已保存为版式\"" + HttpUtility.JavaScriptStringEncode(lt.Name) + "\"！');");
            addl.Hide();
        }

        /// <summary>
        /// The layout button and menu are hidden in filter-editing modes. Otherwise the button is
        /// visible only while at least one layout exists, and the menu content is rebuilt.
        /// </summary>
        private void UpdateLayoutMenu()
        {
            string mode = Request["mode"];
            if (mode == "addFilter" || mode == "editFilter")
            {
                ui.SetVisible(false, btnLayout, layouts);
                return;
            }
            bool layoutExit = t.Search != null && t.Search.Layouts != null && t.Search.Layouts.Count > 0;
            // The main panel up is refreshed only when the button's visibility actually changes.
            bool updat = btnLayout.Visible != layoutExit;

            btnLayout.Visible = layoutExit;
            if (layoutExit)
            {
                ui.UpdatePanelContent(layouts, getLayoutsMenuHtml());
            }
            if (updat) up.Update();
        }

        /// <summary>
        /// Builds the layout menu links to search.aspx. The search parameter is a mode letter plus
        /// the layout name, URL-encoded: for example, a Normal layout "Daily" gives "sDaily",
        /// NavLevely gives "n" and any other mode gives "t". The manage link appears only for users
        /// with All power.
        /// </summary>
        private string getLayoutsMenuHtml()
        {
            string favSrch = "search.aspx?tid=" + tid + "&view=default&search=";
            System.Text.StringBuilder html = new System.Text.StringBuilder();
            TempletPower power = Power.getTempletPower(t.ID);
            if (power.MainPower == OperatePower.All)
                html.Append("<a class=\"manage\" href=\"#\" onclick=\"return manageLayout();\">版式管理</a>");
            List<SearchLayout> layouts = t.Search.Layouts;
            if (layouts != null && layouts.Count > 0)
            {
                if (power.MainPower == OperatePower.All)
                    html.AppendLine("<div></div>");
                foreach (SearchLayout f in layouts)
                    html.Append("<a href=\"" + favSrch + HttpUtility.UrlEncode((f.Mode == SearchMode.Normal ? "s" : f.Mode == SearchMode.NavLevely ? "n" : "t") + f.Name) + "\">" + Util.ToHtml(f.Name) + "</a>");
            }
            return html.ToString();
        }

        /// <summary>
        /// Renders the management table. The first row stands for the built-in advanced search and
        /// is checked when DefaultLayout is empty. Each layout row carries its name Base64-encoded
        /// in layoutid, which OperaLayout decodes for the set-default, rename and delete
        /// operations.
        /// </summary>
        protected void BindLayoutsAndRules()
        {
            phLayouts.Controls.Clear();
            System.Text.StringBuilder sb = new System.Text.StringBuilder(
                "<tr layoutid=''><td class='left gray'>高级搜索</td><td><input type='radio'" +
                    (string.IsNullOrEmpty(t.Search.DefaultLayout) ? "checked='checked'" : "") +
                    " name='layouts' onclick='setDefault(this);' /></td><td class='gray'>/</td>" +
                    "<td class='gray'>/</td><td class='hide'>系统默认的搜索界面</td></tr>");
            if (t.Search != null && t.Search.Layouts != null)
                foreach (SearchLayout f in t.Search.Layouts)
                    sb.AppendLine("<tr layoutid='" + Util.EncodeBase64(f.Name) + "'><td class='left'>" +
                        Util.ToHtml(f.Name) + "</td><td><input type='radio'" + (f.Name == t.Search.DefaultLayout ? "checked='checked'" : "") +
                        " name='layouts' onclick='setDefault(this);' /></td>" +
                        "<td><a href='###' onclick='rename(this);'>更名</a></td>" +
                        "<td onclick='delLayout(this);' title='删除版式' class='deler'></td>" +
                        "<td class='hide'>" + ui.getLayoutDescription(tid, f) + "</td></tr>");
            phLayouts.Controls.Add(new LiteralControl(sb.ToString()));
            BindDefaultRules();
            manage.Update();
        }

        /// <summary>
        /// Lists the default-layout rules. Rules without roles are skipped, role names are joined
        /// with "、" and passed to TrimStr with 13, and an empty DefaultLayout is shown as advanced
        /// search.
        /// </summary>
        private void BindDefaultRules()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            if (t.Search != null)
            {
                List<DefaultLayoutRule> rules = t.Search.DefaultLayoutRules;
                if (rules != null && rules.Count > 0)
                {
                    foreach (DefaultLayoutRule r in rules)
                    {
                        string li = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + r.ID + "\");'>";
                        if (r.Roles != null && r.Roles.Length > 0)
                        {
                            li += Util.ToHtml(Util.TrimStr(Util.ListToString(r.Roles, "、", false, false), 13)) + "：";
                            if (string.IsNullOrEmpty(r.DefaultLayout))
                                li += "高级搜索";
                            else
                                li += Util.ToHtml(r.DefaultLayout);
                            sb.Append(li + "</a><a href='#' onclick='return delRule(\"" + r.ID + "\");' title='删除' class='del2'></a></li>");
                        }
                    }
                }
            }
            olRules.InnerHtml = sb.ToString();
        }

        /// <summary>
        /// RuleID in view state decides the action: ToAddRule clears it so a new rule is created,
        /// while ShowRule sets it so the existing rule is edited in place.
        /// </summary>
        protected void SaveRule(object sender, EventArgs e)
        {
            string ruleid = this.ViewState["RuleID"] as string;
            if (t.Search.DefaultLayoutRules == null)
                t.Search.DefaultLayoutRules = new List<DefaultLayoutRule>();
            DefaultLayoutRule r;
            if (string.IsNullOrEmpty(ruleid))
                r = new DefaultLayoutRule();
            else
            {
                r = t.Search.DefaultLayoutRules.Find(item => item.ID == ruleid);
                if (r == null)
                    throw new Exception("找不到正在编辑的规则！");
            }
            string roleStr = tbRoles.Text.Trim();
            // Roles are split on Comm.SplitChrs with empty entries dropped, so input made only of
            // separators is rejected.
            string[] roles = roleStr.Split(Comm.SplitChrs, System.StringSplitOptions.RemoveEmptyEntries);
            if (roles.Length == 0)
                throw new Exception("请指定一个或多个角色！");
            r.Roles = roles;

            // An empty value is the advanced-search item that BindLayoutList appends.
            string layout = ddlAll.SelectedValue;
            r.DefaultLayout = layout;
            // Only a new rule is appended; an edited rule is already in the list.
            if (string.IsNullOrEmpty(ruleid))
                t.Search.DefaultLayoutRules.Add(r);
            Templets.Update(t);
            BindLayoutsAndRules();
            rule.Hide();
        }

        /// <summary>
        /// Opens the rule popup empty, with RuleID cleared so SaveRule adds a new rule.
        /// </summary>
        protected void ToAddRule(object sender, EventArgs e)
        {
            this.ViewState["RuleID"] = null;
            tbRoles.Text = "";
            BindLayoutsAndRules();
            rule.Show();
        }

        /// <summary>
        /// Remembers the rule id in view state for SaveRule, fills the popup from the rule, and
        /// throws when the id matches none.
        /// </summary>
        private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
        {
            this.ViewState["RuleID"] = ruleid;
            DefaultLayoutRule r = null;
            if (rules != null && rules.Count > 0)
                r = rules.Find(item => item.ID == ruleid);
            if (r == null)
                throw new Exception("找不到指定的规则！");
            Util.TrySetListValue(ddlAll, r.DefaultLayout);
            if (r.Roles != null && r.Roles.Length > 0)
                tbRoles.Text = Util.ListToString(r.Roles, "、", false, false);
            else
                tbRoles.Text = "";
            rule.Show();
        }

        /// <summary>
        /// Removes every rule with the id and persists; the table is rebound even when there is no
        /// rule list.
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
        /// Fills the rule dialog's layout list with layout names as both text and value. The
        /// advanced-search item with an empty value goes last.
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
                // 高级搜索总是置于最后，避免被当作默认项
                if (IsPostBack) rule.Update();
            }
        }

        /// <summary>
        /// Only users with All power may run these operations. The argument has the form
        /// "type_value", split on underscores, and only the first two pieces are used.
        /// </summary>
        protected void OperaLayout(object sender, EventArgs e)
        {
            if (Power.getTempletPower(t.ID).MainPower != OperatePower.All)
                throw new Exception(ui.getNoRightMsg());
            string arg = Request.Form[postEventArgumentID];
            string[] args = arg.Split('_');
            string operaType = args[0];
            string argValue = (args.Length > 1) ? args[1] : "";
            switch (operaType)
            {
                // The value is a Base64 layout name; the decoded name becomes the template's
                // default layout.
                case "default": //设置默认版式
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
                    cbDisChange.Checked = (t.Search != null) ? !t.Search.LayoutChangable : false;
                    manage.Show();
                    break;
                // cbDisChange checked means layouts may not be switched. If nothing changed, the
                // handler returns without saving or showing a message.
                case "SwitchChange":
                    bool layoutChangable = !cbDisChange.Checked;
                    if (layoutChangable == t.Search.LayoutChangable) return;
                    t.Search.LayoutChangable = layoutChangable;
                    Templets.Update(t);
                    manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    break;
                // Deletes the named layout. If it was the default, the first remaining layout (or
                // empty, meaning advanced search) becomes the default, and rules pointing to it
                // are removed. The manage popup closes when no layouts remain.
                case "delete":
                    argValue = Util.DecodeBase64(argValue);
                    Search qs = t.Search;
                    SearchLayout lt = qs.FindLayout(argValue);
                    if (lt != null)
                    {
                        qs.Layouts.Remove(lt);
                        if (qs.DefaultLayout == argValue)
                            if (qs.Layouts.Count > 0)
                                qs.DefaultLayout = qs.Layouts[0].Name;
                            else
                                qs.DefaultLayout = "";
                        if (qs.DefaultLayoutRules != null)
                            qs.DefaultLayoutRules.RemoveAll(item => item.DefaultLayout == argValue);
                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();
                        if (qs.Layouts.Count == 0) manage.Hide();
                        Users.OperaLog("删除《" + t.Name + "》的表单版式“" + argValue + "”");
                    }
                    // The deleted message is registered even when no layout with that name was
                    // found.
                    manage.RegisterScript("ShowMsgPop('已删除版式“" + HttpUtility.JavaScriptStringEncode(argValue) + "”！');");
                    break;
                // Any other type is a rename: the first piece is the new name and the second the
                // old one, both Base64. The new name must be unused, and the default layout and
                // rules that referred to the old name are updated with it.
                default:
                    argValue = Util.DecodeBase64(argValue);
                    string name = Util.DecodeBase64(operaType);
                    Search qs1 = t.Search;
                    SearchLayout lt1 = qs1.FindLayout(name);
                    if (lt1 != null) throw new Exception("该版式名称已被使用！");
                    lt1 = qs1.FindLayout(argValue);
                    if (lt1 != null)
                    {
                        lt1.Name = name;
                        if (qs1.DefaultLayout == argValue)
                            qs1.DefaultLayout = name;
                        if (qs1.DefaultLayoutRules != null)
                            foreach (DefaultLayoutRule r in qs1.DefaultLayoutRules)
                                if (r.DefaultLayout == argValue) r.DefaultLayout = name;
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
