using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using Newtonsoft.Json;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The data jobs through the business layer, as the pages call it: records and folders, search, reports
    /// Excel export and import, and forms designed by the AI from its reply, on the Jet stand-in.
    /// </summary>
    public class DataTests
    {
        public DataTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        /// <summary>A new form with the fields 名称 (text, no repeats) and 数量 (number, two places).</summary>
        static Templet NewForm(string name, out Field title, out Field qty)
        {
            int tid = Templets.addTemplet(name + " " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = false, Visible = true }, tid, false);
            Fields.addField(new Field { Name = "数量", DataType = DataType.Numeric, AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, tid, false);
            List<Field> fs = Fields.getFields(tid, false, false);
            title = fs.First(f => f.Name == "名称");
            qty = fs.First(f => f.Name == "数量");
            return Templets.getTempletById(tid);
        }

        static int Save(Templet t, Field title, string name, Field qty, decimal q)
        {
            var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
            o.Data[title] = name;
            o.Data[qty] = q;
            return Data.saveObjItem(o, null, null, DateTime.Now, null, null);
        }

        static getData_setting All(Templet t) => new getData_setting(GettingDataWay.Templet, t.ID);

        [Fact]
        public void RecordsAreSavedCheckedReadAndDeleted()
        {
            Field title, qty;
            Templet t = NewForm("记录", out title, out qty);
            string rows = "rows.aspx?tid=" + t.ID, n = title.ID.ToString(), q = qty.ID.ToString();
            RecordsTests.SaveRows(rows, new[] { n, "苹果", q, "3" }, new[] { n, "梨", q, "5" });
            // 名称 allows no repeats: the rows page shows the refusal.
            Assert.Contains("“名称”存在重复值", RecordsTests.SaveRows(rows, new[] { n, "苹果", q, "1" }));

            int id1 = Data.GetObjIndexes(All(t), false, true).Min(i => i.RecordID);
            Assert.Equal("苹果", Data.getObjItem(t.ID, id1, true).Data[title]);

            // table.aspx's 批量操作 > 删除 on the ticked record
            string url = "table.aspx?tid=" + t.ID, page = Site.Run(url);
            Site.Run(url, Site.Form(page, "curObjItemId", id1.ToString(), "s1", "batch$batchBtns|batch$btnDel", "batch$btnDel", "删除"));
            Assert.Equal(1, Data.getCount(t.ID, All(t)));
            Assert.Null(Data.getObjItem(t.ID, id1, true));
        }

        [Fact]
        public void ARecordRenamedToTheNameItHasKeepsIt()
        {
            // thumb.aspx's 重命名 (its page method reIdenObjItem) on a form whose identifying field 名称 allows no repeats:
            // the record's own name typed again is taken, another record's name is refused.
            Field title, qty;
            Templet t = NewForm("改名", out title, out qty);
            t.FirstIdenField = title.FieldName;
            Templets.Update(t);
            int apple = Save(t, title, "苹果", qty, 3);
            Save(t, title, "梨", qty, 5);
            string answer = null;
            Site.Request("thumb.aspx/reIdenObjItem", () => answer = thumb.reIdenObjItem(t.ID, apple, "苹果"));
            Assert.Equal("", answer);
            Site.Request("thumb.aspx/reIdenObjItem", () => answer = thumb.reIdenObjItem(t.ID, apple, "梨"));
            Assert.Contains("不允许重复值", answer);
            Assert.Equal("苹果", Data.getObjItem(t.ID, apple, true).Data[title]);
        }

        [Fact]
        public void TwoFormulasThatReferToEachOtherAreListed()
        {
            // A form whose formulas 甲 ([乙]*2) and 乙 ([甲]/2) refer to each other, as an AI design may make them (the
            // designer refuses it when a formula is changed): table.aspx lists its records
            Field title, qty;
            Templet t = NewForm("公式", out title, out qty);
            foreach (string name in new[] { "甲", "乙" })
                Fields.addField(new Field { Name = name, DataType = DataType.Formula, Formula = "[" + qty.FieldName + "]", Argument = System.Data.DbType.Decimal,
                    AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, t.ID, false);
            List<Field> fs = Fields.getFields(t.ID, false, false);
            Field a = fs.First(f => f.Name == "甲"), b = fs.First(f => f.Name == "乙");
            a.Formula = "[" + b.FieldName + "]*2";
            Fields.Update(a);
            b.Formula = "[" + a.FieldName + "]/2";
            Fields.Update(b);
            Save(t, title, "苹果", qty, 3);
            string page = Site.Run("table.aspx?tid=" + t.ID);
            Assert.Contains("苹果", page);
            Assert.DoesNotContain("prompt.aspx?type=Error", page);
        }

        [Fact]
        public void DeletingRecordsDeletesTheCommentsOfTheirRelatedRecords()
        {
            // A form whose 名称 relates to a sub form's 名称 with 同步删除关联记录; each sub record has a comment.
            Field title, qty, title2, qty2;
            Templet t = NewForm("主表", out title, out qty), sub = NewForm("子表", out title2, out qty2);
            t.Relations = new List<Relation> { new Relation { TempletTable = sub.TableName, TargetTempletId = sub.ID, KeyField = title.FieldName, ForeignKeyField = title2.FieldName, SynDelete = true } };
            Templets.Update(t);
            int id1 = Save(t, title, "甲", qty, 1);
            Save(t, title, "乙", qty, 2);
            int s1 = Save(sub, title2, "甲", qty2, 1), s2 = Save(sub, title2, "乙", qty2, 2);
            Comments.AddComment(sub.ID, s1, "甲的评论", "admin");
            Comments.AddComment(sub.ID, s2, "乙的评论", "admin");

            // table.aspx's 批量操作 > 删除 on the ticked record, then on 当前所有记录
            string url = "table.aspx?tid=" + t.ID, page = Site.Run(url);
            Site.Run(url, Site.Form(page, "curObjItemId", id1.ToString(), "s1", "batch$batchBtns|batch$btnDel", "batch$btnDel", "删除"));
            int pages, total;
            Assert.Null(Data.getObjItem(sub.ID, s1, true));
            Assert.Empty(Comments.getComments(sub.ID, s1, 1, 10, out pages, out total));
            Site.Run(url, Site.Form(Site.Run(url), "batch$range", "rbAll", "s1", "batch$batchBtns|batch$btnDel", "batch$btnDel", "删除"));
            Assert.Null(Data.getObjItem(sub.ID, s2, true));
            Assert.Empty(Comments.getComments(sub.ID, s2, 1, 10, out pages, out total));
        }

        [Fact]
        public void ARecordThatDeleteProtectionKeepsKeepsItsCommentsAndRelatedRecords()
        {
            // 数据保护: 禁止删除 the records whose 名称 is 甲; the form relates to a sub form with 同步删除关联记录.
            Field title, qty, title2, qty2;
            Templet t = NewForm("保护", out title, out qty), sub = NewForm("保护子表", out title2, out qty2);
            var cond = new Filter(t.ID);
            cond.Filters.Add(new FilterCondition { FieldName = title.FieldName, Operator = CondOperator.等于, Value1 = "甲", DataType = DataType.Text, CondIndex = 1 });
            t.SecOptions = new SecOptions { DisDel = true, Condition = cond };
            t.Relations = new List<Relation> { new Relation { TempletTable = sub.TableName, TargetTempletId = sub.ID, KeyField = title.FieldName, ForeignKeyField = title2.FieldName, SynDelete = true } };
            Templets.Update(t);
            int kept = Save(t, title, "甲", qty, 1), gone = Save(t, title, "乙", qty, 2);
            int s1 = Save(sub, title2, "甲", qty2, 1), s2 = Save(sub, title2, "乙", qty2, 2);
            Comments.AddComment(t.ID, kept, "甲的评论", "admin");
            Comments.AddComment(t.ID, gone, "乙的评论", "admin");

            // table.aspx's 批量操作 > 删除 on the ticked protected record, then on 当前所有记录
            string url = "table.aspx?tid=" + t.ID, page = Site.Run(url);
            Site.Run(url, Site.Form(page, "curObjItemId", kept.ToString(), "s1", "batch$batchBtns|batch$btnDel", "batch$btnDel", "删除"));
            Site.Run(url, Site.Form(Site.Run(url), "batch$range", "rbAll", "s1", "batch$batchBtns|batch$btnDel", "batch$btnDel", "删除"));
            int pages, total;
            Assert.NotNull(Data.getObjItem(t.ID, kept, true));
            Assert.Single(Comments.getComments(t.ID, kept, 1, 10, out pages, out total));
            Assert.NotNull(Data.getObjItem(sub.ID, s1, true));
            Assert.Null(Data.getObjItem(t.ID, gone, true));
            Assert.Empty(Comments.getComments(t.ID, gone, 1, 10, out pages, out total));
            Assert.Null(Data.getObjItem(sub.ID, s2, true));
        }

        [Fact]
        public void ASearchListsTheRecordsItFinds()
        {
            Field title, qty;
            Templet t = NewForm("检索", out title, out qty);
            Save(t, title, "检甲记录", qty, 1);
            Save(t, title, "检乙记录", qty, 2);

            // dataHome.aspx's search of the form for 检乙, whose answer goes on to the list (the session keeps the reader)
            Site.Session = Site.NewSession();
            try
            {
                string moved = Site.Run("dataHome.aspx", "__VIEWSTATE", Site.ViewState(Site.Run("dataHome.aspx")), "ddlts", t.ID.ToString(), "kw", "检乙", "btnDo", "搜索");
                string page = Site.Run(System.Web.HttpUtility.HtmlDecode(Regex.Match(moved, "Object moved to <a href=\"/([^\"]*)\"").Groups[1].Value));
                Assert.Contains("检乙记录", page);
                Assert.DoesNotContain("检甲记录", page);
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void ASearchInTheLastYearsFindsTheRecordsOfThatTime()
        {
            Field title, qty;
            Templet t = NewForm("近期", out title, out qty);
            Save(t, title, "近期甲记录", qty, 1);
            // advSearch.aspx's first condition: the update time 在过去… 2 年, then 搜索, which goes on to the records found
            Site.Session = Site.NewSession();
            try
            {
                string url = "advSearch.aspx?tid=" + t.ID, page = Site.Run(url);
                string moved = Site.Run(url, Site.Form(page, "dplFileds1", "LastModified", "dplOper1", DatePart.Last.ToString(), "tb3_1", "2", "d_1", DateSection.Year.ToString(), "btnDoSearch", "搜索"));
                Assert.Contains("近期甲记录", Site.Run(System.Web.HttpUtility.HtmlDecode(Regex.Match(moved, "Object moved to <a href=\"/([^\"]*)\"").Groups[1].Value)));
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void AnAutoFillOfOneRecordSortedByAFieldTakesTheLastChangedRecord()
        {
            Field title, qty;
            Templet t = NewForm("填充", out title, out qty);
            var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
            o.Data[title] = "甲";
            Data.saveObjItem(o, null, null, DateTime.Now.AddDays(-1), null, null);
            Save(t, title, "乙", qty, 2);
            // a field filled from the form (templet.aspx's 输入提示: 返回记录, one, sorted by 数量, a field that is not an
            // attribute), as the edit page's script asks get.aspx for its value
            Fields.addField(new Field { Name = "填入", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true,
                AutoComplete = new AutoComplete { TempletTable = t.TableName, FieldName = title.FieldName, SortField = qty.FieldName, AutoFill = true,
                    SortDirection = System.Web.UI.WebControls.SortDirection.Descending, ResultMode = QueryResultMode.Top1,
                    DynConditions = new List<DynCondition>(), LogicOperators = new List<LogicOperator>() } }, t.ID, false);
            int fill = Fields.getFields(t.ID, false, false).First(f => f.Name == "填入").ID;
            Assert.Equal("乙", Site.Run("get.aspx?action=getValue&arg=&acfid=" + fill));
        }

        [Fact]
        public void AReportGroupsANumberByEachOfItsValues()
        {
            // report.aspx's 按所有值分组 (GroupMode.All, the first commit's 原值): one row a value, not ranges as 自动分组.
            Field title, qty;
            Templet t = NewForm("按值", out title, out qty);
            Save(t, title, "甲", qty, 3);
            Save(t, title, "乙", qty, 3);
            Save(t, title, "丙", qty, 25);
            // 数量 as the group (按所有值分组, as drawn), 名称 ticked, 计数
            var rows = Report(t, "p$ddlG1", qty.FieldName, "p$ddlP1", GroupMode.All.ToString(), "p$cblFields$0", title.FieldName, "p$cbCount", "on");
            Assert.Equal(new[] { "3", "25" }, new[] { rows[1][0], rows[2][0] });
        }

        [Fact]
        public void AReportSplitsANumberAtTheValuesTyped()
        {
            // report.aspx's 手动分组 on 数量 with 分组间隔 "5" (名称 ticked, which adds no column; 计数): the page's separators split the
            // report at 5.
            Field title, qty;
            Templet t = NewForm("手动", out title, out qty);
            Save(t, title, "甲", qty, 3);
            Save(t, title, "乙", qty, 7);
            Save(t, title, "丙", qty, 9);
            var rows = Report(t, "p$ddlG1", qty.FieldName, "p$ddlP1", GroupMode.Specified.ToString(), "p$tbSep1", "5", "p$cblFields$0", title.FieldName, "p$cbCount", "on");
            Assert.Equal(new[] { "1", "2" }, new[] { rows[1].Last(), rows[2].Last() });   // the count of each group
        }

        [Fact]
        public void AnAutomaticDateSplitStartsAtTheEarliestTime()
        {
            // 自动分组 on a date: 40 minutes split by ten minutes, a minute by ten seconds, each from the earliest value's own ten.
            DateTime min = new DateTime(2024, 3, 1, 10, 5, 5);
            Assert.Equal(new DateTime(2024, 3, 1, 10, 0, 0), Analysis.NaturalSplit(min, min.AddMinutes(40))[0]);
            Assert.Equal(new DateTime(2024, 3, 1, 10, 5, 0), Analysis.NaturalSplit(min, min.AddSeconds(60))[0]);
        }

        [Fact]
        public void AReportGroupsByTheRecordsIDShowingOnlyText()
        {
            Field title, qty;
            Templet t = NewForm("报表ID名称", out title, out qty);
            Save(t, title, "甲", qty, 1);
            Save(t, title, "乙", qty, 2);

            // 报表设置: ID as the group and only 名称 ticked (数量 unticked); without details a text field adds no column
            var rows = Report(t, "p$ddlG1", "ID", "p$cblFields$0", title.FieldName, "p$cblFields$1", null, "p$cbCount", "on");
            Assert.Equal(new[] { "1", "1" }, new[] { rows[1].Last(), rows[2].Last() });
        }

        [Fact]
        public void TheDataCalendarsReportGroupsItsDatesByDay()
        {
            // The side bar's 数据日历 (a block of the user's saved side bar) on a date field, opened on 今天: its month's
            // cells look each day up in its report (grouped as Specified by a day's time span), a record's day shows 1.
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("日历 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "日期", DataType = DataType.DateTime, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            Templet t = Templets.getTempletById(tid);
            Field day = Fields.getFields(tid, false, false)[0];
            var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
            o.Data[day] = DateTime.Today.AddHours(10);
            Data.saveObjItem(o, null, null, DateTime.Now, null, null);
            var profile = new global::ProfileCommon();
            profile.Initialize("admin", true);
            var saved = profile.CommProfile.SidebarLayout;
            profile.CommProfile.SidebarLayout = new SidebarLayout { BlockIds = new List<string> { "cldT" }, SavedAt = DateTime.Now.AddYears(1),
                CalendarBlocks = new List<CalendarBlock> { new CalendarBlock { ID = "cldT", Title = "日历", TempletID = tid, BindField = day.FieldName } } };
            profile.Save();
            try
            {
                string page = Site.Run("sidebar.aspx");
                string cells = Site.Run("sidebar.aspx", Site.Form(page, "__EVENTTARGET", "cldT_$btnTurn", "__EVENTARGUMENT", "Today"));
                Assert.Matches("text=\"" + DateTime.Today.ToString("yyyy-MM-dd") + "\"[^>]*count=\"1\"", cells);
            }
            finally { profile.CommProfile.SidebarLayout = saved; profile.Save(); }
        }

        [Fact]
        public void ADetailReportWithIDTickedHasItsGrandTotalUnderTheTotalledColumn()
        {
            Field title, qty;
            Templet t = NewForm("明细合计", out title, out qty);
            Save(t, title, "甲", qty, 1);
            Save(t, title, "乙", qty, 2);
            Save(t, title, "丙", qty, 12);
            // 报表设置: 名称 as the group, 数量 (as drawn) and ID ticked, 明细记录 sorted by the first ticked (as the box's script
            // sets detail_sort); its 导出 saves the same table as the .xls
            var rows = Report(t, "p$ddlG1", title.FieldName, "p$cblFields$6", "ID", "p$cbDetail", "on", "p$detail_sort", qty.FieldName);
            Assert.Equal("15", rows.Last()[rows[0].IndexOf("数量")]);
        }

        /// <summary>report.aspx's table rt as 报表设置's 生成报表 (p$btnOK, posted asynchronously with the page's view state) redraws
        /// it, the box set as given (its names and values in pairs): each row's cells, a cell as many times as the columns it spans.</summary>
        static List<List<string>> Report(Templet t, params string[] settings)
        {
            string url = "report.aspx?tid=" + t.ID, page = Site.Run(url);
            string table = Regex.Match(Site.Run(url, Site.Form(page, settings.Concat(new[] { "s1", "up|p$btnOK", "p$btnOK", "生成报表" }).ToArray())),
                "<table[^>]*id=\"rt\".*?</table>", RegexOptions.Singleline).Value;
            var rows = new List<List<string>>();
            foreach (Match row in Regex.Matches(table, "<tr.*?</tr>", RegexOptions.Singleline))
            {
                rows.Add(new List<string>());
                foreach (Match c in Regex.Matches(row.Value, "<t[dh]([^>]*)>(.*?)</t[dh]>", RegexOptions.Singleline))
                    for (int n = int.Parse(Regex.Match(c.Groups[1].Value + " colspan=\"1\"", "colspan=\"(\\d+)\"").Groups[1].Value); n > 0; n--)
                        rows.Last().Add(System.Web.HttpUtility.HtmlDecode(Regex.Replace(c.Groups[2].Value, "<[^>]+>", "")).Trim());
            }
            return rows;
        }

        [Fact]
        public void AReportGroupedByANumberWithIDTickedHasACellUnderEachHeading()
        {
            Field title, qty;
            Templet t = NewForm("报表最大", out title, out qty);
            Save(t, title, "甲", qty, 1);
            Save(t, title, "乙", qty, 2);
            Save(t, title, "丙", qty, 2);
            // 报表设置: 数量 as the group, 数量 (as drawn) and ID ticked, 最大值, 计数
            var rows = Report(t, "p$ddlG1", qty.FieldName, "p$cblFields$6", "ID", "p$ddlCompute", ComputeFunction.max.ToString(), "p$cbCount", "on");
            Assert.Equal(rows[0].Count, rows[1].Count);
            Assert.Equal("计数", rows[0].Last());
            Assert.Equal("1", rows[1].Last());
        }

        [Fact]
        public void AnExportedWorkbookImportsIntoAnotherForm()
        {
            Field title, qty, title2, qty2;
            Templet t = NewForm("导出", out title, out qty), t2 = NewForm("导入", out title2, out qty2);
            Save(t, title, "甲", qty, 1);
            Save(t, title, "乙", qty, 2.5m);
            // table.aspx's 导出 > 导出到Excel over 当前所有记录 hands the browser the workbook (down).
            string url = "table.aspx?tid=" + t.ID, page = Site.Run(url);
            string answer = Site.Run(url, Site.Form(page, "batch$range", "rbAll", "s1", "batch$batchBtns|batch$ExportExcel", "__EVENTTARGET", "batch$ExportExcel"));
            string xlsx = Site.Uploaded(Site.Downloaded(answer));

            // The other form's rows page: 从Excel导入 (the file where get.aspx's upload keeps it, Temp under its name) reads the
            // workbook, whose headers are the fields' names, into the grid's rows (btnLoad, "_500:file:the columns' fields"),
            // which its 保存 saves as the grid holds them.
            string rows = "rows.aspx?tid=" + t2.ID, n = title2.ID.ToString(), q = qty2.ID.ToString();
            string loaded = Site.Run(rows, Site.Form(Site.Run(rows), "sm", "sm|btnLoad", "btnLoad", "", "__EVENTARGUMENT", "_500:" + xlsx + ":" + n + "," + q));
            string[][] grid = Regex.Matches(loaded, "<tr class=\"dr\".*?</tr>", RegexOptions.Singleline).Cast<Match>().Select(tr =>
                Regex.Matches(tr.Value, "<td[^>]*fid=\"(\\d+)\"[^>]*val=\"([^\"]*)\"").Cast<Match>().SelectMany(td => new[] { td.Groups[1].Value, td.Groups[2].Value }).ToArray()).ToArray();
            RecordsTests.SaveRows(rows, grid);
            var saved = Data.GetObjIndexes(All(t2), false, true).Select(i => Data.getObjItem(t2.ID, i.RecordID, true));
            Assert.Equal(new HashSet<string> { "甲|1", "乙|2.5" }, new HashSet<string>(saved.Select(o => o.Data[title2] + "|" + Convert.ToDecimal(o.Data[qty2]).ToString("0.##"))));
        }

        [Fact]
        public void AFolderOfTwoFormsSortsByName()
        {
            // dir.aspx's 名称 over a folder that two forms save into: the records' first identifying field.
            int dir = Dirs.addDir("目录 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Field title, qty, title2, qty2;
            Templet t = NewForm("甲", out title, out qty), t2 = NewForm("乙", out title2, out qty2);
            t.DefaultDir = t2.DefaultDir = dir;
            t.FirstIdenField = title.FieldName;
            t2.FirstIdenField = title2.FieldName;
            Templets.Update(t);
            Templets.Update(t2);
            Save(t, title, "名B1", qty, 1);
            Save(t2, title2, "名C1", qty2, 1);
            Save(t2, title2, "名A1", qty2, 1);
            // the folder's 排序 > 名称 (an asynchronous postback)
            string url = "dir.aspx?id=" + dir, page = Site.Run(url);
            string sorted = Site.Run(url, Site.Form(page, "s1", "upSortMenus|_Name", "__EVENTTARGET", "_Name"));
            Assert.True(sorted.IndexOf("名A1") >= 0 && sorted.IndexOf("名A1") < sorted.IndexOf("名B1") && sorted.IndexOf("名B1") < sorted.IndexOf("名C1"), sorted);
        }

        [Fact]
        public void AFoldersNameIsListedAsText()
        {
            // dir.aspx lists a sub-folder's name as text, as it lists a file's name.
            int root = Dirs.addDir("目录 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Dirs.addDir("研发&测试", root);
            Assert.Contains(">研发&amp;测试</span>", Site.Run("dir.aspx?id=" + root));
        }

        [Fact]
        public void FoldersAndCommentsAreMadeChangedAndDeleted()
        {
            // dir.aspx's 新建目录 and 重命名 (its page methods AddDir and RenameDir), its 名称 sort, and 删除 of the folder chosen
            int root = Dirs.addDir("目录 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0), sub = 0;
            Site.Request("dir.aspx/AddDir", () => { sub = int.Parse(dir.AddDir("子目录夹", root).Substring(1)); dir.AddDir("乙目录夹", root); });
            string url = "dir.aspx?id=" + root, page = Site.Run(url);
            string sorted = Site.Run(url, Site.Form(page, "s1", "upSortMenus|_Name", "__EVENTTARGET", "_Name"));
            Assert.True(sorted.IndexOf("乙目录夹") >= 0 && sorted.IndexOf("乙目录夹") < sorted.IndexOf("子目录夹"), sorted);
            Site.Request("dir.aspx/RenameDir", () => Assert.Equal("", dir.RenameDir(sub, "子目录2")));
            Assert.Equal("子目录2", Dirs.getDirName(sub));
            Site.Run(url, Site.Form(page, "curId", sub.ToString(), "__EVENTTARGET", "delDir"));
            Assert.Null(Dirs.getDirById(sub));

            // detail.aspx's 发表评论 on a form with comments on, the comment changed (editId) and deleted (btnDelMent)
            Field title, qty;
            Templet t = NewForm("评论", out title, out qty);
            t.CommentSetting = new CommentSetting { Enabled = true };
            Templets.Update(t);
            int id = Save(t, title, "甲", qty, 1);
            string detail = "detail.aspx?tid=" + t.ID + "&rid=" + id;
            page = Site.Run(detail);
            Assert.Contains("好评一条", Site.Run(detail, Site.Form(page, "ckMent", "好评一条", "s1", "ments|btnMent", "btnMent", "发表")));
            int pages, total;
            int c = Assert.Single(Comments.getComments(t.ID, id, 1, 10, out pages, out total)).ID;
            Assert.Contains("很好一条", Site.Run(detail, Site.Form(page, "ckMent", "很好一条", "editId", c.ToString(), "s1", "ments|btnMent", "btnMent", "发表")));
            Site.Run(detail, Site.Form(page, "__EVENTARGUMENT", c.ToString(), "s1", "ments|btnDelMent", "btnDelMent", ""));
            Assert.Empty(Comments.getComments(t.ID, id, 1, 10, out pages, out total));
        }

        [Fact]
        public void ARecordFillsAnExcelAndAWordTemplate()
        {
            Field title, qty;
            Templet t = NewForm("模板化导出", out title, out qty);
            int id = Save(t, title, "甲", qty, 2);
            Directory.CreateDirectory(Path.Combine(Site.Root, "DocTemplates"));   // where the box keeps the templates
            // The two files chosen in the box, in Temp under the names get.aspx's upload gives them (F, six letters).
            string temp = Path.Combine(Site.Root, "Temp"), tag = Guid.NewGuid().ToString("N").Substring(0, 5), xlsx = "F" + tag + "x.xlsx", docx = "F" + tag + "w.docx";
            Directory.CreateDirectory(temp);

            // Excel: {{Field}} cells, as MiniExcel fills them.
            MiniExcelLibs.MiniExcel.SaveAs(Path.Combine(temp, xlsx),
                new[] { new Dictionary<string, object> { { "名称", "{{" + title.FieldName + "}}" }, { "数量", "{{" + qty.FieldName + "}}" } } });
            // Word: {# Field #} and {@ Variable @} tags.
            using (var zip = new ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(Path.Combine(temp, docx))))
            {
                void put(string entry, string xml)
                {
                    zip.PutNextEntry(new ICSharpCode.SharpZipLib.Zip.ZipEntry(entry));
                    byte[] b = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"UTF-8\"?>" + xml);
                    zip.Write(b, 0, b.Length);
                }
                put("[Content_Types].xml", "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/word/document.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml\"/></Types>");
                put("_rels/.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"word/document.xml\"/></Relationships>");
                put("word/document.xml", "<w:document xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"><w:body><w:p><w:r><w:t>名称：{# " + title.FieldName + " #}，填表人：{@ UserName @}</w:t></w:r></w:p></w:body></w:document>");
            }

            // detail.aspx's 导出, which opens the 文档模板 box for whom may change it (btnOpera, showDocTemplates), then its 确定 with
            // the files added (setDocTemplates: name#file|...), which keeps them (SaveDocTemplates)
            string url = "detail.aspx?tid=" + t.ID + "&rid=" + id, page = null;
            Func<string> open = () => Site.Run(url, Site.Form(page = Site.Run(url), "s1", "btnArea|btnOpera", "__EVENTTARGET", "btnOpera", "__EVENTARGUMENT", "showDocTemplates"));
            string box = open();
            Site.Run(url, Site.Form(page + box, "__EVENTARGUMENT", "单据表#" + xlsx + "|单据文#" + docx, "tsm$btnOK", "确定"));
            // 导出 again: the box's button of a template (exportDocs: export_<its id>) and the file handed to the browser
            box = open();
            Func<string, string> export = name =>
            {
                string doc = Regex.Match(box, "id=\"(?:\\w*tsm_)?(\\w+)\"[^>]*>" + name + "</button>").Groups[1].Value;
                string answer = Site.Run(url, Site.Form(page + box, "s1", "btnArea|btnOpera", "__EVENTTARGET", "btnOpera", "__EVENTARGUMENT", "export_" + doc));
                return Site.Downloaded(answer);
            };
            var row = MiniExcelLibs.MiniExcel.Query(export("单据表"), useHeaderRow: true).Cast<IDictionary<string, object>>().Single();
            Assert.Equal("甲", row["名称"]);
            string text;
            using (var zip = new ICSharpCode.SharpZipLib.Zip.ZipFile(export("单据文")))
            using (var r = new StreamReader(zip.GetInputStream(zip.GetEntry("word/document.xml"))))
                text = System.Text.RegularExpressions.Regex.Replace(r.ReadToEnd(), "<[^>]+>", "");
            Assert.Contains("名称：甲，填表人：admin", text);
        }

        [Fact]
        public void TheAiDesignsFormsFromItsReply()
        {
            // The AI's design: customers and their orders, related by the customer's name.
            string tag = Guid.NewGuid().ToString("N").Substring(0, 6), customers = "客户 " + tag, orders = "订单 " + tag;
            string design = JsonConvert.SerializeObject(new
            {
                FolderName = "AI " + tag,
                Description = "客户与订单",
                Templets = new object[]
                {
                    new { Name = customers, IdenField = "名称", Fields = new object[] {
                        new { Name = "名称", DataType = "Text", ContentLen = 50, AllowNull = false, AllowRepeat = false },
                        new { Name = "电话", DataType = "Text", ContentLen = 20, AllowNull = true, AllowRepeat = true } } },
                    new { Name = orders, Fields = new object[] {
                        new { Name = "客户", DataType = "Text", ContentLen = 50, AllowNull = true, AllowRepeat = true },
                        new { Name = "金额", DataType = "Numeric", AllowNull = true, AllowRepeat = true } } },
                },
                Relations = new[] { new { MainTemplet = customers, SubTemplet = orders, KeyField = "名称", ForeignKeyField = "客户" } },
            });

            // An OpenAI-style chat completions service on this machine that answers with the design.
            string asked = null;
            var free = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
            free.Start(); int port = ((IPEndPoint)free.LocalEndpoint).Port; free.Stop();
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            try
            {
                var served = listener.GetContextAsync().ContinueWith(task =>
                {
                    var c = task.Result;
                    using (var r = new StreamReader(c.Request.InputStream)) asked = r.ReadToEnd();
                    byte[] b = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(new { choices = new[] { new { message = new { role = "assistant", content = design } } } }));
                    c.Response.ContentType = "application/json";
                    c.Response.OutputStream.Write(b, 0, b.Length);
                    c.Response.Close();
                });
                Sys.Ai.Apps["test"] = new AiApp { ID = "test", Name = "test", Endpoint = "http://127.0.0.1:" + port + "/v1/chat/completions", ApiKey = "k", Model = "m", ModelType = AiType.Ollama };

                string msg;
                Assert.True(Ais.DesignTemplets(0, "test", "设计客户和订单", out msg), msg);
                served.Wait();
                Assert.Contains("设计客户和订单", asked);
                Assert.StartsWith("设计了 2 个模板。", msg);
            }
            finally { listener.Stop(); }

            List<Templet> all = Templets.getTemplets();
            Templet customer = all.Single(t => t.Name == customers), order = all.Single(t => t.Name == orders);
            Assert.Equal(new HashSet<string> { "客户", "金额" }, new HashSet<string>(Fields.getFields(order.ID, false, false).Select(f => f.Name)));
            Relation relation = Assert.Single(Templets.getTempletById(customer.ID).Relations);
            Assert.Equal(order.TableName, relation.TempletTable);
        }
    }
}
