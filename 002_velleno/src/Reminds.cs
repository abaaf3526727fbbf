/*
 * Stores and reads workflow reminder rules and timed notifications in the Remind and Notify tables
 * through the shared Sys.db database, and delivers notices as in-app messages, email, SMS, Weixin
 * and Feishu. Notify is the common sender: it tests each NotifyWay flag on its own, and a channel
 * is used only when it is configured and the matching RemindContent text is non-empty.
 * ManuanRemind builds the recipient list for one workflow task and passes it to Notify, while
 * ErrorNotify addresses the administrator roles. CheckRemind queues a CheckTask on the thread
 * pool, so form checks run in the background after a record is saved. A rule's condition, cycle,
 * receiver and options are kept as XML text, serialised on write and deserialised on read.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Timers;
using System.Xml.Serialization;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Senparc.NeuChar.Entities;
using Senparc.NeuChar.Helpers;
using Senparc.Weixin.Entities;
using Newtonsoft.Json.Linq;
using Senparc.Weixin;
using Senparc.Weixin.MP.AdvancedAPIs;
using Senparc.Weixin.MP.AdvancedAPIs.GroupMessage;
using Senparc.Weixin.MP.AdvancedAPIs.Media;
using Senparc.Weixin.MP;
using Senparc.Weixin.Work.AdvancedAPIs;
using Senparc.Weixin.Work.AdvancedAPIs.Mass;
using Senparc.Weixin.Work.Containers;
using HtmlAgilityPack;
using velleno.Model;
using velleno.Utility;
namespace velleno
{
    /// <summary>
    /// 提供工作流提醒的相关操作。
    /// </summary>
    public static partial class Reminds
    {
       
        #region 提醒方法

        /// <summary>
        /// 添加一条工作流提醒规则。
        /// </summary>
        /// <param name="reminder">一条工作流提醒规则。</param>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA3001:ReviewCodeForSqlInjectionVulnerabilities", Justification = "<挂起>")]
        public static void AddRemind(Reminder reminder)
        {
            // A rule with no delivery channel is rejected before anything is written.
            if (reminder.RemindWay == NotifyWay.None)
                throw new Exception("必须指定至少一种提醒方式！");

            // An ID of zero or less means a new rule and produces an insert; a positive ID updates
            // that row. The integer IDs go into the SQL text, and every other value is passed as a
            // parameter.
            var sql = reminder.ID <= 0 ?
                $"insert into Remind ([Name], TempletID, Condition, CheckMoment, StartTime, LoopCycle, Receiver, Enabled, Way, NextTime, Options) values (@Name, {reminder.TempletID}, @Condition, @CheckMoment, @StartTime, @LoopCycle, @Receiver, @Enabled, @Way, @NextTime, @Options)" :
                $"update Remind set [Name] = @Name, TempletID = {reminder.TempletID}, Condition = @Condition, CheckMoment = @CheckMoment, StartTime = @StartTime, LoopCycle = @LoopCycle, Receiver = @Receiver, Enabled = @Enabled, Way = @Way, NextTime = @NextTime, Options = @Options where ID = {reminder.ID}";
            var db = Sys.db;
            DbCommand cmd = db.GetSqlStringCommand(sql);
            db.AddInParameter(cmd, "Name", DbType.String, reminder.Name);
            // Condition, LoopCycle, Receiver and Options are stored as XML text and read back with
            // Util.XmlDeserialize in getReminds and getRemind.
            db.AddInParameter(cmd, "Condition", DbType.String, Util.XmlSerialiaze(reminder.Condition));
            db.AddInParameter(cmd, "CheckMoment", DbType.Byte, (byte)reminder.CheckMoment);
            // The start time is formatted once with Time.Default and reused for NextTime below, so
            // saving a rule, new or edited, sets its next trigger back to its start time.
            string now = reminder.StartTime.ToString(Time.Default);
            db.AddInParameter(cmd, "StartTime", DbType.DateTime, now);
            db.AddInParameter(cmd, "LoopCycle", DbType.String, Util.XmlSerialiaze(reminder.LoopCycle));
            db.AddInParameter(cmd, "Receiver", DbType.String, Util.XmlSerialiaze(reminder.Receiver));
            db.AddInParameter(cmd, "Enabled", DbType.Boolean, reminder.Enabled);
            db.AddInParameter(cmd, "Way", DbType.Byte, (byte)reminder.RemindWay);
            db.AddInParameter(cmd, "NextTime", DbType.DateTime, now);
            db.AddInParameter(cmd, "Options", DbType.String, Util.XmlSerialiaze(reminder.Options));
            // If no row is affected, for example an update whose ID no longer exists, the call is
            // reported as a failure.
            if (db.ExecuteNonQuery(cmd) == 0) throw new Exception("操作失败！");
        }

        /// <summary>
        /// Inserts a one-off timed notification for a task into the Notify table; unlike AddRemind
        /// there is no update path, so every call adds a row.
        /// </summary>
        public static void AddTimedNotify(Notifier notifier)
        {
            if (notifier.RemindWay == NotifyWay.None)
                throw new Exception("必须指定至少一种提醒方式！");

#pragma warning disable CA3001 // 查看是否存在 SQL 注入漏洞
            // TaskID is placed into the SQL text as an integer; the other values are parameters.
            var sql = $"insert into Notify ([Name], TaskID, CreateTime, Exer, NotExer, Way, NotifyTime) values (@Name, {notifier.TaskID}, @CreateTime, @Exer, @NotExer, @Way, @NotifyTime)";
#pragma warning restore CA3001 // 查看是否存在 SQL 注入漏洞

            var db = Sys.db;
            DbCommand cmd = db.GetSqlStringCommand(sql);
            db.AddInParameter(cmd, "Name", DbType.String, notifier.RenderName());
            // CreateTime is the current server time, separate from NotifyTime, which is when the
            // notice is due.
            db.AddInParameter(cmd, "CreateTime", DbType.DateTime, DateTime.Now.ToString(Time.Default));
            // The executor and excluded-executor ID lists are stored as text through
            // Util.IntsToString.
            db.AddInParameter(cmd, "Exer", DbType.String, Util.IntsToString(notifier.Exer));
            db.AddInParameter(cmd, "NotExer", DbType.String, Util.IntsToString(notifier.NotExer));
            db.AddInParameter(cmd, "Way", DbType.Byte, (byte)notifier.RemindWay);
            db.AddInParameter(cmd, "NotifyTime", DbType.DateTime, notifier.NotifyTime.ToString(Time.Default));
            if (db.ExecuteNonQuery(cmd) == 0) throw new Exception("添加定时通知失败！");
        }

        /// <summary>
        /// 获取指定填单模板的工作流提醒规则。
        /// </summary>
        /// <param name="tid">填单模板的ID。</param>
        /// <returns>工作流提醒规则列表。如果没有任何规则，将返回一个空的列表，不会返回空引用。</returns>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA3001:ReviewCodeForSqlInjectionVulnerabilities", Justification = "<挂起>")]
        public static List<Reminder> getReminds(int tid)
        {
            // Condition, LoopCycle, LastCheck and Options are read with "as", so a database null
            // becomes null; Name, StartTime, Receiver, Enabled, Way and CheckMoment use typed
            // getters and must not be null. TempletID is not set on the results because it is the
            // filter value.
            var sql = "select ID, [Name], Condition, StartTime, LoopCycle, Receiver, Enabled, Way, LastCheck, CheckMoment, Options from Remind where TempletID = " + tid;
            var reminds = new List<Reminder>();
            using (var rdr = Sys.db.ExecuteReader(CommandType.Text, sql))
            {
                while (rdr.Read())
                    reminds.Add(new velleno.Model.Reminder()
                    {
                        ID = rdr.GetInt32(0),
                        Name = rdr.GetString(1),
                        Condition = Util.XmlDeserialize<Filter>(rdr[2] as string),
                        StartTime = rdr.GetDateTime(3),
                        LoopCycle = Util.XmlDeserialize<LoopCycle>(rdr[4] as string),
                        Receiver = Util.XmlDeserialize<Executor>(rdr.GetString(5)),
                        Enabled = rdr.GetBoolean(6),
                        RemindWay = (NotifyWay)rdr.GetByte(7),
                        LastCheck = rdr[8] as DateTime?,
                        CheckMoment = (CheckMoment)rdr.GetByte(9),
                        Options = Util.XmlDeserialize<RemindOption>(rdr[10] as string)
                    });
            }
            // Returns an empty list when no rule matches.
            return reminds;
        }

        public static Reminder getRemind(int remindId)
        {
            // Uses the same column mapping as getReminds, except that TempletID takes the first
            // position instead of ID; the ID comes from the argument.
            using (IDataReader rdr = Sys.db.ExecuteReader(CommandType.Text, "select TempletID, [Name], Condition, StartTime, LoopCycle, Receiver, Enabled, Way, LastCheck, CheckMoment, Options from Remind where ID = " + remindId))
            {
                if (rdr.Read())
                {
                    return new velleno.Model.Reminder()
                    {
                        ID = remindId,
                        TempletID = rdr.GetInt32(0),
                        Name = rdr.GetString(1),
                        Condition = Util.XmlDeserialize<Filter>(rdr[2] as string),
                        StartTime = rdr.GetDateTime(3),
                        LoopCycle = Util.XmlDeserialize<LoopCycle>(rdr[4] as string),
                        Receiver = Util.XmlDeserialize<Executor>(rdr.GetString(5)),
                        Enabled = rdr.GetBoolean(6),
                        RemindWay = (NotifyWay)rdr.GetByte(7),
                        LastCheck = rdr[8] as DateTime?,
                        CheckMoment = (CheckMoment)rdr.GetByte(9),
                        Options = Util.XmlDeserialize<RemindOption>(rdr[10] as string)
                    };
                }
            }
            // Returns null when no row has this ID.
            return null;
        }

        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA3001:ReviewCodeForSqlInjectionVulnerabilities", Justification = "<挂起>")]
        public static void delRemind(int intRemindId)
        {
            // Rows affected are not checked, so deleting an unknown ID does nothing and raises no
            // error.
            var sql = "delete from Remind where ID = " + intRemindId;
            Sys.db.ExecuteNonQuery(CommandType.Text, sql);
        }

        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA3001:ReviewCodeForSqlInjectionVulnerabilities", Justification = "<挂起>")]
        public static void switchRemind(int intRemindId)
        {
            // Toggles the flag inside the database in one statement. Access accepts "not Enabled";
            // other engines use abs(Enabled-1), which turns 1 into abs(0)=0 and 0 into abs(-1)=1.
            var sql = "update Remind set Enabled = " + (Sys.IsAccess ? " not Enabled" : "abs(Enabled-1)") + " where ID = " + intRemindId;
            Sys.db.ExecuteNonQuery(CommandType.Text, sql);
        }


        /// <summary>
        /// Sends one notice over each channel whose flag is set in way. The channels are
        /// independent, so a missing setting or a failure in one does not stop the others.
        /// Recipients come from target.Users (user name to ID) plus any explicit mail addresses and
        /// mobile numbers in target.
        /// </summary>
        public static void Notify(NotifyWay way, RemindTo target, string subject, RemindContent con, int? remindId, string sender)
        {
            // With no recipients of any kind there is nothing to deliver.
            if (target.IsEmpty)
                return;

            // In development mode only a call whose way is exactly Message gets through; a
            // combination such as Message | Email returns here without sending anything.
            if (Sys.IsDeveloping && way != NotifyWay.Message)
            {
                return;
            }
            Dictionary<string, int> users = target.Users;
            bool haveUsers = Util.Have(users);
            // In-app messages need resolved users, the message feature turned on, the Message flag
            // and non-empty text.
            if (haveUsers && Sys.EnableMessage && (way & NotifyWay.Message) > 0 && !string.IsNullOrEmpty(con.MsgContent))
            {
                Message msg = new Message()
                {
                    Sender = sender,
                    Subject = subject,
                    SendTime = DateTime.Now,
                    Content = con.MsgContent
                };
                // With a rule ID the whole name-to-ID map goes to SendRemindMsg; otherwise only
                // the user IDs are passed to SendMsg.
                if (remindId.HasValue)
                    Messages.SendRemindMsg(msg, users);
                else
                    Messages.SendMsg(msg, users.Values);
            }
            // Email needs valid SMTP settings. The explicit addresses come first, followed by
            // those looked up from the user names, and the sending is handed off asynchronously.
            if (Sys.SmtpInfo != null && Sys.SmtpInfo.IsValid && (way & NotifyWay.Email) > 0 && !string.IsNullOrEmpty(con.MailContent))
            {
                List<string> targets = new List<string>();
                if (target.Mails != null)
                    targets.AddRange(target.Mails);
                if (haveUsers)
                    targets.AddRange(Users.getMailAddrs(users.Keys));
                if (targets.Count > 0)
                    MailTask.AsynSend(targets, con.MailContent, subject, sender);
            }
            if (Sys.SmsSetting.Enabled && !string.IsNullOrEmpty(Sys.SmsSetting.UserID)
                && (way & NotifyWay.Sms) > 0
                && !string.IsNullOrEmpty(con.SmsContent))
            {
                // The SMS number list starts from the users' phone string, and the explicit
                // mobiles are appended after it.
                string mobiles = haveUsers ? Users.getMobPhones(users.Values) : "";
                if (target.Mobiles != null)
                {
                    mobiles += Util.ListToString(target.Mobiles, ",", true);
                    // Trimming removes commas left at either end, for instance when there are no
                    // users and the user part is empty.
                    mobiles = mobiles.Trim(',');
                }
                if (mobiles.Length > 0)
                {
                    // The SMS carries the sender's display name rather than the raw user name.
                    SmsTask.AsynSendSms(mobiles, con.SmsContent, Users.getDisplayName(sender));
                }
            }
            // Weixin needs resolved users because accounts are looked up from user IDs;
            // target.Mails and target.Mobiles play no part here.
            if (haveUsers && Sys.Weixin.Enabled && (way & NotifyWay.Weixin) > 0
                && !string.IsNullOrEmpty(con.WeixinContent))
            {
                var qyapp = Sys.Weixin.getDefaultQyApp();
                if (qyapp != null)
                {
                    // A Work app sends through the enterprise mass API to an account string; any
                    // other app type sends through the official-account group-message API by
                    // OpenID.
                    if (qyapp.Type == WeixinAppType.Work)
                    {
                        var accounts = Users.getWeixinUsers(qyapp.CorpID, users.Values);
                        if (!string.IsNullOrEmpty(accounts))
                        {
                            try
                            {
                                var accessToken = AccessTokenContainer.TryGetToken(qyapp.CorpID, qyapp.Secret);
                                // ProcessWeixinContent returns either a plain string or a news
                                // article. Only those two shapes are handled below; anything else
                                // throws and ends in the catch.
                                var msg = ProcessWeixinContent(accessToken, con.WeixinContent, subject, qyapp);

                                MassResult result;
                                if (msg is string strContent)
                                {
                                    result = MassApi.SendText(accessToken, qyapp.AgentID.ToString(),
                                        strContent, accounts);
                                }
                                else if (msg is Senparc.NeuChar.Entities.MpNewsArticle news)
                                {
                                    result = MassApi.SendMpNews(accessToken, qyapp.AgentID.ToString(),
                                       new List<Senparc.NeuChar.Entities.MpNewsArticle>() { news }, accounts);
                                }
                                else {
                                    throw new Exception("暂未支持发送该类型的微信消息：" + con.GetType().ToString());
                                }

                                // A non-zero error code is logged rather than thrown, so callers
                                // of Notify never see Weixin failures.
                                if (result.errcode != 0)
                                {
                                    Users.SystemLog("微信消息发送失败：" + result.errcode.ToString());
                                }
                            }
                            catch (Exception ex)
                            {
                                Users.SystemLog(ex.Message);
                            }
                        }
                    }
                    else
                    {
                        var openIds = Users.getWeixinOpenIds(qyapp.Account, users.Values);
                        int c = openIds.Length;
                        if (c > 0)
                        {
                            // When only one OpenID is found, a fixed second entry is appended, so
                            // the group call always receives at least two IDs.
                            if (c == 1)
                                openIds = openIds.Concat(new[] { "z0000000" }).ToArray();

                            try
                            {
                                var accessToken = Senparc.Weixin.MP.Containers.AccessTokenContainer.TryGetAccessToken(qyapp.CorpID, qyapp.Secret);
                                var msg = ProcessWeixinContent(accessToken, con.WeixinContent, subject, qyapp);
                                ReturnCode returnCode;
                                if (msg is string strContent)
                                {
                                    returnCode = GroupMessageApi.SendGroupMessageByOpenId(accessToken,
                                        GroupMessageType.text,
                                        strContent, null, 10000, openIds).errcode;
                                }
                                else if (msg is NewsModel news)
                                {
                                    // News content is first uploaded as temporary media, and the
                                    // group message is sent only if the upload succeeded, using
                                    // the returned media_id.
                                    UploadTemporaryMediaResult uploadRes =
                                        Senparc.Weixin.MP.AdvancedAPIs.MediaApi.UploadTemporaryNews(accessToken,
                                       10000, news);
                                    returnCode = uploadRes.errcode;
                                    if (returnCode == ReturnCode.请求成功)
                                        returnCode = GroupMessageApi.SendGroupMessageByOpenId(qyapp.CorpID,
                                            GroupMessageType.mpnews,
                                            uploadRes.media_id, null, 10000, openIds).errcode;
                                }
                                else {
                                    throw new Exception("暂未支持发送该类型的微信消息：" + con.GetType().ToString());
                                }
                                if (returnCode != ReturnCode.请求成功)
                                {
                                    Users.SystemLog("微信消息发送失败：" + returnCode.ToString());
                                }
                            }
                            catch (Exception ex)
                            {
                                // Every exception in this branch, including the
                                // unsupported-content throw, is logged and swallowed.
                                Users.SystemLog("微信消息发送失败：" + ex.Message);
                            }
                        }
                    }
                }
            }
            // Feishu follows the Weixin branch: it takes the default app, maps users to Feishu
            // accounts, and logs errors instead of throwing them.
            if (haveUsers && Sys.Feishu.Enabled && (way & NotifyWay.Feishu) > 0
                && !string.IsNullOrEmpty(con.FeishuContent))
            {
                var appInfo = Sys.Feishu.getDefaultApp();
                if (appInfo != null)
                {
                    var account = Users.getFeishuUsers(appInfo.AppID,users.Values);
                    if (account.Count > 0)
                    {
                        try
                        {
                            // The asynchronous send is waited on with Result, so Notify does not
                            // return until Feishu answers.
                            var result = Feishus.SendMessage(appInfo, account, subject, con.FeishuContent, Users.getDisplayName(sender)).Result;
                            if (!result.Success)
                            {
                                Users.SystemLog("飞书消息发送失败：" + result.Message);
                            }
                        }
                        catch (Exception ex)
                        {
                            Users.SystemLog("飞书消息发送失败：" + ex.Message);
                        }
                    }
                }
            }
        }

        

        /// <summary>
        /// Sends an error notice to every administrator role, with a subject that starts with the
        /// system's full name.
        /// </summary>
        public static void ErrorNotify(string msg)
        {
            Executor target = new Executor()
            {
                ExecutorMode = ExecutorMode.Assigned,
                Roles = Users.getAdminRoles()
            };
            // Normally the notice goes by email, in-app message and Weixin; in development or demo
            // mode it goes only as an in-app message.
            NotifyWay way = NotifyWay.Email | NotifyWay.Message | NotifyWay.Weixin;
            if (Sys.IsDeveloping || Sys.IsDemo)
                way = NotifyWay.Message;

            // There is no sender and no extra recipient, and the out result is discarded.
            Send(way, target, null, null, Sys.FullName + "错误通知", msg, out _);
        }

        /// <summary>
        /// Sends a manual reminder about one workflow task to its executors. The caller is always
        /// left out, and so are those who have already finished unless remindAll is set. Throws
        /// when the task is missing or nobody is left.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA3001:ReviewCodeForSqlInjectionVulnerabilities", Justification = "<挂起>")]
        public static void ManuanRemind(int idTask,NotifyWay way,string content, bool remindAll)
        {
            var task = wf.getTask(idTask);
            if (!task.HasValue)
                throw new Exception("意外错误：相关的任务不存在！");
            // For example, flow subject "Leave" at node "Approve" gives 《Leave》Approve - 提醒.
            string subject = $"《{task.Value.FlowSubject}》{task.Value.NodeName} - 提醒";
            var exers = wf.getTaskExers(idTask);
            string user = Util.getUserName();
            // The caller is never reminded by their own request.
            exers.Remove(user);

            // Executors with a History row for this task in one of wf.EndStates have already
            // finished and are removed. The query is skipped when nobody is left anyway.
            if (!remindAll && exers.Count > 0)
            {
                string sql = "select Exer from History where TaskID = " + idTask + @" and State in (" + wf.EndStates + @")";
                using (IDataReader rdr = Sys.db.ExecuteReader(CommandType.Text, sql))
                {
                    while (rdr.Read())
                    {
                        exers.Remove(rdr.GetString(0));
                    }
                }
            }
            // This also covers a task whose only executor was the caller.
            if (exers.Count == 0)
                throw new Exception("没有需要提醒的用户（不含本人）！");

            RemindContent con = new RemindContent { MailContent = content };
            // HTML is stripped only for SMS, and only when SMS is requested; the other channels
            // receive the content unchanged.
            if ((way & NotifyWay.Sms) > 0)
                con.SmsContent = Util.ClearHtmlTags(content, false);
            con.MsgContent = content;
            con.WeixinContent = content;
            con.FeishuContent = content;
            // remindId is null, so the in-app branch of Notify calls SendMsg with user IDs.
            Notify(way, new RemindTo(exers), subject, con, null, user);
        }
        #endregion

        /// <summary>
        /// 定时检查正在进行中：下一次触发遇到时直接返回
        /// </summary>
        static bool AutoChecking;

        /// <summary>
        /// 提醒内容：标题，以及短信（纯文本）、站内消息、邮件、微信各自的正文
        /// </summary>
        public static RemindContent MakeRemindInfo(string title, string sms, string message, string mail, string weixin)
        {
            return new RemindContent(title, sms, message, mail, weixin);
        }

        /// <summary>
        /// 记录新增或修改后检查表单的提醒：在后台执行，不等待
        /// </summary>
        /// <param name="templets">一个表单（Templet）或多个表单（List&lt;Templet&gt;）</param>
        /// <param name="moment">触发的时机，与提醒的检查时机相与</param>
        /// <param name="updateTime">只检查此时间之后更新的记录</param>
        /// <param name="delay">开始前等待的毫秒数</param>
        public static void CheckRemind(object templets, CheckMoment moment, DateTime updateTime, int delay)
        {
            // The call returns at once. The task object is passed as the work item's state and
            // cast back inside the callback, where Run does the checking on a pool thread.
            var task = new CheckTask(templets, moment, updateTime, delay);
            System.Threading.ThreadPool.QueueUserWorkItem(state => ((CheckTask)state).Run(), task);
        }

        /// <summary>
        /// 记录新增或修改后检查表单的提醒，检查刚才一分钟内更新的记录
        /// </summary>
        public static void CheckRemind(Templet templet)
        {
            // Checks records updated in the last minute, as additions and with no delay; called at
            // 10:00:30 it looks at records updated after 09:59:30.
            CheckRemind(templet, CheckMoment.Add, DateTime.Now.AddMinutes(-1), 0);
        }

        /// <summary>
        /// 收件人字段中的用户名（多个以分隔符分开）对应的用户及其ID，排除已指定的用户
        /// </summary>
        static Dictionary<string, int> getExerUsers(System.Collections.Specialized.StringCollection excludeAssigned, Database db, DbCommand cmd)
        {
            // Keys ignore case, so u1 and U1 count as one user.
            var users = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            using (IDataReader reader = db.ExecuteReader(cmd))
            {
                while (reader.Read())
                {
                    // Every column of every row is scanned, and each cell is split on
                    // Comm.SplitChrs, so one cell may name several users.
                    for (int i = 0; i < reader.FieldCount; i++)
                        foreach (string name in Util.AsText(reader.GetValue(i)).Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries))
                        {
                            string userName = name.Trim();
                            // Skips names already collected and names listed in excludeAssigned.
                            if (users.ContainsKey(userName) || excludeAssigned != null && Util.ContainsItem(excludeAssigned, userName)) continue;
                            int id = Users.getUserID(userName, true);
                            // Names that do not resolve to a positive ID are dropped. Because they
                            // are not recorded, they are looked up again if they appear again.
                            if (id > 0) users[userName] = id;
                        }
                }
            }
            return users;
        }

        /// <summary>
        /// Adds each trimmed, non-blank piece of value to the set. A value made only of separators
        /// and spaces adds nothing, and duplicates collapse according to the set's comparer.
        /// </summary>
        static void addItems(HashSet<string> items, string value)
        {
            foreach (string item in value.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries))
            {
                string s = item.Trim();
                if (s.Length > 0) items.Add(s);
            }
        }

        private sealed partial class CheckTask
        {
            /// <summary>
            /// Holds either one Templet or a List&lt;Templet&gt;, because CheckRemind accepts both.
            /// </summary>
            readonly object templets;
            readonly CheckMoment moment;
            readonly DateTime updateTime;
            readonly int delay;

            /// <summary>
            /// Only stores the arguments; the checking happens when Run is called from the thread
            /// pool.
            /// </summary>
            internal CheckTask(object templets, CheckMoment moment, DateTime updateTime, int delay)
            {
                this.templets = templets;
                this.moment = moment;
                this.updateTime = updateTime;
                this.delay = delay;
            }

        }
    }
}
