/*
 * Gives system administrators a page to manage the WeChat enterprise apps stored in Sys.Weixin:
 * add, edit, delete and choose the default. It also sets the file-receiving options and builds
 * OAuth links. Each change is written to the Sys.Weixin settings and persisted with Sys.Save, and
 * the app table is then rebuilt by BindQyApps inside the upApps update panel. Client script posts
 * row actions as "op_appId" and folder choices as a dir id through the event argument. The edit
 * popup shares one form for adding and editing, and the app id stored in ViewState selects between
 * the two.
 */
using System;
using System.Collections.Generic;
using velleno.Model;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace velleno.web
{
    public partial class wxadmin : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                if (!ui.UserContext.RolePower.SysAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                BindQyApps();
                cbAcceptFile.Checked = Sys.Weixin.AcceptFiles;
                // If the configured folder is not found, folder 0 is used instead. The chosen id
                // is kept in the anchor's dirid attribute, which SaveOptions reads back.
                Dir d = Dirs.getDirById(Sys.Weixin.FileDirID);
                if (d == null) d = Dirs.getDirById(0);
                aDir.Attributes["dirid"] = d.ID.ToString();
                aDir.InnerText = d.DirName;
            }
            // These controls are registered on every request so that their postbacks stay
            // asynchronous.
            s1.RegisterAsyncPostBackControl(btnAdd);
            s1.RegisterAsyncPostBackControl(btnSave);
            s1.RegisterAsyncPostBackControl(btnMl);
        }
        protected void BindQyApps()
        {
            Dictionary<string, QyApp> apps = Sys.Weixin.QyApps;
            QyApp defApp = Sys.Weixin.getDefaultQyApp();
            string defID = defApp != null ? defApp.ID : "";
            bool visible = apps.Count > 0;
            this.apps.Visible = visible;
            if (visible)
            {
                // Every row after index 0 is removed, leaving only the header row, so that
                // rebinding after a save or delete does not duplicate rows.
                while (this.apps.Rows.Count > 1)
                {
                    this.apps.Rows.RemoveAt(1);
                }
                int i = 1;
                foreach (KeyValuePair<string, QyApp> kvp in apps)
                {
                    HtmlTableRow row = new HtmlTableRow();
                    // Each row's script calls carry the dictionary key. OperaApp later receives
                    // that key as the appId part of its argument.
                    row.Attributes["ondblclick"] = "editApp(\"" + kvp.Key + "\");";
                    HtmlTableCell htc = new HtmlTableCell();
                    htc.InnerText = i.ToString();
                    row.Cells.Add(htc);
                    htc = new HtmlTableCell();
                    htc.InnerHtml = "<a href='#' onclick='return editApp(\"" + kvp.Key + "\");'>" + kvp.Value.Name + "</a>";
                    row.Cells.Add(htc);
                    htc = new HtmlTableCell();
                    htc.InnerText = kvp.Value.ID;
                    row.Cells.Add(htc);
                    htc = new HtmlTableCell();
                    // The radio button for the app whose key equals the default app's ID is
                    // rendered checked. When there is no default, defID is "" and no radio is
                    // checked.
                    htc.InnerHtml = "<input type='radio' name='default' id='rb_" + kvp.Key +
                        "' onclick='setDefault(\"" + kvp.Key + "\");'" +
                        (kvp.Key == defID ? " checked='checked')" : "") +
                        "><label for='rb_" + kvp.Key + "'>默认</label>";
                    row.Cells.Add(htc);
                    htc = new HtmlTableCell();
                    htc.InnerHtml = "<img title='编辑' onclick='editApp(\"" + kvp.Key + "\");' src='images/edit.gif' />";
                    row.Cells.Add(htc);
                    htc = new HtmlTableCell();
                    htc.InnerHtml = "<img title='删除' onclick='delApp(\"" + kvp.Key + "\")' src='images/del.gif' />";
                    row.Cells.Add(htc);
                    this.apps.Rows.Add(row);
                    ++i;
                }
            }
            // The panel is refreshed even when the table is hidden, so deleting the last app also
            // clears its rows from the client.
            upApps.Update();
        }
        protected void AddApp(object sender, EventArgs e)
        {
            // Clearing CurAppID makes Save take the add path for the next submit from the popup.
            ViewState["CurAppID"] = null;
            app.Title = "添加应用";
            tbID.Text = "";
            tbCorpid.Text = "";
            tbName.Text = "";
            tbSecret.Text = "";
            tbToken.Text = "";
            tbAesKey.Text = "";
            app.Show();
        }
        protected void Save(object sender, EventArgs e)
        {
            string n = tbName.Text.Trim();
            if (string.IsNullOrEmpty(n)) throw new Exception("必须输入应用名称！");
            int agentId;
            // The agent id must parse as an int of 0 or more. Input such as "-1" or "abc" aborts
            // the save with an exception.
            if (!int.TryParse(tbID.Text.Trim(), out agentId) || agentId < 0)
                throw new Exception("必须输入正确的应用ID（可在微信企业号应用设置页面查看）！");
            string corpId = tbCorpid.Text.Trim();
            if (string.IsNullOrEmpty(corpId)) throw new Exception("必须输入CorpID！");
            string secret = tbSecret.Text.Trim();
            if (string.IsNullOrEmpty(secret)) throw new Exception("必须输入Secret！");
            string token = tbToken.Text.Trim();
            if (string.IsNullOrEmpty(token)) throw new Exception("必须输入Token！");
            string aesKey = tbAesKey.Text.Trim();
            if (string.IsNullOrEmpty(aesKey)) throw new Exception("必须输入EncodingAESKey");
            string appId = ViewState["CurAppID"] as string;
            QyApp qa = Sys.Weixin.getQyApp(appId);
            // If getQyApp returns null for the stored id, a new app is added. Otherwise the
            // existing app object is updated in place.
            if (qa == null)
            {
                Sys.Weixin.AddQyApp(agentId, n, corpId, secret, token, aesKey);
            }
            else
            {
                qa.AgentID = agentId;
                qa.Name = n;
                qa.Secret = secret;
                qa.CorpID = corpId;
                qa.Token = token;
                qa.EncodingAESKey = aesKey;
            }
            // Saving any app also switches WeChat support on before the settings are persisted.
            Sys.Weixin.Enabled = true;
            Sys.Save();
            BindQyApps();
            app.Hide();
        }
        protected void DirChanged(object sender, EventArgs e)
        {
            // The event argument is the chosen dir id. A non-numeric value makes int.Parse throw.
            string dirID = Request.Form[postEventArgumentID];
            Dir d = Dirs.getDirById(int.Parse(dirID));
            aDir.Attributes["dirid"] = dirID;
            aDir.InnerText = d.DirName;
        }
        protected void SaveOptions(object sender, EventArgs e)
        {
            Sys.Weixin.AcceptFiles = cbAcceptFile.Checked;
            Sys.Weixin.FileDirID = int.Parse(aDir.Attributes["dirid"]);
            Sys.Save();
            ScriptManager.RegisterStartupScript(this, GetType(), "OptionsSaved", "ShowMsgPop('选项已保存！');", true);
        }
        protected void OperaApp(object sender, EventArgs e)
        {
            // The argument has the form op_appId and is split at the first underscore. For
            // example, "delete_a_b" gives op "delete" and appId "a_b".
            string args = Request.Form[postEventArgumentID];
            if (string.IsNullOrEmpty(args)) throw new Exception("参数错误！");
            int p = args.IndexOf('_');
            if (p < 0) throw new Exception("参数错误！");
            string op = args.Substring(0, p);
            string appId = args.Substring(p + 1);
            QyApp qa = Sys.Weixin.getQyApp(appId);
            // The app is looked up before the switch, so every operation, even delete, fails with
            // a message if the app is already gone.
            if (qa == null) throw new Exception("找不到该应用，可能已被删除。");
            switch (op)
            {
                case "edit":
                    // Storing the id makes the next Save update this app instead of adding a new
                    // one.
                    ViewState["CurAppID"] = appId;
                    app.Title = "编辑应用";
                    tbID.Text = qa.AgentID.ToString();
                    tbName.Text = qa.Name;
                    tbCorpid.Text = qa.CorpID;
                    tbSecret.Text = qa.Secret;
                    tbToken.Text = qa.Token;
                    tbAesKey.Text = qa.EncodingAESKey;
                    app.Show();
                    break;
                case "delete":
                    Sys.Weixin.DelQyApp(appId);
                    Sys.Save();
                    BindQyApps();
                    break;
                case "default":
                    Sys.Weixin.DefaultQyApp = appId;
                    Sys.Save();
                    BindQyApps();
                    ScriptManager.RegisterStartupScript(upApps, GetType(), "prompt", "ShowMsgPop('设置默认应用成功！');", true);
                    break;
                default:
                    throw new Exception("意外的操作参数：" + op);
            }
        }
        protected void ToMakeLink(object sender, EventArgs e)
        {
            Dictionary<string, Model.QyApp> apps = Sys.Weixin.QyApps;
            if (apps == null || apps.Count == 0) throw new Exception("请先添加微信应用！");
            // The link list is bound only while it is empty, so later opens of the popup reuse the
            // items from the first bind.
            if (ddlLink.Items.Count == 0)
            {
                this.ddlLink.DataSource = apps.Values;
                this.ddlLink.DataTextField = "Name";
                this.ddlLink.DataValueField = "ID";
                this.ddlLink.DataBind();
            }
            ml.Show();
        }
        protected void MakeLink(object sender, EventArgs e)
        {
            string appId = ddlLink.SelectedValue;
            QyApp qa = Sys.Weixin.getQyApp(appId);
            if (qa == null) throw new Exception("未找到指定的微信应用！");
            string link = tbLink.Text.Trim();
            if (!Util.IsFullUrl(link)) throw new Exception("请输入正确的完整链接地址！");
            System.Uri u = new Uri(link);
            // A link is accepted only if it is not loopback and its host is either a DNS name or
            // an IP address that Util.IsPrivateIp does not flag.
            bool visitable = !u.IsLoopback && (u.HostNameType == UriHostNameType.Dns || !Util.IsPrivateIp(u.Host));
            if (!visitable) throw new Exception("必须输入外网可访问的链接地址！");
            // The link and the app's CorpID and ID go to OAuth2Api.GetCode, and the returned
            // string is shown as text in divLink.
            string r = Senparc.Weixin.QY.AdvancedAPIs.OAuth2Api.GetCode(qa.CorpID, link, qa.ID, "code", "snsapi_base");
            divLink.Visible = true;
            divLink.InnerText = r;
            ml.Update();
        }
    }
}
