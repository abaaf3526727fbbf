using System.Data;
using System.Linq;
using velleno;
using velleno.Model;
using Xunit;

namespace WebPlatform.Tests
{
    public class StartTests
    {
        public StartTests() { Site.Ready(); }

        [Fact]
        public void TheSiteStartsOnTheAccessDatabaseAndUpgradesIt()
        {
            // Comm's start: Sys finds the Access (Jet) database, the upgrade runs through, the cached tables load.
            Assert.Contains("admin", Users.getAdminRoles().Cast<string>());
            Assert.True(Sys.IsAccess);
            Assert.Equal(DatabaseType.Access, Sys.DatabaseType);
            // The upgrade added what the base lacks (the API's table Tokens), and recorded the version that upgraded it.
            DataColumnCollection tokens = Sys.db.ExecuteDataSet(CommandType.Text, "select * from Tokens where 1 <> 1").Tables[0].Columns;
            Assert.Equal(new[] { "ID", "User", "Valid", "From", "To" }, tokens.Cast<DataColumn>().Select(c => c.ColumnName));
            Assert.Equal(Sys.Version, Sys.getVars().Version);
        }

        [Fact]
        public void AnUpgradeThatCannotConvertATempletKeepsItsOldSettings()
        {
            // A database of a version before the bulletins: a templet's detail layout still in the old HtmlTemplet column, its
            // stored ViewSetting cut short.
            string file = System.IO.Path.Combine(Site.Root, "App_Data", "old" + System.Guid.NewGuid().ToString("N") + ".mdb"), script = file + ".sql";
            System.IO.File.WriteAllText(script, "CREATE TABLE [Templets] ([ID] AUTOINCREMENT PRIMARY KEY, [Name] TEXT(255) NOT NULL, ViewSetting MEMO, "
                + "DefaultView BYTE, DefaultSort MEMO, HtmlTemplet MEMO, UseHtmlTemplet YESNO);\n"
                + "INSERT INTO [Templets] ([Name], ViewSetting, HtmlTemplet, UseHtmlTemplet) VALUES ('客户', '<ViewSetting><DetailSetting>', '<p>[名称]</p>', true);\n");
            Assert.Equal(0, Jet.Program.Main(new[] { file, script }));
            var db = new Microsoft.Practices.EnterpriseLibrary.Data.GenericDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + file, Jet.OleDbFactory.Instance);

            // the upgrade step that folds the old columns into ViewSetting and drops them stops at the row
            var upgrade = typeof(DbHelper).GetMethod("UpgradeTempletsAndInfo", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
            Assert.Throws<System.Reflection.TargetInvocationException>(() => upgrade.Invoke(null, new object[] { db, DatabaseType.Access }));
            Assert.Equal("<p>[名称]</p>", db.ExecuteScalar(CommandType.Text, "select HtmlTemplet from Templets"));
        }

        [Fact]
        public void TheFreeEditionsLimitsHoldAndNoCodeIsAccepted()
        {
            Site.Ready();
            Assert.Equal(RightType.Base, Data.ProcessByID("ANY-REGISTRATION-CODE"));
            Sys.LicenseType = Data.ProcessByID("ANY-REGISTRATION-CODE");
            Assert.Equal(License.UsersLimitOnFree, Data.getTouts());
            Assert.False(Data.RightExpired());
            // The limit counts as reached when the records reach it.
            Assert.True(Data.RightRout(0));
            Assert.False(Data.RightRout(License.RecordLimitOnFree));
        }
    }
}
