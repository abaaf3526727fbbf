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
    /// The record pages run as the site's host runs them: the rows page's save, which changes the records it loaded and adds
    /// the new rows, table.aspx's batch update of the selected records, and detail.aspx's 编辑 for the administrator.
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

        /// <summary>rows.aspx or edit.aspx (url) opened, then its 保存 with the grid's rows (field ids, or ID, and values in pairs
        /// a row) as the page's script posts them (toSave: the rows as JSON in __EVENTARGUMENT): what the page answers.</summary>
        internal static string SaveRows(string url, params string[][] rows)
        {
            var objs = new List<Dictionary<string, string>>();
            foreach (string[] row in rows)
            {
                objs.Add(new Dictionary<string, string>());
                for (int i = 0; i + 1 < row.Length; i += 2) objs.Last()[row[i]] = row[i + 1];
            }
            string page = Site.Run(url);
            return Site.Run(url, Site.Form(page, "sm", "upBtns|btnSave", "btnSave", "保存", "__EVENTARGUMENT", Newtonsoft.Json.JsonConvert.SerializeObject(objs)));
        }

        [Fact]
        public void TheRowsPageChangesTheRecordsItLoadedAndAddsTheOtherRows()
        {
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            Site.Session = Site.NewSession();
            try
            {
                // numbers are stored to the field's decimal places (2), in a new row and in the record loaded
                SaveRows("rows.aspx?tid=" + t.ID, new[] { name.ID.ToString(), "甲公司", amount.ID.ToString(), "3.456" });
                int id = Data.GetObjIndexes(new getData_setting(GettingDataWay.Templet, t.ID), false, true).Single().RecordID;
                Assert.Equal(3.46m, Convert.ToDecimal(Data.getObjItem(t.ID, id, true).Data[amount]));

                // The record loaded into the grid (edit.aspx?rid=) comes back with its ID: it is changed, the new row is added,
                // and the table then lists the records saved, each once.
                SaveRows("edit.aspx?tid=" + t.ID + "&rid=" + id, new[] { "ID", id.ToString(), amount.ID.ToString(), "5.678" }, new[] { name.ID.ToString(), "乙公司", amount.ID.ToString(), "80" });
                Assert.Equal(5.68m, Convert.ToDecimal(Data.getObjItem(t.ID, id, true).Data[amount]));
                Assert.Contains("<li>共2项</li>", Site.Run("table.aspx"));
            }
            finally { Site.Session = null; }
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
            // table.aspx's 批量更新: 金额 chosen in its list (which draws its box), 9 typed, 选中的记录 (the first row ticked), 更新
            string url = "table.aspx?tid=" + t.ID, page = Site.Run(url);
            page += Site.Run(url, Site.Form(page, "s1", "batch$upBu|batch$fsUpdate", "__EVENTTARGET", "batch$fsUpdate", "batch$fsUpdate", amount.ID.ToString()));
            Site.Run(url, Site.Form(page, "batch$fsUpdate", amount.ID.ToString(), "batch$_tb", "9", "curObjItemId", ids[0].ToString(), "s1", "batch$upBu|batch$btnUpdate", "batch$btnUpdate", "更新"));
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
            int rid = Data.saveObjItem(o, null, null, DateTime.Now, null, null);
            // detail.aspx shows its 编辑 button
            Assert.Matches("<input type=\"submit\" name=\"toEdit\" value=\"编辑\"", Site.Run("detail.aspx?tid=" + t.ID + "&rid=" + rid));
        }
    }
}
