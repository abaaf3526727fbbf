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
            // The upgrade added what the base lacks, and recorded the version that upgraded it.
            // (the API's tests may have written tokens into it already)
            Assert.True(System.Convert.ToInt32(Sys.db.ExecuteScalar(CommandType.Text, "select count(*) from Tokens")) >= 0);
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
