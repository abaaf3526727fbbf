namespace velleno.web {
    
    
    public partial class advSearch {
        
        /// <summary>
        /// sm 控件。
        /// </summary>
        protected global::System.Web.UI.ScriptManager sm;
        
        /// <summary>
        /// header 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlTableCell header;
        
        /// <summary>
        /// btnHelp 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlImage btnHelp;
        
        /// <summary>
        /// divHeader 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divHeader;
        
        /// <summary>
        /// cb1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.CheckBox cb1;
        
        /// <summary>
        /// dplFileds1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplFileds1;
        
        /// <summary>
        /// dplOper1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplOper1;
        
        /// <summary>
        /// dplYN1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplYN1;
        
        /// <summary>
        /// tb1_1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb1_1;
        
        /// <summary>
        /// tb2_1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb2_1;
        
        /// <summary>
        /// tb3_1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb3_1;
        
        /// <summary>
        /// d_1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList d_1;
        
        /// <summary>
        /// Cond1 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Cond1;
        
        /// <summary>
        /// rbl1 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.RadioButtonList rbl1;
        
        /// <summary>
        /// cb2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.CheckBox cb2;
        
        /// <summary>
        /// dplFileds2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplFileds2;
        
        /// <summary>
        /// dplOper2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplOper2;
        
        /// <summary>
        /// dplYN2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplYN2;
        
        /// <summary>
        /// tb1_2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb1_2;
        
        /// <summary>
        /// tb2_2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb2_2;
        
        /// <summary>
        /// tb3_2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb3_2;
        
        /// <summary>
        /// d_2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList d_2;
        
        /// <summary>
        /// Cond2 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Cond2;
        
        /// <summary>
        /// rbl2 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.RadioButtonList rbl2;
        
        /// <summary>
        /// cb3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.CheckBox cb3;
        
        /// <summary>
        /// dplFileds3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplFileds3;
        
        /// <summary>
        /// dplOper3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplOper3;
        
        /// <summary>
        /// dplYN3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplYN3;
        
        /// <summary>
        /// tb1_3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb1_3;
        
        /// <summary>
        /// tb2_3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb2_3;
        
        /// <summary>
        /// tb3_3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb3_3;
        
        /// <summary>
        /// d_3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList d_3;
        
        /// <summary>
        /// Cond3 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Cond3;
        
        /// <summary>
        /// rbl3 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.RadioButtonList rbl3;
        
        /// <summary>
        /// cb4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.CheckBox cb4;
        
        /// <summary>
        /// dplFileds4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplFileds4;
        
        /// <summary>
        /// dplOper4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplOper4;
        
        /// <summary>
        /// dplYN4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplYN4;
        
        /// <summary>
        /// tb1_4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb1_4;
        
        /// <summary>
        /// tb2_4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb2_4;
        
        /// <summary>
        /// tb3_4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb3_4;
        
        /// <summary>
        /// d_4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList d_4;
        
        /// <summary>
        /// Cond4 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Cond4;
        
        /// <summary>
        /// rbl4 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.RadioButtonList rbl4;
        
        /// <summary>
        /// cb5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.CheckBox cb5;
        
        /// <summary>
        /// dplFileds5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplFileds5;
        
        /// <summary>
        /// dplOper5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplOper5;
        
        /// <summary>
        /// dplYN5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList dplYN5;
        
        /// <summary>
        /// tb1_5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb1_5;
        
        /// <summary>
        /// tb2_5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb2_5;
        
        /// <summary>
        /// tb3_5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tb3_5;
        
        /// <summary>
        /// d_5 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList d_5;
        
        /// <summary>
        /// Cond5 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl Cond5;
        
        /// <summary>
        /// addCond 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlAnchor addCond;
        
        /// <summary>
        /// btnDoSearch 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnDoSearch;
        
        /// <summary>
        /// btnSaveTempFilter 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnSaveTempFilter;
        
        /// <summary>
        /// btnCanel 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnCanel;
        
        /// <summary>
        /// btnSave 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnSave;
        
        /// <summary>
        /// btnLayout 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnLayout;
        
        /// <summary>
        /// btnBack 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnBack;
        
        /// <summary>
        /// up 控件。
        /// </summary>
        protected global::System.Web.UI.UpdatePanel up;
        
        /// <summary>
        /// ddlVars 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList ddlVars;
        
        /// <summary>
        /// ibSavesc 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.ImageButton ibSavesc;
        
        /// <summary>
        /// upSc 控件。
        /// </summary>
        protected global::System.Web.UI.UpdatePanel upSc;
        
        /// <summary>
        /// divPrompt 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divPrompt;
        
        /// <summary>
        /// menuSave 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl menuSave;
        
        /// <summary>
        /// tbFilterName 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tbFilterName;
        
        /// <summary>
        /// cbFilterHide 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.CheckBox cbFilterHide;
        
        /// <summary>
        /// filterAttr 控件。
        /// </summary>
        protected global::velleno.web.pop filterAttr;
        
        /// <summary>
        /// tbTitle 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tbTitle;
        
        /// <summary>
        /// addl 控件。
        /// </summary>
        protected global::velleno.web.pop addl;
        
        /// <summary>
        /// phLayouts 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.PlaceHolder phLayouts;
        
        /// <summary>
        /// olRules 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl olRules;
        
        /// <summary>
        /// aAddRule 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aAddRule;
        
        /// <summary>
        /// cbDisChange 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.CheckBox cbDisChange;
        
        /// <summary>
        /// manage 控件。
        /// </summary>
        protected global::velleno.web.pop manage;
        
        /// <summary>
        /// tbRoles 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.TextBox tbRoles;
        
        /// <summary>
        /// ddlAll 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.DropDownList ddlAll;
        
        /// <summary>
        /// rule 控件。
        /// </summary>
        protected global::velleno.web.pop rule;
        
        /// <summary>
        /// layouts 控件。
        /// </summary>
        protected global::System.Web.UI.UpdatePanel layouts;
        
        /// <summary>
        /// btnOpera 控件。
        /// </summary>
        protected global::System.Web.UI.WebControls.Button btnOpera;
        
        /// <summary>
        /// form1 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        
        /// <summary>
        /// htmlBody 控件。
        /// </summary>
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl htmlBody;
        
        /// <summary>
        /// Profile 属性。
        /// </summary>
        protected global::ProfileCommon Profile {
            get {
                return ((global::ProfileCommon)(this.Context.Profile));
            }
        }
        
        /// <summary>
        /// ApplicationInstance 属性。
        /// </summary>
        protected new global::ASP.global_asax ApplicationInstance {
            get {
                return ((global::ASP.global_asax)(this.Context.ApplicationInstance));
            }
        }
    }
}
