using System;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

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
    }
}
