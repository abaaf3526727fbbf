using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using System.Web.Http.Routing;
using velleno;
using velleno.api;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Records entered, found and counted (pages, favourites, the REST API): the rows page's save refusing a letter in a number
    /// field as Access does, the detail page's pager over the records found, autocomplete on a plain field and the
    /// API's count asked for a filter the form lacks.
    /// </summary>
    public class RecordsViewsTests
    {
        public RecordsViewsTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        static Templet NewForm(out Field name, out Field amount)
        {
            int tid = Templets.addTemplet("客户 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            Fields.addField(new Field { Name = "数量", DataType = DataType.Numeric, AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, tid, false);
            List<Field> fs = Fields.getFields(tid, false, false);
            name = fs.First(f => f.Name == "名称");
            amount = fs.First(f => f.Name == "数量");
            Templet t = Templets.getTempletById(tid);
            t.FirstIdenField = name.FieldName;   // as the designer makes the first text field the form's identifying field
            Templets.Update(t);
            return Templets.getTempletById(tid);
        }

        /// <summary>Records entered on the rows page (名称 and 数量 in pairs, a row each) and saved by its 保存.</summary>
        static void Save(Templet t, Field name, Field amount, params string[] values)
        {
            var rows = new List<string[]>();
            for (int i = 0; i + 1 < values.Length; i += 2) rows.Add(new[] { name.ID.ToString(), values[i], amount.ID.ToString(), values[i + 1] });
            RecordsTests.SaveRows("rows.aspx?tid=" + t.ID, rows.ToArray());
        }

        [Fact]
        public void ARowWithALetterInANumberIsRefusedAndTheOthersAreFoundAgain()
        {
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            string url = "rows.aspx?tid=" + t.ID, n = name.ID.ToString(), a = amount.ID.ToString();
            Site.Session = Site.NewSession();
            try
            {
                RecordsTests.SaveRows(url, new[] { n, "甲公司", a, "12" });
                // Access refuses the text: the page shows the refusal, the record is not stored as 12 or as "12x".
                Assert.Contains("Data type mismatch", RecordsTests.SaveRows(url, new[] { n, "乙公司", a, "12x" }));
                RecordsTests.SaveRows(url, new[] { n, "丙公司", a, "30" });

                // the form's table, then the last record's detail.aspx from it (its serial): its pager offers each record found by
                // its identifying value
                string table = Site.Run("table.aspx?tid=" + t.ID);
                Assert.Contains("<li>共2项</li>", table);
                int third = Data.GetObjIndexes(new getData_setting(GettingDataWay.Templet, t.ID), false, true).Max(x => x.RecordID);
                string detail = Site.Run("detail.aspx?tid=" + t.ID + "&rid=" + third + "&serial=" + Regex.Match(table, "var serialHash=(-?\\d+);").Groups[1].Value);
                Assert.Matches("<option [^>]*>\\d\\. 甲公司</option>", detail);
                Assert.Matches("<option [^>]*>\\d\\. 丙公司</option>", detail);
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void FavouritesOpenedInTheThumbnailsSortByNameAfterAPostback()
        {
            // 收藏 (ajax.aspx's addFavorite) of two records, dataHome.aspx's 我的收藏 with both ticked and 打开选中项, which opens
            // thumb.aspx over them; its 排序 > 名称 (an asynchronous postback) reads the page's reader back from the view state.
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            Save(t, name, amount, "甲公司", "2", "乙公司", "1");
            Site.Session = Site.NewSession();
            try
            {
                foreach (ObjIndex rid in Data.GetObjIndexes(new getData_setting(GettingDataWay.Templet, t.ID), false, true)) Site.Run("ajax.aspx?action=addFavorite&tid=" + t.ID + "&rid=" + rid.RecordID);
                string home = Site.Run("dataHome.aspx");
                var ticked = new List<string> { "__EVENTTARGET", "btnOpen" };
                foreach (System.Text.RegularExpressions.Match m in System.Text.RegularExpressions.Regex.Matches(home, "name=\"(favObj\\$\\d+)\" value=\"([^\"]*)\""))
                    ticked.AddRange(new[] { m.Groups[1].Value, m.Groups[2].Value });
                Site.Run("dataHome.aspx", Site.Form(home, ticked.ToArray()));
                string thumb = Site.Run("thumb.aspx");
                string sorted = Site.Run("thumb.aspx", Site.Form(thumb, "s1", "upSortMenus|_Name", "__EVENTTARGET", "_Name"));
                Assert.True(sorted.IndexOf("乙公司") >= 0 && sorted.IndexOf("乙公司") < sorted.IndexOf("甲公司"), sorted);
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void AColumnHeadOfTheTableSortsByItsField()
        {
            // table.aspx's column head (gv's Sort$<FieldName>, posted asynchronously): GvSorting sorts by that field, a number
            // column descending on its first click.
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            Save(t, name, amount, "甲公司", "5", "乙公司", "20", "丙公司", "12");
            string url = "table.aspx?tid=" + t.ID, page = Site.Run(url);
            string sorted = Site.Run(url, Site.Form(page, "s1", "upObjs|gv", "__EVENTTARGET", "gv", "__EVENTARGUMENT", "Sort$" + amount.FieldName));
            Assert.True(sorted.IndexOf("乙公司") >= 0 && sorted.IndexOf("乙公司") < sorted.IndexOf("丙公司") && sorted.IndexOf("丙公司") < sorted.IndexOf("甲公司"), sorted);
        }

        [Fact]
        public void TheTableViewWithoutAFormTellsAUserWhoBrowsedNothingSo()
        {
            // table.aspx without tid takes the form of the last records browsed (Data.InSameTemplet(null)); a user who has
            // browsed none has no reader in the profile, which gives a new (empty) one for a value never stored.
            Util.SetPrincipal("u" + Guid.NewGuid().ToString("N").Substring(0, 8));
            Assert.Equal("尚未浏览任何数据！", Assert.ThrowsAny<Exception>(() => Site.Run("table.aspx")).GetBaseException().Message);
        }

        [Fact]
        public void AFolderOpensForAUserWhoBrowsedNothing()
        {
            // A folder (dir.aspx?id=, as home.aspx's 打开目录 opens the root) in a new user's first session: the page compares
            // the last reader with its folder. A folder of its own: the root holds other tests' records.
            Util.SetPrincipal("admin");
            int dir = Dirs.addDir("d" + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Util.SetPrincipal("u" + Guid.NewGuid().ToString("N").Substring(0, 8));
            string page = Site.Run("dir.aspx?id=" + dir);
            Assert.Contains("id=\"dir\"", page);
        }

        [Fact]
        public void AFolderListsTheRecordsBesideThoseOfAFormWhoseFlowKeepsThemReadOnly()
        {
            // dir.aspx over a folder that two forms save into, one of them given a flow (开始 -> 结束) that keeps its records
            // read-only: the other form's records are listed.
            Field name, amount, name2, amount2;
            Templet t = NewForm(out name, out amount), flowed = NewForm(out name2, out amount2);
            int dir = Dirs.addDir("d" + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            t.DefaultDir = flowed.DefaultDir = dir;
            Templets.Update(t);
            Templets.Update(flowed);
            Save(t, name, amount, "甲公司", "1");
            Save(flowed, name2, amount2, "乙公司", "2");
            var start = new FlowNode { ID = wf.StartNodeID, Name = "开始", Type = NodeType.Start, Executor = new Executor { Users = new System.Collections.Specialized.StringCollection { "admin" } } };
            start.Nexts.Add(new Next { NextID = "end" });
            wf.Save(new WorkFlow { TempletID = flowed.ID, FlowNodes = new List<FlowNode> { start, new FlowNode { ID = "end", Name = "结束", Type = NodeType.End, Executor = new Executor() } }, LastMender = "admin", DataOpera = DataOpera.Readonly });
            Assert.Contains("甲公司", Site.Run("dir.aspx?id=" + dir));
        }

        [Fact]
        public void AutocompleteOnAFieldWithoutASettingAnswersNothing()
        {
            Field name, amount;
            NewForm(out name, out amount);
            // the field's autocomplete (ajax.aspx?action=ac, as the page's script asks it)
            Assert.Equal("null", Site.Run("ajax.aspx?action=ac&term=" + Uri.EscapeDataString("甲") + "&acfid=" + name.ID));
        }

        [Fact]
        public void ACellWithAnInputHintOpensTheSourceRecordsOnADoubleClick()
        {
            // 订单's 客户 hints 客户's 名称: its cell on the rows page calls advac, which posts "fid_source field_type" to ShowAdvAc.
            Field name, amount;
            Templet src = NewForm(out name, out amount);
            int tid = Templets.addTemplet("订单 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "客户", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true,
                AutoComplete = new AutoComplete { TempletTable = src.TableName, FieldName = name.FieldName } }, tid, false);
            int customer = Fields.getFields(tid, false, false).Single(f => f.Name == "客户").ID;
            Assert.Contains("ondblclick=\"advac(this,&#39;" + customer + "_" + name.ID + "_String&#39;);\"", Site.Run("rows.aspx?tid=" + tid));
        }

        [Fact]
        public void TheApiCountAnswers113ForAFilterTheFormLacks()
        {
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            Save(t, name, amount, "甲公司", "12", "乙公司", "30");
            Assert.Equal(2, (int)Count(t.ID, null).data);
            var unknown = Count(t.ID, "没有这个");
            Assert.Equal(113, (int)unknown.code);
        }

        [Fact]
        public void MakingAReportRedrawsTheReportAndNotTheSettingsBox()
        {
            // report.aspx, made from its markup and run as the site's host runs it: its first load, then 报表设置's 生成报表
            // (p$btnOK, an asynchronous postback of the report's panel up) posted back with the page's view state. The box
            // is left as drawn: its group lists keep the marks of a number or a date field (drawn on the first load only),
            // by which it offers 按所有值分组/自动分组/手动分组 again.
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            string first = Site.Run("report.aspx?tid=" + t.ID);
            Assert.Contains("'p$btnOK'", first);   // among the asynchronous triggers that the page hands its script
            // 名称 as the group, 数量 ticked (as drawn)
            string delta = Site.Run("report.aspx?tid=" + t.ID, "__VIEWSTATE", Site.ViewState(first), "p$ddlG1", name.FieldName, "p$cblFields$1", amount.FieldName,
                "s1", "up|p$btnOK", "p$btnOK", "生成报表");
            Assert.Contains("|updatePanel|up|", delta);
            Assert.DoesNotContain("|updatePanel|p_upPop|", delta);
        }

        [Fact]
        public void AReportLeavesOutAFieldItsReaderMayNotRead()
        {
            // The admin's report (名称 as the group, 数量 ticked, 计数; no details), opened by a user whose role reads the form
            // at 零级 while 数量 is 三级: his report counts each 名称 without 数量's column or its totals.
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            Save(t, name, amount, "甲公司", "12", "乙公司", "30");
            amount.SecLevel = 3;
            Fields.Update(amount);
            var report = new Report { TempletID = t.ID, Name = "按名称", ShowCount = true };
            report.Groups.Add(new ReportGroup { GroupBy = name.FieldName, OrderBy = name.FieldName, GroupMode = GroupMode.All });
            report.ViewFields.Add(amount.FieldName);
            report.ViewFields.Add("ID");
            t = Templets.getTempletById(t.ID);
            t.ViewSetting.ReportSetting.Reports = new List<Report> { report };
            t.ViewSetting.ReportSetting.DefaultReport = report.Name;
            Templets.Update(t);
            string tag = Guid.NewGuid().ToString("N").Substring(0, 6), role = "读者" + tag, user = "r" + tag;
            Users.AddRole(role);
            velleno.Power.saveTempletPowers(t.ID, new Dictionary<string, TempletPower> { { role, new TempletPower { MainPower = OperatePower.Read, ReadPower = 0, Visible = true } } });
            System.Web.Security.Membership.CreateUser(user, "pass1234", user + "@example.com");
            System.Web.Security.Roles.AddUserToRole(user, role);

            Util.SetPrincipal(user);
            string page;
            try { page = Site.Run("report.aspx?tid=" + t.ID); }
            finally { Util.SetPrincipal("admin"); }
            string table = Regex.Match(page, "<table[^>]*id=\"rt\".*?</table>", RegexOptions.Singleline).Value;
            Assert.Contains("甲公司", table);
            Assert.DoesNotContain("f=\"" + amount.FieldName + "\"", table);
            Assert.DoesNotContain(">42<", table);
        }

        [Fact]
        public void AReportGroupedByAListShowsItsValuesAsText()
        {
            // 报表设置: 类别 (a 单选列表) as the group, 数量 ticked (as drawn): the group's cell shows the stored value as typed.
            Field name, amount;
            Templet t = NewForm(out name, out amount);
            Fields.addField(new Field { Name = "类别", DataType = DataType.SingleList, Options = new List<string> { "<i>甲</i>", "乙" }, AllowNull = true, AllowRepeat = true, Visible = true }, t.ID, false);
            Field kind = Fields.getFields(t.ID, false, false).First(f => f.Name == "类别");
            var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
            o.Data[kind] = "<i>甲</i>";
            o.Data[amount] = 12m;
            Data.saveObjItem(o, null, null, DateTime.Now, null, null);

            string url = "report.aspx?tid=" + t.ID, first = Site.Run(url);
            string delta = Site.Run(url, Site.Form(first, "p$ddlG1", kind.FieldName, "s1", "up|p$btnOK", "p$btnOK", "生成报表"));
            Assert.Contains("<td>&lt;i&gt;甲&lt;/i&gt;</td>", delta);
        }

        /// <summary>GET api/{tid}/count?filter=, as Web API hands it to the controller.</summary>
        static ApiResult Count(int tid, string filter)
        {
            var c = ApiTests.Controller<DataCountController>("http://127.0.0.1/api/" + tid + "/count" + (filter == null ? "" : "?filter=" + Uri.EscapeDataString(filter)));
            try { return (ApiResult)((ObjectContent)c.Get(tid, filter).Content).Value; }
            finally { HttpContext.Current = null; }
        }
    }
}
