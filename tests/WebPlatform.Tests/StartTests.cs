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
