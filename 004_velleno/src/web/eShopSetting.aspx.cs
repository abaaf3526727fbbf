/*
 * Runs an admin page for shop settings. On first load it fills three editable lists from files
 * under basePath/config: delivery methods, order charging rules and payment methods. It then loads
 * the shop configuration and the two notification templates. Each add or delete handler passes its
 * change to a new Option instance and then rebuilds the affected list from its file, so after an
 * edit the page shows what is on disk. saveOption writes both templates as UTF-8 files under
 * templetPath and stores the other settings through Option.SeteShopConfig.
 */
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.DAL;
using velleno.Common;
using velleno.Model;
using velleno.BLL;

namespace velleno.web
{
    public partial class eShopSetting : PageBase
    {
        //页面初始化
        protected override void OnInit(EventArgs e)
        {
            NoCache();
            PageCtrlInit(pageBuilding);
            base.OnInit(e);
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // This is set on every request, postbacks included, because it sits outside the
            // IsPostBack check.
            adminNO = 1;

            // The lists are built only on the first request. After that they come back from view
            // state, and each handler rebuilds only the list it changed.
            if (!Page.IsPostBack)
            {
                PageCtrl_Load();
                MakeSendWayTable();
                MakeRulesTable();
                MakePayWayTable();
                // bindData returns false when Option finds no shop configuration, and in that case
                // showNotice runs instead of disableWin.
                if (!bindData())
                    showNotice();
                else
                    disableWin();
            }
        }

        // 多行模式使用ckeditor
        protected void multiInput()
        {
            // 规则使用本编辑器
            RegisterClientScript(ckeTemplet.GetFCKeditorScript2("ctl00_ContentHolder_ckAdminTemplet", false, "99%", 300) + "\r\n" +
                ckeTemplet.GetFCKeditorScript2("ctl00_ContentHolder_ckCustomerTemplet", false, "99%", 300));
            // The rule editor is the only one created with true and without a height argument.
            RegisterClientScript(ckeTemplet.GetFCKeditorScript2("ctl00_ContentHolder_ckRuleMent", true, "99%"));
            RegisterClientScript(ckeTemplet.GetFCKeditorScript2("ctl00_ContentHolder_ckPayMent", false, "99%", 300));
        }

        // 绑定送货方法表格
        protected void MakeSendWayTable()
        {
            DataSet ds = new DataSet();
            string filename = Server.MapPath(basePath + "/config/sendWays.config");
            // Unlike MakePayWayTable, this has no File.Exists check, so a missing file surfaces as
            // an exception from ReadXml.
            ds.ReadXml(filename);

            // When the file yields no table, DataBind is skipped and the repeater keeps whatever
            // it showed before.
            if (ds.Tables.Count > 0)
            {
                DataTable dt = ds.Tables[0];
                ArrayList sendWays = new ArrayList();
                foreach (DataRow dr in dt.Rows)
                    sendWays.Add(dr[0].ToString());
                rptSendWays.DataSource = sendWays;
                rptSendWays.DataBind();
            }
        }

        // 绑定规则表格
        protected void MakeRulesTable()
        {
            DataSet ds = new DataSet();
            string filename = Server.MapPath(basePath + "/config/orderRules.config");
            ds.ReadXml(filename);

            if (ds.Tables.Count > 0)
            {
                DataTable dt = ds.Tables[0];
                GvRules.DataSource = dt;
                GvRules.DataBind();
            }
        }

        // 绑定付款方式表格
        protected void MakePayWayTable()
        {
            string filename = Server.MapPath(basePath + "/config/payWays.config");
            if (!File.Exists(filename)) return;

            // The file is read as raw text and scanned with a regular expression rather than
            // loaded as XML.
            StreamReader sr = File.OpenText(filename);
            string str = sr.ReadToEnd();
            sr.Close();

            ArrayList ayList = new ArrayList();
            string[] key = new string[] { "Key", "Value" };
            object[] value;
            // Each match needs a quoted name, a colon, exactly one whitespace character, a quoted
            // value and a comma. For example, "Cash": "On delivery", gives Key Cash and Value On
            // delivery. A pair with no comma after it is not matched, and the value may be empty.
            Regex reg = new Regex(@"""(?<sway>.+?)"":\s""(?<value>.*?)""[,]", RegexOptions.IgnoreCase | RegexOptions.Compiled);
            for (Match m = reg.Match(str); m.Success; m = m.NextMatch())
            {
                value = new object[] { m.Groups["sway"].Value, m.Groups["value"].Value };
                // Each match becomes one grid item built from the Key and Value names and the two
                // captured groups.
                ayList.Add(key.ZipToDictionary(value));
            }

            // When nothing matches, the grid is not rebound and keeps its earlier rows.
            if (ayList.Count > 0)
            {
                GvPayWay.DataSource = ayList;
                GvPayWay.DataBind();
            }
        }

        // 订单计费规则gridview数据绑定
        protected void GvRowBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                Option op = new Option();
                // AppEnv.RM separators in the condition cell are turned into semicolons before
                // FormatRuleCondition rewrites the text for display.
                e.Row.Cells[1].Text = op.FormatRuleCondition(e.Row.Cells[1].Text.Replace(AppEnv.RM, ";"));
                string rk = e.Row.Cells[0].Text;

                // A rule whose key in column 0 is found in sysRuleKey loses its delete link, which
                // is the second control in column 3, so the page cannot remove it.
                if (sysRuleKey.IndexOf(rk) >= 0)
                    ((LinkButton)e.Row.Cells[3].Controls[1]).Visible = false;
            }
        }

        // 送货方式列表数据绑定
        protected void rptSendWays_Bound(Object Src, RepeaterItemEventArgs e)
        {
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                LinkButton Button;
                Button = (LinkButton)e.Item.FindControl("lbDel");
                // The item index is stored as the delete argument, so rptSendWays_cmd deletes a
                // delivery method by its position in the bound list.
                Button.CommandArgument = e.Item.ItemIndex.ToString();

                if (sysSendWays.IndexOf((string)e.Item.DataItem) >= 0)
                    Button.Visible = false;
            }
        }

        // 绑定数据
        protected bool bindData()
        {
            Option op = new Option();
            // The rule display cache is built before the configuration is read, on every call to
            // bindData.
            op.BuildRuleDispCache();

            eShop eShopconfig = op.GeteShopConfig();
            if (eShopconfig != null)
            {
                // These are the posted names of the four editor controls. A hidden input is added
                // for each one.
                string[] ckeKey = new String[] { "ctl00$ContentHolder$ckAdminTemplet", 
												"ctl00$ContentHolder$ckCustomerTemplet", 
                                                "ctl00$ContentHolder$ckRuleMent",
                                                "ctl00$ContentHolder$ckPayMent"
                                                };
                for (int i = 0; i < ckeKey.Length; i++)
                {
                    Literal l = new Literal();
                    l.Text = "<input type=\"hidden\" name=\"" + ckeKey[i] + "\" id=\"" + ckeKey[i] + "\" />";
                    // In the shown flow, bindData runs only on the first request, so these
                    // IsPostBack checks always pass there.
                    if (!IsPostBack) upgs.Controls.Add(l);
                }

                if (cbNotifyAdministrator.Checked == true)
                    tbAdminEmail.Attributes.Add("mailto", "1");

                // The template text comes from the file named in the subject box, relative to
                // templetPath and read as UTF-8. An empty name skips the read.
                if (!IsPostBack && !string.IsNullOrEmpty(tbCustomerNotifySubject.Text))
                    using (StreamReader sr = new StreamReader(templetPath + tbCustomerNotifySubject.Text, Encoding.UTF8))
                        ckCustomerTemplet.Text = sr.ReadToEnd();

                if (!IsPostBack && !string.IsNullOrEmpty(tbAdminNotifySubject.Text))
                    using (StreamReader sr = new StreamReader(templetPath + tbAdminNotifySubject.Text, Encoding.UTF8))
                        ckAdminTemplet.Text = sr.ReadToEnd();

                // Only a positive saved tab is restored. A value of 0 leaves the tab control at
                // its default.
                if (eShopconfig.selectedTab > 0)
                    mainTabs.ActiveTabIndex = eShopconfig.selectedTab;
            }

            return eShopconfig != null;
        }

        // 添加消费规则
        protected void AddRule(object sender, EventArgs e)
        {
            // Nothing is saved when any validator on the page fails.
            if (Page.IsValid)
            {
                Option op = new Option();

                string operaChar = ((DropDownList)GvRules.FooterRow.FindControl("ddlOperaChar")).SelectedValue;
                string ruleName = ((TextBox)GvRules.FooterRow.FindControl("tbRuleName")).Text;
                string roleKey = ((DropDownList)GvRules.FooterRow.FindControl("ddlRoles")).SelectedValue;
                string sendWayKey = ((DropDownList)GvRules.FooterRow.FindControl("ddlSendWays")).SelectedValue;
                string condOperator = ((DropDownList)GvRules.FooterRow.FindControl("ddlCondOperator")).SelectedValue;
                string basisName = ((DropDownList)GvRules.FooterRow.FindControl("ddlBasis")).SelectedValue;
                string operaNum = ((TextBox)GvRules.FooterRow.FindControl("tbOperaNum")).Text;
                string ruleCondValue = ((TextBox)GvRules.FooterRow.FindControl("tbValue1")).Text;
                string ruleCondValue2 = ((TextBox)GvRules.FooterRow.FindControl("tbValue2")).Text;
                // A second value turns the condition into a range string. For example, 100 and 500
                // become "100~500". An empty second box leaves the single value.
                if (ruleCondValue2 != "")
                    ruleCondValue = ruleCondValue + "~" + ruleCondValue2;

                op.AddGvRuleSet(ruleName, roleKey, sendWayKey, basisName, condOperator, ruleCondValue, operaChar, operaNum);

                MakeRulesTable();
            }
        }

        // 添加送货方式
        protected void addSendWay(object sender, EventArgs e)
        {
            Tools to = new Tools();
            Option op = new Option();

            // The input box is looked up in the repeater's last child control, because that is
            // where it lives.
            string sendWay = ((TextBox)rptSendWays.Controls[rptSendWays.Controls.Count - 1].FindControl("tbSendWay")).Text;
            // Input that TrimStr reduces to an empty string is ignored and the list is not
            // rebuilt.
            if (to.TrimStr(sendWay) != "")
            {
                // A false result from AddSendWay is shown as an alert. The list is rebuilt either
                // way.
                if (!op.AddSendWay(sendWay))
                    RegisterClientScript("alert('增加送货方式失败，原因：此送货方式名称已存在！');");

                MakeSendWayTable();
            }
        }

        // 删除送货方式
        protected void rptSendWays_cmd(object source, RepeaterCommandEventArgs e)
        {
            // The command name is lower-cased first, so "Del" and "DEL" also match.
            if (e.CommandName.ToLower() == "del")
            {
                Option op = new Option();

                LinkButton DelButton = (LinkButton)e.Item.FindControl("lbDel");
                op.DelSendWay(DelButton.CommandArgument);

                MakeSendWayTable();
            }
        }

        // 添加付款方式
        protected void AddPayway(object sender, EventArgs e)
        {
            Tools to = new Tools();
            Option op = new Option();

            string payway = to.TrimStr(tbPayway.Text);
            // The description is taken from the payment editor without trimming, while the name is
            // trimmed.
            string paymentDescription = ckPayMent.Text;

            if (payway != "")
            {
                if (!op.AddPayWay(payway, paymentDescription))
                    RegisterClientScript("alert('增加付款方式失败，原因：此付款方式已存在！');");
            }

            // Unlike addSendWay, this rebuilds the grid even when the name is empty.
            MakePayWayTable();
        }

        // 删除付款方式
        protected void GvPaywayRowDeleting(Object sender, GridViewDeleteEventArgs e)
        {
            Option op = new Option();

            // The payment method is identified by the text shown in the row's first cell, which is
            // the bound Key.
            string payway = GvPayWay.Rows[e.RowIndex].Cells[0].Text;
            op.DelPayWay(payway);

            MakePayWayTable();
        }

        // 删除规则
        protected void GvRowDeleting(Object sender, GridViewDeleteEventArgs e)
        {
            DataKeyArray key = GvRules.DataKeys;
            // The rule to delete is chosen by the grid's data key at the clicked row, not by cell
            // text.
            string ruleName = key[e.RowIndex].Value.ToString();

            Option op = new Option();
            op.DelGvRuleSet(ruleName);

            MakeRulesTable();
        }

        // 保存电子商务配置
        protected void saveOption(object sender, EventArgs e)
        {
            Tools to = new Tools();
            Option op = new Option();

            // The active tab is stored so that bindData can reopen the same tab next time.
            int selectedTab = mainTabs.ActiveTabIndex;

            string adminTemplet = to.TrimStr(ckAdminTemplet.Text);
            string customerTemplet = to.TrimStr(ckCustomerTemplet.Text);

            string adminTag = "adminTemplet.txt";
            // Path.GetFileName keeps only the file name. For example, "mail/a.txt" becomes
            // "a.txt". An empty result falls back to adminTemplet.txt.
            if (!string.IsNullOrEmpty(Path.GetFileName(tbAdminNotifySubject.Text)))
                adminTag = Path.GetFileName(tbAdminNotifySubject.Text);

            string customerTag = "customerTemplet.txt";
            if (!string.IsNullOrEmpty(Path.GetFileName(tbCustomerNotifySubject.Text)))
                customerTag = Path.GetFileName(tbCustomerNotifySubject.Text);

            // Both template files are overwritten before the configuration is saved, so they stay
            // written even when SeteShopConfig then fails.
            using (StreamWriter sw = new StreamWriter(templetPath + adminTag, false, Encoding.UTF8))
                sw.Write(adminTemplet);

            using (StreamWriter sw = new StreamWriter(templetPath + customerTag, false, Encoding.UTF8))
                sw.Write(customerTemplet);

            string adminEmail = tbAdminEmail.Text;
            bool notifyAdministrator = cbNotifyAdministrator.Checked;
            bool notifyCustomer = cbNotifyCustomer.Checked;

            string ruleMent = to.TrimStr(ckRuleMent.Text);

            // On success the script shows an alert and then navigates to seting.aspx. On failure
            // it only shows an alert and the page stays.
            if (op.SeteShopConfig(notifyAdministrator, adminEmail, adminTag, notifyCustomer, customerTag, selectedTab, ruleMent))
                RegisterClientScript("alert('恭喜您，电子商务配置保存成功！'); location.href='seting.aspx';");
            else
                RegisterClientScript("alert('对不起，电子商务配置保存失败！');");
        }
    }
}
