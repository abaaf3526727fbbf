using System;
using System.Collections.Generic;
using System.Linq;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The record pages' own calls: the rows page's save, which changes the records it loaded and adds the new
    /// rows, the table's batch update of the selected records, and the edit right that the detail page and the API ask.
    /// </summary>
    public class RecordsTests
    {
        public RecordsTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        static Templet NewForm(out Field name, out Field amount)
        {
            int tid = Templets.addTemplet("客户 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            Fields.addField(new Field { Name = "金额", DataType = DataType.Numeric, AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, tid, false);
            List<Field> fs = Fields.getFields(tid, false, false);
            name = fs.First(f => f.Name == "名称");
            amount = fs.First(f => f.Name == "金额");
            return Templets.getTempletById(tid);
        }

        [Fact]
        public void TheRowsPageChangesTheRecordsItLoadedAndAddsTheOtherRows()
        {
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            // The page's request, signed in as the administrator (full rights on the form).
            Site.Request("rows.aspx?tid=" + t.ID, () =>
            {
                bool prompted = false;
                string msg;
                var rows = new[] { new Dictionary<string, object> { { name.ID.ToString(), "甲公司" }, { amount.ID.ToString(), "100" } } };
                Records added = Data.saveObjItems(t, null, rows, null, null, null, null, false, ref prompted, out msg, DateTime.Now, false);
                int id = added.Ids.Single();

                // The record loaded into the grid (edit.aspx?rid=) comes back with its ID: it is changed, the new row is added.
                rows = new[]
                {
                    new Dictionary<string, object> { { "ID", id }, { amount.ID.ToString(), "250" } },
                    new Dictionary<string, object> { { name.ID.ToString(), "乙公司" }, { amount.ID.ToString(), "80" } },
                };
                Records saved = Data.saveObjItems(t, null, rows, new List<int> { id }, null, null, null, false, ref prompted, out msg, DateTime.Now, false);
                Assert.Equal(2, saved.Ids.Count);
                Assert.Equal(250m, Convert.ToDecimal(Data.getObjItem(t.ID, id, true).Data[amount]));
                Assert.Equal(2, Data.GetObjIndexes(new getData_setting(GettingDataWay.Templet, t.ID), false, true).Count);
            });
        }

        [Fact]
        public void ABatchUpdateChangesOnlyTheSelectedRecords()
        {
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            var ids = new List<int>();
            foreach (string n in new[] { "甲", "乙" })
            {
                var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
                o.Data[name] = n;
                o.Data[amount] = 1m;
                ids.Add(Data.saveObjItem(o, null, null, DateTime.Now, null, null));
            }
            // table.aspx: the selected rows' IDs, as the grid posts them.
            Assert.Equal(1, Data.BatchUpdate(amount, 9m, (object)ids[0].ToString(), false));
            Assert.Equal(9m, Convert.ToDecimal(Data.getObjItem(t.ID, ids[0], true).Data[amount]));
            Assert.Equal(1m, Convert.ToDecimal(Data.getObjItem(t.ID, ids[1], true).Data[amount]));
        }

        [Fact]
        public void TheAdministratorMayEditARecord()
        {
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
            o.Data[name] = "甲";
            ObjItem saved = Data.getObjItem(t.ID, Data.saveObjItem(o, null, null, DateTime.Now, null, null), true);
            // detail.aspx shows its edit button, and the API's PUT takes the record, by this check of the form's power.
            Assert.True(velleno.Power.AllowOperate(saved, Operate.Edit, velleno.Power.getTempletPower(t.ID), t));
        }
    }
}
