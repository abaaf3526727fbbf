using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;
using Power = velleno.Power;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The reminders that the start's 60-second timer sends, called as the timer calls it (the carry-over timer: CarryoverSetupTests).
    /// </summary>
    public class TimerTests
    {
        public TimerTests() { Site.Ready(); }

        [Fact]
        public void ADueReminderSendsItsMessageAndWaitsForItsNextCycle()
        {
            // A form with one record, and a daily reminder on it to the role admin, due since five minutes ago.
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("提醒 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Data.saveObjItem(new ObjItem { TempletId = tid, Builder = "admin", LastMender = "admin" }, null, null, DateTime.Now);
            Reminds.AddRemind(new Reminder
            {
                Name = "新记录待处理",
                TempletID = tid,
                CheckMoment = CheckMoment.Loop,
                StartTime = DateTime.Now.AddMinutes(-5),
                LoopCycle = new LoopCycle { Quantity = 1, TimeUnit = TimeSpanUnit.Day },
                Receiver = new Executor { ExecutorMode = ExecutorMode.Assigned, Roles = new StringCollection { "admin" } },
                Enabled = true,
                RemindWay = NotifyWay.Message,
            });

            // The 60-second timer's tick.
            Reminds.TimerElapsed(null, null);

            int admin = Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select ID from UserExInfo where UserName = 'admin'"));
            DbCommand sent = Sys.db.GetSqlStringCommand("select count(*) from Message where Subject = '新记录待处理' and Reader like @Reader");
            Sys.db.AddInParameter(sent, "Reader", DbType.String, "%|" + admin + "|%");
            Assert.Equal(1, Convert.ToInt32(Sys.db.ExecuteScalar(sent)));
            // The message is the reminder's page with its link; the plain text (名称，请及时查看处理。) is its SMS.
            Assert.Contains("点击查看", (string)Sys.db.ExecuteScalar(CommandType.Text, "select [Content] from Message where Subject = '新记录待处理'"));
            DbCommand due = Sys.db.GetSqlStringCommand("select NextTime, RemindTimes from Remind where TempletID = @TempletID");
            Sys.db.AddInParameter(due, "TempletID", DbType.Int32, tid);
            DataRow remind = Sys.db.ExecuteDataSet(due).Tables[0].Rows[0];
            Assert.Equal(1, Convert.ToInt32(remind["RemindTimes"]));
            Assert.True((DateTime)remind["NextTime"] > DateTime.Now.AddHours(23));

            // The next tick finds it not yet due again.
            Reminds.TimerElapsed(null, null);
            Assert.Equal(1, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from Message where Subject = '新记录待处理'")));
        }

        [Fact]
        public void AReminderLinkOnAFlowFormListsItsRecordForItsReceiver()
        {
            // A flow form (开始 -> 结束) whose records may be read outside the flow, a record, a role that reads it with
            // its user, and a reminder to her.
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("报销 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            var start = new FlowNode { ID = wf.StartNodeID, Name = "开始", Type = NodeType.Start, Executor = new Executor { Users = new StringCollection { "admin" } } };
            var end = new FlowNode { ID = "end", Name = "结束", Type = NodeType.End, Executor = new Executor() };
            start.Nexts.Add(new Next { NextID = "end" });
            wf.Save(new WorkFlow { TempletID = tid, FlowNodes = new List<FlowNode> { start, end }, LastMender = "admin", DataOpera = DataOpera.Readonly });
            Data.saveObjItem(new ObjItem { TempletId = tid, Builder = "admin", LastMender = "admin" }, null, null, DateTime.Now);
            string role = "读者" + tid;
            Users.AddRole(role);
            Power.saveTempletPowers(tid, new Dictionary<string, TempletPower> { { role, new TempletPower { MainPower = OperatePower.Read, ReadPower = 0, Visible = true } } });
            string dora = "tm_dora" + tid;
            System.Web.Security.Membership.CreateUser(dora, "pass1234", dora + "@velleno.test");
            System.Web.Security.Roles.AddUserToRole(dora, role);
            Reminds.AddRemind(new Reminder
            {
                Name = "报销待审",
                TempletID = tid,
                CheckMoment = CheckMoment.Loop,
                StartTime = DateTime.Now,
                LoopCycle = new LoopCycle { Quantity = 1, TimeUnit = TimeSpanUnit.Day },
                Receiver = new Executor { ExecutorMode = ExecutorMode.Assigned, Users = new StringCollection { dora } },
                Enabled = true,
                RemindWay = NotifyWay.Email,
            });

            // view.aspx?remind=…, opened by its receiver: the reminder's records by its condition (none: the whole form) open in
            // the form's view.
            Util.SetPrincipal(dora);
            string page = Site.Run("view.aspx?remind=" + Reminds.getReminds(tid)[0].ID);
            Assert.Contains("Object moved to <a href=\"/table.aspx", page);
        }
    }
}
