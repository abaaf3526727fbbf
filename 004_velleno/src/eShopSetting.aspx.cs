/*
 * Runs the administrator page for e-commerce settings: order notification emails, business rules,
 * delivery methods and payment methods. On the first request, initEditControls puts the rule list,
 * delivery-method list and payment-method dictionary from Sys.EShopSetting into ViewState. Every
 * add and delete handler then edits those ViewState collections in place and rebinds its grid or
 * repeater, so pending edits carry across postbacks. Only saveOption writes the collections and
 * the form fields back to the model and calls Sys.Save. The rule grid's footer row is the input
 * form for new rules, so ProcessRulesFooter must run again after each bind of that grid and after
 * each change to the delivery list.
 */
using System;
using System.Web.UI;
using System.Collections.Generic;
using System.Web.UI.WebControls;
using System.Web.Security;
using System.Web.UI.HtmlControls;
using System.Data;

using Model = velleno.Model;
namespace velleno
{
    public partial class eShopSetting : MyPage
    {
        #region Pages

        protected void Page_Load(object sender, EventArgs e)
        {
            // Loading from the model only on the first request keeps postbacks from overwriting
            // the ViewState collections and the users' unsaved field edits.
            if (!IsPostBack)
            {
                // A non-administrator gets the no-rights message, but the controls below are still
                // filled.
                if (!ui.My.RolePower.SysAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                initEditControls();
                //设置标记,以便在客户端编程中改变文本框状态
                cbNotifyAdministrator.Attributes["onclick"] = "cbAdminChanged()";
                cbNotifyCustomer.Attributes["onclick"] = "cbCustomerChanged()";
            }

            // Registered on every request, including postbacks, so the client functions wired to
            // the checkboxes always have the current client IDs in the variables cbAdmin and
            // cbCustomer.
            ClientScript.RegisterStartupScript(
                GetType(),
                "checkbox_id",
                "var cbAdmin = '" + cbNotifyAdministrator.ClientID + "',cbCustomer = '" + cbNotifyCustomer.ClientID + "';",
                true);
        }
        protected void initEditControls()
        {
            Model.eShopSetting model = Sys.EShopSetting;

            // These three ViewState entries are the working state that every handler below reads
            // and mutates; each Bind method takes its data source from here rather than from the
            // model.
            this.ViewState["Rules"] = model.BusinessRules;
            this.ViewState["SendWays"] = model.SendWays;
            this.ViewState["PayWays"] = model.PayWays;
            tbAdminNotifySubject.Text = model.AdminEmailSubjTemplet_Order;
            cbNotifyAdministrator.Checked = model.AdminNotify_Order;
            ckAdminTemplet.Text = model.AdminEmailTemplet_Order;
            tbCustomerNotifySubject.Text = model.CustomerEmailSubjTemplet_Order;
            cbNotifyCustomer.Checked = model.CustomerNotify_Order;
            ckCustomerTemplet.Text = model.CustomerEmailTemplet_Order;
            tbAdminEmail.Text = model.AdminEmail;
            ckRuleMent.Text = model.BusinessComment;
            BindRules();
            BindSendWays();
            BindPayways();
        }
        /// <summary>
        /// Rebinds the footer too, because its delivery-method dropdown and the availability of the
        /// 送货方式 basis both depend on this list.
        /// </summary>
        private void BindSendWays()
        {
            rptSendWays.DataSource = (List<string>)ViewState["SendWays"];
            rptSendWays.DataBind();
            ProcessRulesFooter();
            pricerule.Update();
        }
        protected void saveOption(object sender, EventArgs e)
        {
            // The collections and the business comment are assigned before any check runs, but
            // Sys.Save is reached only if every check below passes.
            Model.eShopSetting model = Sys.EShopSetting;

            model.BusinessComment = ckRuleMent.Text;
            model.BusinessRules = (List<Model.BusinessRule>)ViewState["Rules"];
            model.SendWays = (List<string>)ViewState["SendWays"];
            model.PayWays = (Dictionary<string, string>)ViewState["PayWays"];

            // The SMTP settings are validated only when at least one notification is switched on.
            if (cbNotifyAdministrator.Checked || cbNotifyCustomer.Checked)
            {
                if (!Sys.SmtpInfo.IsValid) throw new Exception("系统中尚未设置有效的电子邮件发送设置，无法启用邮件通知功能！");
            }
            model.AdminEmailSubjTemplet_Order = tbAdminNotifySubject.Text;
            model.AdminNotify_Order = cbNotifyAdministrator.Checked;
            model.CustomerEmailSubjTemplet_Order = tbCustomerNotifySubject.Text;
            model.CustomerNotify_Order = cbNotifyCustomer.Checked;
            // An empty admin address is accepted unless admin notification is checked; a non-empty
            // one must pass the email regex either way.
            if (tbAdminEmail.Text != "" && !Util.RegexValidate(Util.ValidateType.Email, tbAdminEmail.Text))
                throw new Exception("请输入有效的管理员邮箱地址！");
            if (cbNotifyAdministrator.Checked && tbAdminEmail.Text == "") throw new Exception("请输入管理员邮箱！");
            model.AdminEmail = tbAdminEmail.Text;

            model.AdminEmailTemplet_Order = ckAdminTemplet.Text;
            model.CustomerEmailTemplet_Order = ckCustomerTemplet.Text;

            Sys.Save();
            Users.OperaLog("修改电子商务选项设置");

            //不改变客户端编辑窗口状态
            ScriptManager.RegisterStartupScript(
                footup,
                GetType(),
                "prompt",
                "alert('设置已保存！');",
                true);
        }

        #endregion

        #region 业务规则管理

        protected void BindRules()
        {
            List<Model.BusinessRule> rules = (List<Model.BusinessRule>)ViewState["Rules"];
            // The placeholder list is built locally and not stored, so ViewState["Rules"] stays
            // empty and AddRule's duplicate check is unaffected.
            if (rules.Count == 0) //如果没有规则，则添加一空行，使GridView控件头尾显示出来
            {
                rules = new List<Model.BusinessRule>(1);
                rules.Add(new Model.BusinessRule());
                GvRules.DataSource = rules;
                GvRules.DataBind();

                //格式化空行显示效果
                int colspan = GvRules.Rows[0].Cells.Count;
                GvRules.Rows[0].Cells.Clear();
                GvRules.Rows[0].Cells.Add(new TableCell());
                GvRules.Rows[0].Cells[0].ColumnSpan = colspan;
                GvRules.Rows[0].Cells[0].Text = "<div style='text-align:center;color:red;padding:3px'>暂无规则</div>";
                GvRules.Rows[0].Visible = false;
            }
            else
            {
                GvRules.DataSource = rules;
                GvRules.DataBind();
            }

            // DataBind recreates the footer controls, so their settings have to be applied after
            // every bind.
            ProcessRulesFooter();
        }
        protected void ProcessRulesFooter()
        {
            // FooterRow is null when the grid has produced no footer, and then there is nothing to
            // configure.
            if (GvRules.FooterRow != null)
            {
                #region 没有送货方式时禁用“送货方式”依据
                DropDownList ddlbasis = (DropDownList)GvRules.FooterRow.FindControl("ddlBasis");
                ListItem li = ddlbasis.Items.FindByValue("送货方式");
                // The 送货方式 basis can only be chosen while at least one delivery method exists; the
                // selection is reset to the first item on every bind.
                li.Enabled = ((List<string>)ViewState["SendWays"]).Count > 0;
                ddlbasis.SelectedIndex = 0;
                #endregion
                //前端开关条件文本框
                DropDownList ddlcond = (DropDownList)GvRules.FooterRow.FindControl("ddlCondOperator");
                TextBox tb1 = (TextBox)GvRules.FooterRow.FindControl("tbValue1");
                TextBox tb2 = (TextBox)GvRules.FooterRow.FindControl("tbValue2");
                DropDownList ddlRoles = (DropDownList)GvRules.FooterRow.FindControl("ddlRoles");
                DropDownList ddlSendWay = (DropDownList)GvRules.FooterRow.FindControl("ddlSendWays");
                // The operator list, first value box, role list and delivery list all start
                // hidden, and BasisChanged receives their client IDs so it can show whichever ones
                // the chosen basis needs.
                ddlcond.Style["display"] = tb1.Style["display"] = ddlRoles.Style["display"] = ddlSendWay.Style["display"] = "none";
                ddlbasis.Attributes["onchange"] = "BasisChanged(this,'" + ddlcond.ClientID + "','" + tb1.ClientID + "','" + tb2.ClientID + "','" + ddlRoles.ClientID + "','" + ddlSendWay.ClientID + "');";
                // Compares the selected value with the name of 介于, the only operator that takes a
                // second value.
                ddlcond.Attributes["onchange"] = "$f('input2').style.display=(this.options[this.selectedIndex].value=='" + Model.CondOperator.介于.ToString() + "'?'inline':'none');";

                //绑定条件下拉列表框
                List<string> condList = new List<string>(6);
                // The list items are the enum member names, so AddRule's Enum.Parse turns the
                // selected value straight back into the operator.
                condList.Add(Model.CondOperator.大于.ToString());
                condList.Add(Model.CondOperator.小于.ToString());
                condList.Add(Model.CondOperator.大于等于.ToString());
                condList.Add(Model.CondOperator.小于等于.ToString());
                condList.Add(Model.CondOperator.等于.ToString());
                condList.Add(Model.CondOperator.介于.ToString());
                ddlcond.DataSource = condList;
                ddlcond.DataBind();

                //绑定送货方式
                ddlSendWay.DataSource = (List<string>)ViewState["SendWays"];
                ddlSendWay.DataBind();
            }
        }
        protected void AddRule(object sender, EventArgs e)
        {
            Model.BusinessRule rule = new Model.BusinessRule();
            List<Model.BusinessRule> coll = (List<Model.BusinessRule>)ViewState["Rules"];

            // Reads the footer row's inputs; the rule is added only after every check below
            // passes, so any exception leaves the list unchanged.
            TextBox tbRuleName = (TextBox)GvRules.FooterRow.FindControl("tbRuleName");
            rule.RuleName = tbRuleName.Text.Trim();
            if (rule.RuleName == "") throw new Exception("必须输入规则名称！");
            // Names are compared exactly after trimming, so a name that differs only in case
            // counts as new.
            if (coll.Find(delegate(Model.BusinessRule br) { return br.RuleName == rule.RuleName; }) != null)
                throw new Exception("已存在名为“" + rule.RuleName + "”的规则!");
            DropDownList ddlBasis = (DropDownList)GvRules.FooterRow.FindControl("ddlBasis");
            DropDownList ddlCondOperator = (DropDownList)GvRules.FooterRow.FindControl("ddlCondOperator");
            TextBox tbValue1 = (TextBox)GvRules.FooterRow.FindControl("tbValue1");
            TextBox tbValue2 = (TextBox)GvRules.FooterRow.FindControl("tbValue2");
            rule.Basis = ddlBasis.SelectedValue;
            switch (ddlBasis.SelectedValue)
            {
                case "订单金额":
                case "消费总额":
                    rule.CondOperator = (Model.CondOperator)Enum.Parse(typeof(Model.CondOperator), ddlCondOperator.SelectedValue);
                    // Parsing only checks the number; Value1 keeps the text exactly as typed, e.g.
                    // "100".
                    try { Double v = Double.Parse(tbValue1.Text); }
                    catch { throw new Exception("条件中的文本框必须输入有效的数字！"); }
                    rule.Value1 = tbValue1.Text;
                    // With 介于, both bounds are kept; for basis 订单金额 with values "100" and "500",
                    // GvRowBound later shows 订单金额介于100到500之间.
                    if (ddlCondOperator.SelectedValue == Model.CondOperator.介于.ToString())
                    {
                        try { Double v = Double.Parse(tbValue2.Text); }
                        catch { throw new Exception("条件中的文本框必须输入有效的数字！"); }
                        rule.Value2 = tbValue2.Text;
                    }
                    break;
                case "下单时间":
                    rule.CondOperator = (Model.CondOperator)Enum.Parse(typeof(Model.CondOperator), ddlCondOperator.SelectedValue);
                    if (!Util.IsDateTime(tbValue1.Text)) throw new Exception("条件中的文本框必须输入有效的时间！");
                    rule.Value1 = tbValue1.Text;
                    if (ddlCondOperator.SelectedValue == Model.CondOperator.介于.ToString())
                    {
                        if (!Util.IsDateTime(tbValue2.Text)) throw new Exception("条件中的文本框必须输入有效的时间！");
                        rule.Value2 = tbValue2.Text;
                    }
                    break;
                // Role and delivery-method rules take only Value1 from a dropdown, and
                // CondOperator keeps the default value of a new BusinessRule.
                case "用户角色":
                    DropDownList ddlRoles = (DropDownList)GvRules.FooterRow.FindControl("ddlRoles");
                    rule.Value1 = ddlRoles.SelectedValue;
                    break;
                case "送货方式":
                    DropDownList ddlSendWays = (DropDownList)GvRules.FooterRow.FindControl("ddlSendWays");
                    rule.Value1 = ddlSendWays.SelectedValue;
                    break;
            }
            DropDownList ddlOperaChar = (DropDownList)GvRules.FooterRow.FindControl("ddlOperaChar");
            rule.OperaChar = ddlOperaChar.SelectedValue;
            TextBox tbOperaNum = (TextBox)GvRules.FooterRow.FindControl("tbOperaNum");
            String tbOperaNum_str = tbOperaNum.Text;
            // OperaNum is the only value stored as a parsed Double.
            try { rule.OperaNum = Double.Parse(tbOperaNum_str); }
            catch { throw new Exception("操作数输入无效！"); }
            coll.Add(rule);

            BindRules();
        }
        protected void GvRowBound(Object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                Model.BusinessRule rule = (Model.BusinessRule)e.Row.DataItem;
                String basis = "";
                // Builds the condition text shown in column 1; a basis not listed here, such as
                // the placeholder row's, leaves the cell empty.
                switch (rule.Basis)
                {
                    case "无":
                    case "不需发票":
                    case "需要发票":
                        basis = rule.Basis;
                        break;
                    case "订单金额":
                    case "下单时间":
                    case "消费总额":
                        basis = rule.Basis + (rule.CondOperator.ToString() + rule.Value1);
                        if (rule.CondOperator == Model.CondOperator.介于) basis += "到" + rule.Value2 + "之间";
                        break;
                    case "用户角色":
                        basis = rule.Basis + "“" + rule.Value1 + "”";
                        break;
                    case "送货方式":
                        basis = rule.Basis + "“" + rule.Value1 + "”";
                        break;
                    default:
                        break;
                }
                e.Row.Cells[1].Text = basis;
                // Joins the strings directly, e.g. OperaChar "-" with OperaNum 10 gives 订单金额-10.
                e.Row.Cells[2].Text = "订单金额" + rule.OperaChar + rule.OperaNum;
            }
            else if (e.Row.RowType == DataControlRowType.Footer)
            {
                // The footer's role list comes from the configured role provider on every bind,
                // before ProcessRulesFooter runs.
                DropDownList ddlRole = (DropDownList)e.Row.FindControl("ddlRoles");
                ddlRole.DataSource = Roles.GetAllRoles();
                ddlRole.DataBind();
            }
        }
        protected void GvRowDeleting(Object sender, GridViewDeleteEventArgs e)
        {
            // The row's data key is taken as the rule name and matched against RuleName; AddRule
            // keeps names unique, so at most one rule matches.
            string ruleName = (string)GvRules.DataKeys[e.RowIndex].Value;
            List<Model.BusinessRule> coll = (List<Model.BusinessRule>)ViewState["Rules"];
            Model.BusinessRule rule = coll.Find(delegate(Model.BusinessRule Rule) { return Rule.RuleName == ruleName; });
            if (rule != null) coll.Remove(rule);
            BindRules();
        }

        #endregion

        #region 付款方式管理

        protected void GvPaywayRowDeleting(object sender, GridViewDeleteEventArgs e)
        {
            // The key is the displayed text of the first cell; Dictionary.Remove does nothing when
            // that key is absent, and the grid is still rebound.
            var key = GvPayWay.Rows[e.RowIndex].Cells[0].Text;
            var df = (Dictionary<string, string>)ViewState["PayWays"];
            df.Remove(key);

            BindPayways();

        }
        protected void BindPayways()
        {
            Dictionary<string, string> payways = (Dictionary<string, string>)ViewState["PayWays"];
            // Same placeholder technique as BindRules; the dummy empty-key entry is never written
            // back to ViewState.
            if (payways.Count == 0) //如果没有付款方式，则添加一空行，使GridView控件头尾显示出来
            {
                payways = new Dictionary<string, string>();
                payways.Add("", "");
                GvPayWay.DataSource = payways;
                GvPayWay.DataBind();

                //格式化空行显示效果
                int colspan = GvPayWay.Rows[0].Cells.Count;
                GvPayWay.Rows[0].Cells.Clear();
                GvPayWay.Rows[0].Cells.Add(new TableCell());
                GvPayWay.Rows[0].Cells[0].ColumnSpan = colspan;
                GvPayWay.Rows[0].Cells[0].Text = "<div style='text-align:center;color:red;padding:3px'>暂无付款方式</div>";
                GvPayWay.Rows[0].Visible = false;
            }
            else
            {
                GvPayWay.DataSource = payways;
                GvPayWay.DataBind();
            }
        }
        protected void AddPayway(object sender, EventArgs e)
        {
            // The name is not trimmed; Dictionary.Add throws ArgumentException when the name
            // already exists, so duplicates never reach the grid.
            if (tbPayway.Text == "") throw new Exception("必须输入付款方式名！");

            var PayWays = (Dictionary<string, string>)ViewState["PayWays"];
            PayWays.Add(tbPayway.Text, ckPayMent.Text);
            BindPayways();

            // Registered on up4 so the client-side ClearInput empties both input fields after the
            // partial update returns.
            ScriptManager.RegisterStartupScript(
                up4,
                GetType(),
                "ClearInput",
                "ClearInput('" + tbPayway.ClientID + "','" + ckPayMent.ClientID + "');",
                true);
        }

        #endregion

        #region 送货方式管理

        protected void addSendWay(object sender, EventArgs e)
        {
            LinkButton btn = (LinkButton)sender;
            // The text box is looked up through the clicked button's parent, so it must sit in the
            // same naming container as the button.
            TextBox tb = (TextBox)btn.Parent.FindControl("tbSendWay");
            string sendway = tb.Text.Trim();
            if (sendway == "") throw new Exception("请输入要添加的送货方式！");
            List<string> sendways = (List<string>)ViewState["SendWays"];

            // List.Contains is an exact, case-sensitive comparison on the trimmed text.
            if (sendways.Contains(sendway)) throw new Exception("指定的送货方式已存在！");

            sendways.Add(sendway);
            BindSendWays();
        }
        protected void rptSendWays_Bound(object sender, RepeaterItemEventArgs e)
        {
            if (e.Item.ItemType == ListItemType.Item
                || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                LinkButton lb = (LinkButton)e.Item.FindControl("lbDel");
                // Stores the delivery-method string itself as the command argument, so deletion
                // matches by value, not by row index.
                lb.CommandArgument = (string)e.Item.DataItem;
            }
        }
        protected void rptSendWays_cmd(object sender, RepeaterCommandEventArgs e)
        {
            // List.Remove drops the first equal entry, and addSendWay keeps entries unique; the
            // repeater is rebound whatever the command name is.
            if (e.CommandName == "del") ((List<string>)ViewState["SendWays"]).Remove((string)e.CommandArgument);
            BindSendWays();
        }

        #endregion
    }
    /// <summary>
    /// Template that adds one div with CSS class upg, holding a non-breaking space, to whatever
    /// container it is instantiated in.
    /// </summary>
    class UpgTemplate : ITemplate
    {
        /// <summary>
        /// 构造出升级提示信息控件
        /// </summary>
        public UpgTemplate()
        { }

        #region ITemplate Members

        /// <summary>
        /// Adds a new div each time it is called, so every container gets its own control instance.
        /// </summary>
        public void InstantiateIn(Control container)
        {
            HtmlGenericControl div = new HtmlGenericControl("div");
            div.Attributes["class"] = "upg";
            div.InnerHtml = "&nbsp;";
            container.Controls.Add(div);
        }
        #endregion
    }
}
