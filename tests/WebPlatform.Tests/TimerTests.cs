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
                Receiver = new Executor { ExecutorMode = ExecutorMode.Assigned, Roles = new StringCollection { "admin" } },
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

        [Fact]
        public void ATimedCarryoverRunsOnceInItsPeriod()
        {
            // Two records of a form carried over, record by record, into another form every minute.
            Util.SetPrincipal("admin");
            TwoFormsToCarry(out Templet source, out Templet target, out Field from, out Field to);
            var carryover = new Carryover { ID = "c", Name = "每分钟", Enabled = true, AutoRun = true, TargetTempletID = target.ID };
            carryover.CarryMoment = new CarryMoment { Enabled = true, Period = Period.Minute, Days = 1 };
            carryover.DetailMap.Enabled = true;
            carryover.DetailMap.Target = target.TableName;
            carryover.DetailMap.Maps[to.FieldName] = from.FieldName;
            // The form designer's save: the form as the cache holds it now, its carry-overs set.
            source = Templets.getTempletById(source.ID);
            source.Carryovers = new System.Collections.Generic.List<Carryover> { carryover };
            Templets.UpdateExtSetting(source);

            // The 42-second timer's tick runs it in the background; the next tick, within the minute, leaves it.
            Data.AutoCarryover(null, null);
            string sum = "select sum([" + to.FieldName + "]) from [" + target.TableName + "]";
            for (int i = 0; i < 100 && Sys.db.ExecuteScalar(CommandType.Text, sum) is DBNull; i++) System.Threading.Thread.Sleep(100);
            Assert.Equal(3, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, sum)));
            Data.AutoCarryover(null, null);
            System.Threading.Thread.Sleep(1000);
            Assert.Equal(2, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from [" + target.TableName + "]")));
        }

        [Fact]
        public void ATimedCarryoverClearingAllEmptiesItsTargetFirst()
        {
            // The box's 结转前清空 = 全部 (All) on a record-by-record carry-over into a form that holds an older record.
            Util.SetPrincipal("admin");
            TwoFormsToCarry(out Templet source, out Templet target, out Field from, out Field to);
            var old = new ObjItem { TempletId = target.ID, Builder = "admin", LastMender = "admin" };
            old.Data[Fields.getField(target.ID, to.FieldName)] = 10.0;
            Data.saveObjItem(old, null, null, DateTime.Now);
            var carryover = new Carryover { ID = "c", Name = "每分钟", Enabled = true, AutoRun = true, TargetTempletID = target.ID };
            carryover.CarryMoment = new CarryMoment { Enabled = true, Period = Period.Minute, Days = 1 };
            carryover.DetailMap.Enabled = true;
            carryover.DetailMap.Target = target.TableName;
            carryover.DetailMap.Maps[to.FieldName] = from.FieldName;
            carryover.DetailMap.ClearData = true;
            carryover.DetailMap.ClearRange = "All";
            source = Templets.getTempletById(source.ID);
            source.Carryovers = new System.Collections.Generic.List<Carryover> { carryover };
            Templets.UpdateExtSetting(source);

            Data.AutoCarryover(null, null);
            string sum = "select sum([" + to.FieldName + "]) from [" + target.TableName + "]";
            for (int i = 0; i < 100 && Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, sum)) == 10; i++) System.Threading.Thread.Sleep(100);
            Assert.Equal(3, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, sum)));
        }

        /// <summary>A form with two records (数量 1 and 2) and a form to carry them into, each with a numeric field 数量.</summary>
        internal static void TwoFormsToCarry(out Templet source, out Templet target, out Field from, out Field to)
        {
            string tag = Guid.NewGuid().ToString("N").Substring(0, 6);
            source = Templets.getTempletById(Templets.addTemplet("结转源 " + tag, 0));
            target = Templets.getTempletById(Templets.addTemplet("结转目标 " + tag, 0));
            from = new Field { Name = "数量", DataType = DataType.Numeric };
            to = new Field { Name = "数量", DataType = DataType.Numeric };
            Fields.addField(from, source.ID, false);
            Fields.addField(to, target.ID, false);
            for (int i = 1; i <= 2; i++)
            {
                var item = new ObjItem { TempletId = source.ID, Builder = "admin", LastMender = "admin" };
                item.Data[Fields.getField(source.ID, from.FieldName)] = (double)i;
                Data.saveObjItem(item, null, null, DateTime.Now);
            }
        }
    }
}
