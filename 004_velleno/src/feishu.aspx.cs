/*
 * Lets system administrators keep the list of Feishu apps in Sys.Feishu and build Feishu sign-in
 * links that point into this system. Each change to the list (add, edit, delete, set default)
 * writes through Sys.Feishu, calls Sys.Save and rebuilds the table inside the upApps update panel.
 * Each table row calls client functions that post back an argument of the form "operation_key",
 * which OperaApp splits and acts on. ViewState["CurAppID"] holds the key of the app open in the
 * dialog, and Save reads it to choose between adding and updating. Making a link takes two steps:
 * ToMakeLink fills the app list and opens the ml dialog, then MakeLink checks the address and
 * shows the link.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Net;
using System.Text.RegularExpressions;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Web.Caching;
using System.Data.SqlClient;
using System.Web.Script.Serialization;
using System.Web.Script.Services;
using Jil;
using velleno;
using velleno.Model;
using Senparc.CO2NET.Extensions;
using Senparc.CO2NET.HttpUtility;
using Senparc.Weixin;
using Senparc.Weixin.Entities;
using Senparc.Weixin.Work;
using Senparc.Weixin.Work.Containers;
using Senparc.Weixin.Work.Helpers;
using Senparc.Weixin.Work.Entities;

namespace velleno
{
    public partial class feishu : MyPage
    {
        protected new ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }

        protected new global::ASP.global_asax ApplicationInstance
        {
            get
            {
                return (global::ASP.global_asax)Context.ApplicationInstance;
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // The rights and license checks run only on the first request; postbacks skip
                // them.
                if (!ui.My.RolePower.SysAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                if (Sys.LicenseType!=RightType.Best) ToShowMsg("该功能暂未开放！", PromptType.Alert);
                BindApps();
            }
            // This runs on every request, postbacks included, so the add and link buttons always
            // post back asynchronously instead of reloading the whole page.
            s1.RegisterAsyncPostBackControl(btnAdd);
            s1.RegisterAsyncPostBackControl(btnMl);
        }

        /// <summary>
        /// Rebuilds the apps table from Sys.Feishu.Apps and hides it when the list is empty. Each
        /// row passes the dictionary key to editApp, setDefault and delApp, and the radio is
        /// checked when that key equals the default app's ID.
        /// </summary>
        protected void BindApps()
        {
            Dictionary<String, FeishuApp> apps = Sys.Feishu.Apps;
            FeishuApp defApp = Sys.Feishu.getDefaultApp();
            string defAppId = defApp == null ? "" : defApp.ID;

            bool have = apps.Count > 0;
            this.apps.Visible = have;
            // Every row after the header row at index 0 is removed first, so binding again does
            // not duplicate rows.
            if (have)
            {
                while (this.apps.Rows.Count > 1) this.apps.Rows.RemoveAt(1);
                int count = 1;
                foreach (KeyValuePair<string, FeishuApp> pair in apps)
                {
                    HtmlTableRow tr = new HtmlTableRow();
                    tr.Attributes["ondblclick"] = "editApp(\"" + pair.Key + "\");";
                    HtmlTableCell td = new HtmlTableCell();
                    td.InnerText = count.ToString();
                    tr.Cells.Add(td);
                    td = new HtmlTableCell();
                    td.InnerHtml = "<a href='#' onclick='return editApp(\"" + pair.Key + "\");'>" + pair.Value.Name + "</a>";
                    tr.Cells.Add(td);
                    td = new HtmlTableCell();
                    td.InnerText = pair.Value.ID;
                    tr.Cells.Add(td);
                    td = new HtmlTableCell();
                    td.InnerHtml = "<input type='radio' name='default' id='rb_" + pair.Key + "' onclick='setDefault(\"" + pair.Key + "\");'" + (pair.Key == defAppId ? " checked='checked'" : "") + "><label for='rb_" + pair.Key + "'>默认</label>";
                    tr.Cells.Add(td);
                    td = new HtmlTableCell();
                    td.InnerHtml = "<i title='删除' onclick='delApp(\"" + pair.Key + "\")' class='del f0'></i>";
                    tr.Cells.Add(td);
                    this.apps.Rows.Add(tr);
                    count++;
                }

            }
            // The panel is refreshed explicitly because the rows may change during an asynchronous
            // postback.
            upApps.Update();
        }

        protected void AddApp(object sender, EventArgs e)
        {
            if(String.IsNullOrEmpty(Sys.InternetUrl)) throw new Exception("请先设置“系统互联网访问地址”!");

            // Clearing the stored key makes Save treat the next submit as a new app.
            ViewState["CurAppID"] = null;
            app.Title = "添加应用";
            tbAppid.Text = "";
            tbName.Text = "";
            tbSecret.Text = "";
            app.Show();
        }

        protected void OperaApp(object sender, EventArgs e)
        {
            string arg = Request.Form[postEventArgumentID];
            if (String.IsNullOrEmpty(arg)) throw new Exception("参数错误！");
            // The split is at the first underscore only: "edit_ab_1" gives operation "edit" and
            // key "ab_1", so keys may contain underscores.
            int i = arg.IndexOf('_');
            if (i < 0) throw new Exception("参数错误！");
            String opera = arg.Substring(0, i), code = arg.Substring(i + 1);
            FeishuApp fre = Sys.Feishu.getApp(code);
            // Every operation needs the app to exist, delete included; a stale row raises this
            // error.
            if (fre == null) throw new Exception("找不到该应用，可能已被删除。");
            switch (opera)
            {
                case "edit":
                    ViewState["CurAppID"] = code;
                    app.Title = "编辑应用";
                    tbAppid.Text = fre.AppID;
                    tbName.Text = fre.Name;
                    tbSecret.Text = fre.Secret;
                    app.Show();
                    break;
                case "delete":
                    Sys.Feishu.DelApp(code);
                    Sys.Save();
                    BindApps();
                    break;
                case "default":
                    Sys.Feishu.DefaultApp = code;
                    Sys.Save();
                    BindApps();
                    // The script is registered against upApps so the confirmation appears after
                    // the partial postback.
                    ScriptManager.RegisterStartupScript(upApps, this.GetType(), "prompt", "ShowMsgPop('设置默认应用成功！');", true);
                    break;
                default:
                    throw new Exception("意外的操作参数：" + opera);
            }
        }

        protected void Save(object sender, EventArgs e)
        {
            string appName = tbName.Text.Trim();
            string appId = tbAppid.Text.Trim();
            string secret = tbSecret.Text.Trim();
            // All three fields are trimmed first, so input made only of spaces counts as missing.
            if (String.IsNullOrEmpty(appId)) throw new Exception("必须输入App ID！");
            if (String.IsNullOrEmpty(appName)) throw new Exception("必须输入应用名称！");
            if (String.IsNullOrEmpty(secret)) throw new Exception("必须输入 Secret！");
                     

            string code = ViewState["CurAppID"] as string;
            // If no app is found for the stored key, a new app is added; otherwise the fields of
            // the app that getApp returned are assigned.
            FeishuApp cur = Sys.Feishu.getApp(code);
            if (cur == null)
            {
                Sys.Feishu.AddApp(appId, appName, secret);                
            }
            else
            {
                cur.AppID = appId;
                cur.Secret = secret;
                cur.Name = appName;
            }
            // Saving any app also switches the Feishu integration on.
            Sys.Feishu.Enabled = true;
            Sys.Save();
            BindApps();
            app.Hide();
        }

        protected void ToMakeLink(object sender, EventArgs e)
        {
            Dictionary<String, FeishuApp> apps = Sys.Feishu.Apps;
            if (!Util.Have(apps)) throw new Exception("请先添加飞书应用！");
            // The list is cleared and bound again each time, so items kept in ViewState are not
            // bound twice and the list matches the current apps.
            ddlLink.Items.Clear();
            if (ddlLink.Items.Count == 0)
            {
                // The items show Name and carry ID as their value, which MakeLink passes to
                // getApp.
                ddlLink.DataSource = apps.Values;
                ddlLink.DataTextField = "Name";
                ddlLink.DataValueField = "ID";
                ddlLink.DataBind();
            }
            tbLink.Text = "default.aspx";
            ml.Show();
        }

        protected void MakeLink(object sender, EventArgs e)
        {
            if (String.IsNullOrEmpty(Sys.InternetUrl)) throw new Exception("请先设置系统的互联网访问地址！");
            string code = ddlLink.SelectedValue;
            FeishuApp fre = Sys.Feishu.getApp(code);
            if (fre == null) throw new Exception("未找到指定的飞书应用！");
            string link = tbLink.Text.Trim();
            if (Regex.IsMatch(link, @"^\w+\.aspx"))
            {
                link = Sys.InternetUrl + link;
                tbLink.Text = link;
            }
            if (!Util.IsFullUrl(link)) throw new Exception("请输入正确的完整链接地址！");
            if (!link.StartsWith(Sys.InternetUrl)) throw new Exception("请输入本系统中的链接地址！它应以系统的互联网访问地址开头。");
            // An address under login.aspx that carries "code=" is refused here.
            if (link.IndexOf(Sys.InternetUrl + "login.aspx", StringComparison.OrdinalIgnoreCase) == 0 && link.IndexOf("code=", StringComparison.OrdinalIgnoreCase) > 0)
                throw new Exception("该链接似乎是一个自动登录链接，不应该用于生成飞书免登录链接。前者为特定用户自动登录，后者为飞书用户自动登录。");
            Uri uri = new Uri(link);
            // The private-address check applies only when the host is not a DNS name, that is,
            // when it is an IP literal.
            if (uri.IsLoopback || (uri.HostNameType != UriHostNameType.Dns && Util.IsPrivateIp(uri.Host))) throw new Exception("必须输入外网可访问的链接地址！");

            // The target address is URL-encoded as redirect_uri, app_id is the app's AppID, and
            // state carries the local app ID (fre.ID).
            String mlink = String.Format("https://open.feishu.cn/open-apis/authen/v1/index?redirect_uri={0}&app_id={1}&state={2}", Server.UrlEncode(link),fre.AppID,fre.ID);
            divLink.Visible = true;
            divLink.InnerText = mlink;
            ml.Update();
        }



    }
}
