/*
 * Builds and handles a compose form that lets the current user send a notice through internal
 * messages, email, SMS, Weixin or Feishu. On the first load, Page_Load fills in recipients,
 * subject and body from the query string, the session or a forwarded message, and enables each
 * channel checkbox from system settings and the user's role powers. On the asynchronous send
 * postback, Send collects bare email and phone recipients, calls MakeExecutor to turn the
 * recipient controls into an Executor, and then either starts a workflow communication or checks
 * each chosen channel again before handing everything to Reminds.Send. Results reach the browser
 * as startup scripts registered on the update panel.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using velleno.Model;
using System.IO;
/// <summary>
/// 给用户发送信息
/// </summary>

namespace velleno
{
    public partial class send : MyPage
    {
        /// <summary>
        /// The prefill and channel enabling run only on the first request, but the async postback
        /// registration at the end runs on every request so btnSend keeps posting back through the
        /// update panel.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                RolePower power = ui.My.RolePower;
                this.tbUser.Text = Request["to"];
                //主题
                string subject = Request["subject"];
                if (!string.IsNullOrEmpty(subject))
                    this.tbSubject.Text = subject;
                // The generated default subject goes into an "auto" attribute, not into the text,
                // so the box stays empty unless a subject was passed in; Send builds its own
                // default subject when the box comes back empty.
                this.tbSubject.Attributes["auto"] = MakeSubject();
                //机构的级别设定
                StringCollection levels = Sys.WorkFlow.UnitLevels;
                // With no unit levels configured the level picker is hidden; otherwise the list is
                // bound, and its SelectedIndex later becomes DirectLevelMember.LevelIndex in
                // MakeExecutor.
                if (levels == null || levels.Count == 0)
                    spanLevels.Visible = false;
                else
                {
                    this.ddlLevels.DataSource = levels;
                    this.ddlLevels.DataBind();
                }
                //传入的是远程访问的附件数据
                string src = Request["src"];

                // In "doc" mode the body comes from Session["ForSend"], which holds either ready
                // HTML or a pair of temp file path and display name.
                if (src == "doc")
                {
                    //格式化之前选取的附件
                    object file = Session["ForSend"];
                    if (file is string)
                        this.ckContent.Text = file as string;
                    else if (file is KeyValuePair<string, string>)
                    {
                        KeyValuePair<string, string> kv = (KeyValuePair<string, string>)file;
                        string filePath = kv.Key;
                        // Image extensions become an inline img, and any other file becomes a
                        // link; both use only the file name, URL-encoded under Temp/. For example,
                        // a path ending in "a b.png" gives src "Temp/a+b.png", which Send later
                        // decodes back to "a b.png".
                        if (Regex.IsMatch(filePath, @"\.(gif|jpg|jpeg|png|bmp)$"))
                            this.ckContent.Text = "<p>&nbsp;</p><p><img src=\"Temp/" + HttpUtility.UrlEncode(Path.GetFileName(filePath)) + "\" /></p><p>&nbsp;</p>";
                        else
                            this.ckContent.Text = "<p>&nbsp;</p><p>&nbsp;</p><p style=\"border-top:1px #aaa dashed;padding-top:4px\">附件：<a href=\"Temp/" + HttpUtility.UrlEncode(Path.GetFileName(filePath)) + "\" target=\"_blank\">" + kv.Value + "</a></p>";
                    }
                    // In doc mode the editor is hidden and SMS cannot be picked; otherwise SMS
                    // needs the system switch, the user's send right and a configured account id.
                    this.ckContent.Style["visibility"] = "hidden";
                    this.cbSms.Enabled = false;
                }
                else
                    this.cbSms.Enabled = Sys.SmsSetting.Enabled && power.SmsPower.AllowSend && !string.IsNullOrEmpty(Sys.SmsSetting.UserID);
                // Weixin, Feishu and messages each need their system switch plus the user's send
                // right, while email needs only the right. These flags only shape the form; Send
                // checks every channel again on submit.
                this.cbWeixin.Enabled = Sys.Weixin.Enabled && power.WeixinPower.AllowSend;
                this.cbFeishu.Enabled = Sys.Feishu.Enabled && power.FeishuPower.AllowSend;
                this.cbMsg.Enabled = Sys.EnableMessage && power.MsgPower.AllowSend;
                this.cbMail.Enabled = power.MailPower.AllowSend;
                // A disabled message box is also unchecked, so its default checked state is not
                // left in place.
                if (!this.cbMsg.Enabled)
                    this.cbMsg.Checked = false;
                // way=weixin or way=feishu preselects that channel alone and clears the others;
                // any other value keeps the defaults.
                string way = Request["way"];
                if (way == "weixin")
                {
                    this.cbMsg.Checked = false;
                    this.cbWeixin.Checked = true;
                    this.cbFeishu.Checked = false;
                }
                else if (way == "feishu")
                {
                    this.cbMsg.Checked = false;
                    this.cbWeixin.Checked = false;
                    this.cbFeishu.Checked = true;
                }

                int forward;
                // A numeric forward id loads that message for the current user and replaces the
                // body with a quoted block: the encoded subject, the sender's display name and
                // short send time in the legend, the stored content, then any attachments. If the
                // message is null, the body is left as it was.
                if (int.TryParse(Request["forward"], out forward))
                {
                    Message msg = Messages.getMsg(ui.My.UserInfo, forward);
                    if (msg != null)
                    {
                        StringBuilder delay = new StringBuilder("<p>&nbsp;</p>");
                        delay.Append("<fieldset class='mtop_l'><legend>" + HttpUtility.HtmlEncode(msg.Subject) + "〔" + Users.getDisplayName(msg.Sender) + "〕<span class='reset gray i'>" + Time.getShortTimeText(msg.SendTime, false) + "</span></legend>");
                        delay.Append("<div class='padbox'>");
                        delay.Append(msg.Content);
                        if (msg.Files != null && msg.Files.Count > 0)
                        {
                            delay.AppendLine("<div class='reset mtop_n' style='border-top:1px #aaa dashed;padding-top:3px'><span class='attKey'>附件：</span>");
                            foreach (var kv in msg.Files)
                            {
                                // The icon name is the extension without its dot, so "report.PDF"
                                // asks for images/fileico/PDF.gif; onerror falls back to
                                // unknown.gif.
                                delay.Append("<img src='images/fileico/" + HttpUtility.HtmlEncode(Path.GetExtension(kv.Key).Trim(new char[] { '.' })) + ".gif' onerror=\"this.src='images/fileico/unknown.gif'\" class='fileico' />");
                                // Key and name are JavaScript-string-encoded and then HTML-encoded
                                // because they sit in a JS string inside an HTML attribute; a
                                // click calls down(key, name, "InfoAttach") and returns its
                                // result.
                                delay.Append("<a href='#' onclick='return down(\"" + HttpUtility.HtmlEncode(HttpUtility.JavaScriptStringEncode(kv.Key)) + "\",\"" + HttpUtility.HtmlEncode(HttpUtility.JavaScriptStringEncode(kv.Value)) + "\",\"InfoAttach\");'>" + HttpUtility.HtmlEncode(kv.Value) + "</a>　");
                            }
                            delay.Append("</div>");
                        }
                        delay.Append("</div></fieldset><p>&nbsp;</p>");
                        ckContent.Text = delay.ToString();
                    }
                }

                // Without a task, a notice appears when every channel is disabled. With a task,
                // the page acts as a workflow communication: the subject's tooltip and
                // double-click handler are removed, the user box gets its own hint, and the
                // channel choice is hidden.
                string task = Request["task"];
                if (string.IsNullOrEmpty(task))
                {
                    if (!this.cbSms.Enabled && !this.cbWeixin.Enabled && !this.cbFeishu.Enabled && !this.cbMsg.Enabled && !this.cbMail.Enabled)
                        ToShowMsg("当前不能发送任何类型的讯息！", PromptType.Info);
                }
                else
                {
                    this.tbSubject.ToolTip = null;
                    this.tbSubject.Attributes.Remove("ondblclick");
                    this.tbUser.ToolTip = "输入用户、以分号或逗号分隔。双击选择用户";
                    this.ways.Visible = false;
                }
            }
            //注册异步回发
            this.sm.RegisterAsyncPostBackControl(this.btnSend);
        }

        /// <summary>
        /// The subject has the form "来自 &lt;display name&gt; 的消息︱&lt;date in Time.CN_Date&gt;". It
        /// serves both as the hint attribute and as the fallback subject in Send.
        /// </summary>
        private string MakeSubject()
        {
            return "来自 " + Users.getDisplayName(ui.My.UserInfo) + " 的消息︱" + DateTime.Now.ToString(Time.CN_Date);
        }
        /// <summary>
        /// 发送
        /// </summary>
        protected void Send(object sender, EventArgs e)
        {
            // Multi mode is on when the posted event argument is exactly "true"; the
            // multi-recipient controls are then read, and no bare emails or phones are parsed from
            // tbUser.
            bool mutiMode = Request.Form[postEventArgumentID] == "true";

            StringCollection mailUsers = new StringCollection();
            StringCollection smsUsers = new StringCollection();
            if (!mutiMode)
            {
                //分析手机和邮箱
                string[] users = tbUser.Text.Trim().Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                if (cbMail.Checked)
                {
                    foreach (string email in users)
                        if (email.Contains("@") && !Users.ExistName(email, ""))
                            mailUsers.Add(email);
                }
                if (cbSms.Checked)
                {
                    // Phone entries follow the same rule: a valid mobile number that is not also a
                    // user name.
                    foreach (string m in users)
                        if (Util.RegexValidate(Util.ValidateType.MobilePhone, m, null, false) && !Users.ExistName(m, ""))
                            smsUsers.Add(m);
                }
            }
            //构造执行人
            Executor executor = MakeExecutor(mutiMode);
            string subject = tbSubject.Text.Trim();
            string body = ckContent.Text;

            //通讯讯息
            string workTask = Request["task"];
            // An empty body stops the send before any channel or workflow work.
            if (string.IsNullOrEmpty(body))
                throw new Exception("请输入内容！");

            // A task must parse to exactly three integers, "id,stepid,step"; any other count
            // throws. On success the communication starts, commStarted() is queued, and the method
            // returns without the channel checks or Reminds.Send.
            if (!string.IsNullOrEmpty((workTask)))
            {
                List<int> keys = Util.getInts(workTask, ',');
                if (keys.Count == 3)
                {
                    int id = keys[0];
                    int stepid = keys[1];
                    int step = keys[2];
                    step = wf.StartCommunicate(id, stepid, step, ui.My.UserInfo, executor, subject, body);
                    ScriptManager.RegisterStartupScript(this.up, this.GetType(), "commstarted", "commStarted();", true);
                }
                else
                    throw new Exception("参数错误！");
                return;
            }
            // The send counts as a batch when the mode is all-but-assigned, when any role, unit or
            // related-user rule is set, or when more than one explicit user is given. "a;b" gives
            // two users, so every checked channel then also needs AllowBatchSend.
            bool multi = (executor.ExecutorMode == ExecutorMode.AllButAssigned || (executor.Roles != null && executor.Roles.Count > 0) || (executor.Units != null && executor.Units.Count > 0)) || (executor.RelatedUser != RelatedUser.None);
            if (!multi)
                multi = (executor.Users != null && executor.Users.Count > 1);
            RolePower power = ui.My.RolePower;
            // Flags build up across channels in a fixed order: message, email, SMS, Weixin,
            // Feishu. The first failed check throws, so nothing is sent if any checked channel is
            // refused.
            NotifyWay way = NotifyWay.None;
            if (cbMsg.Checked)
            {
                if (!Sys.EnableMessage)
                    throw new Exception("系统未启用消息功能！");
                if (!power.MsgPower.AllowSend)
                    throw new Exception("您没有消息发送权限！");
                if (multi && !power.MsgPower.AllowBatchSend)
                    throw new Exception("您没有消息群发权限！");
                way |= NotifyWay.Message;
            }
            if (cbMail.Checked)
            {
                if (Sys.SmtpInfo == null || !Sys.SmtpInfo.IsValid)
                    throw new Exception("系统未设置有效的邮件发送服务器信息！");
                if (!power.MailPower.AllowSend)
                    throw new Exception("您没有邮件发送权限！");
                if (multi && !power.MailPower.AllowBatchSend)
                    throw new Exception("您没有邮件群发权限！");
                way |= NotifyWay.Email;
            }
            if (cbSms.Checked)
            {
                if (!Sys.SmsSetting.Enabled)
                    throw new Exception("系统未启用短信功能！");
                if (string.IsNullOrEmpty(Sys.SmsSetting.UserID))
                    throw new Exception("系统未设置有效的短信帐户！");
                if (!power.SmsPower.AllowSend)
                    throw new Exception("您没有短信发送权限！");
                if (multi && !power.SmsPower.AllowBatchSend)
                    throw new Exception("您没有短信群发权限！");
                way |= NotifyWay.Sms;
            }
            if (cbWeixin.Checked)
            {
                if (!Sys.Weixin.Enabled)
                    throw new Exception("系统未启用微信功能！");
                if (!power.WeixinPower.AllowSend)
                    throw new Exception("您没有微信发送权限！");
                if (multi && !power.WeixinPower.AllowBatchSend)
                    throw new Exception("您没有微信群发权限！");
                way |= NotifyWay.Weixin;
            }
            if (cbFeishu.Checked)//飞书
            {
                if (!Sys.Feishu.Enabled)
                    throw new Exception("系统未启用飞书功能！");
                if (!power.FeishuPower.AllowSend)
                    throw new Exception("您没有飞书消息发送权限！");
                if (multi && !power.FeishuPower.AllowBatchSend)
                    throw new Exception("您没有飞书群发权限！");
                way |= NotifyWay.Feishu;
            }
            // A default subject is filled in only when a channel other than SMS is checked; an
            // SMS-only send keeps an empty subject.
            if (string.IsNullOrEmpty(subject))
                if (cbMail.Checked || cbMsg.Checked || cbWeixin.Checked || cbFeishu.Checked)
                    subject = MakeSubject();
            //以下3个讯息方式不能发不可访问的URL和磁盘绝对路径
            if (cbMsg.Checked || cbWeixin.Checked || cbFeishu.Checked)
                body = Regex.Replace(body, @"\s(?<attr>(href|src))=[""'](?<url>Temp/[^\f\n\r\t\v\""]*\.\w+)[""']",
                    delegate (Match m)
                    {
                        string url = m.Groups["url"].Value;
                        // The URL is decoded, its slashes turned to backslashes and the result
                        // joined to AppPath; "Temp/a+b.png" becomes AppPath + "Temp\a b.png". The
                        // full-path comparison leaves the match unchanged when it resolves outside
                        // the Temp folder.
                        string file = Sys.AppPath + HttpUtility.UrlDecode(url).Replace("/", "\\");//"Temp/Pic.gif"
                        string tempDir = Path.GetFullPath(Sys.AppPath + "Temp\\");
                        if (!Path.GetFullPath(file).StartsWith(tempDir, StringComparison.OrdinalIgnoreCase))
                            return m.Value;
                        FileInfo f = new FileInfo(file);
                        // A missing file leaves the match as is. If the same file is linked twice,
                        // the first match moves it and the second finds nothing, so the second
                        // keeps its Temp/ URL.
                        if (!f.Exists) return m.Value;
                        // The file keeps its name under UserFiles\send, and the link becomes
                        // "UserFiles/send/<name>". FileInfo.MoveTo throws if that name already
                        // exists there, which ends the send.
                        string nfile = @"UserFiles\send\" + f.Name;
                        //移动到可用的文件夹
                        f.MoveTo(Sys.AppPath + nfile);
                        return m.Value.Replace(url, nfile.Replace("\\", "/"));
                    }, RegexOptions.IgnoreCase);

            string err;
            // Reminds.Send gets the channel flags, the executor and the bare email and phone
            // lists; the error text it returns goes through ui.ProcessMsgForJs into the
            // single-quoted argument of sent().
            Reminds.Send(way, executor, mailUsers, smsUsers, subject, body, out err);
            string js = "sent('" + ui.ProcessMsgForJs(err) + "');";
            ScriptManager.RegisterStartupScript(this.up, this.GetType(), "success", js, true);
        }
        /// <summary>
        /// 构造执行人
        /// </summary>
        private Executor MakeExecutor(bool mutiMode)
        {
            // In single mode every tbUser entry becomes an assigned user. In multi mode rbAll
            // picks AllButAssigned, otherwise Assigned, and users, roles, units and related
            // colleagues are filled only when their checkbox is on, so unchecked groups leave
            // those collections unset.
            Executor e = new Executor();
            string stmp;
            string[] tmps;
            if (!mutiMode)
            {
                stmp = tbUser.Text.Trim();
                tmps = stmp.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                e.ExecutorMode = ExecutorMode.Assigned;
                e.Users = new System.Collections.Specialized.StringCollection();
                foreach (string u in tmps)
                    e.Users.Add(u);
            }
            else
            {
                e.ExecutorMode = rbAll.Checked ? ExecutorMode.AllButAssigned : ExecutorMode.Assigned;
                if (cbUser.Checked)
                {
                    stmp = tbUsers.Text.Trim();
                    tmps = stmp.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                    e.Users = new System.Collections.Specialized.StringCollection();
                    foreach (string u in tmps)
                        e.Users.Add(u);
                }
                if (cbRole.Checked)
                {
                    stmp = tbRoles.Text.Trim();
                    tmps = stmp.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                    e.Roles = new StringCollection();
                    foreach (string r in tmps)
                        e.Roles.Add(r);
                }
                if (cbUnit.Checked)
                {
                    stmp = tbUnits.Text.Trim();
                    tmps = stmp.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                    e.Units = new List<int>();
                    // A unit entry may end in an id in half- or full-width brackets, optionally
                    // followed by a comma, so "财务部（12）" yields 12. Other entries are looked up by
                    // name through Users.getUnitId, non-numeric results are dropped, and duplicate
                    // ids are skipped.
                    Regex reg = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)");
                    foreach (string uname in tmps)
                    {
                        Match m = reg.Match(uname);
                        if (m.Success)
                        {
                            int uid = int.Parse(m.Groups["uid"].Value);
                            if (!e.Units.Contains(uid))
                                e.Units.Add(uid);
                        }
                        else
                        {
                            string uid = Users.getUnitId(uname);
                            int i;
                            if (int.TryParse(uid, out i) && !e.Units.Contains(i))
                                e.Units.Add(i);
                        }
                    }
                    UnitMemberType ument = UnitMemberType.None;
                    if (cbRector.Checked)
                        ument |= UnitMemberType.Rector;
                    if (cbDirectly.Checked)
                        ument |= UnitMemberType.Directly;
                    if (cbIndirect.Checked)
                        ument |= UnitMemberType.Indirectly;
                    // Choosing units without choosing which members of them to include throws.
                    if (ument == UnitMemberType.None)
                        throw new Exception("指定了机构，但未指定机构成员！");
                    e.MemberOfUnit = ument;
                }
                // Related colleagues combine the chosen relation flags. The level dropdown's index
                // and its rector or direct-member flags go into DirectLevelMember.
                if (cbRel.Checked)
                {
                    e.RelatedUser = RelatedUser.Other;
                    Colleague rc = Colleague.None;
                    if (cbLateral.Checked)
                        rc |= Colleague.Lateral;
                    if (cbSuperior.Checked)
                        rc |= Colleague.DirectSuperior;
                    if (cbDirectUnderling.Checked)
                        rc |= Colleague.DirectUnderling;
                    if (cbUnderling.Checked)
                        rc |= Colleague.Underling;
                    if (cbLevel.Checked)
                        rc |= Colleague.DirectLevelRelative;
                    e.RelatedColleague = rc;
                    e.DirectLevelMember.LevelIndex = this.ddlLevels.SelectedIndex;
                    UnitMemberType lm = UnitMemberType.None;
                    if (this.cbLevelRector.Checked)
                        lm |= UnitMemberType.Rector;
                    if (this.cbLevelDirectly.Checked)
                        lm |= UnitMemberType.Directly;
                    e.DirectLevelMember.Member = lm;
                }
            }

            // Exclusions apply in both modes. The starter box sets Other, and the fixed box adds
            // SpecifiedUser with its own user list, so both can hold together.
            e.Excluded = RelatedUser.None;
            if (cbStarter.Checked)
                e.Excluded = RelatedUser.Other;
            if (cbFixed.Checked)
            {
                e.Excluded |= RelatedUser.SpecifiedUser;
                stmp = tbNoUsers.Text.Trim();
                tmps = stmp.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                e.ExcludeAssigned = new StringCollection();
                foreach (string u in tmps)
                    e.ExcludeAssigned.Add(u);
            }
            return e;
        }
    }
}
