using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// A custom operation made in the design centre's 自定义操作 box (templets.aspx: the form's 属性, 添加自定义操作, the
    /// box's 确定), then run on a record from table.aspx, as the operation's link in the record's row posts it (btnOpera, by its ID).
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

            // the form chosen, its 属性, 添加自定义操作; the box as the user leaves it (清零, 数量 = 0, for the role admin), its 确定
            string tid = t.ID.ToString(), page = Site.Run("templets.aspx");
            page = Site.Run("templets.aspx", "__VIEWSTATE", Site.ViewState(page), "curTempletId", tid, "__EVENTTARGET", "showAttrs", "s1", "objsDiv|showAttrs");
            page = Site.Run("templets.aspx", "__VIEWSTATE", Site.ViewState(page), "curTempletId", tid, "__EVENTTARGET", "attr$aAddOpr", "s1", "attr$upPop|attr$aAddOpr");
            Site.Run("templets.aspx", "__VIEWSTATE", Site.ViewState(page), "curTempletId", tid, "opr$tbOprName", "清零", "opr$fs1", qty.FieldName,
                "opr$tbValue1", "0", "opr$oprRoles", "admin", "s1", "opr$upPop|opr$btnOK", "opr$btnOK", "确定");

            // table.aspx: the operation's link in the record's row posts "<operation>_<record>" (with the columns shown, ticked in
            // the page's field list as drawn)
            string url = "table.aspx?tid=" + tid;
            page = Site.Run(url);
            var form = new List<string> { "__VIEWSTATE", Site.ViewState(page), "__EVENTTARGET", "btnOpera", "__EVENTARGUMENT",
                Templets.getTempletById(t.ID).Operations[0].ID + "_" + item.ID, "s1", "upObjs|btnOpera" };
            foreach (Match shown in Regex.Matches(page, "name=\"(p\\$fs\\$\\d+)\" checked=\"checked\" value=\"([^\"]*)\"")) form.AddRange(new[] { shown.Groups[1].Value, shown.Groups[2].Value });
            Site.Run(url, form.ToArray());
            Assert.Equal(0, Convert.ToInt32(Sys.db.ExecuteScalar(System.Data.CommandType.Text, "select [" + qty.FieldName + "] from [" + t.TableName + "]")));
        }
    }
}
