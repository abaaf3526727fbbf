/*
 * Runs the page that sends e-mail to entered addresses or to picked members of the ASP.NET
 * membership store. On the first request, Page_Load checks the role's mail rights and decides
 * whether to show the paged user picker, which UpdateUsers fills. It then calls InitMailBox to
 * prefill recipient and subject from the query string. SendMail counts the recipients and enforces
 * the batch right. It sends at most nine recipients at once through MailTask and queues larger
 * sets, then swaps the input area for the result text; the continue button swaps it back.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Security;
using System.Collections.Specialized;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    public partial class mail : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // The setup runs only on the first GET; on postbacks, control state already holds the
            // picker items and text values.
            if (!IsPostBack)
            {
                //判断权限
                MailPower mp = ui.My.RolePower.MailPower;
                if (!mp.AllowSend) ToShowMsg("您没有发送邮件的权限！", PromptType.Alert);
                // Users who are neither system admins nor allowed batch sending get only a
                // full-width address box with no user picker.
                if (!ui.My.RolePower.SysAdmin && !mp.AllowBatchSend)
                {
                    addrs.ToolTip = "输入收件人邮箱地址";
                    addrs.Width = new Unit("98%");
                    ddlUsers.Visible = false;
                }
                else
                {
                    ddlUsers.Attributes["onchange"] = "updateUserList();";
                    // Called with nulls to build the first page of the picker; the dropdown's
                    // client onchange script drives later pages.
                    UpdateUsers(null, null);
                }
                InitMailBox();
            }
        }

        /// <summary>
        /// Dropdown values mix four kinds: an e-mail address per user, a page index on the
        /// next/previous items, the "[AllUsers]" token and the empty placeholder.
        /// </summary>
        protected void UpdateUsers(object sender, EventArgs e)
        {
            int startIndex = 0; int pageSize = 50;
            // A numeric selection is a page index, passed to Membership.GetAllUsers as its
            // zero-based pageIndex; anything else reloads page 0.
            if (Util.IsNumeric(ddlUsers.SelectedValue)) startIndex = int.Parse(ddlUsers.SelectedValue);
            int totalRecords;
            MembershipUserCollection users = Membership.GetAllUsers(startIndex, pageSize, out totalRecords);
            int pageCount = ui.getPageCount(totalRecords, pageSize);
            ddlUsers.Items.Clear();
            foreach (MembershipUser user in users) ddlUsers.Items.Add(new ListItem(Users.getDisplayName(user.UserName), user.Email));
            // Say getPageCount gives 3: page 1 gets next (value 2) and previous (value 0), page 0
            // only next, page 2 only previous.
            if (pageCount > 1)
            {
                if (startIndex < (pageCount - 1))
                {
                    ListItem next = new ListItem("下一页>", (startIndex + 1).ToString());
                    next.Attributes["class"] = "special";
                    ddlUsers.Items.Add(next);
                }
                if (startIndex > 0)
                {
                    ListItem prev = new ListItem("<上一页", (startIndex - 1).ToString());
                    prev.Attributes["class"] = "special";
                    ddlUsers.Items.Add(prev);
                }
            }
            // The all-users entry is offered only on the first page; the placeholder is inserted
            // after it, so it always ends up first.
            if (startIndex == 0)
            {
                ListItem all = new ListItem("[全部用户]", "[AllUsers]");
                all.Attributes["class"] = "special";
                ddlUsers.Items.Insert(0, all);
            }
            ddlUsers.Items.Insert(0, new ListItem("- 选择 -", ""));
        }

        protected void InitMailBox()
        {
            // Without valid SMTP settings, the send box and buttons are hidden and no prefill
            // happens.
            if (!Sys.SmtpInfo.IsValid)
            {
                divMsg.InnerHtml = "系统中尚未设置有效的邮件服务器信息！";
                divMsg.Attributes["class"] = "msgarea";
                ui.SetVisible(false, sendBox, btnArea);
                return;
            }
            addrs.Attributes["onkeyup"] = "setBox(this);";
            String to = Request["to"];
            if (!IsPostBack && !String.IsNullOrEmpty(to))
            {
                // A "to" value that is not an address is taken as a user name and replaced by that
                // member's e-mail if the user exists.
                if (Util.RegexValidate(Util.ValidateType.Email, to, null, true))
                    addrs.Text = to;
                else
                {
                    MembershipUser user = Membership.GetUser(to);
                    if (user != null) addrs.Text = user.Email;
                }
            }
            if (!String.IsNullOrEmpty(Request["subject"])) tbSubject.Text = Request["subject"];
            // Puts a ready subject, with the sender's display name and today's date, into a custom
            // "auto" attribute; the subject text itself is not changed.
            tbSubject.Attributes["auto"] = "来自 " + Users.getDisplayName(ui.My.UserInfo) + " 的邮件︱" + DateTime.Now.ToString(Time.CN_Date);
        }

        protected void MakeEditor(object sender, EventArgs e)
        {
            // Registered on the update panel so InitEditor runs in the browser after the partial
            // postback.
            ScriptManager.RegisterStartupScript(up, this.GetType(), "toMakeEditor", "InitEditor();", true);
        }

        protected void SendMail(object sender, EventArgs e)
        {
            if (sender == btnContinue)
            {
                divMsg.Attributes["class"] = "hide";
                sendBox.Attributes.Remove("class");
                btnArea.Attributes.Remove("class");
                resultArea.Visible = false;
                // A fresh GUID key makes the script register on every continue click rather than
                // once per page.
                ScriptManager.RegisterStartupScript(up, this.GetType(), Guid.NewGuid().ToString(), "setBox($f('addrs'));", true);
                return;
            }
            String result; Boolean sent;
            try
            {
                String rcpt = addrs.Text.Trim();
                object receivers;
                int receiverCount;
                // The "[AllUsers]" token becomes a StringCollection of every member's e-mail;
                // otherwise the raw text is passed on as one string.
                if (rcpt.Equals("[AllUsers]", StringComparison.OrdinalIgnoreCase))
                {
                    StringCollection clc = new StringCollection();
                    MembershipUserCollection users = Membership.GetAllUsers();
                    foreach (MembershipUser user in users) clc.Add(user.Email);
                    receivers = clc;
                    receiverCount = clc.Count;
                }
                else
                {
                    receivers = rcpt;
                    receiverCount = rcpt.Split('@').Length - 1;
                }
                velleno.Model.MailPower mp = ui.My.RolePower.MailPower;
                if (receiverCount > 1 && !mp.AllowBatchSend)
                    throw new Exception("您没有权限群发邮件，一次只能发送一个邮件地址！");

                String subject = tbSubject.Text.Trim();
                String content = ckContent.Text;
                if (String.IsNullOrEmpty(subject)) subject = "[无主题]";
                MembershipUser cur = Membership.GetUser();
                String byEmail = (cur == null) ? null : cur.Email;
                // Ten or more recipients go to the queue and are reported through a message
                // notification; up to nine are sent now, and MailTask's returned text is shown.
                if (receiverCount > 9) //邮件数量大时，比如群发或批量发送，则使用异步方式发送
                {
                    MailTask.AsynSend(receivers, content, subject, ui.My.UserInfo.UserName, false, byEmail, NotifyWay.Message);
                    result = "邮件已进入发送队列，发送完成后你会得到消息通知。";
                }
                else
                {
                    MailTask task = new MailTask(receivers, content, subject, ui.My.UserInfo.UserName, byEmail, false, false);
                    result = task.SendMail(out sent);
                }
            }
            catch (Exception ex)
            {
                result = ex.Message;
            }
            // Reached on success and on error alike: the form is hidden and the result area is
            // shown until the continue button restores them.
            sendBox.Attributes["class"] = "hide";
            btnArea.Attributes["class"] = "hide";
            resultMsg.InnerText = result;
            resultArea.Visible = true;
        }
    }
}
