/*
 * Declares the server controls of the templet page as protected fields so the page's code-behind
 * can reach them by the IDs used in its markup. The controls make up a field list (repeater, empty
 * prompt and add button) plus an item editor hosted in the pop user control. That editor holds
 * name and data type, formula, number and date formats, a query builder, an options list, an
 * internal link builder, auto-complete, auto-number parts and validation flags. Sections that
 * change independently sit in their own UpdatePanel for partial postbacks.
 */
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace velleno.web
{
    public partial class templet : System.Web.UI.Page
    {
        protected HtmlForm form1;
        protected HiddenField curFieldId;
        protected ScriptManager s1;
        protected HtmlGenericControl pageTitle;
        protected UpdatePanel upRpt;
        protected HtmlGenericControl EmptyPrompt;
        protected Repeater rpt;
        protected HtmlInputButton btnAddItem;

        /// <summary>
        /// The global:: prefix resolves usercontrols_pop from the root namespace, because that
        /// control class is declared outside any namespace while this page lives in velleno.web.
        /// </summary>
        protected global::usercontrols_pop pop;
        protected TextBox itemName;
        protected DropDownList dataType;
        protected DropDownList ddlSubType;
        protected DropDownList ddlVars;
        /// <summary>
        /// Each tr_ field is a whole table row of the editor, which lets the code show or hide a
        /// group of settings at once.
        /// </summary>
        protected HtmlTableRow tr_enUpdate;
        protected CheckBox updateVar;
        protected HtmlTableRow tr_formula;
        protected TextBox formula;
        protected DropDownList computableItems;
        protected DropDownList symbol;
        protected HtmlTableRow tr_valueType;
        protected DropDownList ddlValueType;
        protected HtmlTableRow tr_numformat;
        protected TextBox tbCurrency;
        protected TextBox tbUnit;
        protected DropDownList bitsMode;
        protected DropDownList bits;
        protected CheckBox cbSpecial;
        protected DropDownList ddlSpecial;
        protected CheckBox cbSciNotation;
        protected CheckBox cbCustom;
        protected TextBox tbCustom;
        protected HtmlTableRow tr_DateTimeType;
        protected DropDownList ddlDateTimeType;

        /// <summary>
        /// The query builder has four condition groups. cbCond1 picks a predefined filter. cbCond2
        /// to cbCond4 each pair a source field, an operator and a target field. The containers d1
        /// to d3 hold the RadioButtonList placed before the next group, and the add links add1 and
        /// add2 sit inside groups two and three.
        /// </summary>
        protected HtmlTableRow tr_query;
        protected UpdatePanel upQuery;
        protected DropDownList ddlTemplets;
        protected HtmlGenericControl queryCond;
        protected CheckBox cbCond1;
        protected DropDownList ddlFilters;
        protected HyperLink hlAddFilter;
        protected HtmlGenericControl d1;
        protected RadioButtonList rbl1;
        protected CheckBox cbCond2;
        protected DropDownList ddlSourceFields;
        protected DropDownList ddlCondOperators;
        protected DropDownList ddlTargetFields;
        protected HtmlAnchor add1;
        protected HtmlGenericControl d2;
        protected RadioButtonList rbl2;
        protected CheckBox cbCond3;
        protected DropDownList ddlSourceFields3;
        protected DropDownList ddlCondOperators3;
        protected DropDownList ddlTargetFields3;
        protected HtmlAnchor add2;
        protected HtmlGenericControl d3;
        protected RadioButtonList rbl3;
        protected CheckBox cbCond4;
        protected DropDownList ddlSourceFields4;
        protected DropDownList ddlCondOperators4;
        protected DropDownList ddlTargetFields4;
        /// <summary>
        /// The three rbResult radio buttons choose the query result mode, and each is followed by
        /// the dropdowns that belong to that mode. Only the second mode's controls are wrapped in
        /// the up UpdatePanel.
        /// </summary>
        protected HtmlGenericControl queryResult;
        protected RadioButton rbResult1;
        protected DropDownList ddlResultSortFields;
        protected DropDownList ddlSortDirection;
        protected DropDownList ddlResultFields1;
        protected UpdatePanel up;
        protected RadioButton rbResult2;
        protected DropDownList ddlResultFields2;
        protected DropDownList ddlCompute;
        protected RadioButton rbResult3;

        /// <summary>
        /// The option list is edited in place. newItem with addItem appends to the options
        /// CheckBoxList, and removeItems and removeAll take entries out, all inside upOptions.
        /// </summary>
        protected HtmlTableRow tr_options;
        protected UpdatePanel upOptions;
        protected HtmlGenericControl optionsDiv;
        protected CheckBoxList options;
        protected TextBox newItem;
        protected Button addItem;
        protected Button removeItems;
        protected Button removeAll;
        protected HtmlTableRow tr_contentLen;
        protected TextBox contentLen;
        protected HtmlTableRow tr_defaultVal;
        protected TextBox defaultVal;
        protected DropDownList secLevel;
        protected HtmlTableRow tr_enEditor;
        protected CheckBox enEditor;

        /// <summary>
        /// The link builder mirrors the query builder with separate controls (cond1 to cond4,
        /// ddlSrcFields, operators, ddlTarFields, c1 to c3), so link conditions and query
        /// conditions keep independent state.
        /// </summary>
        protected HtmlTableRow tr_innerLink;
        protected UpdatePanel upLink;
        protected CheckBox linkTo;
        protected HtmlGenericControl linkSetting;
        protected RadioButton rbTarget1;
        protected DropDownList ddlLinkTemplets;
        protected HtmlGenericControl linkDiv;
        protected CheckBox cond1;
        protected DropDownList ddlFilters_Link;
        protected HyperLink hlAddFilter_link;
        protected HtmlGenericControl c1;
        protected RadioButtonList rbl_1;
        protected CheckBox cond2;
        protected DropDownList ddlSrcFields;
        protected DropDownList operators;
        protected DropDownList ddlTarFields;
        protected HtmlAnchor add_1;
        protected HtmlGenericControl c2;
        protected RadioButtonList rbl_2;
        protected CheckBox cond3;
        protected DropDownList ddlSrcFields3;
        protected DropDownList operators3;
        protected DropDownList ddlTarFields3;
        protected HtmlAnchor add_2;
        protected HtmlGenericControl c3;
        protected RadioButtonList rbl_3;
        protected CheckBox cond4;
        protected DropDownList ddlSrcFields4;
        protected DropDownList operators4;
        protected DropDownList ddlTarFields4;
        protected RadioButton rbTarget2;
        protected HtmlAnchor selectedDir;

        protected HtmlTableRow tr_autoComplete;
        protected CheckBox enAutoComplete;
        protected HtmlGenericControl ac_dataSource;
        protected DropDownList acTemplets;
        protected DropDownList acFields;
        /// <summary>
        /// Each auto-number part has a checkbox paired with its text box. The serial part also
        /// carries tbInitValue and tbStep, which have no checkbox of their own.
        /// </summary>
        protected HtmlTableRow tr_autoNumber;
        protected CheckBox cbPrefix;
        protected TextBox tbPrefix;
        protected CheckBox cbTime;
        protected TextBox tbTime;
        protected CheckBox cbSerial;
        protected TextBox tbSerial;
        protected TextBox tbInitValue;
        protected TextBox tbStep;
        protected CheckBox cbSuffix;
        protected TextBox tbSuffix;
        protected HtmlTableRow tr_allowNull;
        protected CheckBox required;
        protected HtmlTableRow tr_allowRepeat;
        protected CheckBox distinct;
        protected HtmlTableRow tr_preView;
        protected CheckBox preView;
        protected CheckBox cbVisible;

        /// <summary>
        /// AlwaysVisibleControlExtender from AjaxControlToolkit keeps its target control at a fixed
        /// position in the browser window while the page scrolls.
        /// </summary>
        protected Image loading;
        protected AjaxControlToolkit.AlwaysVisibleControlExtender avce;
    }
}
