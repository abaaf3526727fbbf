/*
 * Sets up the hotline feature stored in Sys.Hotline. With a valid license, the page shows option
 * lists filled from templets and their fields. Without one, it shows license entry, and a code
 * accepted in btnReg_Click reveals the options. BindField rebuilds the field lists that depend on
 * the chosen templet. Save checks the combination of choices, stores it, enables the feature and
 * calls DbHelper.AddOptimizePlan.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using velleno.Model;

namespace velleno
{
    public partial class hotline : MyPage
    {
        /// <summary>
        /// Runs only on first load. Users without SysAdmin power get the no-right message. License
        /// validity decides which panel shows, and the buy link is hidden when Sys.HideCopyright is
        /// set.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                if (!ui.My.RolePower.SysAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                if (Sys.Hotline.LicenseValid)
                {
                    lic.Visible = false;
                    options.Visible = true;
                    btnSave.Visible = true;
                    InitOptions();
                }
                else
                {
                    lic.Visible = true;
                    buyLic.Visible = !Sys.HideCopyright;
                    options.Visible = false;
                    btnSave.Visible = false;
                }
            }
        }

        /// <summary>
        /// Each templet list gets Name as text and TableName as value, plus a leading entry with an
        /// empty value. The saved templet is selected before BindField runs, and BindField runs
        /// before the saved field values are chosen. This order matters because the field lists
        /// must be filled for TrySetListValue to find those values.
        /// </summary>
        private void InitOptions()
        {
            Hotline settings = Sys.Hotline;
            ddlRoles.DataSource = Roles.GetAllRoles();
            ddlRoles.DataBind();
            List<Templet> ts = Templets.getTemplets();
            ddlCustomer.DataSource = ts;
            ddlCustomer.DataTextField = "Name"; ddlCustomer.DataValueField = "TableName";
            ddlCustomer.DataBind();
            ddlCustomer.Items.Insert(0, new ListItem("-选择-", ""));
            Util.TrySetListValue(ddlCustomer, settings.CustomerTemplet);
            BindField(ddlCustomer, null);
            
            ddlHistory.DataSource = ts;
            ddlHistory.DataTextField = "Name"; ddlHistory.DataValueField = "TableName";
            ddlHistory.DataBind();
            ddlHistory.Items.Insert(0, new ListItem("-选择-", ""));
            Util.TrySetListValue(ddlHistory, settings.HistoryTemplet);
            BindField(ddlHistory, null);

            Util.TrySetListValue(ddlRoles, settings.OperaRole);
            Util.TrySetListValue(telCustomer, settings.CustomerPhone);
            Util.TrySetListValue(telHistory, settings.HistoryPhone);
            Util.TrySetListValue(ddlRecord, settings.HistoryRecord);
        }

        /// <summary>
        /// A customer table needs a phone field, at least one of the two tables must be set, and a
        /// history table needs a phone field; the record field is optional. For example, no
        /// customer table with a history table and its phone field passes, but a customer table
        /// without a phone field throws.
        /// </summary>
        protected void Save(object sender, EventArgs e) 
        {
            string cu = ddlCustomer.SelectedValue;
            string hu = ddlHistory.SelectedValue;
            string ct = telCustomer.SelectedValue;
            string ht = telHistory.SelectedValue;
            string rt = ddlRecord.SelectedValue;
            if (!string.IsNullOrEmpty(cu) && string.IsNullOrEmpty(ct)) throw new Exception("请指定客户信息电话号码字段！");
            if (string.IsNullOrEmpty(hu))
            {
                if (string.IsNullOrEmpty(cu)) throw new Exception("客户信息表和来电历史记录表至少要设置其一！");
            }
            else
                if (string.IsNullOrEmpty(ht)) throw new Exception("请指定来电历史记录表的电话号码字段！");

            Sys.Hotline.CustomerTemplet = cu;
            Sys.Hotline.CustomerPhone = ct;
            Sys.Hotline.HistoryTemplet = hu;
            Sys.Hotline.HistoryPhone = ht;
            Sys.Hotline.HistoryRecord = rt;
            Sys.Hotline.OperaRole = ddlRoles.SelectedValue;
            Sys.Hotline.Enabled = true;
            Sys.Save();
            DbHelper.AddOptimizePlan();
            ScriptManager.RegisterStartupScript(setting, this.GetType(), "saved", "ShowMsgPop('设置已保存！');", true);
        }

        /// <summary>
        /// When Data.TryAuthHotline accepts the code, the options panel is shown and filled just as
        /// on a licensed first load; otherwise the page throws.
        /// </summary>
        protected void btnReg_Click(object sender, EventArgs e) 
        {
            string code = tbCode.Text.Trim();
            if (string.IsNullOrEmpty(code)) throw new Exception("请输入有效的授权码！");

            if (Data.TryAuthHotline(code))
            {
                lic.Visible = false;
                options.Visible = true;
                btnSave.Visible = true;
                InitOptions();
            }
            else
                throw new Exception("授权码无效！");
        }

        /// <summary>
        /// The sender is either templet list, whether called as an event handler or from
        /// InitOptions. The customer list drives telCustomer, and the history list drives
        /// telHistory and ddlRecord. When there is no templet or it has no fields, each target gets
        /// one empty-valued entry. The record list offers Text fields with a leading empty entry.
        /// The phone lists offer simple-text or telephone fields, with no empty entry.
        /// </summary>
        protected void BindField(object sender, EventArgs e)
        {
            DropDownList ddl = sender as DropDownList;
            string tn = ddl.SelectedValue;
            Templet templet=Templets.getTemplet(tn);
            List<Field> fs = (templet == null) ? null : Fields.getFields(templet.ID, false, false);
            DropDownList[] tels = ddl == ddlCustomer ? new DropDownList[] { telCustomer } : new DropDownList[] { telHistory, ddlRecord };
            foreach (DropDownList d in tels)
                if (fs==null || fs.Count == 0)
                {
                    d.Items.Clear();
                    d.Items.Add(new ListItem("-无-", ""));
                }
                else
                {
                    if (d == ddlRecord) d.DataSource = fs.FindAll(f => f.DataType == DataType.Text);
                    else d.DataSource = fs.FindAll(f =>(f.IsSimpleText || (f.DataType == DataType.SpecialText && ((SpecialTexts)f.Argument).Type == SpecialText.Telephone)));
                    d.DataTextField = "Name"; d.DataValueField = "FieldName";
                    d.DataBind();
                    if(d==ddlRecord) d.Items.Insert(0, new ListItem("-无-", ""));
                }
        }
    }
}
