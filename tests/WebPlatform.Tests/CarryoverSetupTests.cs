using System;
using System.Data;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// A carry-over set up in the design centre's carry-over box and run by its timer: the box's OK posted back to
    /// templets.aspx with the mapping rows as the box's script posts them, then the 42-second tick.
    /// </summary>
    public class CarryoverSetupTests
    {
        public CarryoverSetupTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        /// <summary>templets.aspx with the form chosen and its 属性 open, then the carry-over box (添加结转) as the user leaves it:
        /// 结转源数据 into the target, every minute, its button's text, and its 确定 with the mapping rows that the box's script posts.</summary>
        static void SaveBox(int source, int target, string buttonText, bool auto, string posted, params string[] more)
        {
            string tid = source.ToString(), page = Site.Run("templets.aspx");
            page = Site.Run("templets.aspx", "__VIEWSTATE", Site.ViewState(page), "curTempletId", tid, "__EVENTTARGET", "showAttrs", "s1", "objsDiv|showAttrs");
            page = Site.Run("templets.aspx", "__VIEWSTATE", Site.ViewState(page), "curTempletId", tid, "__EVENTTARGET", "attr$btnCo", "__EVENTARGUMENT", "Add|0", "s1", "attr$upPop|attr$btnCo");
            var form = new System.Collections.Generic.List<string> { "__VIEWSTATE", Site.ViewState(page), "curTempletId", tid, "co$cbList", "on", "co$tsList", target.ToString(),
                "co$cbMoment", "on", "co$ddlMoment", "Minute", "co$tbDays", "1", "co$coBtnText", buttonText, "__EVENTARGUMENT", posted, "s1", "co$upPop|co$btnOK", "co$btnOK", "确定" };
            if (auto) form.AddRange(new[] { "co$cbAuto", "on" });
            form.AddRange(more);
            Site.Run("templets.aspx", form.ToArray());
        }

        [Fact]
        public void ACarryoverSavedInTheBoxIsRunByTheTimer()
        {
            // Two records of a form to carry over, record by record, into another form.
            TwoFormsToCarry(out Templet source, out Templet target, out Field from, out Field to);

            // Two carry-overs added in the box (the second not automatic) to a form whose settings were never saved:
            // each is kept, under its own ID.
            string rows = "[[\",,sum\"],[\"" + from.FieldName + "," + to.FieldName + "\"]]";
            SaveBox(source.ID, target.ID, "每分钟结转", true, rows);
            SaveBox(source.ID, target.ID, "手动结转", false, rows);
            var saved = Templets.getTempletById(source.ID).Carryovers;
            Assert.Equal(new[] { "每分钟结转", "手动结转" }, saved.ConvertAll(c => c.ButtonText).ToArray());
            Assert.False(string.IsNullOrEmpty(saved[0].ID));
            Assert.NotEqual(saved[0].ID, saved[1].ID);

            // The timer's tick carries the records over in the background.
            Data.AutoCarryover(null, null);
            string count = "select count(*) from [" + target.TableName + "]";
            for (int i = 0; i < 100 && Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, count)) < 2; i++) System.Threading.Thread.Sleep(100);
            Assert.Equal(3, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select sum([" + to.FieldName + "]) from [" + target.TableName + "]")));
            // The next tick, within the minute, leaves it.
            Data.AutoCarryover(null, null);
            System.Threading.Thread.Sleep(1000);
            Assert.Equal(2, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, count)));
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
            SaveBox(source.ID, target.ID, "每分钟", true, "[[\",,sum\"],[\"" + from.FieldName + "," + to.FieldName + "\"]]", "co$cbDelList", "on", "co$ddlDelList", "All");

            Data.AutoCarryover(null, null);
            string sum = "select sum([" + to.FieldName + "]) from [" + target.TableName + "]";
            for (int i = 0; i < 100 && Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, sum)) == 10; i++) System.Threading.Thread.Sleep(100);
            Assert.Equal(3, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, sum)));
        }

        [Fact]
        public void ATickWhileTheCarryoverStillRunsLeavesIt()
        {
            TwoFormsToCarry(out Templet source, out Templet target, out Field from, out Field to);
            SaveBox(source.ID, target.ID, "每分钟", true, "[[\",,sum\"],[\"" + from.FieldName + "," + to.FieldName + "\"]]");

            // the timer's next tick comes while the first one's carry-over runs in the background
            Data.AutoCarryover(null, null);
            Data.AutoCarryover(null, null);
            string count = "select count(*) from [" + target.TableName + "]";
            for (int i = 0; i < 100 && Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, count)) < 2; i++) System.Threading.Thread.Sleep(100);
            System.Threading.Thread.Sleep(1000);
            Assert.Equal(2, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, count)));
        }

        /// <summary>A form with two records (数量 1 and 2) and a form to carry them into, each with a numeric field 数量.</summary>
        static void TwoFormsToCarry(out Templet source, out Templet target, out Field from, out Field to)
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
