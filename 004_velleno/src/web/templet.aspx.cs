/*
 * Code-behind for a page where a user designs the fields of one template. It lists the template's
 * fields in a repeater, opens the pop dialog to edit one field's properties, and writes them back
 * through Fields. The hidden curFieldId carries the field being edited across postbacks, and
 * ViewState holds the template id and its default security level, both stored on the first load.
 * showAttributes fills the dialog through InitControlsByField, which calls controlField first so
 * only the rows for the chosen data type are shown; saveAttributes reads the same controls back
 * into a cloned Field, validates each setting, then adds or updates it. Three similar condition
 * editors (query, inner link and autocomplete) bind filter, source and target dropdowns from
 * another template and are rebuilt on save into DynCondition and LogicOperator lists, with
 * loop-reference checks for formulas and queries.
 */
using System;
using System.Collections.Specialized;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Collections.Generic;
using velleno.Model;
using System.Text.RegularExpressions;

namespace velleno.web
{
    /// <summary>
    /// The page implements IRequiresSessionState so ASP.NET loads session state for its requests.
    /// Members such as ToShowMsg, postEventArgumentID and Response helpers are not declared here,
    /// so they come from the MyPage base class or the framework.
    /// </summary>
    public class templet : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Holds the ID of the field open in the dialog and is read with int.Parse or
        /// Convert.ToInt32 by many handlers, so it must always contain an integer. showAttributes
        /// treats 0 or less as a new field; saveAttributes, controlField and BindComputableItems
        /// compare the value against 0 or against each field's ID as text.
        /// </summary>
        protected HiddenField curFieldId;
        /// <summary>
        /// Script manager of the page; Page_Load registers btnAddItem with it for asynchronous
        /// postback on every request.
        /// </summary>
        protected ScriptManager s1;
        protected HtmlGenericControl pageTitle;
        protected HtmlGenericControl EmptyPrompt;
        /// <summary>
        /// Repeater that lists the template's fields; RptFieldsBind binds it, RptItemBound fills
        /// each row and RptItemCommand handles its delete buttons.
        /// </summary>
        protected Repeater rpt;
        protected UpdatePanel upRpt;
        protected HtmlInputButton btnAddItem;
        protected TextBox itemName;
        /// <summary>
        /// Data type selector that drives the dialog: every handler parses its value back into the
        /// DataType enum, so item values must stay enum names.
        /// </summary>
        protected DropDownList dataType;
        protected DropDownList ddlSubType;
        protected DropDownList ddlVars;
        protected DropDownList ddlUnitLevel;
        /// <summary>
        /// Formula text for compute fields. In the box, references to ordinary fields appear as
        /// [ID]; saveAttributes turns them into [FieldName] before storing, and InitControlsByField
        /// does the reverse when loading.
        /// </summary>
        protected TextBox formula;
        protected DropDownList computableItems;
        protected DropDownList symbol;
        protected HtmlTableRow tr_formula;
        protected DropDownList ddlValueType;
        protected HtmlTableRow tr_valueType;
        protected TextBox tbRange;
        protected HtmlTableRow tr_regex_numeric;
        protected TextBox tbCurrency;
        protected TextBox tbUnit;
        protected DropDownList bitsMode;
        protected DropDownList bits;
        protected CheckBox cbSpecial;
        protected DropDownList ddlSpecial;
        protected CheckBox cbSciNotation;
        protected CheckBox cbCustom;
        protected TextBox tbCustom;
        protected HtmlTableRow tr_numformat;
        protected DropDownList ddlDateTimeType;
        protected HtmlTableRow tr_DateTimeType;
        /// <summary>
        /// Source template for Query fields; item values are table names and InitQueryControls puts
        /// a placeholder with an empty value first, which InitByTemplet treats as no source
        /// selected.
        /// </summary>
        protected DropDownList ddlTemplets;
        /// <summary>
        /// Query condition block: cbCond1 enables a named filter, cbCond2 to cbCond5 enable up to
        /// four dynamic conditions, rbl1 to rbl4 pick the logic operator joining each condition to
        /// the one before it, and d2 to d4 are containers hidden with the hide class.
        /// </summary>
        protected CheckBox cbCond1;
        protected DropDownList ddlFilters;
        protected HyperLink hlAddFilter;
        protected RadioButtonList rbl1;
        protected CheckBox cbCond2;
        protected DropDownList ddlSourceFields;
        protected DropDownList ddlCondOperators;
        protected DropDownList ddlTargetFields;
        protected HtmlAnchor add1;
        protected HtmlGenericControl d1;
        protected RadioButtonList rbl2;
        protected CheckBox cbCond3;
        protected DropDownList ddlSourceFields3;
        protected DropDownList ddlCondOperators3;
        protected DropDownList ddlTargetFields3;
        protected HtmlAnchor add2;
        protected HtmlGenericControl d2;
        protected RadioButtonList rbl3;
        protected CheckBox cbCond4;
        protected DropDownList ddlSourceFields4;
        protected DropDownList ddlCondOperators4;
        protected DropDownList ddlTargetFields4;
        protected HtmlAnchor add3;
        protected HtmlGenericControl d3;
        protected RadioButtonList rbl4;
        protected CheckBox cbCond5;
        protected DropDownList ddlSourceFields5;
        protected DropDownList ddlCondOperators5;
        protected DropDownList ddlTargetFields5;
        protected HtmlGenericControl d4;
        protected HtmlGenericControl queryCond;
        /// <summary>
        /// rbResult1, rbResult2 and rbResult3 choose the query result mode: a field value with sort
        /// order, a computed value, or a record count.
        /// </summary>
        protected RadioButton rbResult1;
        protected DropDownList ddlResultSortFields;
        protected DropDownList ddlSortDirection;
        protected DropDownList ddlResultFields1;
        protected RadioButton rbResult2;
        protected DropDownList ddlResultFields2;
        protected DropDownList ddlCompute;
        protected UpdatePanel up;
        protected RadioButton rbResult3;
        protected HtmlGenericControl queryResult;
        protected HtmlGenericControl promptMsg;
        protected UpdatePanel upQuery;
        protected HtmlTableRow tr_query;
        /// <summary>
        /// Option list for single and multiple list fields; each item's value is the hash code of
        /// its text, repeated in a hash attribute so client-side reordering can post the new order
        /// back.
        /// </summary>
        protected CheckBoxList options;
        protected HtmlGenericControl optionsDiv;
        protected TextBox newItem;
        protected Button addItem;
        protected Button removeItems;
        protected Button removeAll;
        protected UpdatePanel upOptions;
        protected HtmlTableRow tr_options;
        protected TextBox contentLen;
        protected HtmlTableRow tr_contentLen;
        protected TextBox tbReg;
        protected HtmlTableRow tr_regex_text;
        protected TextBox tbNote;
        protected HtmlTableRow tr_note;
        protected TextBox defaultVal;
        protected HtmlTableRow tr_defaultVal;
        protected DropDownList secLevel;
        protected CheckBox updateVar;
        protected HtmlTableRow tr_enUpdate;
        protected CheckBox enEditor;
        protected HtmlTableRow tr_enEditor;
        protected CheckBox cbPrefix;
        protected TextBox tbPrefix;
        protected CheckBox cbRandom;
        protected CheckBox cbTime;
        protected TextBox tbTime;
        protected CheckBox cbSerial;
        protected TextBox tbSerial;
        protected TextBox tbInitValue;
        protected TextBox tbStep;
        protected DropDownList ddlLoop;
        protected CheckBox cbSuffix;
        protected TextBox tbSuffix;
        protected HtmlTableRow tr_autoNumber;
        /// <summary>
        /// enAutoComplete and cbAc both switch the autocomplete feature; setMutex copies cbAc into
        /// enAutoComplete and keeps autocomplete and the editor checkbox from being on together.
        /// </summary>
        protected CheckBox enAutoComplete;
        protected CheckBox cbAc;
        protected DropDownList acTemplets;
        /// <summary>
        /// The autocomplete condition block mirrors the query block but has only three dynamic
        /// conditions: acCond1 is the filter, acCond2 to acCond4 the conditions, ac_rbl_1 to
        /// ac_rbl_3 the logic operators.
        /// </summary>
        protected CheckBox acCond1;
        protected DropDownList ddlFilters_Ac;
        protected HyperLink hlAddFilter_Ac;
        protected RadioButtonList ac_rbl_1;
        protected CheckBox acCond2;
        protected DropDownList ddlSrcFields_Ac;
        protected DropDownList ac_operators;
        protected DropDownList ddlTarFields_Ac;
        protected HtmlAnchor ac_add_1;
        protected HtmlGenericControl ac_c1;
        protected RadioButtonList ac_rbl_2;
        protected CheckBox acCond3;
        protected DropDownList ddlSrcFields3_Ac;
        protected DropDownList ac_operators3;
        protected DropDownList ddlTarFields3_Ac;
        protected HtmlAnchor ac_add_2;
        protected HtmlGenericControl ac_c2;
        protected RadioButtonList ac_rbl_3;
        protected CheckBox acCond4;
        protected DropDownList ddlSrcFields4_Ac;
        protected DropDownList ac_operators4;
        protected DropDownList ddlTarFields4_Ac;
        protected HtmlGenericControl ac_c3;
        protected RadioButton rbResult1_Ac;
        protected DropDownList ddlResultSortFields_Ac;
        protected DropDownList ddlSortDirection_Ac;
        protected DropDownList ddlTopn;
        protected DropDownList ddlResultFields1_Ac;
        protected RadioButton rbResult2_Ac;
        protected DropDownList ddlResultFields2_Ac;
        protected DropDownList ddlCompute_Ac;
        protected HtmlGenericControl divFuns;
        protected RadioButton rbResult3_Ac;
        protected CheckBox cbAutoFill;
        protected CheckBox cbDisEdit;
        protected CheckBox cbEnMutiItems;
        protected DropDownList ddlChars;
        protected CheckBox cbLimit;
        protected UpdatePanel up_Ac;
        protected HtmlGenericControl acOptions;
        protected HtmlTableRow tr_autoComplete;
        /// <summary>
        /// linkTo and cbLinkTo both switch the inner link; linkTo_changed copies whichever one
        /// raised the event into the other.
        /// </summary>
        protected CheckBox linkTo;
        protected CheckBox cbLinkTo;
        /// <summary>
        /// rbTarget1, rbTarget2 and rbTarget3 choose the inner link target: another template, a
        /// directory, or a custom URL. They share a group and are checked through CheckRadioButton.
        /// </summary>
        protected RadioButton rbTarget1;
        protected DropDownList ddlLinkTemplets;
        protected CheckBox cond1;
        protected DropDownList ddlFilters_Link;
        protected HyperLink hlAddFilter_link;
        protected RadioButtonList rbl_1;
        protected CheckBox cond2;
        protected DropDownList ddlSrcFields;
        protected DropDownList operators;
        protected DropDownList ddlTarFields;
        protected HtmlAnchor add_1;
        protected HtmlGenericControl c1;
        protected RadioButtonList rbl_2;
        protected CheckBox cond3;
        protected DropDownList ddlSrcFields3;
        protected DropDownList operators3;
        protected DropDownList ddlTarFields3;
        protected HtmlAnchor add_2;
        protected HtmlGenericControl c2;
        protected RadioButtonList rbl_3;
        protected CheckBox cond4;
        protected DropDownList ddlSrcFields4;
        protected DropDownList operators4;
        protected DropDownList ddlTarFields4;
        protected HtmlGenericControl c3;
        protected HtmlGenericControl linkDiv;
        protected RadioButton rbTarget3;
        protected TextBox tbUrl;
        protected DropDownList ddlCurFields;
        protected RadioButton rbTarget2;
        /// <summary>
        /// Directory link target; the chosen directory id is kept in its dirid attribute and read
        /// back with int.Parse in saveAttributes, so the attribute must always hold an integer.
        /// </summary>
        protected HtmlAnchor selectedDir;
        protected HtmlGenericControl linkSetting;
        protected UpdatePanel upLink;
        protected HtmlTableRow tr_innerLink;
        protected CheckBox required;
        protected HtmlTableRow tr_allowNull;
        protected CheckBox distinct;
        protected HtmlTableRow tr_allowRepeat;
        protected CheckBox cbVisible;
        protected pop pop;
        protected HtmlForm form1;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Everything below this test runs on the first request only; postbacks depend on the
            // state kept by the bound controls and on ViewState entries set here.
            if (!IsPostBack)
            {
                // Turns off browser and proxy caching so the designer page is fetched fresh rather
                // than shown from cache after changes.
                Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
                Response.Cache.SetNoStore();

                // Request["tid"] is read through the combined request collections; a missing or
                // non-numeric value falls to the else branch with an error message.
                string tid = Request["tid"];
                if (Util.IsNumeric(tid))
                {
                    Templet t = Templets.getTempletById(Convert.ToInt32(tid));
                    if (t == null)
                        ToShowMsg("该模板不存在，可能已被删除。", PromptType.Info);
                    // The user needs full main power on this template to design its fields.
                    if (Power.getTempletPower(t.ID).MainPower != OperatePower.All)
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                    pageTitle.InnerText = Page.Title = "《" + t.Name + "》模板设计";
                    // Exposes the template id and its record count to client script as
                    // curTempletId and objCount.
                    ClientScript.RegisterStartupScript(this.GetType(), "pageVars", "var curTempletId=" + tid +";var objCount="+Templets.Count(t.TableName)+";", true);
                    // The template id is stored as an int; later code casts ViewState["tid"] to
                    // int, so changing the stored type here would break those casts. The default
                    // security level is stored as a string for InitControlsByField to select in
                    // secLevel.
                    this.ViewState["tid"] = t.ID;
                    this.ViewState["DefaultSecLevel"] = t.DefaultSecLevel.ToString();
                    RptFieldsBind();

                    // The Attribute data type is removed after binding, so it cannot be chosen for
                    // a field on this page.
                    ui.BindDataTypeList(dataType);
                    ListItem item = dataType.Items.FindByValue(DataType.Attribute.ToString());
                    if (item != null)
                        dataType.Items.Remove(item);

                    // Each variable kind is listed with its display name as text and its enum name
                    // as value, so VarChanged, InitControlsByField and saveAttributes can compare
                    // or parse the value as a Variable.
                    string[] names = Enum.GetNames(typeof(Variable));
                    for (int i = 0; i < names.Length; i++)
                    {
                        string name = names[i];
                        Variable val = (Variable)Enum.Parse(typeof(Variable), name);
                        ddlVars.Items.Add(new ListItem(Data.getVariableName(val), name));
                    }
                    // The first unit level has an empty value; saveAttributes stores a level only
                    // when the value is non-empty, parsing it into the level's index in
                    // Sys.WorkFlow.UnitLevels.
                    ddlUnitLevel.Items.Add(new ListItem("直属机构", ""));
                    StringCollection levels = Sys.WorkFlow.UnitLevels;
                    if (levels != null)
                    {
                        for (int i = 0; i < levels.Count; i++)
                        {
                            ddlUnitLevel.Items.Add(new ListItem(levels[i], i.ToString()));
                        }
                    }

                    // Numbering periods use enum names as values, parsed back into NumberPeriod
                    // when an auto-number rule is saved.
                    ddlLoop.Items.Add(new ListItem("无", NumberPeriod.None.ToString()));
                    ddlLoop.Items.Add(new ListItem("日", NumberPeriod.EachDay.ToString()));
                    ddlLoop.Items.Add(new ListItem("月", NumberPeriod.EachMonth.ToString()));
                    ddlLoop.Items.Add(new ListItem("年", NumberPeriod.EachYear.ToString()));

                    // The link and autocomplete template lists share one list of readable
                    // templates; both use the table name as value, which is what InnerLink and
                    // AutoComplete store as TempletTable.
                    List<Templet> ts = Templets.getTempletsIgnoreSecOptions(OperatePower.Read, null);
                    DropDownList[] ddls = new DropDownList[] { ddlLinkTemplets, acTemplets };
                    foreach (DropDownList ddl in ddls)
                    {
                        ddl.DataSource = ts;
                        ddl.DataTextField = "Name";
                        ddl.DataValueField = "TableName";
                        ddl.DataBind();
                    }

                    // Binds the current template's fields into the target and argument dropdowns
                    // for inner links.
                    BindLinkCurrentFields(t.ID);

                    ui.BindQueryCondOperators(ddlCondOperators, ddlCondOperators3, ddlCondOperators4, ddlCondOperators5);
                    // When this help is enabled, the query row gets a pop attribute and each query
                    // operator dropdown runs checkCondMode on the client when it changes.
                    if (ui.AllowShowPopHelp("containmode"))
                    {
                        tr_query.Attributes["pop"] = "1";
                        ddlCondOperators.Attributes["onchange"] = "checkCondMode(this);";
                        ddlCondOperators3.Attributes["onchange"] = "checkCondMode(this);";
                        ddlCondOperators4.Attributes["onchange"] = "checkCondMode(this);";
                        ddlCondOperators5.Attributes["onchange"] = "checkCondMode(this);";
                    }

                    ui.BindQueryCondOperators(operators, operators3, operators4,
                        ac_operators,ac_operators3, ac_operators4);

                    // Once the template has records, changing the data type first asks the user
                    // through confirmChg on the client.
                    if (Templets.Count(t.TableName) > 0)
                        dataType.Attributes.Add("onchange", "return confirmChg(this);");

                    ui.BindSecLevelList(secLevel);
            
                    formula.Attributes.Add("autocomplete","off");
                    // Each SetAutoCheck call groups a checkbox or radio button with the controls
                    // on its row; the groups match the blocks that saveAttributes reads back when
                    // the matching box is checked.
                    ui.SetAutoCheck(cbCond1, ddlFilters);
                    ui.SetAutoCheck(cbCond2, ddlSourceFields, ddlTargetFields, ddlCondOperators);
                    ui.SetAutoCheck(cbCond3, ddlSourceFields3, ddlTargetFields3, ddlCondOperators3);
                    ui.SetAutoCheck(cbCond4, ddlSourceFields4, ddlTargetFields4, ddlCondOperators4);
                    ui.SetAutoCheck(cbCond5, ddlSourceFields5, ddlTargetFields5, ddlCondOperators5);

                    ui.SetAutoCheck(rbResult2, ddlResultFields2, ddlCompute);
                    ui.SetAutoCheck(rbResult1, ddlResultSortFields, ddlSortDirection, ddlResultFields1);
                    ui.SetAutoCheck(cond1, ddlFilters_Link);
                    ui.SetAutoCheck(cond2, ddlSrcFields, operators, ddlTarFields);
                    ui.SetAutoCheck(cond3, ddlSrcFields3, operators3, ddlTarFields3);
                    ui.SetAutoCheck(cond4, ddlSrcFields4, operators4, ddlTarFields4);
                    ui.SetAutoCheck(acCond1, ddlFilters_Ac);
                    ui.SetAutoCheck(acCond2, ddlSrcFields_Ac, ac_operators, ddlTarFields_Ac);
                    ui.SetAutoCheck(acCond3, ddlSrcFields3_Ac, ac_operators3, ddlTarFields3_Ac);
                    ui.SetAutoCheck(acCond4, ddlSrcFields4_Ac, ac_operators4, ddlTarFields4_Ac);
                    ui.SetAutoCheck(rbResult1_Ac, ddlResultSortFields_Ac, ddlSortDirection_Ac, ddlTopn, ddlResultFields1_Ac);
                    ui.SetAutoCheck(rbResult2_Ac, ddlResultFields2_Ac,ddlCompute_Ac);

                    // The auto-number parts are grouped the same way, with the serial part owning
                    // its digit, initial value, step and period controls.
                    ui.SetAutoCheck(cbPrefix,tbPrefix);
                    ui.SetAutoCheck(cbTime, tbTime);
                    ui.SetAutoCheck(cbSerial, tbSerial, tbInitValue, tbStep,ddlLoop);
                    ui.SetAutoCheck(cbSuffix, tbSuffix);

                    cbCustom.Attributes["onclick"] = "cbCustomChanged();";

                    // These links go to the advanced search page to add a filter, so each one asks
                    // for confirmation before leaving the unsaved dialog.
                    foreach (HyperLink h in new HyperLink[] { hlAddFilter, hlAddFilter_link, hlAddFilter_Ac })
                        h.Attributes["onclick"] = "return confirm('将离开此页，是否继续？');";
                }
                else
                    ToShowMsg("参数错误！", PromptType.Error);
            }

            // Outside the first-load block, so btnAddItem is registered for asynchronous postback
            // on every request, postbacks included.
            s1.RegisterAsyncPostBackControl(btnAddItem);
        }

        /// <summary>
        /// Rebinds the current template's fields into the inner-link target dropdowns and the
        /// custom-link argument dropdown. Called on first load, after a field is saved and after
        /// one is deleted, so the lists follow the field set.
        /// </summary>
        private void BindLinkCurrentFields(int tid)
        {
            List<Field> fTemps = Fields.getFields(tid, false, false);
            // The lambda looks at the real field only for the test; the list keeps the original
            // Field objects. Photo, file, special text, and simple text whose real field is not
            // IsSimpleText are dropped.
            fTemps.RemoveAll(f =>
            {
                f = Fields.getRealField(f);
                return f.DataType == DataType.Photo
                    || f.DataType == DataType.File
                    || f.DataType == DataType.SpecialText
                    || (f.DataType == DataType.SimpleText && !f.IsSimpleText);
            });

            // The empty leading item means the condition compares with the current field's own
            // value rather than with another field.
            BindDdls(fTemps, true, true, ddlTarFields, ddlTarFields3, ddlTarFields4, ddlCurFields);
        }

        /// <summary>
        /// Loads the template's fields in info-list layout order and shows either the repeater or
        /// the empty prompt, never both.
        /// </summary>
        private void RptFieldsBind()
        {
            List<Field> fields = Fields.getFields((int)this.ViewState["tid"], false, false);
            Fields.SortFields(fields, LayoutType.InfoList);
            rpt.DataSource = fields;
            rpt.DataBind();
            rpt.Visible = fields.Count > 0;
            EmptyPrompt.Visible = fields.Count == 0;
            if (EmptyPrompt.Visible)
                EmptyPrompt.InnerHtml = "<img src='images/info.gif' align='absMiddle' /> 请添加字段！ 如，联系人模板需要姓名、电话等字段。 <a href='#' onclick='showHelp(\"index\",false,\"anchor_define\");' class='u'>什么是模板和字段？</a>";
        }

        //编辑器、输入提示只能开启其中1个
        protected void setMutex(object sender, EventArgs e)
        {
            // sender is expected to be enEditor, enAutoComplete or cbAc; the opposite checkbox is
            // enAutoComplete when the editor is the source, otherwise enEditor.
            CheckBox src = (CheckBox)sender;
            CheckBox dest = enEditor;
            if (src == enEditor) dest = enAutoComplete;

            // Checking one side unchecks and hides the other; unchecking only shows the other
            // again and leaves its checked state alone. Example: checking enEditor clears and
            // hides enAutoComplete.
            if (src.Checked)
            {
                dest.Checked = false;
                dest.Visible = false;
            }
            else
            {
                dest.Visible = true;
            }


            // The inner link row is hidden for special text, photo and file fields, and for simple
            // text once the editor is on.
            DataType dataType = (DataType)Enum.Parse(typeof(DataType), this.dataType.SelectedItem.Value);
            tr_innerLink.Visible = dataType != DataType.SpecialText
                && dataType != DataType.Photo
                && dataType != DataType.File
                && dataType != DataType.SpecialText
                && !(dataType == DataType.SimpleText && enEditor.Checked);

            // When the link row disappears, the link is switched off. linkTo_changed with a null
            // sender reads linkTo, now false, so it rebinds nothing.
            if (!tr_innerLink.Visible)
            {
                linkTo.Checked = false;
                linkTo_changed(null, null);
            }

            // For the autocomplete side, cbAc is copied into enAutoComplete, the help popup may be
            // queued when enAutoComplete was turned on directly, and the autocomplete dropdowns
            // are refilled from acTemplets when the source box is checked.
            if (src == enAutoComplete || src == cbAc)
            {
                if (src == cbAc)
                    enAutoComplete.Checked = cbAc.Checked;
                else if (enAutoComplete.Checked && ui.AllowShowPopHelp("autocomplete"))
                {
                    pop.RegisterScript("ShowPopHelp('AutoComplete', 0);");
                }
                cbAc.Checked = true;
                if (src.Checked) this.FillAcFields(null, null);
            }
        }

        /// <summary>
        /// Runs before the dialog renders: each settings block shows only when its switch is on,
        /// and the switch itself is hidden while its block is shown.
        /// </summary>
        protected void Pop_PreRender(object sender, EventArgs e)
        {
            this.linkSetting.Visible = linkTo.Checked;
            this.linkTo.Visible = !linkTo.Checked;
            this.acOptions.Visible = this.enAutoComplete.Checked;
            this.enAutoComplete.Visible = !enAutoComplete.Checked;
        }

        /// <summary>
        /// Queues attrShown() in the options panel's partial update response.
        /// </summary>
        protected void RegSortable(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(this.upOptions, this.GetType(), "RegSortable", "attrShown();", true);
        }

        protected void showAttributes(object sender, EventArgs e)
        {
            // Convert.ToInt32 throws if curFieldId does not hold an integer; 0 or less opens an
            // empty Field for a new entry.
            int fid = Convert.ToInt32(this.curFieldId.Value);
            Field f = fid <= 0 ? new Field() : Fields.getFieldById(fid);

            InitControlsByField(f);
            pop.Title = fid <= 0 ? "添加字段" : f.Name + " 属性";
            // Queues client script that matches the visible rows: cbCustomChanged when the number
            // format row shows, otherwise switchNo when the auto-number row shows.
            if (this.tr_numformat.Visible) pop.RegisterScript("cbCustomChanged();");
            else if (this.tr_autoNumber.Visible) pop.RegisterScript("switchNo();");

            pop.Show();
        }

        /// <summary>
        /// Copies one Field into every dialog control. The data type is set and controlField runs
        /// first, so row visibility, the computable list and the query controls are ready before
        /// values are applied; the later blocks each reset their controls before loading, so stale
        /// values from a previous field do not remain.
        /// </summary>
        private void InitControlsByField(Field f)
        {
            Util.TrySetListValue(dataType, f.DataType.ToString());
            controlField(null, null);
            this.itemName.Text = f.Name;
            // A new field (ID 0 or less) takes the template's default security level from
            // ViewState; an existing one shows its own level.
            Util.TrySetListValue(secLevel, f.ID <= 0 ? (string)this.ViewState["DefaultSecLevel"] : f.SecLevel.ToString());
            // A content length below 1 is shown as an empty box, which saveAttributes reads back
            // as 0.
            this.contentLen.Text = f.ContentLen < 1 ? "" : f.ContentLen.ToString();
            this.defaultVal.Text = f.DefaultVal;

            if (f.DataType ==  DataType.DateTime)
                ddlDateTimeType.SelectedValue = f.DateTimeType.ToString();
            else if (f.DataType == DataType.SpecialText)
            {
                // For special text, Argument holds the SpecialText subtype; SubTypeChanged then
                // decides whether the autocomplete row applies to that subtype.
                this.ddlSubType.SelectedValue = ((SpecialText)f.Argument).ToString();
                SubTypeChanged(null, null);
            }
            else if (f.DataType == DataType.Variable)
            {
                // For variables, Argument holds a VarSetting. An int in its Argument is a unit
                // level index; anything else selects the empty direct-unit item.
                VarSetting s = (VarSetting)f.Argument;
                Util.TrySetListValue(ddlVars, s.VariableType.ToString());
                VarChanged(null, null);
                if (s.Argument is int)
                    Util.TrySetListValue(ddlUnitLevel, ((int)s.Argument).ToString());
                else
                    Util.TrySetListValue(ddlUnitLevel, "");

                updateVar.Checked = s.UpdateOnEdit;
            }

            // A field without a rule gets one built from fixed constructor arguments, so the
            // auto-number controls always have values to show.
            AutoNumberRule rule = f.AutoNumberRule;
            if (rule == null)
                rule = new AutoNumberRule(null, "yyyyMMdd", null, 3, 1, 1);

            // Each part's checkbox reflects whether the rule has that part, and a text box is
            // overwritten only when its part is present, so unchecked parts keep whatever text
            // they already held.
            this.cbPrefix.Checked = !string.IsNullOrEmpty(rule.Prefix);
            this.cbRandom.Checked = rule.RandomString;
            if (this.cbPrefix.Checked)
                tbPrefix.Text = rule.Prefix;

            this.cbTime.Checked = !string.IsNullOrEmpty(rule.TimeFormat);
            if (this.cbTime.Checked)
                tbTime.Text = rule.TimeFormat;

            // A serial digit count of 0 means the rule has no serial part; saveAttributes writes 0
            // back when cbSerial is unchecked.
            this.cbSerial.Checked = rule.SerialDigit > 0;
            if (this.cbSerial.Checked)
            {
                tbSerial.Text = rule.SerialDigit.ToString();
                tbInitValue.Text = rule.SerialInitValue.ToString();
                tbStep.Text = rule.StepValue.ToString();
                Util.TrySetListValue(ddlLoop, rule.NumberPeriod.ToString());
            }

            this.cbSuffix.Checked = !string.IsNullOrEmpty(rule.Suffix);
            if (this.cbSuffix.Checked)
                this.tbSuffix.Text = rule.Suffix.ToString();

            // Setting enEditor and then calling setMutex applies the editor-versus-autocomplete
            // rule and the inner-link row visibility for this field.
            this.enEditor.Checked = f.EnEditor;
            setMutex(enEditor, null);
            // These checkboxes are inverted: required means not AllowNull, distinct means not
            // AllowRepeat, and cbVisible checked means hidden.
            this.required.Checked = !f.AllowNull;
            this.distinct.Checked = !f.AllowRepeat;
            this.cbVisible.Checked = !f.Visible;

            // Resets the link condition controls to their defaults before any saved link is
            // loaded.
            cond1.Checked = cond2.Checked = cond3.Checked = cond4.Checked = false;
            rbl_1.SelectedValue = rbl_2.SelectedValue = rbl_3.SelectedValue = "And";
            c2.Attributes["class"] = c3.Attributes["class"] = "hide";
            operators.SelectedIndex = operators3.SelectedIndex = operators4.SelectedIndex = 0;
            add_1.Attributes["class"] = add_2.Attributes["class"] = "";

            // No inner link: the template target is preselected and the link switched off.
            if (f.InnerLink == null)
            {
                linkTo.Checked = false;
                SelectRbTarget(rbTarget1);
                linkTo_changed(null, null);
            }
            else
            {
                InnerLink l = f.InnerLink.Value;
                linkTo.Checked = true;
                tbUrl.Text = "";
                RadioButton rb;
                switch (l.Target)
                {
                    // Each failed lookup throws, and the catch only shows an alert, so the
                    // controls filled before the failure keep their values.
                    case InnerLinkTarget.Template:
                        rb = rbTarget1;
                        try
                        {
                            if (!Util.TrySetListValue(ddlLinkTemplets, l.TempletTable))
                                throw new Exception("链接设置已失效！");

                            // With a null sender, linkTo_changed reads linkTo, which is now
                            // checked, and calls ddlLinkTemplets_Changed; that rebinds the filter
                            // and source dropdowns and resets the conditions, so it must run
                            // before the saved values are applied.
                            linkTo_changed(null, null);

                            // conditionCount is the number of dynamic conditions plus one for a
                            // filter; a saved LogicOperators list is used only when it holds at
                            // least conditionCount - 1 entries, otherwise the radio lists fall
                            // back to And.
                            int conditionCount = l.DynConditions.Count;
                            bool hasFilter = !string.IsNullOrEmpty(l.Filter);        

                            if (hasFilter)
                            {
                                conditionCount++;
                                cond1.Checked = true;
                                if (!Util.TrySetListValue(ddlFilters_Link, l.Filter))
                                    throw new Exception("链接设置已失效！");
                            }
                            if (l.DynConditions != null)
                            {
                                if (l.DynConditions.Count > 0)
                                {
                                    cond2.Checked = true;

                                    if (!Util.TrySetListValue(ddlSrcFields, l.DynConditions[0].SourceField))
                                        throw new Exception("链接设置已失效！");

                                    operators.SelectedValue = l.DynConditions[0].Operator.ToString();

                                    if (!Util.TrySetListValue(ddlTarFields, l.DynConditions[0].TargetField))
                                        throw new Exception("链接设置已失效！");

                                    // The first radio list joins the filter to the first
                                    // condition, so it reads index 0 only when there is a filter.
                                    // Example: filter plus two conditions gives conditionCount 3,
                                    // rbl_1 takes index 0 and rbl_2 index 1; with no filter and
                                    // two conditions, rbl_1 stays And and rbl_2 takes index 0.
                                    if (hasFilter && l.LogicOperators != null && l.LogicOperators.Count >= conditionCount - 1)
                                        rbl_1.SelectedValue = l.LogicOperators[0].ToString();
                                    else
                                        rbl_1.SelectedValue = "And";
                                }
                                    
                                if (l.DynConditions.Count > 1)
                                {
                                    cond3.Checked = true;

                                    if (!Util.TrySetListValue(ddlSrcFields3, l.DynConditions[1].SourceField))
                                        throw new Exception("链接设置已失效！");

                                    operators3.SelectedValue = l.DynConditions[1].Operator.ToString();

                                    if (!Util.TrySetListValue(ddlTarFields3, l.DynConditions[1].TargetField))
                                        throw new Exception("链接设置已失效！");

                                    if (l.LogicOperators != null && l.LogicOperators.Count >= conditionCount - 1)
                                        rbl_2.SelectedValue = l.LogicOperators[hasFilter ? 1 : 0].ToString();
                                    else
                                        rbl_2.SelectedValue = "And";
                                    // Removing the class shows the second condition row; it stays
                                    // hidden when the link has a single condition.
                                    c2.Attributes.Remove("class");
                                }
                                else c2.Attributes["class"] = "hide";

                                if (l.DynConditions.Count > 2)
                                {
                                    cond4.Checked = true;

                                    if (!Util.TrySetListValue(ddlSrcFields4, l.DynConditions[2].SourceField))
                                        throw new Exception("链接设置已失效！");

                                    operators4.SelectedValue = l.DynConditions[2].Operator.ToString();

                                    if (!Util.TrySetListValue(ddlTarFields4, l.DynConditions[2].TargetField))
                                        throw new Exception("链接设置已失效！");

                                    if (l.LogicOperators != null && l.LogicOperators.Count >= conditionCount - 1)
                                        rbl_3.SelectedValue = l.LogicOperators[hasFilter ? 2 : 1].ToString();
                                    else
                                        rbl_3.SelectedValue = "And";
                                    c3.Attributes.Remove("class");
                                }
                                else c3.Attributes["class"] = "hide";
                            }
                            // An add link is hidden once the row it would reveal is already in
                            // use: with two conditions add_1 hides, with three add_2 hides as
                            // well.
                            add_1.Attributes["class"] = l.DynConditions.Count >= 2 ? "hide" : "";
                            add_2.Attributes["class"] = l.DynConditions.Count >= 3 ? "hide" : "";
                        }
                        catch
                        {
                            ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "linkErr", "alert('链接设置已失效！请重新设定。');", true);
                        }
                        break;

                    // A directory target shows the stored directory; if its lookup throws, the
                    // selection falls back to the root directory with id 0 and an alert is queued.
                    case InnerLinkTarget.URL:
                        rb = rbTarget2;
                        selectedDir.Attributes["dirid"] = f.InnerLink.Value.TargetDirID.ToString();
                        try
                        {
                            selectedDir.InnerText = Dirs.getDirById(f.InnerLink.Value.TargetDirID).DirName;
                        }
                        catch
                        {
                            selectedDir.Attributes["dirid"] = "0";
                            selectedDir.InnerText = Sys.RootDirName;
                            ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "linkErr", "alert('链接目标设置已失效！请重新设定。');", true);
                        }
                        break;

                    // A custom target restores its base URL and argument field; an argument field
                    // no longer in the list queues an alert but keeps the other values.
                    case InnerLinkTarget.Custom:
                        rb = rbTarget3;
                        tbUrl.Text = l.BaseUrl;
                        if (!Util.TrySetListValue(ddlCurFields, l.ArgField))
                            ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "linkErr", "alert('链接设置已失效！请重新设定。');", true);
                        break;

                    default:
                        throw new Exception("意外的InnerLinkTarget枚举值：" + l.Target.ToString());
                }
                // Checks the chosen target radio and updates the visibility of the template block
                // to match.
                SelectRbTarget(rb);
            }

            // Any target other than a directory resets the directory selection to the root with id
            // 0.
            if (!rbTarget2.Checked)
            {
                selectedDir.Attributes["dirid"] = "0";
                selectedDir.InnerText = Sys.RootDirName;
            }

            ac_add_1.Attributes.Remove("class");
            ac_add_2.Attributes.Remove("class");
            if (f.AutoComplete != null)
            {
                // acTemplets must be set before setMutex, because setMutex with enAutoComplete
                // checked calls FillAcFields, which binds every autocomplete dropdown from the
                // selected template and resets its conditions.
                AutoComplete ac = f.AutoComplete.Value;
                enAutoComplete.Checked = true;
                try
                {
                    if(!Util.TrySetListValue(acTemplets,ac.TempletTable))
                        throw new Exception("输入提示设置已失效！");

                    setMutex(enAutoComplete, null);
                    // Unlike the link block, a null condition list is counted as zero conditions
                    // here.
                    int conditionCount = ac.DynConditions != null ? ac.DynConditions.Count : 0;
                    bool hasFilter = !string.IsNullOrEmpty(ac.Filter);

                    if (hasFilter)
                    {
                        conditionCount++;
                        acCond1.Checked = true;

                        if (!Util.TrySetListValue(ddlFilters_Ac, ac.Filter))
                            throw new Exception("输入提示筛选设置已失效！");
                    }

                    // Conditions and logic operators are mapped as in the link block: the first
                    // radio list reads index 0 only with a filter, later ones shift by one when
                    // there is a filter.
                    if (ac.DynConditions != null && ac.DynConditions.Count > 0)
                    {
                        acCond2.Checked = true;
                        if (!Util.TrySetListValue(ddlSrcFields_Ac, ac.DynConditions[0].SourceField))
                            throw new Exception("输入提示筛选设置已失效！");

                        ac_operators.SelectedValue = ac.DynConditions[0].Operator.ToString();

                        if (!Util.TrySetListValue(ddlTarFields_Ac, ac.DynConditions[0].TargetField))
                            throw new Exception("输入提示筛选设置已失效！");

                        if (hasFilter && ac.LogicOperators != null && ac.LogicOperators.Count >= conditionCount - 1)
                            ac_rbl_1.SelectedValue = ac.LogicOperators[0].ToString();
                        else
                            ac_rbl_1.SelectedValue = "And";

                        if (ac.DynConditions.Count > 1)
                        {
                            acCond3.Checked = true;
                            if (!Util.TrySetListValue(ddlSrcFields3_Ac, ac.DynConditions[1].SourceField))
                                throw new Exception("输入提示筛选设置已失效！");

                            ac_operators3.SelectedValue = ac.DynConditions[1].Operator.ToString();

                            if (!Util.TrySetListValue(ddlTarFields3_Ac, ac.DynConditions[1].TargetField))
                                throw new Exception("输入提示筛选设置已失效！");

                            if (ac.LogicOperators != null && ac.LogicOperators.Count >= conditionCount - 1)
                                ac_rbl_2.SelectedValue = ac.LogicOperators[hasFilter ? 1 : 0].ToString();
                            else
                                ac_rbl_2.SelectedValue = "And";
                            ac_c2.Attributes.Remove("class");
                        }
                        else ac_c2.Attributes["class"] = "hide";

                        if (ac.DynConditions.Count > 2)
                        {
                            acCond4.Checked = true;

                            if (!Util.TrySetListValue(ddlSrcFields4_Ac, ac.DynConditions[2].SourceField))
                                throw new Exception("输入提示筛选设置已失效！");

                            ac_operators4.SelectedValue = ac.DynConditions[2].Operator.ToString();

                            if (!Util.TrySetListValue(ddlTarFields4_Ac, ac.DynConditions[2].TargetField))
                                throw new Exception("输入提示筛选设置已失效！");

                            if (ac.LogicOperators != null && ac.LogicOperators.Count >= conditionCount - 1)
                                ac_rbl_3.SelectedValue = ac.LogicOperators[hasFilter ? 2 : 1].ToString();
                            else
                                ac_rbl_3.SelectedValue = "And";
                            ac_c3.Attributes.Remove("class");

                        }
                        else ac_c3.Attributes["class"] = "hide";

                        ac_add_1.Attributes["class"] = ac.DynConditions.Count >= 2 ? "hide" : "";
                        ac_add_2.Attributes["class"] = ac.DynConditions.Count >= 3 ? "hide" : "";
                    }
                    else
                    {
                        ac_add_1.Attributes.Remove("class");
                        ac_add_2.Attributes.Remove("class");
                    }

                    // The result radios are cleared first so exactly one is checked after the
                    // switch; for the field value mode TopN must exist in ddlTopn or the whole
                    // autocomplete load fails.
                    rbResult1_Ac.Checked = rbResult2_Ac.Checked = rbResult3_Ac.Checked = false;
                    switch (ac.ResultMode)
                    {
                        case QueryResultMode.FieldValue:
                            rbResult1_Ac.Checked = true;
                            TrySetValue(ddlResultSortFields_Ac, ac.SortField);
                            ddlSortDirection_Ac.SelectedValue = ac.SortDirection.ToString();

                            if (!Util.TrySetListValue(ddlTopn, ac.TopN.ToString()))
                                throw new Exception("输入提示设置已失效！");

                            TrySetValue(ddlResultFields1_Ac, ac.FieldName);
                            break;
                        case QueryResultMode.ComputeValue:
                            rbResult2_Ac.Checked = true;
                            TrySetValue(ddlResultFields2_Ac, ac.FieldName);
                            // Passing ddlResultFields2_Ac as sender makes setComputeFuns use the
                            // autocomplete template and fill ddlCompute_Ac for the chosen field's
                            // type before the saved function is selected.
                            setComputeFuns(ddlResultFields2_Ac, null);
                            TrySetValue(ddlCompute_Ac, ac.ComputeFunction.ToString());
                            break;
                        case QueryResultMode.RecordCount:
                            rbResult3_Ac.Checked = true;
                            break;
                    }

                    cbAutoFill.Checked = ac.AutoFill;
                    cbDisEdit.Checked = !ac.Editable;
                    // Multiple items are treated as enabled whenever delimiter characters are
                    // stored.
                    cbEnMutiItems.Checked = !string.IsNullOrEmpty(ac.DelimiterChars);
                    cbLimit.Checked = ac.LimitInSource;
                    Util.TrySetListValue(ddlChars, ac.DelimiterChars);

                }
                catch
                {
                    // On any failure all result radios are cleared, so saveAttributes will refuse
                    // the autocomplete until a result mode is chosen again.
                    rbResult1_Ac.Checked = rbResult2_Ac.Checked = rbResult3_Ac.Checked = false;
                    ScriptManager.RegisterStartupScript(this.upLink, this.GetType(), "acErr", "winalert('输入提示设置已失效！请重新设定。');", true);
                }       
            }
            else
            {
                // No autocomplete: unchecked, and setMutex shows the editor checkbox again.
                enAutoComplete.Checked = false;
                setMutex(enAutoComplete, null);
            }
            

            // Each option's value and hash attribute are the hash code of its text; readOptions
            // and correctOrder later sort by the order of these codes posted from the client.
            this.options.Items.Clear();
            foreach (string s in f.Options)
            {
                ListItem li = new ListItem(s, s.GetHashCode().ToString());
                li.Attributes["hash"] = li.Value;
                this.options.Items.Add(li);
            }
            this.newItem.Text = "";

            // Only numeric fields and compute fields with a Double result carry a number format;
            // every other type shows the defaults of a new NumberFormat.
            NumberFormat nf;
            if (f.DataType == DataType.Numeric
                || (f.DataType == DataType.ComputeField && (DbType)f.Argument == DbType.Double))
                nf = f.NumberFormat;
            else
                nf = new NumberFormat();

            this.tbCurrency.Text = nf.CurrencySymbol;
            this.tbUnit.Text = nf.Unit;
            bitsMode.SelectedValue = nf.FullDecimalBits ? "long" : "short";
            bits.SelectedValue = nf.DecimalBitLength.ToString();
            // cbSpecial covers special formats other than None and Custom; when it is off the
            // dropdown still preselects CnUpperMoney as the first suggestion.
            cbSpecial.Checked = nf.SpecialFormat != NumSpecialFormat.None && nf.SpecialFormat != NumSpecialFormat.Custom;
            if (cbSpecial.Checked)
                ddlSpecial.SelectedValue = nf.SpecialFormat.ToString();
            else
                ddlSpecial.SelectedValue = NumSpecialFormat.CnUpperMoney.ToString();
            cbSciNotation.Checked = nf.EnScientificNotation;
            cbCustom.Checked = nf.SpecialFormat == NumSpecialFormat.Custom;
            tbCustom.Text = nf.CustomFormat;

            if (f.DataType == DataType.ComputeField)
            {
                // Stored formulas refer to fields as [FieldName]. For display, each name that
                // resolves becomes [ID], except attribute fields which keep their name; unknown
                // names are left as written. Example: with fields f_price and f_qty of IDs 12 and
                // 13, "[f_price]*[f_qty]" shows as "[12]*[13]", and saveAttributes maps the
                // numbers back.
                formula.Text = Regex.Replace(f.Formula, @"\[(?<fn>\w+)\]", m =>
                    {
                        Field t = Fields.getField(f.TempletId, m.Groups["fn"].Value);
                        return t != null ? "[" + (t.DataType == DataType.Attribute ? t.FieldName : t.ID.ToString()) + "]" : m.Value;
                    });
                // setSelectedItem inserts a placeholder if the stored value type is not listed;
                // ValueTypeChanged then shows the date or number format row for the result type.
                setSelectedItem(ddlValueType, ((DbType)f.Argument).ToString());
                ValueTypeChanged(null, null);
                setSelectedItem(this.ddlDateTimeType, f.DateTimeType.ToString());
            }
            else
                formula.Text = "";

            // Both boxes are cleared, then the stored Regex goes to the pattern box for simple
            // text or to the range box for numeric fields, which use it as a "min,max" range.
            tbRange.Text = tbReg.Text = "";
            if (f.DataType == DataType.SimpleText)
                tbReg.Text = f.Regex;
            else if (f.DataType == DataType.Numeric)
                tbRange.Text = f.Regex;

            tbNote.Text = f.Note;
        }

        /// <summary>
        /// Checks the radio and calls rbTarget_Changed so the template block's visibility follows
        /// the selection.
        /// </summary>
        private void SelectRbTarget(RadioButton rb)
        {
            CheckRadioButton(rb);
            rbTarget_Changed(null, null);
        }

        /// <summary>
        /// Fills the query source dropdowns and, for an existing field with a saved query, restores
        /// its conditions and result mode. TrySetValue throws when a stored value is no longer
        /// listed, and the catch resets the query to no source with an alert.
        /// </summary>
        private void InitQueryControls(Field f)
        {
            List<Templet> ts = Templets.getTempletsIgnoreSecOptions(OperatePower.Read, null);
            ddlTemplets.DataSource = ts;
            ddlTemplets.DataTextField = "Name";
            ddlTemplets.DataValueField = "TableName";
            ddlTemplets.DataBind();
            ddlTemplets.Items.Insert(0, new ListItem("-选择源-", ""));

            if (f.ID > 0 && f.Query != null)
            {
                try
                {
                    Query query = (Query)f.Query;
                    TrySetValue(ddlTemplets, query.TempletTable);
                    // InitByTemplet rebinds the filter, source, target and result dropdowns from
                    // the chosen template and resets the condition state, so it must run before
                    // the saved values are applied.
                    InitByTemplet(null, null);

                    // conditionCount counts dynamic conditions plus one for a filter; saved logic
                    // operators are used only when at least conditionCount - 1 exist.
                    int conditionCount = query.DynConditions.Count;

                    bool hasFilter = !string.IsNullOrEmpty(query.Filter);

                    if (hasFilter)
                    {
                        conditionCount++;
                        cbCond1.Checked = true;
                        TrySetValue(ddlFilters, query.Filter);
                    }

                    if (query.DynConditions.Count > 0)
                    {
                        cbCond2.Checked = true;
                        TrySetValue(ddlSourceFields, query.DynConditions[0].SourceField);
                        TrySetValue(ddlCondOperators, query.DynConditions[0].Operator.ToString());
                        TrySetValue(ddlTargetFields, query.DynConditions[0].TargetField);

                        // rbl1 joins the filter to the first condition, so it reads index 0 only
                        // when a filter is set; later lists read one index further when a filter
                        // exists. Example: filter and three conditions gives rbl1, rbl2, rbl3
                        // indexes 0, 1, 2; without a filter, rbl2 and rbl3 read 0 and 1.
                        if (cbCond1.Checked && query.LogicOperators != null && query.LogicOperators.Count >= conditionCount - 1)
                            rbl1.SelectedValue = query.LogicOperators[0].ToString();
                        else
                            rbl1.SelectedValue = "And";
                        
                    }
                    else cbCond2.Checked = false;

                    if (query.DynConditions.Count > 1)
                    {
                        cbCond3.Checked = true;
                        TrySetValue(ddlSourceFields3, query.DynConditions[1].SourceField);
                        TrySetValue(ddlCondOperators3, query.DynConditions[1].Operator.ToString());
                        TrySetValue(ddlTargetFields3, query.DynConditions[1].TargetField);

                        if (query.LogicOperators != null && query.LogicOperators.Count >= conditionCount - 1)
                            rbl2.SelectedValue = query.LogicOperators[cbCond1.Checked ? 1 : 0].ToString();
                        else
                            rbl2.SelectedValue = "And";
                        d2.Attributes.Remove("class");
                    }
                    else d2.Attributes["class"] = "hide";

                    if (query.DynConditions.Count > 2)
                    {
                        cbCond4.Checked = true;
                        TrySetValue(ddlSourceFields4, query.DynConditions[2].SourceField);
                        TrySetValue(ddlCondOperators4, query.DynConditions[2].Operator.ToString());
                        TrySetValue(ddlTargetFields4, query.DynConditions[2].TargetField);
                        if (query.LogicOperators != null && query.LogicOperators.Count >= conditionCount - 1)
                            rbl3.SelectedValue = query.LogicOperators[cbCond1.Checked ? 2 : 1].ToString();
                        else
                            rbl3.SelectedValue = "And";
                        d3.Attributes.Remove("class");
                    }
                    else d3.Attributes["class"] = "hide";

                    if (query.DynConditions.Count > 3)
                    {
                        cbCond5.Checked = true;
                        TrySetValue(ddlSourceFields5, query.DynConditions[3].SourceField);
                        TrySetValue(ddlCondOperators5, query.DynConditions[3].Operator.ToString());
                        TrySetValue(ddlTargetFields5, query.DynConditions[3].TargetField);
                        if (query.LogicOperators != null && query.LogicOperators.Count >= conditionCount - 1)
                            rbl4.SelectedValue = query.LogicOperators[cbCond1.Checked ? 3 : 2].ToString();
                        else
                            rbl4.SelectedValue = "And";
                        d4.Attributes.Remove("class");
                    }
                    else d4.Attributes["class"] = "hide";

                    // Each add link hides once the row it reveals is in use; with four conditions
                    // all three are hidden.
                    add1.Attributes["class"] = query.DynConditions.Count >= 2 ? "hide" : "";
                    add2.Attributes["class"] = query.DynConditions.Count >= 3 ? "hide" : "";
                    add3.Attributes["class"] = query.DynConditions.Count >= 4 ? "hide" : "";

                    rbResult1.Checked = rbResult2.Checked = rbResult3.Checked = false;
                    switch (f.Query.Value.ResultMode)
                    {
                        case QueryResultMode.FieldValue:
                            rbResult1.Checked = true;
                            TrySetValue(ddlResultSortFields, f.Query.Value.SortField);
                            ddlSortDirection.SelectedValue = f.Query.Value.SortDirection.ToString();
                            TrySetValue(ddlResultFields1, f.Query.Value.SourceField);
                            break;
                        case QueryResultMode.ComputeValue:
                            rbResult2.Checked = true;
                            TrySetValue(ddlResultFields2, f.Query.Value.SourceField);
                            // A null sender makes setComputeFuns use the query template and fill
                            // ddlCompute for the chosen field before the saved function is
                            // selected.
                            setComputeFuns(null, null);
                            TrySetValue(ddlCompute, f.Query.Value.ComputeFunction.ToString());
                            break;
                        case QueryResultMode.RecordCount:
                            rbResult3.Checked = true;
                            break;
                    }
                }
                catch
                {
                    // Resetting to the empty source makes InitByTemplet hide the condition and
                    // result blocks and show the prompt.
                    ddlTemplets.SelectedValue = "";
                    InitByTemplet(null, null);
                    this.pop.RegisterScript("winalert('该字段查询设置已失效！请重新设定。');");
                }
            }
            else
            {
                ddlTemplets.SelectedValue = "";
                InitByTemplet(null, null);    
            }
        }

        /// <summary>
        /// Searches only the radio's parent subtree, so every radio in the same group must share
        /// that parent or an ancestor below it.
        /// </summary>
        private void CheckRadioButton(RadioButton rb)
        {
            SetRadioButton(rb.Parent, rb, rb.GroupName);
        }

        /// <summary>
        /// Walks the control tree recursively and sets Checked to true for the target radio and
        /// false for every other radio with the same GroupName, so one radio in the group ends up
        /// checked on the server.
        /// </summary>
        private void SetRadioButton(Control ctl, RadioButton rb, string groupName)
        {
            foreach (Control c in ctl.Controls)
            {
                if (c is RadioButton)
                {
                    RadioButton t = (RadioButton)c;
                    if (t.GroupName == groupName)
                        t.Checked = t == rb;
                }
                else if (c.HasControls())
                    SetRadioButton(c, rb, groupName);
            }
        }

        /// <summary>
        /// Selects the value or throws; callers rely on the exception to fall into their catch
        /// blocks when saved settings refer to items that no longer exist.
        /// </summary>
        private void TrySetValue(DropDownList ddl, string value)
        {
            ListItem li = ddl.Items.FindByValue(value);
            if (li != null)
            {
                ddl.SelectedValue = value;
                return;
            }
            else throw new Exception("指定的Dropdownlist中不存在值为“" + value + "”的项！");
        }

        /// <summary>
        /// Rebinds every query dropdown from the source template chosen in ddlTemplets and resets
        /// the conditions and result mode to defaults. An empty selection hides the condition and
        /// result blocks; a table name with no template throws.
        /// </summary>
        protected void InitByTemplet(object sender, EventArgs e)
        {
            string id = ddlTemplets.SelectedValue;
            if (id != "")
            {
                queryResult.Visible = queryCond.Visible = true;
                promptMsg.Visible = false;
                Templet t = Templets.getTemplet(id);
                if (t != null)
                {
                    ddlFilters.DataSource = t.Filters;
                    ddlFilters.DataTextField = "Name";
                    ddlFilters.DataValueField = "Name";
                    ddlFilters.DataBind();
                    // A template without filters gets a disabled placeholder with an empty value,
                    // and cbCond1 is disabled to match further down.
                    if (ddlFilters.Items.Count == 0)
                    {
                        ddlFilters.Items.Add(new ListItem("无", ""));
                        ddlFilters.Enabled = false;
                    }
                    else ddlFilters.Enabled = true;
                    Util.LimitDdlWidth(ddlFilters, 288);

                    List<Field> fields = Fields.getFields(t.ID, true, false);

                    // int.Parse throws if curFieldId is not an integer; the current field is left
                    // out of every list so it cannot query itself.
                    int curfid = int.Parse(this.curFieldId.Value);
                    List<Field> temp = fields.FindAll(f =>
                        {
                            if (f.ID == curfid) return false;
                            // On Access, simple text fields are offered as result fields only with
                            // a content length from 1 to 255; a field whose real field cannot be
                            // resolved is left out.
                            if (Sys.DatabaseType == DatabaseType.Access)
                            {
                                try
                                {
                                    Field tempField = Fields.getRealField(f);
                                    return tempField.DataType != DataType.SimpleText
                                        || (tempField.ContentLen <= 255 && tempField.ContentLen >= 1);
                                }
                                catch { return false; }
                            }
                            return true;
                        });
                    BindDdls(temp, false, true, ddlResultFields1);

                    // Source and sort fields additionally exclude files, photos, special text and
                    // editor text; a field whose lookup throws is removed.
                    temp.RemoveAll(f =>
                        {
                            try
                            {
                                Field tempField = Fields.getRealField(f);
                                return tempField.DataType == DataType.File
                                    || tempField.DataType == DataType.Photo
                                    || tempField.DataType == DataType.SpecialText
                                    || (tempField.DataType == DataType.SimpleText && tempField.EnEditor);
                            }
                            catch { return true; }
                        });

                    BindDdls(temp, false, true, ddlSourceFields, ddlSourceFields3, ddlSourceFields4,ddlSourceFields5, ddlResultSortFields);
                    // The sort field defaults to the ID attribute when that item is present.
                    Util.TrySetListValue(ddlResultSortFields, BaseAttribute.ID.ToString());

                    // Only DateTime and Double fields can feed a compute function.
                    temp = fields.FindAll(f =>
                        {
                            if (f.ID == curfid) return false;
                            DbType dbt = Fields.getDbtype(f);
                            return dbt == DbType.DateTime || dbt == DbType.Double;
                        });
                    BindDdls(temp, false, false, ddlResultFields2);

                    // Targets are fields of the template being edited. On Access, dynamic-type
                    // fields are removed when RefDynFields finds they depend on other dynamic
                    // fields; other fields are removed when they are files, photos, editor text or
                    // the current field.
                    List<Field> tfs = Fields.getFields((int)this.ViewState["tid"], false, false);
                    tfs.RemoveAll(f =>
                    {
                        if (f.IsDynamicType && Sys.DatabaseType == DatabaseType.Access)
                            return RefDynFields(f);

                        return f.DataType == DataType.File
                        || f.DataType == DataType.Photo
                        || f.ID == curfid
                        || (f.DataType == DataType.SimpleText && f.EnEditor);
                    });

                    BindDdls(tfs, false, true, ddlTargetFields, ddlTargetFields3, ddlTargetFields4, ddlTargetFields5);

                    cbCond1.Enabled = ddlFilters.Enabled;
                    // The right-hand side is evaluated first, so the combined enabled state of the
                    // source and target dropdowns is written back to all four controls.
                    cbCond2.Enabled = ddlCondOperators.Enabled = ddlSourceFields.Enabled = ddlTargetFields.Enabled = ddlSourceFields.Enabled && ddlTargetFields.Enabled;
                    cbCond3.Enabled = cbCond4.Enabled = cbCond5.Enabled = cbCond2.Enabled;
                    rbResult1.Enabled = ddlSortDirection.Enabled = ddlResultFields1.Enabled;
                    up.Visible = ddlResultFields2.Items.Count > 0;

                    // Resets to one dynamic condition checked when possible, And everywhere, the
                    // first operator, and only the first condition row shown.
                    cbCond1.Checked = false;
                    cbCond2.Checked = cbCond2.Enabled;
                    cbCond3.Checked = cbCond4.Checked = cbCond5.Checked = false;
                    rbl1.SelectedValue = rbl2.SelectedValue = rbl3.SelectedValue = rbl4.SelectedValue = "And";
                    foreach (DropDownList ddl in new DropDownList[] { ddlCondOperators, ddlCondOperators3, ddlCondOperators4,ddlCondOperators5 })
                        ddl.SelectedIndex = 0;
                    d2.Attributes["class"] = d3.Attributes["class"] = d4.Attributes["class"] = "hide";
                    add1.Attributes["class"] = add2.Attributes["class"] = add3.Attributes["class"] = "";
                    // Defaults to the field value result, falling back to record count when that
                    // radio is disabled.
                    CheckRadioButton(this.rbResult1);
                    if (rbResult2.Checked && !rbResult2.Enabled)
                        CheckRadioButton(this.rbResult1);
                    if (rbResult1.Checked && !rbResult1.Enabled)
                        CheckRadioButton(this.rbResult3);

                    hlAddFilter.NavigateUrl = "advSearch.aspx?tid=" + t.ID + "&mode=addFilter";
                }
                else
                    throw new Exception("选定的数据源模板可能已被删除！");
            }
            else
            {
                queryCond.Visible = queryResult.Visible = false;
                promptMsg.Visible = true;
            }
        }

        /// <summary>
        /// Returns true when the field depends on dynamic-type fields, so InitByTemplet can drop it
        /// from the targets on Access. A compute field is checked through the fields named in its
        /// formula; a query field through its source, sort and condition fields, with a missing
        /// query or any failed lookup counted as true.
        /// </summary>
        private bool RefDynFields(Field f)
        {
            if (f.DataType == DataType.ComputeField)
            {
                foreach (Match m in Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]"))
                {
                    Field t = Fields.getField(f.TempletId, m.Groups["fn"].Value);
                    if (t != null && t.IsDynamicType)
                        return true;
                }
                return false;
            }
            else if (f.DataType == DataType.Query)
            {
                if (f.Query == null) return true;

                Query query = ((Query)f.Query);

                Templet ts = Templets.getTemplet(query.TempletTable);

                try
                {
                    Field temp = Fields.getField(ts.ID, query.SourceField);
                    if (temp.IsDynamicType) return true;

                    if (f.Query.Value.ResultMode == QueryResultMode.FieldValue)
                    {
                        temp = Fields.getField(ts.ID, query.SortField);
                        if (temp.IsDynamicType) return true;
                    }

                    if (query.DynConditions != null && query.DynConditions.Count > 0)
                    {
                        for (int i = 0; i < query.DynConditions.Count; i++)
                        {
                            temp = Fields.getField(ts.ID, query.DynConditions[i].SourceField);
                            if (temp.IsDynamicType) return true;

                            temp = Fields.getField(f.TempletId, query.DynConditions[i].TargetField);
                            if (temp.IsDynamicType) return true;
                        }
                    }
                    return false;
                }
                catch { return true; }
            }
            return false;
            
        }

        private void BindDdls(List<Field> fields, bool addEmptyItem, bool appendAttrs, params DropDownList[] ddls)
        {
            // The identifying field is the first auto-number field or, failing that, the first
            // simple text field that allows repeats, is required, has no editor and a length from
            // 1 to 255; it is moved to the front of the list. The caller's list is reordered in
            // place.
            Field idenField = fields.Find(field => field.DataType == DataType.AutoNumber);

            if (idenField == null)
                idenField = fields.Find(field => field.DataType == DataType.SimpleText && field.AllowRepeat && !field.AllowNull && !field.EnEditor && field.ContentLen > 0 && field.ContentLen <= 255);

            if (idenField != null)
            {
                fields.Remove(idenField);
                fields.Insert(0, idenField);
            }

            foreach (DropDownList ddl in ddls)
            {
                // Items show the field's Name and carry its FieldName, which is what conditions,
                // results and links store.
                ddl.DataSource = fields;
                ddl.DataTextField = "Name";
                ddl.DataValueField = "FieldName";
                ddl.DataBind();
                if (appendAttrs)
                    ui.AppendAttrItems(ddl, false);
                Util.LimitDdlWidth(ddl, 132);

                // The empty leading item stands for the current field's own value and is selected;
                // CheckTypeMatch compares with the current field's type when a condition's target
                // is empty.
                if (addEmptyItem)
                {
                    ddl.Items.Insert(0, new ListItem("[该字段值]", ""));
                    ddl.SelectedIndex = 0;
                }
                   
            }
        }

        /// <summary>
        /// Fills a compute function list from the database type of the chosen result field. A
        /// sender of ddlResultFields2_Ac uses the autocomplete template and ddlCompute_Ac; any
        /// other sender, null included, uses the query pair.
        /// </summary>
        protected void setComputeFuns(object sender, EventArgs e)
        {
            Templet t = Templets.getTemplet(sender == ddlResultFields2_Ac ? acTemplets.SelectedValue : ddlTemplets.SelectedValue);
            if (t == null) return;
            Field f = Fields.getField(t.ID, sender == ddlResultFields2_Ac ? ddlResultFields2_Ac.SelectedValue : ddlResultFields2.SelectedValue);
            DropDownList ddl =  sender == ddlResultFields2_Ac ? ddlCompute_Ac : ddlCompute;
            ddl.Enabled = f != null;
            // When the field is not found, the list is disabled and holds only the Raw function.
            if (f == null)
            {
                ddl.Items.Clear();
                ddl.Items.Add(new ListItem(ui.getComputeFuncsText(ComputeFunction.Raw), ComputeFunction.Raw.ToString()));
                return;
            }
            // DateTime fields allow only the earliest and latest date; Double fields get the full
            // function list without Raw; for any other type the list is left as it was.
            switch (Fields.getDbtype(f))
            {
                case DbType.DateTime:
                    ddl.Items.Clear(); 
                    ddl.Items.Add(new ListItem(ui.getComputeFuncsText(ComputeFunction.EarliestDate), ComputeFunction.EarliestDate.ToString()));
                    ddl.Items.Add(new ListItem(ui.getComputeFuncsText(ComputeFunction.LatestDate), ComputeFunction.LatestDate.ToString()));
                    break;
                case DbType.Double:
                    ui.BindComputeFuncsList(ddl);
                    ListItem raw = ddl.Items.FindByValue(ComputeFunction.Raw.ToString());
                    if (raw != null)
                        ddl.Items.Remove(raw);
                    break;
            }
            
        }

        /// <summary>
        /// Fills the formula helper list with fields a compute formula may refer to, then the base
        /// attributes. The current field is skipped, Double compute fields are skipped when they
        /// already reach the current field through CheckLoopRef, and string fields of special text,
        /// photo or file type are skipped.
        /// </summary>
        private void BindComputableItems()
        {
            this.computableItems.Items.Clear();
            List<Field> fields = Fields.getFields((int)this.ViewState["tid"], false, false);
            List<Field> tfs = new List<Field>(fields.Count);
            fields.ForEach(field =>
            {
                if (field.ID.ToString() != curFieldId.Value)
                {
                    DbType dbt = Fields.getDbtype(field);
                    if (dbt == DbType.Double)
                    {
                        if (field.DataType == DataType.ComputeField)
                        {
                            // For a new field curFieldId is 0, and CheckLoopRef returns false at
                            // once, so every Double compute field is offered.
                            if (!CheckLoopRef(int.Parse(curFieldId.Value), field))
                                tfs.Add(field);
                        }
                        else tfs.Add(field);
                    }
                    else
                    {
                        DataType dt = Fields.getDataType(field);
                        if (dbt == DbType.String
                            && (dt == DataType.SpecialText
                                || dt == DataType.Photo
                                || dt == DataType.File))
                        { }
                        else
                            tfs.Add(field);
                    }
                }
            });

            tfs.ForEach(f =>
            {
                // Field items show "[ID] Name" and carry the ID, matching the [ID] form that
                // saveAttributes turns back into field names.
                var li = new ListItem("[" + f.ID + "] " + f.Name, f.ID.ToString());
                this.computableItems.Items.Add(li);
            });

            string[] names = Enum.GetNames(typeof(BaseAttribute));
            for (int i = 0; i < names.Length; i++)
            {
                var name = names[i];
                var ba = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), name);
                // Base attributes are listed by enum name, which is also their text form inside a
                // formula.
                var li = new ListItem("[" + name + "] " + Fields.getBaseAttrName(ba), name);
                this.computableItems.Items.Add(li);
            }

            computableItems.Items.Insert(0, new ListItem("-可引用字段-", ""));
            Util.LimitDdlWidth(computableItems, 120);
            this.computableItems.Attributes["onchange"] = symbol.Attributes["onchange"] = "helperListChanged(this);";
        }

        /// <summary>
        /// Collects the fields named in a formula's [name] references; names that do not resolve
        /// add null, which CheckLoopRef skips.
        /// </summary>
        private bool HasLoopRef(int tid, int fid, string strFormula)
        {
            MatchCollection ms = Regex.Matches(strFormula, @"\[(?<fn>\w+)\]");
            List<Field> alf = new List<Field>(ms.Count);
            foreach (Match m in ms)
            {
                Field f = Fields.getField(tid, m.Groups["fn"].Value);
                alf.Add(f);
            }
            return CheckLoopRef(fid, alf.ToArray());
        }

        /// <summary>
        /// Collects every field a query touches: its result and sort fields, the fields of its
        /// named filter, each condition's source field in the source template and target field in
        /// the host template. A query whose source template is gone counts as no loop.
        /// </summary>
        private bool HasLoopRef(int tid, int fid, Query q)
        {
            List<Field> vcFields = new List<Field>();
            Templet t = Templets.getTemplet(q.TempletTable);
            if (t == null) return false;
            switch (q.ResultMode)
            {
                case QueryResultMode.FieldValue:
                    vcFields.Add(Fields.getField(t.ID, q.SourceField));
                    vcFields.Add(Fields.getField(t.ID, q.SortField));
                    break;
                case QueryResultMode.ComputeValue:
                    vcFields.Add(Fields.getField(t.ID, q.SourceField));
                    break;
            }

            if (!string.IsNullOrEmpty(q.Filter))
            {
                Filter temp = t.Filters.Find((Filter item) => { return item.Name == q.Filter; });
                if (temp != null)
                    foreach (FilterCondition fc in temp.Filters)
                        vcFields.Add(Fields.getField(t.ID, fc.FieldName));
            }

            if (q.DynConditions != null)
                foreach (DynCondition cond in q.DynConditions)
                {
                    vcFields.Add(Fields.getField(t.ID, cond.SourceField));
                    vcFields.Add(Fields.getField(tid, cond.TargetField));
                }

            return CheckLoopRef(fid, vcFields.ToArray());
        }

        /// <summary>
        /// Depth-first check whether any of the fields is fid or reaches it through compute
        /// formulas or queries. Example: if field 5's formula uses field A, and A's formula uses B
        /// whose ID is 5, checking 5 against A returns true. An fid of 0, a new field, always
        /// returns false.
        /// </summary>
        private bool CheckLoopRef(int fid, params Field[] fields)
        {
            if (fid == 0) return false;
            bool hasLoopRef = false;
            foreach (Field tf in fields)
            {
                if (tf == null) continue;
                if (tf.ID == fid) return true;
                else if (tf.DataType == DataType.ComputeField)
                    hasLoopRef = HasLoopRef(tf.TempletId, fid, tf.Formula);
                else if (tf.DataType == DataType.Query)
                    hasLoopRef = HasLoopRef(tf.TempletId, fid, (Query)tf.Query);
                // Only compute and query fields can reach further; other fields leave the earlier
                // result in place and the loop continues.
                if (hasLoopRef) return true;
            }
            return false;
        }

        /// <summary>
        /// Selects the value when listed; otherwise inserts a placeholder with an empty value once,
        /// found by its text, and selects it.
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
            li = new ListItem("-未选择-", "");
            if (ddl.Items.FindByText(li.Text) == null)
                ddl.Items.Insert(0, li);
            ddl.SelectedValue = "";
        }

        /// <summary>
        /// The template block with filters and conditions shows only for the template target.
        /// </summary>
        protected void rbTarget_Changed(object sender, EventArgs e)
        {
            linkDiv.Visible = rbTarget1.Checked;
        }

        /// <summary>
        /// Rebinds the link filter and source dropdowns from the selected link template and resets
        /// the link conditions. The target dropdowns come from the current template and are bound
        /// by BindLinkCurrentFields instead.
        /// </summary>
        protected void ddlLinkTemplets_Changed(object sender, EventArgs e)
        {
            Templet t = Templets.getTemplet(ddlLinkTemplets.SelectedValue);
            ddlFilters_Link.DataSource = t.Filters;
            ddlFilters_Link.DataTextField = "Name";
            ddlFilters_Link.DataValueField = "Name";
            ddlFilters_Link.DataBind();
            // A template without filters gets a disabled placeholder; the width limit is applied
            // only when real filters exist.
            if (ddlFilters_Link.Items.Count == 0)
            {
                ddlFilters_Link.Items.Add(new ListItem("无", ""));
                ddlFilters_Link.Enabled = false;
            }
            else
            {
                Util.LimitDdlWidth(ddlFilters_Link, 275);
                ddlFilters_Link.Enabled = true;
            }

            cond1.Enabled = ddlFilters_Link.Enabled;
            cond1.Checked = cond2.Checked = cond3.Checked = cond4.Checked = false;
            rbl_1.SelectedValue = rbl_2.SelectedValue = rbl_3.SelectedValue = "And";

            foreach (DropDownList ddl in new DropDownList[] {operators,operators3,operators4 })
                ddl.SelectedIndex = 0;
            c2.Attributes["class"] = c3.Attributes["class"] = "hide";

            this.hlAddFilter_link.NavigateUrl = "advSearch.aspx?tid=" + t.ID + "&mode=addFilter";

            // Source fields drop photos, files and editor text; unlike the query block, special
            // text stays available here.
            List<Field> fields = Fields.getFields(t.ID, true, false);
            fields.RemoveAll(f => 
            {
                return f.DataType == DataType.Photo
                || f.DataType == DataType.File
                || (f.DataType == DataType.SimpleText && f.EnEditor);
            });

            BindDdls(fields, false, true, ddlSrcFields, ddlSrcFields3, ddlSrcFields4);
        }

        /// <summary>
        /// Rebinds every autocomplete dropdown from the template chosen in acTemplets and resets
        /// its conditions; when no template matches, nothing changes.
        /// </summary>
        protected void FillAcFields(object sender, EventArgs e)
        {
            Templet t = Templets.getTemplet(acTemplets.SelectedValue);
            if (t == null) return;
            List<Field> fields = Fields.getFields(t.ID, true, false);

            ddlFilters_Ac.DataSource = t.Filters;
            ddlFilters_Ac.DataTextField = "Name";
            ddlFilters_Ac.DataValueField = "Name";
            ddlFilters_Ac.DataBind();
            if (ddlFilters_Ac.Items.Count == 0)
            {
                ddlFilters_Ac.Items.Add(new ListItem("无", ""));
                ddlFilters_Ac.Enabled = false;
            }
            else
            {
                Util.LimitDdlWidth(ddlFilters_Ac, 275);
                ddlFilters_Ac.Enabled = true;
            }

            this.hlAddFilter_Ac.NavigateUrl = "advSearch.aspx?tid=" + t.ID + "&mode=addFilter";

            acCond1.Enabled = ddlFilters_Ac.Enabled;
            acCond1.Checked = acCond2.Checked = acCond3.Checked = acCond4.Checked = false;
            ac_rbl_1.SelectedValue = ac_rbl_2.SelectedValue = ac_rbl_3.SelectedValue = "And";

            foreach (DropDownList ddl in new DropDownList[] { ac_operators, ac_operators3, ac_operators4 })
                ddl.SelectedIndex = 0;
            ac_c2.Attributes["class"] = ac_c3.Attributes["class"] = "hide";

            // Source fields are judged by their real field; photos, files, special text and editor
            // text are removed, and a field whose lookup throws is left out.
            List<Field> temp = fields.FindAll(f =>
            {
                try
                {
                    Field tempField = Fields.getRealField(f);
                    return tempField.DataType != DataType.Photo
                    && tempField.DataType != DataType.File
                    && tempField.DataType != DataType.SpecialText
                    && (tempField.DataType != DataType.SimpleText || !tempField.EnEditor);
                }
                catch
                {
                    return false;
                }
            });
            BindDdls(temp, false, true, ddlSrcFields_Ac,ddlSrcFields3_Ac,ddlSrcFields4_Ac);

            // Targets come from the template being edited, without layout items, special text,
            // photos, files and editor text.
            List<Field> tfs = Fields.getFields((int)this.ViewState["tid"], false, false);
            tfs.RemoveAll(f =>
            {
                return (f.DataType == DataType.NewLine
                || f.DataType == DataType.PageBreakPoint
                || f.DataType == DataType.SpecialText
                || f.DataType == DataType.Photo
                || f.DataType == DataType.File
                || (f.DataType == DataType.SimpleText && f.EnEditor));
            });
            BindDdls(tfs, false, true, ddlTarFields_Ac,ddlTarFields3_Ac,ddlTarFields4_Ac);

            // Value and sort fields are limited to simple text and auto-number fields, with the
            // template's first identifying field moved to the front; BindDdls may then move its
            // own choice of identifying field ahead of it.
            temp = fields.FindAll(field => field.DataType == DataType.SimpleText || field.DataType == DataType.AutoNumber);
            Field f2 = temp.Find(f => f.FieldName == t.FirstIdenField);
            if (f2 != null && temp.Remove(f2))
                temp.Insert(0, f2);
            BindDdls(temp, false, true, ddlResultSortFields_Ac, ddlResultFields1_Ac);
            Util.TrySetListValue(ddlResultSortFields_Ac, BaseAttribute.ID.ToString());

            // Only DateTime and Double fields feed a compute function; a field whose type lookup
            // throws is left out, and the function area hides when none remain.
            temp = fields.FindAll(f =>
            {
                try
                {
                    DbType dbType = Fields.getDbtype(f);
                    return dbType == DbType.DateTime || dbType == DbType.Double;
                }
                catch { return false; }
            });
            BindDdls(temp, false, false, ddlResultFields2_Ac);

            divFuns.Visible = ddlResultFields2_Ac.Items.Count > 0;
            rbResult1_Ac.Checked = true;
        }

        /// <summary>
        /// The event may come from either checkbox; the sender's state is copied to both. Any other
        /// sender, null included, uses linkTo's state.
        /// </summary>
        protected void linkTo_changed(object sender, EventArgs e)
        {
            bool isChecked = sender == cbLinkTo ? cbLinkTo.Checked : linkTo.Checked;
            this.linkTo.Checked = this.cbLinkTo.Checked = isChecked;

            // Turning the link on rebinds the link dropdowns; the help popup is queued only when
            // linkTo itself was clicked.
            if (isChecked)
            {
                ddlLinkTemplets_Changed(null, null);
                if (sender == linkTo && ui.AllowShowPopHelp("innerlink"))
                {
                    pop.RegisterScript("ShowPopHelp('innerlink', 0);");
                }
            }
        }

        protected void saveAttributes(object sender, EventArgs e)
        {
            // int.Parse throws if curFieldId is not an integer; 0 means a new field, any other
            // value loads and clones the existing one.
            int fid = int.Parse(this.curFieldId.Value);
            //由于修改字段可能会产生DataTable变化及影响，故先复制，待所有验证通过后再修改
            Field f = fid != 0 ? Util.FullClone<Field>(Fields.getFieldById(fid)) : new Field();
            Templet t = Templets.getTempletById((int)this.ViewState["tid"]);
            // An existing field must still exist and belong to the template held in ViewState.
            if (fid != 0 && (f == null || f.TempletId != t.ID))
                throw new Exception("该字段不存在，可能已被删除！");

            string name = itemName.Text.Trim();
            // A name that changed only in letter case is kept as typed; any other change goes
            // through Fields.checkName with the template id, whose result becomes the name.
            if (f.Name != name)
            {
                if (!f.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
                    name = Fields.checkName(name, t.ID);
                f.Name = name;
            }

            f.DataType = (DataType)Enum.Parse(typeof(DataType), dataType.SelectedValue);
            f.EnEditor = enEditor.Checked;
            f.SecLevel = Convert.ToByte(secLevel.SelectedValue);
            // The trimmed default value passes through Util.commFilter before any type check.
            string defaultVal = Util.commFilter(this.defaultVal.Text.Trim());

            switch (f.DataType)
            {
                case DataType.SimpleText:
                    // An empty length box means 0; a non-integer or negative value is rejected.
                    // Example: a length of 10 with a 12-character default is rejected.
                    int contentLen = 0;
                    if (!string.IsNullOrEmpty(this.contentLen.Text))
                    {
                        if (!int.TryParse(this.contentLen.Text, out contentLen)
                            || contentLen < 0)
                            throw new Exception("内容长度应设置为不小于0的整数！");
                    }         

                    if (contentLen > 0 && defaultVal.Length > contentLen)
                        throw new Exception("默认值长度超过了字段的内容长度限制！");

                    f.ContentLen = contentLen;
                    f.Regex = tbReg.Text.Trim();
                    break;

                case DataType.Numeric:
                    // A numeric default must be numeric. The range must be an optional minimum, an
                    // ASCII or full-width comma, and an optional maximum, each made of digits,
                    // dots and minus signs: "0,100" and ",50" pass, "a,b" does not.
                    if (defaultVal != "" && !Util.IsNumeric(defaultVal))
                        throw new Exception("所设置的默认值与选定的数据类型不匹配！");

                    f.NumberFormat = MakeNumberFormat();

                    f.Regex = tbRange.Text.Trim();
                    if (f.Regex != "" && !Regex.IsMatch(f.Regex, @"^[\-\.0-9]*[,，][\-\.0-9]*$"))
                        throw new Exception("数值范围设置有误！");
                    break;

                case DataType.DateTime:
                    f.DateTimeType = (DateTimeType)Enum.Parse(typeof(DateTimeType), ddlDateTimeType.SelectedValue);
                    // The default is lower-cased and must be a date or the word now, which is
                    // later resolved to the current time.
                    defaultVal = defaultVal.ToLower();
                    if (defaultVal != "" && !Util.IsDateTime(defaultVal) && defaultVal != "now")
                        throw new Exception("所设置的默认值与选定的数据类型不匹配！");
                    break;

                case DataType.SingleList:
                    // Options are read in the order posted from the client; the default must be
                    // one of them and at least one option is required.
                    f.Options = readOptions(this.options);
                    if (defaultVal != "" && !f.Options.Contains(defaultVal))
                        throw new Exception("所设置的默认值不在可选选项范围内！");
                    if (f.Options.Count < 1)
                        throw new Exception("单选或多选列表类型的字段至少需要设置一个选项！");
                    break;

                case DataType.MultipleList:
                    f.Options = readOptions(this.options);
                    // A multiple default may be one option or several joined by '|', and each
                    // non-empty piece must be an option. Example: with options A, B and C, "A|C"
                    // passes and "A|D" fails.
                    if (defaultVal != "" && !f.Options.Contains(defaultVal))
                    {
                        foreach (string item in defaultVal.Split('|'))
                            if (item != "" && !f.Options.Contains(item))
                                throw new Exception("所设置的默认值不在可选选项范围内！");
                    }
                    if (f.Options.Count < 1)
                        throw new Exception("必须为列表类型的字段至少设置一个选项！");
                    break;

                case DataType.YesNo:
                    bool boolVal;
                    if (defaultVal != "" && !Util.TryParseBool(defaultVal, out boolVal))
                        throw new Exception("所设置的默认值与选定的数据类型不匹配！");

                    // An empty yes/no default is replaced by the fixed string 否.
                    if(defaultVal == "")
                        defaultVal = "否";
                    break;

                case DataType.ComputeField:
                    string formula = this.formula.Text.Trim();
                    if (formula == "")
                        throw new Exception("请输入该字段的计算公式！");
                    // Whole words select, insert, delete and update are refused in any letter
                    // case.
                    if (Regex.IsMatch(formula, @"\b(select|insert|delete|update)\b", RegexOptions.IgnoreCase))
                        throw new Exception("公式中输入了不被允许的SQL关键字！");

                    // Every [digits] reference in the posted text is replaced in the trimmed
                    // formula by the field name with that ID, the reverse of the [ID] form shown
                    // when loading.
                    foreach (Match m in Regex.Matches(this.formula.Text, @"\[\d+\]"))
                        formula = formula.Replace(m.Value, "[" + Fields.getFieldNameByID(int.Parse(m.Value.Trim(new char[] { '[', ']' }))) + "]");

                    // The loop check runs only for an existing field whose formula changed.
                    if (fid > 0 && f.Formula != formula && HasLoopRef(t.ID, fid, formula))
                        throw new Exception("公式存在循环引用！");

                    f.Formula = formula;

                    // The value type is parsed ignoring case; a Double result takes the number
                    // format from the dialog and a DateTime result takes the date display type.
                    DbType type = (DbType)Enum.Parse(typeof(DbType), ddlValueType.SelectedValue, true);
                    f.Argument = type;
                    if (type == DbType.Double)
                        f.NumberFormat = MakeNumberFormat();
                    else if (type == DbType.DateTime)
                        f.DateTimeType = (DateTimeType)Enum.Parse(typeof(DateTimeType), ddlDateTimeType.SelectedValue);
                    break;

                case DataType.Query:
                    // The query is rebuilt from the controls each time. A logic operator is
                    // appended only when a condition already precedes the new one, so
                    // LogicOperators always ends up one shorter than the filter plus dynamic
                    // conditions, which is the count InitQueryControls expects.
                    Query q = new Query();
                    q.DynConditions = new List<DynCondition>(4);
                    q.LogicOperators = new List<LogicOperator>(4);

                    q.TempletTable = ddlTemplets.SelectedValue;
                    Templet tSrc = Templets.getTemplet(q.TempletTable);

                    // The source template is checked after it is looked up, and tSrc.ID is then
                    // used by every condition's type check.
                    if(string.IsNullOrEmpty(q.TempletTable))
                            throw new Exception("查询设置无效！");

                    if (cbCond1.Checked)
                    {
                        q.Filter = ddlFilters.SelectedValue;
                        if (string.IsNullOrEmpty(q.Filter))
                            throw new Exception("查询条件设置无效！");
                    }

                    
                    if (cbCond2.Checked)
                    {
                        DynCondition dc = new DynCondition();
                        dc.SourceField = ddlSourceFields.SelectedValue;
                        dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators.SelectedValue);
                        dc.TargetField = ddlTargetFields.SelectedValue;

                        // Query conditions need both sides; an empty target is rejected here,
                        // unlike link and autocomplete conditions.
                        if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                            throw new Exception("查询条件设置无效！");

                        this.CheckTypeMatch(dc, tSrc.ID, f);

                        q.DynConditions.Add(dc);

                        if (cbCond1.Checked)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl1.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }

                    if (cbCond3.Checked)
                    {
                        DynCondition dc = new DynCondition();
                        dc.SourceField = ddlSourceFields3.SelectedValue;
                        dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators3.SelectedValue);
                        dc.TargetField = ddlTargetFields3.SelectedValue;
                        if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                            throw new Exception("查询条件设置无效！");

                        this.CheckTypeMatch(dc, tSrc.ID, f);

                        q.DynConditions.Add(dc);

                        // Example: with a filter and conditions 2 and 3 checked, operators come
                        // from rbl1 and rbl2; with conditions 2 and 3 only, just rbl2 is added.
                        if (cbCond1.Checked || q.DynConditions.Count > 1)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl2.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }

                    if (cbCond4.Checked)
                    {
                        DynCondition dc = new DynCondition();
                        dc.SourceField = ddlSourceFields4.SelectedValue;
                        dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators4.SelectedValue);
                        dc.TargetField = ddlTargetFields4.SelectedValue;
                        if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                            throw new Exception("查询条件设置无效！");

                        this.CheckTypeMatch(dc, tSrc.ID, f);

                        q.DynConditions.Add(dc);

                        if (cbCond1.Checked || q.DynConditions.Count > 1)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl3.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }

                    if (cbCond5.Checked)
                    {
                        DynCondition dc = new DynCondition();
                        dc.SourceField = ddlSourceFields5.SelectedValue;
                        dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ddlCondOperators5.SelectedValue);
                        dc.TargetField = ddlTargetFields5.SelectedValue;
                        if (string.IsNullOrEmpty(dc.SourceField) || string.IsNullOrEmpty(dc.TargetField))
                            throw new Exception("查询条件设置无效！");

                        this.CheckTypeMatch(dc, tSrc.ID, f);

                        q.DynConditions.Add(dc);

                        if (cbCond1.Checked || q.DynConditions.Count > 1)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl4.SelectedValue);
                            q.LogicOperators.Add(lo);
                        }
                    }

                    // A field value result stores a sort field, direction and value field; record
                    // count needs no field; a compute result requires rbResult2 to be enabled.
                    if (rbResult1.Checked)
                    {
                        q.ResultMode = QueryResultMode.FieldValue;
                        q.SortField = ddlResultSortFields.SelectedValue;
                        q.SortDirection = (SortDirection)Enum.Parse(typeof(SortDirection), ddlSortDirection.SelectedValue);
                        q.SourceField = ddlResultFields1.SelectedValue;
                    }
                    else if (rbResult3.Checked)
                        q.ResultMode = QueryResultMode.RecordCount;
                    else
                    {
                        if (!rbResult2.Enabled)
                            throw new Exception("查询结果设置无效！");

                        q.ResultMode = QueryResultMode.ComputeValue;
                        q.SourceField = ddlResultFields2.SelectedValue;
                        q.ComputeFunction = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), ddlCompute.SelectedValue);
                    }

                    // Every mode except record count needs a result field.
                    if (string.IsNullOrEmpty(q.SourceField) && q.ResultMode != QueryResultMode.RecordCount)
                        throw new Exception("查询结果设置无效！");

                    // For an existing field, the query is refused when any field it touches leads
                    // back to this field.
                    if (fid > 0 && HasLoopRef(t.ID, fid, q))
                        throw new Exception("查询存在循环引用！");

                    f.Query = q;
                    break;

                case DataType.Photo:
                case DataType.File:
                    // Photo and file fields never keep a default value.
                    defaultVal = "";
                    break;

                case DataType.SpecialText:
                    break;

                case DataType.AutoNumber:
                    AutoNumberRule rule = new AutoNumberRule();
                    // A checked prefix or suffix must be non-empty after trimming.
                    if (cbPrefix.Checked)
                    {
                        string prefix = tbPrefix.Text.Trim();
                        if (prefix == "")
                            throw new Exception("请输入有效的前缀字符！");
                        rule.Prefix = prefix;
                    }

                    rule.RandomString = cbRandom.Checked;

                    if (cbSuffix.Checked)
                    {
                        string suffix = tbSuffix.Text.Trim();
                        if (suffix == "")
                            throw new Exception("请输入有效的后缀字符！");

                        rule.Suffix = suffix;
                    }

                    if (cbTime.Checked)
                    {
                        string time = tbTime.Text.Trim();
                        if (time == "")
                            throw new Exception("请输入有效的时间格式字符！");

                        // The time format is tested by formatting the current time;
                        // DateTime.ToString throws on an invalid format string, which becomes a
                        // user message.
                        try
                        {
                            DateTime dt = DateTime.Now;
                            dt.ToString(time);
                        }
                        catch
                        {
                            throw new Exception("您输入了无效的时间格式字符！");
                        }
                        rule.TimeFormat = time;
                    }
                    else rule.TimeFormat = null;

                    if (cbSerial.Checked)
                    {
                        byte itemp;
                        // The digit count must parse as a byte and be at least 1; initial value
                        // and step must be integers. Further limits are left to rule.CheckValid,
                        // whose message, if any, aborts the save.
                        if (!byte.TryParse(tbSerial.Text.Trim(), out itemp) || itemp < 1)
                            throw new Exception("请输入有效的顺序号位数（1～15）！");

                        rule.SerialDigit = itemp;

                        int i;
                        if (!int.TryParse(tbInitValue.Text.Trim(), out i))
                            throw new Exception("请输入有效的顺序号初始值！");
                        rule.SerialInitValue = i;

                        if (!int.TryParse(tbStep.Text.Trim(), out i))
                            throw new Exception("请输入有效的顺序号递增值！");
                        rule.StepValue = i;

                        rule.NumberPeriod = (NumberPeriod)Enum.Parse(typeof(NumberPeriod), ddlLoop.SelectedValue);
                    }
                    else rule.SerialDigit = 0;

                    string emsg = rule.CheckValid();
                    if (!string.IsNullOrEmpty(emsg))
                        throw new Exception("编号组成设置无效：" + emsg);

                    f.AutoNumberRule = rule;
                    break;

                case DataType.SpecialText:
                    f.Argument = (SpecialText)Enum.Parse(typeof(SpecialText), ddlSubType.SelectedValue);
                    f.ContentLen = 255;
                    break;

                case DataType.Variable:
                    Variable type2 = (Variable)Enum.Parse(typeof(Variable), ddlVars.SelectedValue);
                    VarSetting vs = new VarSetting(type2, updateVar.Checked);
                    // Only the current unit variable can store a unit level, as the index parsed
                    // from ddlUnitLevel; an empty selection leaves Argument unset.
                    if (type2 == Variable.CurrentUnit && ddlUnitLevel.SelectedValue != "")
                        vs.Argument = int.Parse(ddlUnitLevel.SelectedValue);
                    f.Argument = vs;
                    f.DateTimeType = DateTimeType.DateTime;
                    f.ContentLen = 255;
                    f.AllowNull = true;
                    f.AllowRepeat = true;
                    break;
            }

            // The default is assigned after the type-specific steps so normalised values such as
            // the lower-cased date or the yes/no fallback are kept.
            f.DefaultVal = defaultVal;
        
            // The link is built only when its row is visible and switched on; otherwise any stored
            // link is removed.
            if (tr_innerLink.Visible && linkTo.Checked)
            {
                InnerLink il = new InnerLink();
                il.HostTempletID = t.ID;
                // For a new field f.ID is still 0 at this point.
                il.FieldID = f.ID;
                if (rbTarget1.Checked)
                {
                    il.Target = InnerLinkTarget.Template;
                    il.TempletTable = ddlLinkTemplets.SelectedValue;
                    il.DynConditions = new List<DynCondition>(4);
                    il.LogicOperators = new List<LogicOperator>(4);

                    Templet lt = Templets.getTemplet(il.TempletTable);

                    if(cond1.Checked)
                    {
                        il.Filter = ddlFilters_Link.SelectedValue;

                        if (string.IsNullOrEmpty(il.Filter))
                            throw new Exception("链接设置错误：过滤器无效！");
                    }

                    if (cond2.Checked)
                    {
                        DynCondition dc = new DynCondition();
                        dc.SourceField = ddlSrcFields.SelectedValue;
                        dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), operators.SelectedValue);
                        dc.TargetField = ddlTarFields.SelectedValue;
                        // Only the source side is required; an empty target means the current
                        // field's own value, and CheckTypeMatch then uses this field's type.
                        if (string.IsNullOrEmpty(dc.SourceField))
                            throw new Exception("链接条件设置无效！");

                        this.CheckTypeMatch(dc, lt.ID, f);

                        il.DynConditions.Add(dc);

                        if (this.cond1.Checked)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl_1.SelectedValue);
                            il.LogicOperators.Add(lo);
                        }
                    }   
                    
                    if (cond3.Checked)
                    {
                        DynCondition dc = new DynCondition();
                        dc.SourceField = ddlSrcFields3.SelectedValue;
                        dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), operators3.SelectedValue);
                        dc.TargetField = ddlTarFields3.SelectedValue;
                        if (string.IsNullOrEmpty(dc.SourceField))
                            throw new Exception("链接条件设置无效！");

                        this.CheckTypeMatch(dc, lt.ID, f);

                        il.DynConditions.Add(dc);

                        // Operators follow the same rule as the query: one per condition after the
                        // first, counting the filter.
                        if (cond1.Checked || il.DynConditions.Count > 1)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl_2.SelectedValue);
                            il.LogicOperators.Add(lo);
                        }
                    }

                    if (cond4.Checked)
                    {
                        DynCondition dc = new DynCondition();
                        dc.SourceField = ddlSrcFields4.SelectedValue;
                        dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), operators4.SelectedValue);
                        dc.TargetField = ddlTarFields4.SelectedValue;
                        if (string.IsNullOrEmpty(dc.SourceField))
                            throw new Exception("链接条件设置无效！");

                        this.CheckTypeMatch(dc, lt.ID, f);

                        il.DynConditions.Add(dc);

                        if (cond1.Checked || il.DynConditions.Count > 1)
                        {
                            LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), rbl_3.SelectedValue);
                            il.LogicOperators.Add(lo);
                        }
                    }   
                }
                else if (rbTarget3.Checked)
                {
                    il.Target = InnerLinkTarget.Custom;
                    il.BaseUrl = tbUrl.Text.Trim();
                    il.ArgField = ddlCurFields.SelectedValue;
                }
                else
                {
                    il.Target = InnerLinkTarget.URL;
                    // The directory target comes from the dirid attribute; int.Parse throws on a
                    // non-integer and negative ids are rejected.
                    il.TargetDirID = int.Parse(selectedDir.Attributes["dirid"]);
                    if (il.TargetDirID < 0)
                        throw new Exception("链接设置错误：目标目录无效！");
                }
                f.InnerLink = il;
            }
            else f.InnerLink = null;

            // The autocomplete is built only when its row is visible and enabled; otherwise any
            // stored one is removed.
            if (tr_autoComplete.Visible && enAutoComplete.Checked)
            {
                AutoComplete ac = new AutoComplete();
                ac.TempletTable = acTemplets.SelectedValue;
                if(string.IsNullOrEmpty(ac.TempletTable))
                    throw new Exception("输入提示功能数据源设置无效！");

                ac.DynConditions = new List<DynCondition>(4);
                ac.LogicOperators = new List<LogicOperator>(4);

                Templet t2 = Templets.getTemplet(ac.TempletTable);

                if (acCond1.Checked)
                {
                    ac.Filter = ddlFilters_Ac.SelectedValue;

                    if (string.IsNullOrEmpty(ac.Filter))
                        throw new Exception("输入提示筛选设置错误：过滤器无效！");
                }

                // Conditions, operators and type checks follow the link rules, with the source
                // template t2 on the right-hand side.
                if (acCond2.Checked)
                {
                    DynCondition dc = new DynCondition();
                    dc.SourceField = ddlSrcFields_Ac.SelectedValue;
                    dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators.SelectedValue);
                    dc.TargetField = ddlTarFields_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(dc.SourceField))
                        throw new Exception("输入提示筛选条件设置无效！");

                    this.CheckTypeMatch(dc, t2.ID, f);

                    ac.DynConditions.Add(dc);

                    if (this.acCond1.Checked)
                    {
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), ac_rbl_1.SelectedValue);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (acCond3.Checked)
                {
                    DynCondition dc = new DynCondition();
                    dc.SourceField = ddlSrcFields3_Ac.SelectedValue;
                    dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators3.SelectedValue);
                    dc.TargetField = ddlTarFields3_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(dc.SourceField))
                        throw new Exception("输入提示筛选条件设置无效！");

                    this.CheckTypeMatch(dc, t2.ID, f);

                    ac.DynConditions.Add(dc); 

                    if (acCond1.Checked || ac.DynConditions.Count > 1)
                    {
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), ac_rbl_2.SelectedValue);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (acCond4.Checked)
                {
                    DynCondition dc = new DynCondition();
                    dc.SourceField = ddlSrcFields4_Ac.SelectedValue;
                    dc.Operator = (CondOperator)Enum.Parse(typeof(CondOperator), ac_operators4.SelectedValue);
                    dc.TargetField = ddlTarFields4_Ac.SelectedValue;
                    if (string.IsNullOrEmpty(dc.SourceField))
                        throw new Exception("输入提示筛选条件设置无效！");

                    this.CheckTypeMatch(dc, t2.ID, f);

                    ac.DynConditions.Add(dc);

                    if (acCond1.Checked || ac.DynConditions.Count > 1)
                    {
                        LogicOperator lo = (LogicOperator)Enum.Parse(typeof(LogicOperator), ac_rbl_3.SelectedValue);
                        ac.LogicOperators.Add(lo);
                    }
                }

                if (rbResult1_Ac.Checked)
                {
                    ac.ResultMode = QueryResultMode.FieldValue;
                    ac.SortField = ddlResultSortFields_Ac.SelectedValue;
                    ac.SortDirection = (SortDirection)Enum.Parse(typeof(SortDirection), ddlSortDirection_Ac.SelectedValue);
                    ac.TopN = int.Parse(ddlTopn.SelectedValue);
                    ac.FieldName = ddlResultFields1_Ac.SelectedValue;
                }
                else if(rbResult2_Ac.Checked) 
                {
                    ac.ResultMode = QueryResultMode.ComputeValue;
                    ac.FieldName = ddlResultFields2_Ac.SelectedValue;
                    ac.ComputeFunction = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), ddlCompute_Ac.SelectedValue);
                }
                else if ( rbResult3_Ac.Checked)
                    ac.ResultMode = QueryResultMode.RecordCount;
                else
                    throw new Exception("输入提示设置无效：请指定一个“取值”选项!");
                // Auto fill is forced off when more than one value may be returned; editing can be
                // disabled only with auto fill on; delimiters are kept only for several field
                // values with multiple items checked. Example: TopN 5 with auto fill checked gives
                // AutoFill false and Editable true; TopN 1 with auto fill and no edit gives
                // AutoFill true and Editable false.
                ac.AutoFill = ac.ResultMode == QueryResultMode.FieldValue && ac.TopN > 1 ? false : cbAutoFill.Checked;
                ac.Editable = ac.AutoFill ? !cbDisEdit.Checked : true;
                ac.DelimiterChars = (ac.ResultMode == QueryResultMode.FieldValue 
                    && ac.TopN > 1 && cbEnMutiItems.Checked) ? ddlChars.SelectedValue : null;
                ac.LimitInSource = cbLimit.Checked;

                // A numeric field needs a Double source value when a value field is set; a date
                // field always needs a DateTime value field.
                if (f.DataType == DataType.Numeric && !string.IsNullOrEmpty(ac.FieldName))
                {
                    Field field = Fields.getField(t2.ID,ac.FieldName);
                    
                    if (field != null && Fields.getDbtype(field) != DbType.Double)
                        throw new Exception("输入提示的数据源类型与当前字段的类型不匹配！");
                }
                
                if (f.DataType == DataType.DateTime)
                {
                    if (!string.IsNullOrEmpty(ac.FieldName))
                    {
                        Field field = Fields.getField(t2.ID, ac.FieldName);
                        if (field != null && Fields.getDbtype(field) != DbType.DateTime)
                            throw new Exception("输入提示的数据源类型与当前字段的类型不匹配！");
                    }
                    else
                        throw new Exception("输入提示的数据源类型与当前字段的类型不匹配！");
                }

                f.AutoComplete = ac;
            }
            else f.AutoComplete = null;

            // Formula and number format are cleared on types that cannot use them.
            if (f.DataType != DataType.ComputeField) f.Formula = "";

            if (Fields.getDbtype(f) != DbType.Double) f.NumberFormat = null;

            f.Visible = !this.cbVisible.Checked;
            // Yes/no fields are always saved with AllowNull false; the note is kept only for types
            // whose note row controlField shows.
            f.AllowNull = f.DataType != DataType.YesNo ? !this.required.Checked : false;
            f.AllowRepeat = !this.distinct.Checked;
            if (f.DataType != DataType.Query 
                && f.DataType != DataType.ComputeField
                && f.DataType != DataType.AutoNumber
                && f.DataType != DataType.Variable)
                f.Note = tbNote.Text.Trim();
            else
                f.Note = null;

            // On SQL Server, a simple text field with repeats disallowed must have a length from 1
            // to 4000.
            if (Sys.DatabaseType == DatabaseType.SQLServer
                && f.DataType == DataType.SimpleText
                && !f.AllowRepeat)
            {
                if (f.ContentLen < 1 || f.ContentLen > 4000)
                    throw new Exception("对于不限长度或长度超过4000的字段，禁止设为“不允许重复值”！");
            }

            // Stays -1 unless a new field is added, which the thumbnail step below depends on.
            int newFieldID = -1;
            // With no records yet, the field is added or updated directly without touching data.
            if (Templets.Count(t.TableName) == 0)
            {
                if (fid == 0)
                    newFieldID = Fields.addField(f, t.ID, false);
                else
                    Fields.Update(f);
            }
            else
            {
                //顺序号允许加在任何位置
                if (fid == 0)
                {
                    // A new auto-number field on a template with records must have a serial part,
                    // and numbers are then built for the existing records from the freshly loaded
                    // field.
                    if (f.DataType == DataType.AutoNumber)
                    {
                        if (f.AutoNumberRule.SerialDigit < 1)
                            throw new Exception("目前已经存在此模板类型的数据，新增的自动编号类型字段必须使用顺序号！");
                        newFieldID = Fields.addField(f, t.ID, false);
                        
                        Field newField = Fields.getFieldById(newFieldID);
                        Data.ReBuildNumbers(newField);
                    }
                    else
                    {
                        newFieldID = Fields.addField(f, t.ID, false);   
                        // A non-empty default for a field that allows repeats is written into
                        // every existing record, converted to the field's type: Numeric uses
                        // double.Parse, DateTime resolves now or parses the date, YesNo goes
                        // through TryParseBool, other types keep the string.
                        if (!string.IsNullOrEmpty(f.DefaultVal) && f.AllowRepeat)//默认值处理
                        {
                            Field nf = Fields.getFieldById(newFieldID);
                            object ds = null;
                            switch (nf.DataType)
                            {
                                case DataType.Numeric:
                                    ds = double.Parse(f.DefaultVal);
                                    break;
                                case DataType.DateTime:
                                    ds = "now".Equals(f.DefaultVal, StringComparison.OrdinalIgnoreCase) ? DateTime.Now : DateTime.Parse(f.DefaultVal);
                                    break;
                                case DataType.YesNo:
                                    bool temp;
                                    Util.TryParseBool(f.DefaultVal, out temp);
                                    ds = temp;
                                    break;
                                default:
                                    ds = f.DefaultVal;
                                    break;
                            }

                            Data.BatchUpdate(nf, ds, null, true);
                        }
                    }                
                }
                else
                {
                    // The stored version of the field is loaded again so the old type can be
                    // compared with the new one.
                    Field fo = Fields.getFieldById(fid);
                    //内容容许在某种情况下转变为自动编号
                    if (f.DataType == DataType.AutoNumber)
                    {
                        if (fo.DataType != DataType.AutoNumber)
                        {
                            //两个不同类型的编号类似，编号格式不完全相同的情况暂不考虑
                            bool converted = ((fo.DataType == DataType.SimpleText
                            && !fo.EnEditor
                            && fo.ContentLen <= 255)
                            || fo.DataType == DataType.SpecialText
                            || fo.DataType == DataType.Numeric)
                            && !Data.hasNullValue(t.ID, f.ID) && !Data.hasRepeatedValue(t.ID, f.ID);

                            if (converted)
                            {
                                try
                                {
                                    Fields.Update(f);
                                }
                                catch
                                {
                                    converted = false;
                                }
                            }

                            // Otherwise a serial part is required, the old values are cleared
                            // unless the old field is dynamic, the field is updated and numbers
                            // are rebuilt for every record.
                            if (!converted)
                            {
                                if (f.AutoNumberRule.SerialDigit < 1)
                                    throw new Exception("目前已经存在此模板类型的数据，在这种情况下，自动编号字段必须使用顺序号！");

                                //不是关键词的动态字段不需要清空
                                if (!fo.IsDynamicType)
                                    Data.BatchUpdate(fo, null, null, true);

                                Fields.Update(f);
                                Data.ReBuildNumbers(f);
                            }
                        }
                        else Fields.Update(f);
                    }
                    else
                    {
                        // Update failures are rethrown with the original message and a hint to
                        // clear the field's values first.
                        try
                        {
                            Fields.Update(f);
                        }
                        catch (Exception ex)
                        {
                            throw new Exception("修改字段失败：" + ex.Message + "\n请尝试清空该字段的值之后再试。");
                        }
                    }
                }
            }

            // New fields may need a new identifying field; the help popup appears only when a
            // default detail layout, or a default edit layout other than MutliRows, is set.
            if (fid == 0)
            {
                corIdenField(t);

                if (ui.AllowShowPopHelp("FieldAdded")
                    && (!string.IsNullOrEmpty(t.ViewSetting.DetailSetting.DefaultLayout)
                        || (!string.IsNullOrEmpty(t.ViewSetting.EditSetting.DefaultLayout) && !"MutliRows".Equals(t.ViewSetting.EditSetting.DefaultLayout, StringComparison.OrdinalIgnoreCase))))
                {
                    pop.RegisterScript("ShowPopHelp('FieldAdded',1000);");
                }

                Users.OperaLog("为《" + t.Name + "》添加字段“" + f.Name + "”");
            }
            else
                Users.OperaLog("修改《" + t.Name + "》中字段“" + f.Name + "”的设置");

            // The field set changed, so the link target and argument dropdowns are rebound.
            BindLinkCurrentFields(t.ID);

            //缩略图字段不经预览设置，直接影响模板视图
            if (newFieldID > 0
                && f.DataType == DataType.Photo
                && string.IsNullOrEmpty(t.ViewSetting.ThumbSetting.ThumbFieldName))
            {
                // The new photo field becomes the thumbnail field on the loaded template's view
                // setting when none is set.
                t.ViewSetting.ThumbSetting.ThumbFieldName = Fields.getFieldNameByID(newFieldID);
            }
            
            // The dialog is hidden, the list rebound, and the list panel refreshed in the partial
            // response.
            this.pop.Hide();
            RptFieldsBind();
            this.upRpt.Update();
        }

        /// <summary>
        /// Builds a NumberFormat from the format controls; Custom takes priority over a special
        /// format, and a custom format needs non-empty text.
        /// </summary>
        private NumberFormat MakeNumberFormat()
        {
            NumberFormat nf = new NumberFormat();
            nf.CurrencySymbol = this.tbCurrency.Text;
            nf.Unit = this.tbUnit.Text;

            if (this.cbCustom.Checked) nf.SpecialFormat = NumSpecialFormat.Custom;
            else if (this.cbSpecial.Checked)
                nf.SpecialFormat = (NumSpecialFormat)Enum.Parse(typeof(NumSpecialFormat), ddlSpecial.SelectedValue);
            else nf.SpecialFormat = NumSpecialFormat.None;

            string cf = tbCustom.Text.Trim();
            if (cbCustom.Checked && cf == "")
                throw new Exception("请输入自定义格式字符！");
            nf.CustomFormat = cf;

            nf.FullDecimalBits = bitsMode.SelectedValue == "long";
            // byte.Parse throws if the bits dropdown holds a non-byte value.
            nf.DecimalBitLength = byte.Parse(bits.SelectedValue);
            nf.EnScientificNotation = this.cbSciNotation.Checked;
            return nf;
        }

        /// <summary>
        /// Checks that both sides of a condition have the same database type. The left type comes
        /// from the target field in the template being edited, or from curField when the target is
        /// empty; the right type comes from the source field in tidTarget. Booleans allow only
        /// equal and not equal.
        /// </summary>
        private void CheckTypeMatch(DynCondition cond, int tidTarget, Field curField)
        {
            DbType tleft;
            if (string.IsNullOrEmpty(cond.TargetField))
                tleft = Fields.getDbtype(curField);
            else
            {
                Field ltemp = Fields.getField((int)this.ViewState["tid"], cond.TargetField);
                if (ltemp == null) throw new Exception("条件设置错误：源字段不存在，可能已被删除！");
                else tleft = Fields.getDbtype(ltemp);
            }

            Field rtemp = Fields.getField(tidTarget, cond.SourceField);
            if (rtemp == null) 
                throw new Exception("条件设置错误：所引用的字段之一不存在，可能已被删除！"); 
            DbType tright = Fields.getDbtype(rtemp);

            if (tleft != tright)
                throw new Exception("条件设置错误：条件中所引用的字段之间数据类型不兼容！");
            else if (tleft == DbType.Boolean && cond.Operator != CondOperator.EqualTo && cond.Operator != CondOperator.NotEqualTo)
                throw new Exception("条件设置错误：根据组成条件的字段的数据类型，条件匹配方式只能选择“等于”或“不等于”！");

        }

        /// <summary>
        /// When the template's first identifying field no longer resolves, the first field returned
        /// by getFields with the last flag set takes its place and the template is saved; with no
        /// such fields nothing changes.
        /// </summary>
        private void corIdenField(Templet t)
        {
            if (Fields.getField(t.ID, t.FirstIdenField) == null)
            {
                List<Field> ts = Fields.getFields(t.ID, false, true);
                if (ts.Count > 0)
                {
                    t.FirstIdenField = ts[0].FieldName;
                    Templets.Update(t);
                }
            }
        }

        /// <summary>
        /// Returns option texts in the order the client posted. The posted value is a '|'-separated
        /// list of hash codes; each option is sorted by the index of its own hash code, and
        /// unmatched options get -1 and move to the front. Example: codes "h2|h1" put the option
        /// with hash h2 first.
        /// </summary>
        private List<string> readOptions(CheckBoxList cbl)
        {
            List<string> options = new List<string>(cbl.Items.Count);
            foreach (System.Web.UI.WebControls.ListItem li in cbl.Items)
                options.Add(li.Text);

            //按当前顺序重排选项
            string sContainer = Request.Form[postEventArgumentID];
            if (!string.IsNullOrEmpty(sContainer))
            {
                List<string> codes = Util.SplitStringAsList(sContainer, "|".ToCharArray(), false);
                options.Sort((x, y) => codes.IndexOf(x.GetHashCode().ToString()).CompareTo(codes.IndexOf(y.GetHashCode().ToString())));
            }
            return options;
        }

        /// <summary>
        /// The unit level list shows only for the current unit variable.
        /// </summary>
        protected void VarChanged(object sender, EventArgs e)
        {
            ddlUnitLevel.Visible = ddlVars.SelectedValue == Variable.CurrentUnit.ToString();
        }

        /// <summary>
        /// Shows or hides every dialog row for the selected data type and prepares type-specific
        /// lists. It runs when the data type changes and at the start of InitControlsByField.
        /// </summary>
        protected void controlField(object sender, EventArgs e)
        {
            DataType type = (DataType)Enum.Parse(typeof(DataType), dataType.SelectedItem.Value, true);
            ui.SetVisibility(type == DataType.Variable, ddlVars, tr_enUpdate);
            this.ddlUnitLevel.Visible = type == DataType.Variable && ddlVars.SelectedValue == Variable.CurrentUnit.ToString();
            tr_options.Visible = (type == DataType.MultipleList || type == DataType.SingleList);
            tr_enEditor.Visible = type == DataType.SimpleText;
            // setMutex reapplies the editor and autocomplete rule and the inner-link row for the
            // new type.
            setMutex(enEditor, null);
            ui.SetVisibility(type == DataType.SimpleText, tr_contentLen, tr_regex_text);
            tr_regex_numeric.Visible = type == DataType.Numeric;
            tr_note.Visible = type != DataType.Query && type != DataType.ComputeField && type != DataType.AutoNumber && type != DataType.Variable;

            // && binds tighter than ||, so the row shows for simple text, numeric and date fields
            // whatever the subtype, and for special text unless its subtype is Money or IDCard.
            tr_autoComplete.Visible = (type == DataType.SimpleText 
                                        || type == DataType.Numeric 
                                        || type == DataType.DateTime
                                        || ((type == DataType.SpecialText) && ddlSubType.SelectedValue != SpecialText.Money.ToString()) 
                                            && ddlSubType.SelectedValue != SpecialText.IDCard.ToString());
            tr_allowNull.Visible = type != DataType.YesNo && type != DataType.ComputeField && type != DataType.Query && type != DataType.AutoNumber && type != DataType.Variable;
            tr_allowRepeat.Visible = type == DataType.SimpleText || type == DataType.Numeric || type == DataType.DateTime || type == DataType.SingleList || type == DataType.SpecialText || type == DataType.Variable;
            tr_defaultVal.Visible = type != DataType.File && type != DataType.Photo && type != DataType.ComputeField && type != DataType.Query && type != DataType.AutoNumber && type != DataType.SpecialText && type != DataType.Variable;                            
            tr_innerLink.Visible = type != DataType.SpecialText && type != DataType.Photo
                && type != DataType.File
                && type != DataType.SpecialText
                && !(type == DataType.SimpleText && enEditor.Checked);
            
            ui.SetVisibility(type == DataType.ComputeField, tr_formula, tr_valueType);
            tr_DateTimeType.Visible = type == DataType.DateTime || ((type == DataType.ComputeField) && ddlValueType.SelectedValue == DbType.DateTime.ToString());       
            tr_query.Visible = type == DataType.Query;
            ddlSubType.Visible = type == DataType.SpecialText;
            tr_autoNumber.Visible = type == DataType.AutoNumber;

            // Compute fields rebuild the reference list; Query fields reload the saved query of
            // the field in curFieldId, or defaults for a new field.
            if (type == DataType.ComputeField)
                BindComputableItems();
            else if (type == DataType.Query)
            {
                int fid = int.Parse(this.curFieldId.Value);
                Field f = fid != 0 ? Fields.getFieldById(fid) : new Field();
                InitQueryControls(f);
            }

            tr_numformat.Visible = type == DataType.Numeric || 
            (type == DataType.ComputeField && ddlValueType.SelectedValue==DbType.Double.ToString());

            if ((type == DataType.Query || type == DataType.ComputeField) && ui.AllowShowPopHelp(type.ToString()))
            {
                pop.RegisterScript("ShowPopHelp('" + type.ToString() + "',1000);");
            }
        }


        /// <summary>
        /// Recomputes the date type and number format rows after the compute value type changes;
        /// the same rules as in controlField.
        /// </summary>
        protected void ValueTypeChanged(object sender, EventArgs e)
        {
            DataType type = (DataType)Enum.Parse(typeof(DataType), dataType.SelectedItem.Value, true);
            tr_DateTimeType.Visible = type == DataType.DateTime || ((type == DataType.ComputeField) && ddlValueType.SelectedValue == DbType.DateTime.ToString());
            tr_numformat.Visible = type == DataType.Numeric || (type == DataType.ComputeField && ddlValueType.SelectedValue == DbType.Double.ToString());
        }

        protected void AddItem(object sender, EventArgs e)
        {           
            // '|' is replaced with the full-width ｜ because '|' separates multiple list defaults
            // and the posted order codes.
            string content = this.newItem.Text.Replace("|","｜");
            // The duplicate check compares the text before unprintable characters are replaced;
            // empty text and text over 255 characters are rejected.
            if (this.options.Items.FindByText(content) != null)
                throw new Exception("该项已存在！");
            if (content.Length == 0)
                throw new Exception("请输入要添加的项！");
            if (content.Length > 255)
                throw new Exception("一个选项的长度不允许超过255个字符！");

            content = Util.ReplaceUnprintableChars(content);

            // The existing items are first put in the client's current order, so the new item
            // lands at the end of what the user sees.
            correctOrder();

            ListItem li = new ListItem(content, content.GetHashCode().ToString());
            li.Attributes["hash"] = li.Value;
            this.options.Items.Add(li);
            this.newItem.Text = "";
        }

        /// <summary>
        /// Reorders the option items by the posted hash code order and sets each item's hash
        /// attribute again, because ListItem attributes are not kept in view state between
        /// postbacks.
        /// </summary>
        private void correctOrder()
        {
            string sContainer = Request.Form[postEventArgumentID];

            if (!string.IsNullOrEmpty(sContainer))
            {
                List<string> codes = Util.SplitStringAsList(sContainer, "|".ToCharArray(), false);
                List<ListItem> temp = new List<ListItem>(options.Items.Count);
                foreach (ListItem item in options.Items)
                    temp.Add(item);
                temp.Sort((x, y) => codes.IndexOf(x.Value).CompareTo(codes.IndexOf(y.Value)));

                this.options.Items.Clear();
                foreach (ListItem item in temp)
                {
                    item.Attributes["hash"] = item.Value;
                    this.options.Items.Add(item);
                }
            }
            else
            {
                foreach (ListItem item in options.Items)
                    item.Attributes["hash"] = item.Value;
            }
        }

        protected void RemoveItems(object sender, EventArgs e)
        {
            if (((Button)sender).ID == "removeAll")
            {
                this.options.Items.Clear();
                return;
            }

            // Selected items are collected first and removed afterwards, so the collection is not
            // changed while it is being enumerated.
            List<ListItem> temp = new List<ListItem>();
            foreach (ListItem item in options.Items)
            {
                if (item.Selected)
                    temp.Add(item);
            }
            foreach (ListItem item in temp)
                options.Items.Remove(item);
            correctOrder();        
        }

        /// <summary>
        /// Chooses the CSS class and tooltip of the options box from whether it holds any items.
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

        /// <summary>
        /// Fills each data row: a type icon named after the data type, the field ID as the delete
        /// command argument with a confirm that passes whether the field is dynamic, and a summary
        /// from getOtherAttribute.
        /// </summary>
        protected void RptItemBound(object sender, RepeaterItemEventArgs e)
        {
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                Field f = (Field)e.Item.DataItem;

                Image img = (Image)e.Item.FindControl("imgType");
                img.ImageUrl = "images/" + f.DataType.ToString() + ".gif";

                ImageButton ib = (ImageButton)e.Item.FindControl("ibDel");
                ib.CommandArgument = f.ID.ToString();
                ib.Attributes.Add("onclick", "return toConfirm(" + f.IsDynamicType.ToString().ToLower() + ");");

                Literal m = (Literal)e.Item.FindControl("lMent");
                m.Text = getOtherAttribute(f);          
            }
        }

        protected void RptItemCommand(object sender, RepeaterCommandEventArgs e)
        {
            switch (e.CommandName)
            {
                case "del":
                    // A field is deleted only when it still exists and belongs to the template in
                    // ViewState; afterwards the link dropdowns and list are rebound and the action
                    // logged.
                    int fid = Convert.ToInt32(e.CommandArgument);
                    Field temp = Fields.getFieldById(fid);
                    
                    if (temp != null && temp.TempletId == (int)this.ViewState["tid"])
                    {
                        Fields.delField(fid);
                        Templet t = Templets.getTempletById((int)this.ViewState["tid"]);
                        BindLinkCurrentFields(t.ID);
                        RptFieldsBind();
                        Users.OperaLog("删除《" + t.Name + "》的“" + temp.Name + "”字段");

                        //删除了原先被用作标识字段的字段
                        if (t.FirstIdenField == temp.FieldName)
                            corIdenField(t);
                    }
                    
                    break;
            }
        }

        /// <summary>
        /// Same subtype rule as controlField: autocomplete is offered for special text unless the
        /// subtype is Money or IDCard.
        /// </summary>
        protected void SubTypeChanged(object sender, EventArgs e)
        {
            tr_autoComplete.Visible = (ddlSubType.SelectedValue != SpecialText.Money.ToString()
                && ddlSubType.SelectedValue != SpecialText.IDCard.ToString());
        }

        /// <summary>
        /// Builds the summary shown for a field in the list; parts are joined with the full-width
        /// semicolon, and an empty result becomes &amp;nbsp; so the cell still renders.
        /// </summary>
        protected string getOtherAttribute(Field f)
        {
            List<string> items = new List<string>();

            switch (f.DataType)
            {
                case DataType.SimpleText:
                    items.Add("长度：" + (f.ContentLen > 0 ? f.ContentLen.ToString() : "不限"));

                    if (f.EnEditor)
                        items.Add("使用编辑器");

                    if (f.InnerLink != null)
                        items.Add("启用链接");

                    if (f.AutoComplete != null)
                        items.Add("输入提示");

                    if (!f.AllowNull)
                        items.Add("必填字段");

                    if (!f.AllowRepeat)
                        items.Add("不允许重复值");

                    if (f.DefaultVal != "")
                        items.Add("默认值：" + f.DefaultVal);
                    break;
                case DataType.Numeric:
                case DataType.DateTime:
                    if (f.InnerLink != null)
                        items.Add("启用链接");

                    if (f.AutoComplete != null)
                        items.Add("输入提示");

                    if (!f.AllowNull)
                        items.Add("必填字段");

                    if (!f.AllowRepeat)
                        items.Add("不允许重复值");

                    if (f.DefaultVal != "")
                        items.Add("默认值：" + f.DefaultVal);
                    break;
                case DataType.SingleList:
                    if (f.InnerLink != null)
                        items.Add("启用链接");

                    if (!f.AllowNull)
                        items.Add("必填字段");

                    if (!f.AllowRepeat)
                        items.Add("不允许重复值");

                    if (f.DefaultVal != "")
                        items.Add("默认值：" + f.DefaultVal);
                    break;
                case DataType.MultipleList:
                    if (f.InnerLink != null)
                        items.Add("启用链接");

                    if (!f.AllowNull)
                        items.Add("必填字段");

                    // Multiple list defaults are shown with '、' in place of the '|' separator.
                    if (f.DefaultVal != "")
                        items.Add("默认值：" + f.DefaultVal.Replace("|", "、"));
                    break;
                case DataType.YesNo:
                    if (f.InnerLink != null)
                        items.Add("启用链接");
                    if (f.DefaultVal != "")
                        items.Add("默认值：" + f.DefaultVal);
                    break;
                case DataType.ComputeField:
                    if (f.Formula != "")
                    {
                        // The formula is shown with field names instead of stored names, and '*'
                        // and '-' are replaced by display symbols.
                        string ft = Regex.Replace(f.Formula, @"\[(?<fn>\w+)\]", m =>
                {
                    Field t = Fields.getField(f.TempletId, m.Groups["fn"].Value);
                    return t != null ? "[" + t.Name + "]" : m.Value;
                });
                        items.Add("公式：" + ft.Replace("*", "×").Replace("-", "－"));
                    }
                    break;
                case DataType.Query:
                case DataType.AutoNumber:
                    if (f.InnerLink != null)
                        items.Add("启用链接");
                    break;
                case DataType.Photo:
                case DataType.File:
                case DataType.SpecialText:
                    if (!f.AllowNull)
                        items.Add("必填字段");
                    if (f.DefaultVal != "")
                        items.Add("默认值：" + f.DefaultVal);
                    break;
                case DataType.SpecialText:
                    items.Add("类型：" + ui.getSpecialText((SpecialText)f.Argument));
                    if (!f.AllowNull)
                        items.Add("必填字段");
                    if (!f.AllowRepeat)
                        items.Add("不允许重复值");
                    break;
                case DataType.Variable:
                    VarSetting s =(VarSetting)f.Argument;
                    items.Add("类型：" + Data.getVariableName(s.VariableType));
                    if (s.UpdateOnEdit)
                        items.Add("编辑时更新变量值");
                    break;
            }


            // Hidden fields are marked whatever their type.
            if (!f.Visible)
                items.Add("隐藏");

            return items.Count > 0 ? string.Join("；", items) : "&nbsp;";
        }

        /// <summary>
        /// The posted event argument carries the chosen directory id; it is stored in dirid, its
        /// name is looked up, and the directory target is selected.
        /// </summary>
        protected void DirChanged(object sender, EventArgs e)
        {
            selectedDir.Attributes["dirid"] = Request.Form[postEventArgumentID];
            selectedDir.InnerText = Dirs.getDirById(int.Parse(Request.Form[postEventArgumentID])).DirName;
            SelectRbTarget(rbTarget2);
        }

        /// <summary>
        /// Queues InitTable() in the field list panel's partial response.
        /// </summary>
        protected void AttMouseEvent(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(this.upRpt, this.GetType(), "AttMouseEvent", "InitTable();", true);
        }

        /// <summary>
        /// Queues setAcOptions() in the autocomplete panel's partial response.
        /// </summary>
        protected void AddScript(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(this.up_Ac, this.GetType(), "setAcOptions", "setAcOptions();", true);
        }
    }
}
