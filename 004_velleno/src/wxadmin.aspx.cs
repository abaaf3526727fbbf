/*
 * Admin page for the WeChat integration settings kept in Sys.Weixin: the list of accounts and
 * apps, the add/edit dialog, file-receiving options, the subscribe reply, exact and partial
 * keyword replies, and a generator for login links. Every change is written to Sys.Weixin and
 * persisted with Sys.Save, and the affected list is rebound and its update panel refreshed.
 * Client-side actions post back with an argument read from the form field named by
 * postEventArgumentID, which OperaApp and OperaReplies parse into a command and a key.
 * ViewState["CurAppID"] carries the app being edited from AddApp or OperaApp's edit to Save: null
 * means add, a key means update.
 */
using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

using velleno.Model;
using velleno;
using Senparc.Weixin;
using Senparc.Weixin.Work.AdvancedAPIs;
using Senparc.Weixin.MP;
using Senparc.Weixin.MP.AdvancedAPIs;
using Senparc.Weixin.Entities;
using System.Net;

namespace velleno {
  public class wxadmin : MyPage, System.Web.SessionState.IRequiresSessionState {
    protected global::System.Web.UI.ScriptManager s1;

    protected global::System.Web.UI.HtmlControls.HtmlTable apps;

    protected global::System.Web.UI.WebControls.Button btnOpera;

    protected global::System.Web.UI.WebControls.Button btnReplies;

    protected global::System.Web.UI.UpdatePanel upApps;

    protected global::System.Web.UI.WebControls.Button btnAdd;

    protected global::System.Web.UI.WebControls.TextBox tbSubscribe;

    protected global::System.Web.UI.WebControls.Button btnSubscribe;

    protected global::System.Web.UI.WebControls.PlaceHolder phStrict;

    protected global::System.Web.UI.UpdatePanel strict;

    protected global::System.Web.UI.WebControls.PlaceHolder phFuzzy;

    protected global::System.Web.UI.UpdatePanel fuzzy;

    protected global::System.Web.UI.WebControls.CheckBox cbMultiBind;

    protected global::System.Web.UI.WebControls.CheckBox cbAcceptFile;

    protected global::System.Web.UI.HtmlControls.HtmlAnchor aDir;

    protected global::System.Web.UI.UpdatePanel upDir;

    protected global::System.Web.UI.WebControls.Button btnSave;

    protected global::System.Web.UI.WebControls.Button btnMl;

    protected global::System.Web.UI.WebControls.TextBox tbName;

    protected global::System.Web.UI.WebControls.DropDownList ddlType;

    protected global::System.Web.UI.WebControls.TextBox tbCorpid;

    protected global::System.Web.UI.WebControls.TextBox tbID;

    protected global::System.Web.UI.WebControls.TextBox tbAccount;

    protected global::System.Web.UI.WebControls.TextBox tbSecret;

    protected global::System.Web.UI.WebControls.TextBox tbToken;

    protected global::System.Web.UI.WebControls.TextBox tbAesKey;

    /// <summary>
    /// Dialog for adding or editing an app; AddApp and the edit command show it, Save hides it.
    /// </summary>
    protected pop app;

    protected global::System.Web.UI.WebControls.DropDownList ddlLink;

    protected global::System.Web.UI.WebControls.TextBox tbLink;

    protected global::System.Web.UI.HtmlControls.HtmlGenericControl divLink;

    /// <summary>
    /// Dialog that builds login links; opened by ToMakeLink and filled by MakeLink.
    /// </summary>
    protected pop ml;

    protected global::System.Web.UI.WebControls.TextBox tbKey;

    protected global::System.Web.UI.WebControls.TextBox tbReply;

    /// <summary>
    /// Dialog for entering or editing one keyword reply.
    /// </summary>
    protected pop ar;

    protected global::System.Web.UI.HtmlControls.HtmlForm form1;

    protected void Page_Load(object sender, EventArgs e) {
      // Without administrator rights a postback is refused, and the first load shows only the
      // no-rights message without binding the lists.
      if (!ui.My.RolePower.SysAdmin) {
        if (IsPostBack) throw new Exception(ui.getNoRightMsg());
        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
        return;
      }
      if (!IsPostBack) {
        BindQyApps();
        BindReplies();
        tbSubscribe.Text = Sys.Weixin.SubscribeReply;
        cbAcceptFile.Checked = Sys.Weixin.AcceptFiles;
        cbMultiBind.Checked = Sys.Weixin.MultiBindable;
        Dir dir = Dirs.getDirById(Sys.Weixin.FileDirID);
        // When the configured file directory is gone, the directory with ID 0 is shown instead.
        if (dir == null) dir = Dirs.getDirById(0);
        // The chosen directory ID lives in this attribute; DirChanged replaces it and SaveOptions
        // reads it back.
        this.aDir.Attributes["dirid"] = dir.ID.ToString();
        this.aDir.InnerText = dir.DirName;
      }
      // Registered on every permitted request, first load and postback alike, so these buttons keep posting
      // back asynchronously inside their update panels.
      s1.RegisterAsyncPostBackControl(btnAdd);
      s1.RegisterAsyncPostBackControl(btnSave);
      s1.RegisterAsyncPostBackControl(btnSubscribe);
      s1.RegisterAsyncPostBackControl(btnMl);
      s1.RegisterAsyncPostBackControl(btnReplies);
    }

    protected void BindQyApps() {
      var apps = Sys.Weixin.QyApps;
      QyApp def = Sys.Weixin.getDefaultQyApp();
      String defId = def == null ? "" : def.ID;
      Boolean b = apps.Count > 0;
      this.apps.Visible = b;
      if (b) {
        while (this.apps.Rows.Count > 1) this.apps.Rows.RemoveAt(1);
        Int32 i = 1;
        foreach (var kv in apps) {
          var tr = new HtmlTableRow();
          tr.Attributes["ondblclick"] = "editApp(\"" + kv.Key + "\");";
          var td = new HtmlTableCell();
          td.InnerText = i.ToString();
          tr.Cells.Add(td);
          td = new HtmlTableCell();
          td.InnerHtml = "<a href='#' onclick='return editApp(\"" + kv.Key + "\");'>" + kv.Value.Name + "</a>";
          tr.Cells.Add(td);
          td = new HtmlTableCell();
          td.InnerText = kv.Value.ID;
          tr.Cells.Add(td);
          td = new HtmlTableCell();
          // The radio is checked when the dictionary key equals the default app's ID.
          td.InnerHtml = "<input type='radio' name='default' id='rb_" + kv.Key + "' onclick='setDefault(\"" + kv.Key + "\");'" + (kv.Key == defId ? " checked='checked'" : "") + "><label for='rb_" + kv.Key + "'>默认</label>";
          tr.Cells.Add(td);
          td = new HtmlTableCell();
          td.InnerHtml = "<i title='删除' onclick='delApp(\"" + kv.Key + "\")' class='del f0'></i>";
          tr.Cells.Add(td);
          this.apps.Rows.Add(tr);
          i++;
        }
      }
      // Refreshed even when the table is hidden, so deleting the last app also clears it on
      // screen.
      this.upApps.Update();
    }

    protected void AddApp(object sender, System.EventArgs e) {
      if (String.IsNullOrEmpty(Sys.InternetUrl)) throw new Exception("请先设置“系统互联网访问地址”!");
      // A null ID makes Save add a new app instead of updating one.
      this.ViewState["CurAppID"] = null;
      app.Title = "添加应用";
      ddlType.SelectedValue = ((int)WeixinAppType.Work).ToString();
      tbID.Text = "";
      tbAccount.Text = "";
      tbCorpid.Text = "";
      tbName.Text = "";
      tbSecret.Text = "";
      tbToken.Text = "";
      tbAesKey.Text = "";
      app.Show();
    }

    protected void Save(object sender, System.EventArgs e) {
      var name = tbName.Text.Trim();
      if (String.IsNullOrEmpty(name)) throw new Exception("必须输入应用名称！");
      var type = (WeixinAppType)Enum.Parse(typeof(WeixinAppType), ddlType.SelectedValue);
      var isQyWx = type == WeixinAppType.Work;
      // Stays -1 for non-Work apps, which have no agent ID.
      Int32 appId = -1;
      if (isQyWx) {
        if (!Int32.TryParse(tbID.Text.Trim(), out appId) || appId < 0) throw new Exception("必须输入正确的应用ID（可在企业微信应用设置页面查看）！");
      }
      var corpId = tbCorpid.Text.Trim();
      if (String.IsNullOrEmpty(corpId)) throw new Exception(isQyWx ? "必须输入CorpID！" : "必须输入AppID！");
      var account = tbAccount.Text.Trim();
      // Account is required only for non-Work apps; Work apps may leave it empty.
      if (!isQyWx && String.IsNullOrEmpty(account)) throw new Exception("必须输入Account！");
      var secret = tbSecret.Text.Trim();
      if (String.IsNullOrEmpty(secret)) throw new Exception(isQyWx ? "必须输入Secret！" : "必须输入AppSecret！");
      var token = tbToken.Text.Trim();
      if (String.IsNullOrEmpty(token)) throw new Exception("必须输入Token！");
      var aesKey = tbAesKey.Text.Trim();
      if (String.IsNullOrEmpty(aesKey)) throw new Exception("必须输入EncodingAESKey");
      var id = this.ViewState["CurAppID"] as String;
      // When no app is found for the stored ID, a new app is added; otherwise the found app is
      // changed in place before saving.
      var app = Sys.Weixin.getQyApp(id);
      if (app == null) {
        Sys.Weixin.AddQyApp(appId, account, name, corpId, secret, token, aesKey, type);
      } else {
        app.Type = type;
        app.AgentID = appId;
        app.Account = account;
        app.Name = name;
        app.Secret = secret;
        app.CorpID = corpId;
        app.Token = token;
        app.EncodingAESKey = aesKey;
      }
      // Saving any app also turns the integration on.
      Sys.Weixin.Enabled = true;
      Sys.Save();
      BindQyApps();
      this.app.Hide();
    }

    protected void DirChanged(object sender, System.EventArgs e) {
      String dirId = this.Request.Form[postEventArgumentID];
      // Int32.Parse throws when the argument is not a number.
      Dir dir = Dirs.getDirById(Int32.Parse(dirId));
      if (dir == null) throw new Exception("找不到该目录，可能已被删除。");
      // Only the display changes here; the directory is stored when SaveOptions runs.
      this.aDir.Attributes["dirid"] = dirId;
      this.aDir.InnerText = dir.DirName;
    }

    protected void SaveOptions(object sender, System.EventArgs e) {
      Sys.Weixin.AcceptFiles = this.cbAcceptFile.Checked;
      Sys.Weixin.MultiBindable = this.cbMultiBind.Checked;
      Sys.Weixin.FileDirID = Int32.Parse(this.aDir.Attributes["dirid"]);
      Sys.Save();
      ScriptManager.RegisterStartupScript(this, GetType(), "OptionsSaved", "ShowMsgPop('选项已保存！');", true);
    }

    protected void OperaApp(object sender, System.EventArgs e) {
      string value = this.Request.Form[postEventArgumentID];
      if (String.IsNullOrEmpty(value)) throw new Exception("参数错误！");
      // The argument is split at its first underscore, so "edit_ab_1" gives the operation "edit"
      // and the key "ab_1".
      int i = value.IndexOf('_');
      if (i < 0) throw new Exception("参数错误！");
      string opera = value.Substring(0, i);
      string key = value.Substring(i + 1);
      QyApp found = Sys.Weixin.getQyApp(key);
      if (found == null) throw new Exception("找不到该应用，可能已被删除。");
      switch (opera) {
        case "edit":
          ViewState["CurAppID"] = key;
          app.Title = "编辑应用";
          tbID.Text = found.AgentID.ToString();
          tbAccount.Text = found.Account;
          ddlType.SelectedValue = ((int)found.Type).ToString();
          tbName.Text = found.Name;
          tbCorpid.Text = found.CorpID;
          tbSecret.Text = found.Secret;
          tbToken.Text = found.Token;
          tbAesKey.Text = found.EncodingAESKey;
          app.Show();
          break;
        case "delete":
          Sys.Weixin.DelQyApp(key);
          Sys.Save();
          BindQyApps();
          break;
        case "default":
          Sys.Weixin.DefaultQyApp = key;
          Sys.Save();
          BindQyApps();
          ScriptManager.RegisterStartupScript(upApps, GetType(), "prompt", "ShowMsgPop('设置默认应用成功！');", true);
          break;
        default:
          throw new Exception("意外的操作参数：" + opera);
      }
    }

    protected void ToMakeLink(object sender, System.EventArgs e) {
      var apps = Sys.Weixin.QyApps;
      if (apps == null || apps.Count == 0) throw new Exception("请先添加微信应用！");
      // Rebound each time so the list matches the saved apps; a choice made earlier is kept when
      // that app still exists.
      var sel = ddlLink.SelectedValue;
      ddlLink.Items.Clear();
      ddlLink.DataSource = apps.Values;
      ddlLink.DataTextField = "Name";
      ddlLink.DataValueField = "ID";
      ddlLink.DataBind();
      var selItem = ddlLink.Items.FindByValue(sel);
      if (selItem != null) selItem.Selected = true;
      // The link box is reset to the default page each time the dialog opens.
      tbLink.Text = "default.aspx";
      ml.Show();
    }

    protected void MakeLink(object sender, System.EventArgs e) {
      if (String.IsNullOrEmpty(Sys.InternetUrl)) throw new Exception("请先设置系统的互联网访问地址！");
      var appId = ddlLink.SelectedValue;
      var app = Sys.Weixin.getQyApp(appId);
      if (app == null) throw new Exception("未找到指定的微信应用！");
      string link = this.tbLink.Text.Trim();
      // A bare page name such as default.aspx gets the internet address prepended, and the box
      // shows the full result.
      if (Regex.IsMatch(link, @"^\w+\.aspx")) {
        link = Sys.InternetUrl + link;
        this.tbLink.Text = link;
      }
      if (!Util.IsFullUrl(link)) throw new Exception("请输入正确的完整链接地址！");
      if (!link.StartsWith(Sys.InternetUrl)) throw new Exception("请输入本系统中的链接地址！它应以系统的互联网访问地址开头。");
      // A login.aspx link that carries code= is refused.
      if (link.IndexOf(Sys.InternetUrl + "login.aspx", StringComparison.OrdinalIgnoreCase) == 0 && link.IndexOf("code=", StringComparison.OrdinalIgnoreCase) > 0) throw new Exception("该链接似乎是一个自动登录链接，不应该用于生成微信免登录链接。前者为特定用户自动登录，后者为微信用户自动登录。");
      var uri = new Uri(link);
      // Loopback hosts, and non-DNS hosts that Util.IsPrivateIp reports as private, are refused
      // because the link must be reachable from outside.
      if (uri.IsLoopback || uri.HostNameType != UriHostNameType.Dns && Util.IsPrivateIp(uri.Host)) throw new Exception("必须输入外网可访问的链接地址！");
      // Work apps get an enterprise OAuth2 code URL with the corp ID and agent ID; other apps get
      // an snsapi_base authorization URL. Both pass the app ID as the state value.
      var url = app.Type == WeixinAppType.Work ? OAuth2Api.GetCode(app.CorpID, link, app.ID, app.AgentID.ToString()) : OAuthApi.GetAuthorizeUrl(app.CorpID, link, app.ID, OAuthScope.snsapi_base);
      divLink.Visible = true;
      divLink.InnerText = url;
      ml.Update();
    }

    protected void SaveSubscribeReply(object sender, System.EventArgs e) {
      Sys.Weixin.SubscribeReply = this.tbSubscribe.Text.Trim();
      Sys.Save();
      ScriptManager.RegisterStartupScript(this, GetType(), "SaveSubscribe", "ShowMsgPop('保存成功！');", true);
    }

    protected void OperaReplies(object sender, System.EventArgs e) {
      var value = this.Request.Form[postEventArgumentID];
      // Expects "command|argument"; empty parts are dropped, so "save|" yields one part and is
      // refused.
      var vs = value.Split(new Char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
      if (vs.Length != 2) throw new Exception("参数错误！");
      var cmd = vs[0];
      var arg = vs[1];
      if (cmd == "save") {
        var key = this.tbKey.Text.Trim();
        var value2 = this.tbReply.Text.Trim();
        if (String.IsNullOrEmpty(key)) throw new Exception("必须输入关键词！");
        if (key.Length > 30) throw new Exception("关键词不能超过30个字！");
        if (String.IsNullOrEmpty(value2)) throw new Exception("必须输入回复内容！");
        // 2047 UTF-8 bytes; a Chinese character takes 3 bytes, so the limit is about 2047 / 3 ≈
        // 682 characters, hence "about 680".
        if (Encoding.UTF8.GetByteCount(value2) > 2047) throw new Exception("回复内容太长，请删减至大约 680 个汉字！");
        // Any argument other than "Strict" stores the reply in the partial-match list.
        if (arg == "Strict") {
          if (Sys.Weixin.StrictReplies == null) {
            // The dictionaries ignore case, so "Hi" and "hi" are one keyword and saving either
            // overwrites the other.
            Sys.Weixin.StrictReplies = new Dictionary<String, String>(StringComparer.OrdinalIgnoreCase);
          }
          // Assigning by key adds a new keyword or replaces an existing reply.
          Sys.Weixin.StrictReplies[key] = value2;
        } else {
          if (Sys.Weixin.FuzzyReplies == null) {
            Sys.Weixin.FuzzyReplies = new Dictionary<String, String>(StringComparer.OrdinalIgnoreCase);
          }
          Sys.Weixin.FuzzyReplies[key] = value2;
        }
        Sys.Save();
        this.tbKey.Text = "";
        this.tbReply.Text = "";
        ar.Update();
        BindReplies();
      } else if (cmd == "editStrict") {
        // Keys arrive Base64-encoded, as makeRow wrote them into the row's key attribute.
        var key = Util.DecodeBase64(arg);
        String value2;
        // A missing list or keyword opens the dialog with an empty reply.
        if (Sys.Weixin.StrictReplies == null) value2 = "";
        else if (!Sys.Weixin.StrictReplies.TryGetValue(key, out value2)) value2 = "";
        this.tbKey.Text = key;
        this.tbReply.Text = value2;
        ar.Title = "编辑关键词回复|全匹配";
        ar.Show();
      } else if (cmd == "editFuzzy") {
        var key = Util.DecodeBase64(arg);
        String value2;
        if (Sys.Weixin.FuzzyReplies == null) value2 = "";
        else if (!Sys.Weixin.FuzzyReplies.TryGetValue(key, out value2)) value2 = "";
        this.tbKey.Text = key;
        this.tbReply.Text = value2;
        ar.Title = "编辑关键词回复|半匹配";
        ar.Show();
      } else if (cmd == "delStrict") {
        // Nothing is deleted or saved when the list does not exist yet.
        if (Sys.Weixin.StrictReplies == null) return;
        var key = Util.DecodeBase64(arg);
        Sys.Weixin.StrictReplies.Remove(key);
        Sys.Save();
        BindReplies();
      } else if (cmd == "delFuzzy") {
        if (Sys.Weixin.FuzzyReplies == null) return;
        var key = Util.DecodeBase64(arg);
        Sys.Weixin.FuzzyReplies.Remove(key);
        Sys.Save();
        BindReplies();
      } else throw new Exception("参数错误！");
    }

    protected void BindReplies() {
      // Both placeholders are cleared first so a rebind never duplicates rows.
      this.phStrict.Controls.Clear();
      if (Sys.Weixin.StrictReplies != null) {
        foreach (var kv in Sys.Weixin.StrictReplies) {
          phStrict.Controls.Add(makeRow(kv, MatchMode.Strict));
        }
      }
      this.phFuzzy.Controls.Clear();
      if (Sys.Weixin.FuzzyReplies != null) {
        foreach (var kv in Sys.Weixin.FuzzyReplies) {
          phFuzzy.Controls.Add(makeRow(kv, MatchMode.Fuzzy));
        }
      }
      this.strict.Update();
      this.fuzzy.Update();
    }

    /// <summary>
    /// Builds one table row for a keyword reply: the keyword as an edit link, the reply text, and a
    /// delete cell.
    /// </summary>
    private HtmlTableRow makeRow(KeyValuePair<String, String> item, MatchMode mode) {
      var tr = new HtmlTableRow();
      // Base64 lets any keyword text be stored in an attribute; OperaReplies decodes it.
      tr.Attributes["key"] = Util.EncodeBase64(item.Key);
      // The mode tells which list, exact or partial, the row belongs to.
      tr.Attributes["mode"] = mode.ToString();
      var td = new HtmlTableCell();
      var a = new HtmlAnchor();
      a.HRef = "###";
      a.Attributes["onclick"] = "editReply(this);";
      a.InnerText = item.Key;
      td.Controls.Add(a);
      tr.Controls.Add(td);
      td = new HtmlTableCell();
      td.InnerHtml = item.Value;
      td.Attributes["class"] = "ell";
      tr.Controls.Add(td);
      td = new HtmlTableCell();
      td.Attributes["class"] = "del f0 pointer";
      td.Attributes["onclick"] = "delReply(this)";
      tr.Controls.Add(td);
      return tr;
    }

    protected ProfileCommon Profile {
      get {
        return ((ProfileCommon)(this.Context.Profile));
      }
    }

    protected new global::ASP.global_asax ApplicationInstance {
      get {
        return ((global::ASP.global_asax)(this.Context.ApplicationInstance));
      }
    }
  }
}
