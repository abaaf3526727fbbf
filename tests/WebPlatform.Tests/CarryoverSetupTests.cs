using System;
using System.Data;
using System.Reflection;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// A carry-over set up in the design centre's carry-over box and run by its timer: the box's OK through the
    /// page's own SaveCarryover, with the mapping rows posted as the box's script posts them, then the 42-second tick.
    /// </summary>
    public class CarryoverSetupTests
    {
        public CarryoverSetupTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        static DropDownList List(string selected, params string[] values)
        {
            var ddl = new DropDownList();
            foreach (string v in values) ddl.Items.Add(v);
            ddl.SelectedValue = selected;
            return ddl;
        }

        /// <summary>The carry-over box as the user leaves it, and its OK clicked.</summary>
        static void SaveBox(int source, int target, string buttonText, bool auto, string posted)
        {
            var page = new templets();
            Site.Set(page, "curTempletId", new HiddenField { Value = source.ToString() });
            Site.Set(page, "tsStat", List(target.ToString(), target.ToString()));
            Site.Set(page, "tsList", List(target.ToString(), target.ToString()));
            Site.Set(page, "cbStat", new CheckBox());
            Site.Set(page, "cbList", new CheckBox { Checked = true });
            Site.Set(page, "cbGroup", new CheckBox());
            foreach (string name in new[] { "cbDelStat", "cbDelList", "delCoSrc", "cbCocond" }) Site.Set(page, name, new CheckBox());
            Site.Set(page, "ddlDelStat", List("All", "All", "Period"));
            Site.Set(page, "ddlDelList", List("All", "All", "Period"));
            Site.Set(page, "cblSyns", new CheckBoxList());
            Site.Set(page, "cbMoment", new CheckBox { Checked = true });
            Site.Set(page, "ddlMoment", List("Minute", "OnChange", "Day", "Minute"));
            Site.Set(page, "ddlTimepos", List("Front", "Front", "Back"));
            Site.Set(page, "tbDays", new TextBox { Text = "1" });
            Site.Set(page, "cbAuto", new CheckBox { Checked = auto });
            Site.Set(page, "coBtnText", new TextBox { Text = buttonText });
            Site.Set(page, "ulCos", new HtmlGenericControl("ul"));
            Site.Set(page, "coSrcs", new HtmlGenericControl("div"));
            Site.Set(page, "build", Site.Panel());
            var co = new pop();
            Site.Set(co, "popup", new HtmlGenericControl("div") { ID = "co_popup" });
            Site.Set(co, "upPop", Site.Panel());
            Site.Set(page, "co", co);
            // the posted form: the mapping rows in __EVENTARGUMENT
            Site.Request(page, "templets.aspx", () => typeof(templets).GetMethod("SaveCarryover", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(page, new object[] { null, EventArgs.Empty }), "__EVENTARGUMENT", posted);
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
