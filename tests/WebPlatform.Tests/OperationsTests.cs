using System;
using System.Reflection;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// A custom operation made in the design centre's 自定义操作 box, through the page's own SaveOpr, then run on
    /// a record through table.aspx's own DoOpera, as the operation's link in the record's row posts it (by its ID).
    /// </summary>
    public class OperationsTests
    {
        public OperationsTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        [Fact]
        public void AnOperationSavedInTheBoxRunsOnTheRecordFromTheTable()
        {
            Templet t = Templets.getTempletById(Templets.addTemplet("操作 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            var qty = new Field { Name = "数量", DataType = DataType.Numeric };
            Fields.addField(qty, t.ID, false);
            var item = new ObjItem { TempletId = t.ID, Builder = "admin", LastMender = "admin" };
            item.Data[Fields.getField(t.ID, qty.FieldName)] = 5.0;
            Data.saveObjItem(item, null, null, DateTime.Now);

            // the box as the user leaves it: 清零, 数量 = 0, for the role admin; its OK
            var page = new templets();
            Site.Set(page, "curTempletId", new HiddenField { Value = t.ID.ToString() });
            Site.Set(page, "tbOprName", new TextBox { Text = "清零" });
            for (int i = 1; i <= 5; i++)
            {
                var fs = new DropDownList();
                fs.Items.Add(new ListItem("", ""));
                fs.Items.Add(new ListItem("数量", qty.FieldName));
                if (i == 1) fs.SelectedIndex = 1;
                Site.Set(page, "fs" + i, fs);
                Site.Set(page, "tbValue" + i, new TextBox { Text = i == 1 ? "0" : "" });
            }
            Site.Set(page, "oprRoles", new TextBox { Text = "admin" });
            Site.Set(page, "cbOprOnly", new CheckBox());
            Site.Set(page, "oprs", new HtmlGenericControl("div"));
            Site.Set(page, "divAddOpr", new HtmlGenericControl("div"));
            Site.Set(page, "divOpr", Site.Panel());
            var opr = new pop();
            Site.Set(opr, "popup", new HtmlGenericControl("div") { ID = "opr_popup" });
            Site.Set(opr, "upPop", Site.Panel());
            Site.Set(page, "opr", opr);
            Site.Request(page, "templets.aspx", () => typeof(templets).GetMethod("SaveOpr", BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).Invoke(page, new object[] { null, EventArgs.Empty }));

            // table.aspx: the operation's link in the record's row posts "<operation>_<record>" to DoOpera
            t = Templets.getTempletById(t.ID);
            var table = new table();
            Site.Request(table, "table.aspx", () =>
            {
                Site.Controls(table);
                // as its Page_Load leaves a postback
                Site.Set(table, "isPostBack", true);
                Site.Set(table, "t", t);
                Site.Set(table, "ts", t.ViewSetting.TableSetting);
                Site.Set(table, "tp", velleno.Power.getTempletPower(t.ID));
                Site.Set(table, "setting", new getData_setting(GettingDataWay.Templet, t.ID));
                typeof(table).GetMethod("DoOpera", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(table, new object[] { null, EventArgs.Empty });
            }, "__EVENTARGUMENT", t.Operations[0].ID + "_" + item.ID);
            Assert.Equal(0, Convert.ToInt32(Sys.db.ExecuteScalar(System.Data.CommandType.Text, "select [" + qty.FieldName + "] from [" + t.TableName + "]")));
        }
    }
}
