using System;
using System.Collections.Specialized;
using System.Data;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The work that the start's timers do (W25, W26), called as the timers call it.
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
                Receiver = new Executor { ExecutorMode = ExecutorMode.CommonExecutor, Roles = new StringCollection { "admin" } },
                Enabled = true,
                RemindWay = NotifyWay.Message,
            });

            // The 60-second timer's tick.
            Reminds.TimerElapsed(null, null);

            int admin = Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select ID from UserExInfo where UserName = 'admin'"));
            Assert.Equal(1, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text,
                "select count(*) from Message where Subject = '新记录待处理' and Reader like '%|" + admin + "|%'")));
            DataRow remind = Sys.db.ExecuteDataSet(CommandType.Text, "select NextTime, RemindTimes from Remind where TempletID = " + tid).Tables[0].Rows[0];
            Assert.Equal(1, Convert.ToInt32(remind["RemindTimes"]));
            Assert.True((DateTime)remind["NextTime"] > DateTime.Now.AddHours(23));

            // The next tick finds it not yet due again.
            Reminds.TimerElapsed(null, null);
            Assert.Equal(1, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from Message where Subject = '新记录待处理'")));
        }
    }
}
