using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The design centre's work on forms through its pages (templets.aspx, templet.aspx, summary.aspx, sidebar.aspx,
    /// detailLayout.aspx).
    /// </summary>
    public class DesignTests
    {
        public DesignTests() { Site.Ready(); }

        [Fact]
        public void ExportedFormsImportAsNewFormsThatReferToEachOther()
        {
            // Two forms, the second with a field that looks up the first, both chosen (selectedTids) in the design centre.
            Util.SetPrincipal("admin");
            string tag = Guid.NewGuid().ToString("N").Substring(0, 6);
            Templet master = Templets.getTempletById(Templets.addTemplet("客户 " + tag, 0));
            Templet detail = Templets.getTempletById(Templets.addTemplet("订单 " + tag, 0));
            Field name = new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50 };
            Fields.addField(name, master.ID, false);
            Field customer = new Field { Name = "客户", DataType = DataType.Query };
            customer.Query = new Query { TempletTable = master.TableName, SourceField = name.FieldName, DynConditions = new List<DynCondition>(), LogicOperators = new List<LogicOperator>() };
            Fields.addField(customer, detail.ID, false);

            // templets.aspx's 导出选中的模板 hands the browser the file (down), which the import uploads (ajaxUpload.aspx keeps it in
            // Temp under its name) for the page method CheckFile.
            string page = Site.Run("templets.aspx");
            string answer = Site.Run("templets.aspx", Site.Form(page, "selectedTids", master.ID + "," + detail.ID, "s1", "s1|exportSelected", "__EVENTTARGET", "exportSelected"));
            string file = Site.Uploaded(Site.Downloaded(answer));
            int before = Templets.getTempletCount();
            string imported = null;
            Site.Request("templets.aspx/CheckFile", () => imported = templets.CheckFile(0, file, "templet"));
            Assert.Contains("complete:1", imported);

            // Both come in as new forms with new names and tables, and the lookup follows the imported master.
            Assert.Equal(before + 2, Templets.getTempletCount());
            Templet newMaster = Templets.getTemplets().Find(t => t.Name.StartsWith("客户 " + tag) && t.ID != master.ID);
            Templet newDetail = Templets.getTemplets().Find(t => t.Name.StartsWith("订单 " + tag) && t.ID != detail.ID);
            Assert.NotEqual(master.TableName, newMaster.TableName);
            Field newCustomer = Fields.getFields(newDetail.ID, false, false).Find(f => f.Name == "客户");
            Assert.Equal(newMaster.TableName, newCustomer.Query.Value.TempletTable);
        }

        // A form exported by 导出选中的模板, a Hashtable then put in its field's Argument (the export writes only the model's
        // types there), written to the given file.
        static void ExportWithAHashtable(string file)
        {
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("外来 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50 }, tid, false);
            string page = Site.Run("templets.aspx");
            string exported = Site.Downloaded(Site.Run("templets.aspx", Site.Form(page, "selectedTids", tid.ToString(), "s1", "s1|exportSelected", "__EVENTTARGET", "exportSelected")));
            TempletPack pack;
            using (FileStream fs = File.OpenRead(exported)) pack = (TempletPack)new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter().Deserialize(fs);
            pack.Templets.Values.First()[0].Argument = new System.Collections.Hashtable { { "a", 1 } };
            Util.BinSerialiaze(pack, file);
        }

        [Fact]
        public void AFormFileHoldingATypeThatNoExportWritesIsRefused()
        {
            // Such a form file imported: refused as invalid, no form made.
            string file = Path.Combine(Site.Root, "外来.templet");
            ExportWithAHashtable(file);
            int before = Templets.getTempletCount();
            string imported = null;
            Site.Request("templets.aspx/CheckFile", () => imported = templets.CheckFile(0, Site.Uploaded(file), "templet"));
            Assert.Contains("complete:0", imported);
            Assert.Equal(before, Templets.getTempletCount());
        }

        [Fact]
        public void AnApplicationTemplateHoldingATypeThatNoExportWritesIsRefused()
        {
            // The same kind of file in the site's Templets folder, chosen in guide.aspx's list of application templates:
            // refused as invalid (the page's error), no form made.
            Directory.CreateDirectory(Path.Combine(Site.Root, "Templets"));
            ExportWithAHashtable(Path.Combine(Site.Root, "Templets", "方案.templet"));
            int before = Templets.getTempletCount();
            string page = Site.Run("guide.aspx");
            try { Assert.Contains("指定的应用方案文件无效！", Assert.ThrowsAny<Exception>(() => Site.Run("guide.aspx", Site.Form(page, "ddlTemplets", "方案.templet", "__EVENTTARGET", "ddlTemplets"))).ToString()); }
            finally { File.Delete(Path.Combine(Site.Root, "Templets", "方案.templet")); }
            Assert.Equal(before, Templets.getTempletCount());
        }

        [Fact]
        public void AFieldKeepsTheRemarkItIsAddedWith()
        {
            // A field added with a 备忘 (Remark) reads it back.
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("备忘 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Field f = new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, Remark = "先填名称" };
            Fields.addField(f, tid, false);
            Assert.Equal("先填名称", Fields.getField(tid, f.FieldName).Remark);
        }

        [Fact]
        public void TheSummaryFormatBoxNamesEveryVariable()
        {
            // summary.aspx's 版式 (ShowEditFormat, posted asynchronously for the form shown) lists each variable's code under its name.
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("摘要 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            string url = "summary.aspx?tid=" + tid, page = Site.Run(url);
            string box = Site.Run(url, Site.Form(page, "sm", "sm|btnChgFormat", "__EVENTTARGET", "btnChgFormat", "curTempletId", tid.ToString()));
            foreach (Variable v in Enum.GetValues(typeof(Variable))) Assert.Contains("]：$" + v + "$", box);
        }

        [Fact]
        public void ABatchUpdateSetsTheFieldOfTheRecordsThatMatch()
        {
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("批量 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            Field state = new Field { Name = "状态", DataType = DataType.Text, ContentLen = 20 };
            Fields.addField(state, t.ID, false);
            state = Fields.getField(t.ID, state.FieldName);
            foreach (string v in new[] { "新", "新", "旧" })
            {
                var item = new ObjItem { TempletId = t.ID, Builder = "admin", LastMender = "admin" };
                item.Data[state] = v;
                Data.saveObjItem(item, null, null, DateTime.Now);
            }

            // templets.aspx's 数据管理 of the form, 更新 状态 (its box drawn) 为 已处理, limited by a condition, then over all records.
            string count = "select count(*) from [" + t.TableName + "] where [" + state.FieldName + "] = '已处理'";
            Site.Session = Site.NewSession();
            try
            {
                string tid = t.ID.ToString(), page = Site.Run("templets.aspx", "__EVENTTARGET", "dataManage", "curTempletId", tid);
                page += Site.Run("templets.aspx", Site.Form(page, "curTempletId", tid, "dm$forUpdate", state.ID.ToString(), "__EVENTTARGET", "dm$forUpdate", "s1", "dm$upPop|dm$forUpdate"));
                // its 设置条件 beside 仅更新符合条件的记录 (advSearch.aspx?mode=temp under the link's key): 状态 等于 新, whose 确定 keeps it for the update
                string key = Regex.Match(page, "仅更新符合条件的记录</label> <a [^>]*ShowFilter\\(\\$f\\('curTempletId'\\).value, '(\\w+)'\\);\">设置条件").Groups[1].Value;
                string adv = "advSearch.aspx?tid=" + t.ID + "&mode=temp&SessionName=" + key, cond = Site.Run(adv);
                Site.Run(adv, Site.Form(cond, "dplFileds1", state.ID.ToString(), "dplOper1", CondOperator.等于.ToString(), "tb1_1", "新", "btnSaveTempFilter", "确定"));
                Action<string> update = onlyMatching => Site.Run("templets.aspx", Site.Form(page, "curTempletId", tid, "dm$forUpdate", state.ID.ToString(),
                    "dm$_tb", "已处理", "dm$cbFilter", onlyMatching, "s1", "dm$upPop|dm$btnUpdate", "dm$btnUpdate", "更新"));
                update("on");   // 仅更新符合条件的记录
                Assert.Equal(2, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, count)));
                update(null);
                Assert.Equal(3, Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, count)));
            }
            finally { Site.Session = null; }
        }

        /// <summary>A list as a page that Run wrote draws it.</summary>
        static string List(string page, string name) { return Regex.Match(page, "<select name=\"" + Regex.Escape(name) + "\".*?</select>", RegexOptions.Singleline).Value; }

        [Fact]
        public void AQueryFieldsSourceListOffersTheSourceFormsTextFields()
        {
            Util.SetPrincipal("admin");
            Templet src = Templets.getTempletById(Templets.addTemplet("客户 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, AllowRepeat = true, AllowNull = true }, src.ID, false);
            Fields.addField(new Field { Name = "介绍", DataType = DataType.Text, ContentLen = 50, EnEditor = true }, src.ID, false);

            // templet.aspx's 添加字段, 类型 查询, and the source form chosen in 查询's list (InitByTemplet) fills the condition's source fields.
            string url = "templet.aspx?tid=" + Templets.addTemplet("订单 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0), page = Site.Run(url);
            page += Site.Run(url, Site.Form(page, "s1", "s1|btnAddItem", "__EVENTTARGET", "btnAddItem", "curFieldId", "0"));
            page += Site.Run(url, Site.Form(page, "s1", "pop$upPop|pop$dataType", "__EVENTTARGET", "pop$dataType", "pop$dataType", DataType.Query.ToString()));
            string sources = List(Site.Run(url, Site.Form(page, "s1", "pop$upQuery|pop$ddlTemplets", "__EVENTTARGET", "pop$ddlTemplets", "pop$ddlTemplets", src.TableName)), "pop$ddlSourceFields");
            Assert.Contains(">名称<", sources);
            Assert.DoesNotContain(">介绍<", sources);
        }

        [Fact]
        public void ASpecialTextFieldOpensAgainInTheFieldBoxWithItsKind()
        {
            // A 特殊文本 field of kind 用户名, saved as templet.aspx saves it (its Argument a SpecialTexts).
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("特殊 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            Field user = new Field { Name = "客户", DataType = DataType.SpecialText, ContentLen = 255, Argument = new SpecialTexts(SpecialText.UserName, null) };
            Fields.addField(user, t.ID, false);

            // The field box of templet.aspx opens the field: a click on its row posts btnAddItem with the field's id.
            string url = "templet.aspx?tid=" + t.ID, page = Site.Run(url);
            page = Site.Run(url, Site.Form(page, "s1", "s1|btnAddItem", "__EVENTTARGET", "btnAddItem", "curFieldId", Fields.getField(t.ID, user.FieldName).ID.ToString()));
            Assert.Contains("<option selected=\"selected\" value=\"UserName\">", List(page, "pop$ddlSubType"));
        }

        [Fact]
        public void TheSideBarsSearchAndTreeBoxesOpenWithTheShownFormsLayoutsAndReports()
        {
            // sidebar.aspx?layout=: the 搜索版块, 数据树 and 数据日历 boxes open on the first form, whose search layouts, reports and
            // date fields their 版式, 报表 and 日期 lists show, so that 确定 at once adds the
            // block (AddSearchBlock, AddDataTreeBlock, AddCldBlock read them).
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("000侧栏 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            t.Search = new Search { Layouts = new List<SearchLayout> { new SearchLayout { Name = "按名称" } } };
            t.ViewSetting.ReportSetting.Reports = new List<Report> { new Report { TempletID = t.ID, Name = "汇总" } };
            Templets.Update(t);
            string page = Site.Run("sidebar.aspx?layout=");
            string[] form = Site.Form(page);   // as 确定 posts the lists
            Func<string, string> posted = name => form[Array.IndexOf(form, name) + 1];
            Assert.Equal(t.ID.ToString(), posted("asb$ddlts"));
            Assert.Equal("按名称", posted("asb$sls"));
            Assert.Equal("汇总", posted("dnb$ddlReport"));
            Assert.Contains("value=\"LastModified\"", List(page, "cld$ddlDate"));
        }

        [Fact]
        public void ADataTreeNodeListsItsGroupsRecords()
        {
            // A 数据树 block over a report grouped by [创建人] (a base attribute, whose field ID is 0) and a date: a day's node
            // opens view.aspx?tid=<its url>, which opens the form's view over the day's record, saved at its midnight (12-03, not
            // the last group, links 12-03 00:00{-}12-04 00:00).
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("数据树 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            Fields.addField(new Field { Name = "日期", DataType = DataType.DateTime, AllowNull = true, AllowRepeat = true, Visible = true }, t.ID, false);
            Field day = Fields.getFields(t.ID, false, false)[0];
            foreach (int d in new[] { 3, 5 })
            {
                var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
                o.Data[day] = new DateTime(2026, 12, d);
                Data.saveObjItem(o, null, null, DateTime.Now, null, null);
            }
            var report = new Report { TempletID = t.ID, Name = "按创建人" };
            report.Groups.Add(new ReportGroup { GroupBy = "Builder", OrderBy = "Builder", GroupMode = GroupMode.All });
            report.Groups.Add(new ReportGroup { GroupBy = day.FieldName, OrderBy = day.FieldName, GroupMode = GroupMode.Auto, AutoTimeSpan = TimeSpanUnit.Day });
            t.ViewSetting.ReportSetting.Reports = new List<Report> { report };
            Templets.Update(t);
            string url = null;
            Site.Request("sidebar.aspx/getTree", () =>
                url = (string)Newtonsoft.Json.Linq.JObject.Parse(sidebar.getTree(new TreeBlock { TempletID = t.ID, GroupBy = "按创建人" }))["children"][0]["children"][0]["url"]);
            string moved = Site.Run("view.aspx?tid=" + url);   // to the form's view, table.aspx
            Assert.Contains("<li>共1项</li>", Site.Run(System.Web.HttpUtility.HtmlDecode(Regex.Match(moved, "Object moved to <a href=\"/([^\"]*)\"").Groups[1].Value)));

            // A user without rights on the form is given no tree.
            string plain = "u" + Guid.NewGuid().ToString("N").Substring(0, 6);
            System.Web.Security.Membership.CreateUser(plain, "pass1234", plain + "@example.com");
            Util.SetPrincipal(plain);
            try
            {
                Site.Request("sidebar.aspx/getTree", () => { System.Web.HttpContext.Current.User = System.Threading.Thread.CurrentPrincipal;
                    Assert.Equal("没有权限！", sidebar.getTree(new TreeBlock { TempletID = t.ID, GroupBy = "按创建人" })); });
            }
            finally { Util.SetPrincipal("admin"); }
        }

        [Fact]
        public void TheDataCentreLinksOpenTheFormsForTheirData()
        {
            // The top bar's 数据中心 and the home page's 浏览 open templets.aspx?mode=DataAdmin: the forms with 数据管理.
            Util.SetPrincipal("admin");
            Assert.Contains("id=\"dataManage\"", Site.Run("templets.aspx?mode=DataAdmin"));
        }

        [Fact]
        public void TheDataManagementsUpdateOffersANumberField()
        {
            // templets.aspx: a form's 数据管理 (the link dataManage posts the page back with the form chosen) fills 更新's list.
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("客户 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            Fields.addField(new Field { Name = "数量", DataType = DataType.Numeric, AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, t.ID, false);
            string page = Site.Run("templets.aspx", "__EVENTTARGET", "dataManage", "curTempletId", t.ID.ToString());
            Assert.Matches(@"<select name=""dm\$forUpdate""(?:(?!</select>)[\s\S])*>数量</option>", page);
        }

        [Fact]
        public void TheFormsStayListedAfterABoxPostsThePageBack()
        {
            // 属性's (or 权限's) 确定 posts the whole page back: the forms, drawn by the server, are listed again.
            Util.SetPrincipal("admin");
            string name = "回发 " + Guid.NewGuid().ToString("N").Substring(0, 6);
            string tid = Templets.addTemplet(name, 0).ToString(), page = Site.Run("templets.aspx");
            page += Site.Run("templets.aspx", Site.Form(page, "s1", "s1|showAttrs", "__EVENTTARGET", "showAttrs", "curTempletId", tid));
            string back = Site.Run("templets.aspx", Site.Form(page, "curTempletId", tid, "attr$btnOK", "确定"));
            Assert.Contains("<span tid='" + tid + "' class='c'>" + name + "</span>", back);
        }

        [Fact]
        public void TheThumbnailListOffersThePhotoFieldChosen()
        {
            // A photo field, the form's thumbnail (templet.aspx makes the first one so), and a file field.
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("相册 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            Field photo = new Field { Name = "照片", DataType = DataType.Photo, Visible = true };
            Fields.addField(photo, t.ID, false);
            Fields.addField(new Field { Name = "附件", DataType = DataType.File, Visible = true }, t.ID, false);
            t.ViewSetting.ThumbSetting.ThumbFieldName = photo.FieldName;
            Templets.Update(t);

            // templets.aspx's 属性 (ShowAttributes) fills 缩略图's list, whose choice 确定 saves.
            string page = Site.Run("templets.aspx");
            string thumb = List(Site.Run("templets.aspx", Site.Form(page, "s1", "s1|showAttrs", "__EVENTTARGET", "showAttrs", "curTempletId", t.ID.ToString())), "attr$ddlThumb");
            Assert.Contains("<option selected=\"selected\" value=\"" + photo.FieldName + "\">", thumb);
            Assert.Equal(2, Regex.Matches(thumb, "<option").Count);
        }

        [Fact]
        public void TheConditionListsOfferEachOperatorOnce()
        {
            // templet.aspx's query conditions (its field box's 查询) and dataHome.aspx's search conditions (a form chosen)
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("条件 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            foreach (string list in new[] { List(Site.Run("templet.aspx?tid=" + tid), "pop$ddlCondOperators"), List(Site.Run("dataHome.aspx?target=" + tid), "modes") })
            {
                var values = Regex.Matches(list, "value=\"([^\"]*)\"").Cast<Match>().Select(m => m.Groups[1].Value).ToList();
                Assert.NotEmpty(values);
                Assert.Equal(values.Count, values.Distinct().Count());
            }
        }

        /// <summary>detailLayout.aspx's 添加查询, the form chosen in 查询 (its condition's fields drawn), its name and condition
        /// (the variable as offered), and 确定, which posts the list's settings (setRender: the drawn aRender's).</summary>
        static void AddQuery(string url, string name, string table, string source, string target)
        {
            string page = Site.Run(url);
            page += Site.Run(url, Site.Form(page, "sm", "upq|lbAddQuery", "__EVENTTARGET", "lbAddQuery"));
            page += Site.Run(url, Site.Form(page, "sm", "pop$upQuery|pop$ddlQueryTemplets", "__EVENTTARGET", "pop$ddlQueryTemplets", "pop$ddlQueryTemplets", table));
            string render = System.Web.HttpUtility.HtmlDecode(Regex.Match(page, "id=\"pop_aRender\"[^>]*render=\"([^\"]*)\"").Groups[1].Value);
            Site.Run(url, Site.Form(page, "pop$qName", name, "pop$cbCond2", "on", "pop$ddlSourceFields", source, "pop$ddlCondOperators", CondOperator.等于.ToString(),
                "pop$ddlTargetFields", target, "__EVENTARGUMENT", render, "pop$btnOK", "确定"));
        }

        [Fact]
        public void QueriesAddedToADetailLayoutAreEachKeptWithTheirCondition()
        {
            Util.SetPrincipal("admin");
            string tag = Guid.NewGuid().ToString("N").Substring(0, 6);
            Templet host = Templets.getTempletById(Templets.addTemplet("客户 " + tag, 0));
            Templet sub = Templets.getTempletById(Templets.addTemplet("订单 " + tag, 0));
            Field name = new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50 };
            Fields.addField(name, host.ID, false);
            Field customer = new Field { Name = "客户名", DataType = DataType.Text, ContentLen = 50 };
            Fields.addField(customer, sub.ID, false);

            // Two queries added in the box, one after the other: both kept, each under its own ID, with its condition.
            // detail.aspx's 版式 opens the layouts of the record shown (of a form with a list of edit layouts, as editLayout.aspx
            // makes it: detailLayout.aspx lists them, and stops at a form without one)
            host.ViewSetting.EditSetting.Layouts = new List<EditLayout>();
            Templets.Update(host);
            string url = "detailLayout.aspx?tid=" + host.ID + "&rid=" + Data.saveObjItem(new ObjItem { TempletId = host.ID, Builder = "admin", LastMender = "admin" }, null, null, DateTime.Now);
            AddQuery(url, "订单列表", sub.TableName, customer.FieldName, name.FieldName);
            AddQuery(url, "全部订单", sub.TableName, customer.FieldName, name.FieldName);
            var saved = Templets.getTempletById(host.ID).ViewSetting.Querys;
            Assert.Equal(new[] { "订单列表", "全部订单" }, saved.ConvertAll(q => q.Name).ToArray());
            Assert.NotEqual(saved[0].ID, saved[1].ID);
            Assert.Equal(customer.FieldName, saved[0].DynConditions[0].SourceField);
            Assert.Equal(CondOperator.等于, saved[0].DynConditions[0].Operator);
            Assert.Equal(name.FieldName, saved[0].DynConditions[0].TargetField);
        }

        [Fact]
        public void TheDesignCentreMakesFolders()
        {
            // 新建文件夹 asks the page method AddFolder, which answers the new folder's span id; the name is taken after.
            Util.SetPrincipal("admin");
            string name = "文件夹 " + Guid.NewGuid().ToString("N").Substring(0, 6);
            Assert.Matches(@"^D\d+$", templets.AddFolder(name, 0));
            Assert.Contains("重名", templets.AddFolder(name, 0));
        }

        [Fact]
        public void ADetailLayoutOpensForAFlowTaskThatIsGone()
        {
            // A form with a flow (start -> end) and a record; detailLayout.aspx in flow mode with the number of a task that no
            // longer exists shows the record's layouts outside the flow.
            Util.SetPrincipal("admin");
            string formName = "流程 " + Guid.NewGuid().ToString("N").Substring(0, 6);
            Templet t = Templets.getTempletById(Templets.addTemplet(formName, 0));
            var start = new FlowNode { ID = wf.StartNodeID, Name = "开始", Type = NodeType.Start, Executor = new Executor { Users = new System.Collections.Specialized.StringCollection { "admin" } } };
            var end = new FlowNode { ID = "end", Name = "结束", Type = NodeType.End, Executor = new Executor() };
            start.Nexts.Add(new Next { NextID = end.ID });
            wf.Save(new WorkFlow { TempletID = t.ID, FlowNodes = new List<FlowNode> { start, end }, LastMender = "admin" });
            t = Templets.getTempletById(t.ID);
            t.ViewSetting.EditSetting.Layouts = new List<EditLayout>();
            Templets.Update(t);
            int rid = Data.saveObjItem(new ObjItem { TempletId = t.ID, Builder = "admin", LastMender = "admin" }, null, null, DateTime.Now);
            Assert.Contains(formName, Site.Run("detailLayout.aspx?tid=" + t.ID + "&rid=" + rid + "&mode=flow&task=" + int.MaxValue));
        }
    }
}
