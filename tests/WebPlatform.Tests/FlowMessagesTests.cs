using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Threading;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Flows through the pages their users click (edit.aspx's 发起, detail.aspx's buttons), bulletins and reminders through the
    /// business layer as the pages call it: a flow handled by users other than its creator
    /// (the workflow: withdrawing, returning's right, the automatic subject, an automatic step run by the timer), a bulletin's
    /// new comment on the page asked for after posting, a reminder on add.
    /// </summary>
    public class FlowMessagesTests
    {
        static FlowMessagesTests()
        {
            Site.Ready();
            Util.SetPrincipal("admin");
            foreach (var u in new[] { "fm_bob", "fm_carl" })
                if (Users.getUserID(u, false) <= 0)
                    Users.CreateUser(u, "", 0, u + "#2026", false, "", "", "", "q", "a", u + "@velleno.test", false, null);
        }

        static UserInfo As(string user)
        {
            Util.SetPrincipal(user);
            return Users.getUserInfo(user, false);
        }

        /// <summary>A form with a text field 事由 and the flow start (admin) -> 一 (fm_bob) -> 二 (fm_carl) -> end.</summary>
        static WorkFlow MakeFlow(out int tid, Action<FlowNode> second = null)
        {
            As("admin");
            tid = Templets.addTemplet("请假 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "事由", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            var start = new FlowNode { ID = wf.StartNodeID, Name = "开始", Type = NodeType.Start, Executor = new Executor { Users = new StringCollection { "admin" } } };
            var n1 = new FlowNode { ID = "n1", Name = "一", Type = NodeType.Normal, TaskType = TaskType.Approve, Executor = new Executor { Users = new StringCollection { "fm_bob" } } };
            var n2 = new FlowNode { ID = "n2", Name = "二", Type = NodeType.Normal, TaskType = TaskType.Approve, Executor = new Executor { Users = new StringCollection { "fm_carl" } } };
            n1.Power.AllowBack = true;
            second?.Invoke(n2);
            var end = new FlowNode { ID = "end", Name = "结束", Type = NodeType.End, Executor = new Executor() };
            start.Nexts.Add(new Next { NextID = "n1" });
            n1.Nexts.Add(new Next { NextID = "n2" });
            n2.Nexts.Add(new Next { NextID = "end" });
            var flow = new WorkFlow { TempletID = tid, FlowNodes = new List<FlowNode> { start, n1, n2, end }, LastMender = "admin" };
            wf.Save(flow);
            return wf.getTempletWorkFlow(tid);
        }

        /// <summary>Starts the flow on a new record as admin: 发起 (edit.aspx?mode=flow) saves its draft and opens the draft's record,
        /// whose 保存 posts its row with 事由 typed in (rows.js hands the rows as JSON), then detail.aspx's 提交; the instance after.</summary>
        static FlowInstance Start(int tid, string reason)
        {
            As("admin");
            string moved = Site.Run("edit.aspx?tid=" + tid + "&mode=flow");
            string url = System.Web.HttpUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Match(moved, "href=\"/?([^\"]*)\"").Groups[1].Value);
            int rid = int.Parse(System.Text.RegularExpressions.Regex.Match(url, "rid=(\\d+)").Groups[1].Value);
            string row = Newtonsoft.Json.JsonConvert.SerializeObject(new[] { new Dictionary<string, string> { { "ID", rid.ToString() }, { Fields.getFields(tid, false, false).Find(f => f.Name == "事由").ID.ToString(), reason } } });
            string page = Site.Run(url);
            Site.Run(url, Site.Form(page, "sm", "upBtns|btnSave", "btnSave", "保存", "__EVENTARGUMENT", row));
            Click("admin", tid, rid, "btnComplete");
            return wf.getFlowInstance(tid, rid);
        }

        /// <summary>The user's pending task of the flow passed on the detail page (通过: an approval step's btnComplete).</summary>
        static void Pass(string user, FlowInstance instance)
        {
            Click(user, instance.TempletID, instance.FormID, "btnComplete");
        }

        /// <summary>detail.aspx of the flow's record opened by the user, then a submit button of its button area clicked (detail.js
        /// hands 通过/否决/完成's id as the argument): the page and its answer.</summary>
        static string Click(string user, int tid, int rid, string button)
        {
            As(user);
            string url = "detail.aspx?tid=" + tid + "&rid=" + rid + "&mode=flow", page = Site.Run(url);
            Assert.Contains("name=\"" + button + "\"", page);
            return page + Site.Run(url, Site.Form(page, "s1", "btnArea|" + button, button, "x", "__EVENTARGUMENT", button));
        }

        [Fact]
        public void AFlowPassedByTwoOtherHandlersIsWithdrawnOnceAndEndsWithItsSubjectFilled()
        {
            int tid;
            var flow = MakeFlow(out tid);
            var t = Templets.getTempletById(tid);
            string fieldName = Fields.getFields(tid, false, false).Find(f => f.Name == "事由").FieldName;
            flow.Options = new FlowOptions { AutoSubject = true, SubjectTemplate = "$Templet$：[" + fieldName + "]" };
            wf.Save(flow);
            var instance = Start(tid, "回家");
            Assert.Equal(t.Name + "：回家", instance.Subject);
            Pass("fm_bob", instance);

            // fm_bob handed the task to 二: fm_carl's detail.aspx offers his task but neither 撤回 nor 退回 (二 has no return right);
            // fm_bob's offers 撤回 while fm_carl has not acted.
            string url = "detail.aspx?tid=" + tid + "&rid=" + instance.FormID + "&mode=flow";
            As("fm_carl");
            string page = Site.Run(url);
            Assert.Contains("name=\"btnComplete\"", page);
            Assert.DoesNotContain("id=\"withdraw\"", page);
            Assert.DoesNotContain("id=\"backFlow\"", page);
            As("fm_bob");
            page = Site.Run(url);
            Assert.Contains("id=\"withdraw\"", page);
            // 撤回 (a link posting back withdraw) opens its box, whose 确定 takes the task back to 一.
            page += Site.Run(url, Site.Form(page, "s1", "btnArea|withdraw", "__EVENTTARGET", "withdraw", "__EVENTARGUMENT", ""));
            Assert.Contains("撤回到 一", page);
            Assert.Contains("已撤回", Site.Run(url, Site.Form(page, "s1", "wd$upPop|wd$btnOK", "wd$btnOK", "确定")));

            // Back at 一: fm_bob's page offers its task again with 一's 退回; fm_carl, with no task left, is sent to the prompt.
            page = Site.Run(url);
            Assert.Contains("name=\"btnComplete\"", page);
            Assert.Contains("id=\"backFlow\"", page);
            As("fm_carl");
            Assert.StartsWith("<html><head><title>Object moved", Site.Run(url));

            Pass("fm_bob", instance);
            Pass("fm_carl", instance);
            Assert.Equal(FlowState.Finished, wf.getFlowState(instance.ID));
        }

        [Fact]
        public void AFlowReturnedToItsStartTellsItsStarterWhoSubmitsItAgain()
        {
            // flow.aspx's 开始 with 6 通知: 消息 to 发起者 at its start; detail.aspx's 退回 from 一 to 开始.
            int tid;
            var flow = MakeFlow(out tid);
            flow.FlowNodes.Find(n => n.ID == wf.StartNodeID).Notify = new Notify { NotifyWays = NotifyWay.Message, OnStart = NotifyTarget.FlowCreator, BeforeTimeUnit = TimeUnit.Day };
            wf.Save(flow);
            var instance = Start(tid, "出差");
            string subject = instance.Subject;
            // 退回 (showBack: btnAttrs posted back with Back) lists the steps to return to; its box's 确定 with 开始 chosen.
            As("fm_bob");
            string url = "detail.aspx?tid=" + tid + "&rid=" + instance.FormID + "&mode=flow", page = Site.Run(url);
            Assert.Contains("id=\"backFlow\"", page);
            page += Site.Run(url, Site.Form(page, "s1", "btnArea|btnAttrs", "__EVENTTARGET", "btnAttrs", "__EVENTARGUMENT", "Back"));
            string toStart = System.Text.RegularExpressions.Regex.Match(page, "value=\"(\\d+)\"[^>]*/><label[^>]*>开始").Groups[1].Value;
            Site.Run(url, Site.Form(page, "s1", "backto$upPop|backto$btnOK", "backto$btnOK", "确定", "backto$rblBack", toStart, "backto$tbBackMent", "请补充"));
            instance = wf.getFlowInstance(instance.ID);
            Assert.Equal(FlowState.Inited, instance.State);
            var sent = Sys.db.GetSqlStringCommand("select count(*) from Message where Subject like @Subject and Reader like @Reader");
            Sys.db.AddInParameter(sent, "Subject", DbType.String, "%《" + subject + "》已被退回开始%");
            Sys.db.AddInParameter(sent, "Reader", DbType.String, "%|" + Users.getUserID("admin", false) + "|%");
            Assert.Equal(1, Convert.ToInt32(Sys.db.ExecuteScalar(sent)));

            // 提交 on detail.aspx: the starter passes the start step again and the flow runs.
            Click("admin", tid, instance.FormID, "btnComplete");
            Assert.Equal(FlowState.Running, wf.getFlowState(instance.ID));
        }

        [Fact]
        public void AStepsNoticeAtItsStartReachesItsHandler()
        {
            // 一's 通知 as flow.aspx's designer sets it: 消息 to its handler (fm_bob) when its task starts.
            int tid;
            var flow = MakeFlow(out tid);
            flow.FlowNodes.Find(n => n.ID == "n1").Notify = new Notify { NotifyWays = NotifyWay.Message, OnStart = NotifyTarget.TaskExecutor, BeforeTimeUnit = TimeUnit.Day };
            wf.Save(flow);
            Start(tid, "事假");
            // the messages go out after the start (Reminds.Notify sends in the background)
            System.Data.Common.DbCommand toBob = Sys.db.GetSqlStringCommand("select count(*) from Message where Sendee = @Sendee and Subject like @Subject");
            Sys.db.AddInParameter(toBob, "Sendee", DbType.String, "|" + Users.getUserID("fm_bob", false) + "|");
            Sys.db.AddInParameter(toBob, "Subject", DbType.String, "收到待办事项：%" + Templets.getTempletById(tid).Name + "%");
            int count = 0;
            for (int i = 0; i < 40 && count == 0; i++, Thread.Sleep(250))
                count = Convert.ToInt32(Sys.db.ExecuteScalar(toBob));
            Assert.Equal(1, count);
        }

        [Fact]
        public void AStarterWithoutRightsOnTheFormOpensTheFlowsDraftToFillIt()
        {
            // The start step names fm_carl, who holds no rights on the form.
            int tid;
            var flow = MakeFlow(out tid);
            flow.FlowNodes.Find(n => n.ID == wf.StartNodeID).Executor.Users = new StringCollection { "fm_carl" };
            wf.Save(flow);
            flow = wf.getTempletWorkFlow(tid);
            As("fm_carl");
            // 发起: edit.aspx?mode=flow saves the draft, then opens its record (edit.aspx?rid=..&mode=flow) to be filled.
            int rid = Data.saveObjItem(new ObjItem(tid, 0, 0, 0, "fm_carl", "fm_carl", DateTime.Now, 0), flow, new FormFlowAttrs { Subject = "" }, DateTime.Now, null, null);
            string page = Site.Run("edit.aspx?tid=" + tid + "&rid=" + rid + "&mode=flow");
            // no prompt page: the form edits the draft's record
            Assert.DoesNotContain("Object moved", page);
            Assert.Contains("事由", page);
        }

        [Fact]
        public void AStepLeftPastItsTimeLimitIsPassedByTheTimer()
        {
            int tid;
            // 二 passes by itself when its limit (0 minutes: at once) has passed.
            var flow = MakeFlow(out tid, n2 =>
            {
                n2.TimeLimit = new TimeLimit { TimeLimitMode = TimeLimitMode.RelatedTime, Number = 0, TimeUnit = TimeUnit.Minute };
                n2.AutoProcess = new AutoProcess { Mode = AutoMode.ByTime, Action = AutoAction.Pass };
            });
            var instance = Start(tid, "出差");
            Pass("fm_bob", instance);
            Assert.Equal(FlowState.Running, wf.getFlowState(instance.ID));
            Thread.Sleep(1100);
            Util.SetPrincipal(null);
            wf.AutoFlow();
            Assert.Equal(FlowState.Finished, wf.getFlowState(instance.ID));
        }

        [Fact]
        public void ANewCommentIsOnThePageAskedForAfterPosting()
        {
            As("admin");
            int id = Infos.saveInfo(new Info { Title = "年会", Content = "下周五", Author = "admin", AllowComment = true, Audited = true }, false);
            // info.aspx's 发表评论, which then asks for the last page as int.MaxValue: the comment is on it.
            string url = "info.aspx?id=" + id, page = Site.Run(url);
            Assert.Contains("inbubble\">收到<", Site.Run(url, Site.Form(page, "ckMent", "收到", "btnMent", "发表评论")));
        }

        [Fact]
        public void AUserWhoMaySendButNotInBatchesSendsNoMessageToARole()
        {
            // a role whose users may send messages, not in batches: fm_bob and fm_carl in it
            As("admin");
            string role = "消息" + Guid.NewGuid().ToString("N").Substring(0, 6), subject = "通知" + role;
            Users.AddRole(role);
            velleno.Power.setPower(role, new RolePower { MsgPower = new MsgPower { AllowSend = true } });
            System.Web.Security.Roles.AddUsersToRole(new[] { "fm_bob", "fm_carl" }, role);
            try
            {
                // fm_bob's msg.aspx 发送 with the several-receivers mode (its flag first in the event argument) to the role
                As("fm_bob");
                string page = Site.Run("msg.aspx");
                Assert.Equal("您没有群发权限，不能同时给多人发送消息！", Assert.ThrowsAny<Exception>(() => Site.Run("msg.aspx", Site.Form(page, "tbSubject", subject,
                    "ckContent", "<p>周五开会</p>", "cbRole", "on", "tbRoles", role, "sm", "up|btnSend", "btnSend", "发送", "__EVENTARGUMENT", "true:"))).GetBaseException().Message);
                As("fm_carl");
                Assert.DoesNotContain(subject, Site.Run("msgs.aspx"));
            }
            finally
            {
                As("admin");
                System.Web.Security.Roles.RemoveUsersFromRole(new[] { "fm_bob", "fm_carl" }, role);
                Users.DelRole(role);
            }
        }

        [Fact]
        public void AReminderOnAddFiresWhenARecordIsAdded()
        {
            As("admin");
            int tid = Templets.addTemplet("提醒 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            Reminds.AddRemind(new Reminder
            {
                TempletID = tid, Name = "新记录", Enabled = true, CheckMoment = CheckMoment.Add, StartTime = DateTime.Now,
                LoopCycle = new LoopCycle { Quantity = 1, TimeUnit = TimeSpanUnit.Day }, RemindWay = NotifyWay.Message,
                Receiver = new Executor { ExecutorMode = ExecutorMode.Assigned, Users = new StringCollection { "fm_bob" } },
                Options = new RemindOption()
            });
            int before = Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from Message where Subject = '新记录'"));

            // The record is added as a page adds it; the check follows the save a few seconds later.
            var item = new ObjItem { TempletId = tid, Builder = "admin", LastMender = "admin" };
            item.Data[Fields.getFields(tid, false, false).Find(f => f.Name == "名称")] = "一条";
            Data.saveObjItem(item, null, null, DateTime.Now, null);
            int after = before;
            for (int i = 0; i < 60 && after == before; i++)
            {
                Thread.Sleep(500);
                after = Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from Message where Subject = '新记录'"));
            }
            Assert.Equal(before + 1, after);
        }
    }
}
