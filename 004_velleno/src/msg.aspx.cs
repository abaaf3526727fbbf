/*
 * Builds and sends an internal message from a web form, with optional forwarding of an earlier
 * message and file attachments. On first load, Page_Load checks the message and send permissions,
 * and hides the multi-recipient controls for users who lack batch-send rights. It also prefills
 * the subject, the recipient and any forwarded content from the query string. On send, SendMsg
 * reads the postback argument, which has the form "flag:attachments". It builds the recipient set
 * through makeExecutor, sends the message through Messages.SendMsg, and then moves each attachment
 * from Temp into InfoAttach, confining both paths with getPathInside.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno;
using velleno.Model;
using System.Text.RegularExpressions;
using System.Text;
using System.IO;
using System.Collections.Specialized;

namespace velleno
{
    public partial class msg : MyPage, IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // The two permission prompts below only call ToShowMsg; the rest of the setup
                // still follows in this method.
                if (!Sys.EnableMessage)
                    ToShowMsg("系统当前已禁用消息功能！", PromptType.Alert);

                MsgPower mp = ui.My.RolePower.MsgPower;
                if (!mp.AllowSend)
                    ToShowMsg("您没有发送消息的权限！", PromptType.Alert);

                // Only system admins or roles with batch-send right get the multi-recipient,
                // more-options and exclusion controls; others keep a single recipient box, and its
                // "chars" attribute is removed.
                bool blnParterMode = ui.My.RolePower.SysAdmin || mp.AllowBatchSend;
                if (!blnParterMode)
                {
                    ui.SetVisible(blnParterMode, mutiUser, tdMore, exclude);
                    tbUser.Attributes.Remove("chars");
                    tbUser.ToolTip = "双击弹出用户选择窗口。";
                }
                // A "to" query value prefills the recipient box with that user's display name.
                string to = Request["to"];
                if(!string.IsNullOrEmpty(to))
                    tbUser.Text = Users.getDisplayName(to);

                // Without configured unit levels, the level selector is hidden; otherwise its
                // items come from UnitLevels, so the SelectedIndex later read in makeExecutor
                // indexes this collection.
                StringCollection uls = Sys.WorkFlow.UnitLevels;
                if (uls == null || uls.Count == 0)
                    spanLevels.Visible = false;
                else
                {
                    ddlLevels.DataSource = uls;
                    ddlLevels.DataBind();
                }

                if(!string.IsNullOrEmpty(Request["subject"]))
                    tbSubject.Text = Request["subject"];
                // Stores a default subject of the sender's display name plus today's date as an
                // attribute on the subject box.
                tbSubject.Attributes["auto"] = "来自 " + Users.getDisplayName(ui.My.UserInfo)
                    + " 的消息︱" + DateTime.Now.ToString(Time.CN_Date);

                //转发消息
                int old;
                // A numeric "forward" value loads that message for the current user; a missing or
                // non-numeric value, or a null result, leaves the form blank.
                if (int.TryParse(Request["forward"], out old))
                {
                    Message msg = Messages.getMsg(ui.My.UserInfo, old);
                    if (msg != null)
                    {
                        // Wraps the forwarded content in a fieldset whose legend shows sender,
                        // subject and short send time, with empty paragraphs around it for typing.
                        StringBuilder sb = new StringBuilder("<p>&nbsp;</p>");
                        sb.Append("<fieldset class='mtop_l'><legend>" + Users.getDisplayName(msg.Sender)
                            + "：" + msg.Subject + " <span class='gray i'>" + Time.getShortTimeText(msg.SendTime, false)
                            + "</span></legend>");
                        sb.Append("<div class='padbox'>");
                        sb.Append(msg.Content);
                        sb.Append("</div></fieldset><p>&nbsp;</p>");
                        ckContent.Text = sb.ToString();
                        //附件
                        if(msg.Files!=null && msg.Files.Count > 0)
                        {
                            // Rebuilds attachments as "value#key|value#key", the same layout that
                            // SendMsg splits back into msg.Files.
                            string str = "";
                            foreach (KeyValuePair<string, string> pair in msg.Files)
                                str += pair.Value + "#" + pair.Key + "|";
                            ui.InitUploader(uploader, str.TrimEnd(new char[] { '|' }), false, false, false);
                            uploader.Attributes["class"] = "filer file small";
                        }
                    }
                }

                //获取可上传的文件类型
                ScriptManager.RegisterStartupScript(this, GetType(), "regExt", "window.extFile='" + Comm.getUploadAllowedExts(false, true) + "';", true);
            }
            // Sits outside the IsPostBack block so btnSend is registered as an async postback on
            // every request, not only the first.
            sm.RegisterAsyncPostBackControl(btnSend);
        }

        /// <summary>
        /// 发送消息
        /// </summary>
        protected void SendMsg(object sender, EventArgs e)
        {
            // Subject and content are both trimmed and must be non-empty, or an exception is
            // thrown before any recipients or files are handled.
            Message msg = new Message();
            msg.Subject = tbSubject.Text.Trim();
            if (string.IsNullOrEmpty(msg.Subject))
                throw new Exception("必须输入消息主题！");
            msg.Sender = Util.getUserName();
            msg.SendTime = DateTime.Now;

            msg.Content = ckContent.Text.Trim();
            if (string.IsNullOrEmpty(msg.Content))
                throw new Exception("必须输入消息内容！");

            //解析附件
            string str = Request.Form[postEventArgumentID];
            // The part after the first colon holds the attachment list, e.g.
            // "true:a.doc#k1|b.pdf#k2" gives "a.doc#k1|b.pdf#k2"; with no colon IndexOf is -1 and
            // the whole string is kept.
            string data = str.Substring(str.IndexOf(":") + 1);
            if (!string.IsNullOrEmpty(data))
            {
                msg.Files = new Dictionary<string, string>();
                string[] plist = data.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                foreach (string x in plist)
                {
                    // Each entry must split into exactly two parts on '#'; the second becomes the
                    // dictionary key (the file name moved later) and the first the value. Other
                    // entries are skipped, and Dictionary.Add throws on a repeated key.
                    string[] f = x.Split(new char[] { '#' });
                    if (f.Length == 2)
                        msg.Files.Add(f[1], f[0]);
                }
            }
            
            // The "true:" prefix selects multi-recipient mode in makeExecutor.
            Executor actors = makeExecutor(str.StartsWith("true:"));

            Messages.SendMsg(msg, actors);

            // Files move only after Messages.SendMsg returns, so if sending throws, the
            // attachments stay in Temp.
            if (msg.Files != null)
            {
                foreach (KeyValuePair<string, string> pair in msg.Files)
                {
                    string src = getPathInside(Sys.AppPath + "Temp\\", pair.Key);
                    string dest = getPathInside(Sys.AppPath + "InfoAttach\\" + Sys.DatabaseType + "\\", pair.Key);
                    // Keys that resolve outside Temp or outside the InfoAttach database folder are
                    // skipped; a source file that does not exist is skipped too.
                    if (src == null || dest == null)
                        continue;
                    FileInfo fi = new FileInfo(src);
                    if(fi.Exists)
                        fi.MoveTo(dest);
                }
            }

            // On success, sent() is queued as client script through the update panel.
            ScriptManager.RegisterStartupScript(up, GetType(), "success", "sent();", true);
        }

        /// <summary>
        /// 返回文件在指定目录下的完整路径，不在该目录下时返回 null
        /// </summary>
        private static string getPathInside(string baseDir, string name)
        {
            // Appending the separator makes the prefix test exact: root "C:\app\Temp\" does not
            // match "C:\app\Temp2\x".
            string root = Path.GetFullPath(baseDir);
            if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()))
                root += Path.DirectorySeparatorChar;
            // Example: name "x.doc" resolves to "C:\app\Temp\x.doc" and is returned;
            // "..\web.config" resolves to "C:\app\web.config", fails the prefix test and gives
            // null.
            string full = Path.GetFullPath(Path.Combine(root, name));
            return full.StartsWith(root, StringComparison.OrdinalIgnoreCase) ? full : null;
        }


        /// <summary>
        /// 从form表单中解析执行者
        /// </summary>
        private Executor makeExecutor(bool mutiMode)
        {
            Executor actors = new Executor();

            string str;
            string[] strs;
            // Single mode takes every name in tbUser as an Assigned user.
            if (!mutiMode)
            {
                str = tbUser.Text.Trim();
                strs = str.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                // Repeats the Page_Load right check here, because hiding controls does not limit
                // the text that is posted.
                bool blnAllowSendMutiUsers = ui.My.RolePower.SysAdmin || ui.My.RolePower.MsgPower.AllowBatchSend;
                if (!blnAllowSendMutiUsers && strs.Length > 1)
                    throw new Exception("您没有群发权限，不能同时给多人发送消息！");

                actors.ExecutorMode = ExecutorMode.Assigned;
                actors.Users = new StringCollection();
                foreach (string x in strs)
                    actors.Users.Add(x);
            }
            else
            {
                // In multi mode, each ticked category fills its own list; unticked ones leave
                // Users, Roles or Units null.
                if (!ui.My.RolePower.SysAdmin && !ui.My.RolePower.MsgPower.AllowBatchSend)
                    throw new Exception("您没有群发权限，不能同时给多人发送消息！");
                actors.ExecutorMode = rbAll.Checked ? ExecutorMode.AllButAssigned : ExecutorMode.Assigned;
                if (cbUser.Checked)
                {
                    str = tbUsers.Text.Trim();
                    strs = str.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                    actors.Users = new StringCollection();
                    foreach (string x in strs)
                        actors.Users.Add(x);
                }
                if (cbRole.Checked)
                {
                    str = tbRoles.Text.Trim();
                    strs = str.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                    actors.Roles = new StringCollection();
                    foreach (string x in strs)
                        actors.Roles.Add(x);
                }
                if (cbUnit.Checked)
                {
                    str = tbUnits.Text.Trim();
                    strs = str.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                    actors.Units = new List<int>();
                    // Matches a unit id in ASCII or full-width parentheses at the end of an entry,
                    // e.g. "财务（7）" gives 7. Entries without an id are looked up by name,
                    // non-numeric results are dropped, and duplicate ids are added once.
                    Regex regex = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)");
                    Match m;
                    int uid;
                    string suid;
                    foreach (string x in strs)
                    {
                        m = regex.Match(x);
                        if (m.Success)
                        {
                            uid = int.Parse(m.Groups["uid"].Value);
                            if (!actors.Units.Contains(uid)) actors.Units.Add(uid);
                        }
                        else
                        {
                            suid = Users.getUnitId(x);
                            if (int.TryParse(suid, out uid) && !actors.Units.Contains(uid))
                                actors.Units.Add(uid);
                        }
                    }

                    // Member-type flags are OR-ed together, and choosing units with no member type
                    // throws.
                    UnitMemberType umt = UnitMemberType.None;
                    if (cbRector.Checked) umt = umt | UnitMemberType.Rector;
                    if (cbDirectly.Checked) umt = umt | UnitMemberType.Directly;
                    if (cbIndirect.Checked) umt = umt | UnitMemberType.Indirectly;
                    if (umt == UnitMemberType.None)
                        throw new Exception("指定了机构，但未指定机构成员！");
                    actors.MemberOfUnit = umt;
                }

                if (cbRel.Checked)
                {
                    // Relatives are resolved from the creator; colleague flags are combined the
                    // same way, and the level option uses the dropdown position and its own
                    // rector/direct flags.
                    actors.RelatedUser = RelatedUser.Creator;
                    Colleague c = Colleague.None;
                    if (cbLateral.Checked) c = c | Colleague.Lateral;
                    if (cbSuperior.Checked) c = c | Colleague.DirectSuperior;
                    if (cbDirectUnderling.Checked) c = c | Colleague.DirectUnderling;
                    if (cbUnderling.Checked) c = c | Colleague.Underling;
                    if (cbLevel.Checked) c = c | Colleague.DirectLevelRelative;
                    actors.RelatedColleague = c;
                    actors.DirectLevelMember.LevelIndex = ddlLevels.SelectedIndex;
                    UnitMemberType umt = UnitMemberType.None;
                    if (cbLevelRector.Checked) umt = umt | UnitMemberType.Rector;
                    if (cbLevelDirectly.Checked) umt = umt | UnitMemberType.Directly;
                    actors.DirectLevelMember.Member = umt;
                }
            }

            // Exclusions apply in both modes: cbStarter excludes the creator, and cbFixed excludes
            // the names listed in tbNoUsers.
            actors.Excluded = RelatedUser.None;
            if (cbStarter.Checked) actors.Excluded = actors.Excluded | RelatedUser.Creator;
            if (cbFixed.Checked)
            {
                actors.Excluded = actors.Excluded | RelatedUser.SpecifiedUser;
                str = tbNoUsers.Text.Trim();
                strs = str.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                actors.ExcludeAssigned = new StringCollection();
                foreach (string x in strs)
                    actors.ExcludeAssigned.Add(x);
            }
            return actors;
        }
    }
}
