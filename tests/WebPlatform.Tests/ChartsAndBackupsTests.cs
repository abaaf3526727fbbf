using System;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// A form's chart and overview as chart.aspx and thumb.aspx's getOverview.aspx ask them, and the whole
    /// backup.
    /// </summary>
    public class ChartsAndBackupsTests
    {
        public ChartsAndBackupsTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        static Templet NewForm(out Field kind, out Field amount, out int rid)
        {
            int tid = Templets.addTemplet("销售 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "类别", DataType = DataType.Text, ContentLen = 20, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            Fields.addField(new Field { Name = "金额", DataType = DataType.Numeric, AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, tid, false);
            var fs = Fields.getFields(tid, false, false);
            kind = fs.First(f => f.Name == "类别");
            amount = fs.First(f => f.Name == "金额");
            Templet t = Templets.getTempletById(tid);
            rid = 0;
            foreach (var (k, a) in new[] { ("甲", 12m), ("乙", 25.5m), ("甲", 30m) })
            {
                var o = new ObjItem(tid, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
                o.Data[kind] = k;
                o.Data[amount] = a;
                int id = Data.saveObjItem(o, null, null, DateTime.Now, null, null);
                if (rid == 0) rid = id;
            }
            return t;
        }

        // chart.aspx opened on the form's chart: its first build (btnBuild "first", posted asynchronously with the settings
        // drawn) sends chartData, which js/chart.js draws: the records grouped by the X field.
        [Fact]
        public void AChartsDataSumsTheRecordsByCategoryInTheChartScriptsShape()
        {
            Templet t = NewForm(out Field kind, out Field amount, out _);
            t.ViewSetting.ChartSetting.Charts.Add(new Chart { Name = "类别统计", ChartType = ChartType.bar, ComputeFunction = ComputeFunction.sum, FieldX = kind.FieldName, FieldY = amount.FieldName, GroupMode = GroupMode.All });
            Templets.Update(t);
            string url = "chart.aspx?tid=" + t.ID + "&chart=" + Uri.EscapeDataString("类别统计"), page = Site.Run(url);
            string built = Site.Run(url, Site.Form(page, "sm", "upBtnArea|btnBuild", "__EVENTTARGET", "btnBuild", "__EVENTARGUMENT", "first"));
            var data = JObject.Parse(System.Text.RegularExpressions.Regex.Match(built, "chartData = (.*?);updateChart\\(\\);").Groups[1].Value);
            Assert.Equal("bar", (string)data["type"]);
            var cats = data["categories"].Select(c => (string)c).ToList();
            var sums = data["series"][0].Select(v => decimal.Parse(v.Type == JTokenType.Object ? (string)v["v"] : (string)v)).ToList();
            Assert.Equal(42m, sums[cats.IndexOf("甲")]);
            Assert.Equal(25.5m, sums[cats.IndexOf("乙")]);
            Assert.Equal("金额", (string)data["serNames"][0]);
        }

        // chart.aspx's 统计 计数 (its 金额 box unticked) and 生成图表: the records counted by the X field.
        [Fact]
        public void ACountChartCountsTheRecordsByCategory()
        {
            Templet t = NewForm(out Field kind, out _, out _);
            string url = "chart.aspx?tid=" + t.ID, page = Site.Run(url);
            string built = Site.Run(url, Site.Form(page, "sm", "upBtnArea|btnBuild", "__EVENTTARGET", "btnBuild", "ddlXs", kind.FieldName, "ddlStatMode", "4", "cblYs$0", null));
            var data = JObject.Parse(System.Text.RegularExpressions.Regex.Match(built, "chartData = (.*?);updateChart\\(\\);").Groups[1].Value);
            var cats = data["categories"].Select(c => (string)c).ToList();
            var counts = data["series"][0].Select(v => decimal.Parse(v.Type == JTokenType.Object ? (string)v["v"] : (string)v)).ToList();
            Assert.Equal(2m, counts[cats.IndexOf("甲")]);
            Assert.Equal(1m, counts[cats.IndexOf("乙")]);
        }

        // chart.aspx's 图表管理: the rows dragged into an order post "sort_<ids>"; the box, redrawn, lists them in it.
        [Fact]
        public void ChartsDraggedIntoAnOrderAreListedInItInTheRedrawnBox()
        {
            Templet t = NewForm(out _, out _, out _);
            foreach (string n in new[] { "图A", "图B", "图C" })
                t.ViewSetting.ChartSetting.Charts.Add(new Chart { Name = n });
            Templets.Update(t);
            string url = "chart.aspx?tid=" + t.ID, page = Site.Run(url);
            string rows = Site.Run(url, Site.Form(page, "sm", "m$upPop|m$btnManageDo", "__EVENTTARGET", "m$btnManageDo",
                "__EVENTARGUMENT", "sort_" + string.Join(",", new[] { "图C", "图A", "图B" }.Select(Util.EncodeBase64))));
            Assert.True(rows.IndexOf(">图C<") >= 0 && rows.IndexOf(">图C<") < rows.IndexOf(">图A<") && rows.IndexOf(">图A<") < rows.IndexOf(">图B<"), rows);
        }

        // getOverview.aspx answers the form's hover fields (its 属性, 缩略图's fields) of a record; none chosen, nothing.
        [Fact]
        public void AnOverviewListsTheHoverFieldsOfTheRecord()
        {
            Templet t = NewForm(out Field kind, out Field amount, out int rid);
            string url = "getOverview.aspx?tid=" + t.ID + "&rid=" + rid;
            Assert.Equal("", Site.Run(url));

            t.ViewSetting.ThumbSetting.HoverShowing = new System.Collections.Specialized.StringCollection { kind.FieldName, amount.FieldName };
            Templets.Update(t);
            Assert.Equal("类别：甲<br />金额：12", Site.Run(url));
        }

        // A free detail layout (detail.aspx) and summary.aspx's HTML format: each field code shows the record's value, in its {format}.
        [Fact]
        public void AFreeLayoutsFieldCodesShowTheRecordsValues()
        {
            Templet t = NewForm(out Field kind, out Field amount, out int rid);
            t.ViewSetting.OverViewSetting.ViewFormat = OverViewFormat.DetailView;
            t.ViewSetting.OverViewSetting.HtmlTemplet = "类别是[" + kind.FieldName + "]，金额是[" + amount.FieldName + "{0.00}]";
            Templets.Update(t);
            Assert.Contains("类别是甲，金额是12.00", Site.Run("summary.aspx?tid=" + t.ID));
        }

        // templets.aspx?mode=data's 备份选中的数据 (the form's schema and records zipped, for download), restored by 从备份中恢复
        // (CheckFile of the uploaded zip, then RestoreBackup when the form is still there: 取消, as a new form).
        static string BackUp(Templet t)
        {
            string page = Site.Run("templets.aspx?mode=data");
            return Site.Downloaded(Site.Run("templets.aspx?mode=data", Site.Form(page, "selectedTids", t.ID.ToString(), "s1", "s1|backupSelected", "__EVENTTARGET", "backupSelected")));
        }

        [Fact]
        public void AFormsBackupRestoresItsRecordsAsANewForm()
        {
            Templet t = NewForm(out _, out _, out _);
            string zip = BackUp(t), answer = null;
            Site.Request("templets.aspx/CheckFile", () => answer = templets.CheckFile(0, Site.Uploaded(zip), "data"));
            Assert.Contains("complete:2", answer);
            Site.Request("templets.aspx/RestoreBackup", () => answer = templets.RestoreBackup(0, false));
            Assert.Contains("complete:1", answer);
            Templet restored = Templets.getTemplets().Find(x => x.Name.StartsWith(t.Name) && x.ID != t.ID);
            Assert.Equal(3, Templets.Count(restored.TableName));
        }

        // The same backup with a Hashtable put in a field's Argument in its schema (a backup writes only the model's types
        // there): refused as invalid, nothing restored, also by the page method RestoreBackup called after it.
        [Fact]
        public void ABackupWhoseSchemaHoldsATypeThatNoBackupWritesIsRefused()
        {
            Templet t = NewForm(out _, out _, out _);
            string zip = BackUp(t), dir = zip + "_", answer = null;
            ZipClass.UnZip(zip, dir);
            string schema = Path.Combine(dir, "backup.schema");
            BackupPack pack;
            using (FileStream fs = File.OpenRead(schema)) pack = (BackupPack)new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter().Deserialize(fs);
            pack.Backups[0].Fields[0].Argument = new System.Collections.Hashtable { { "a", 1 } };
            Util.BinSerialiaze(pack, schema);
            File.Delete(zip);
            ZipClass.ZipFileDictory(dir, zip, 1);
            int before = Templets.getTempletCount();
            Site.Request("templets.aspx/CheckFile", () => answer = templets.CheckFile(0, Site.Uploaded(zip), "data"));
            Assert.Contains("complete:0", answer);
            Site.Request("templets.aspx/RestoreBackup", () => answer = templets.RestoreBackup(0, false));
            Assert.Contains("complete:0", answer);
            Assert.Equal(before, Templets.getTempletCount());
        }

        // backup.aspx's 系统备份 (备份, posted asynchronously) zips the site for download: its files, and App_Data's databases.
        [Fact]
        public void AWholeBackupZipsTheSiteWithItsDatabases()
        {
            string page = Site.Run("backup.aspx");
            Assert.Contains("down('Backup(", Site.Run("backup.aspx", Site.Form(page, "s1", "upBackup|btnBackup", "btnBackup", "备份")));
            string zip = Path.Combine(Site.Root, "App_Data", "Temp", "Backup(" + DateTime.Now.ToString("yyyyMMdd") + ").zip");
            using (var z = new ICSharpCode.SharpZipLib.Zip.ZipFile(zip))
            {
                Assert.NotNull(z.GetEntry("Web.config"));
                Assert.NotNull(z.GetEntry("App_Data/velleno.mdb"));
                Assert.NotNull(z.GetEntry("App_Data/ASPNetDB.mdb"));
            }
        }

        // backup.aspx's 开始清理 (清除用户操作日志 ticked), posted by a user who is no system admin: refused (没有权限), the logs kept.
        [Fact]
        public void TheBackupPagesPostbackIsForSystemAdminsOnly()
        {
            Directory.CreateDirectory(Path.Combine(Site.Root, "Logs"));
            string page = Site.Run("backup.aspx"), kept = Path.Combine(Site.Root, "Logs", "kept.txt");
            File.WriteAllText(kept, "kept");
            string plain = "u" + Guid.NewGuid().ToString("N").Substring(0, 6);
            System.Web.Security.Membership.CreateUser(plain, "pass1234", plain + "@example.com");
            Util.SetPrincipal(plain);
            try
            {
                var refusal = Assert.ThrowsAny<Exception>(() => Site.Run("backup.aspx", Site.Form(page, "cbCleanFiles", null, "cbDelInactiveAnonys", null, "cbLog", "on", "btnExe", "开始清理")));
                Assert.Contains("没有权限", refusal.GetBaseException().Message);
            }
            finally { Util.SetPrincipal("admin"); }
            Assert.True(File.Exists(kept));
        }
    }
}
