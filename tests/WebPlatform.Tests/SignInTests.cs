using System.IO;
using System.Web.Security;
using velleno;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Signing in: the sign-in page's path (Users.getUserName, then Membership.ValidateUser) through the Access
    /// providers that Web.config names, over App_Data/ASPNetDB.mdb made from its schema.
    /// </summary>
    public class SignInTests
    {
        static SignInTests()
        {
            Site.Ready();
            string here = System.AppDomain.CurrentDomain.BaseDirectory;
            if (Jet.Program.Main(new[] { Path.Combine(Site.Root, "App_Data", "ASPNetDB.mdb"), Path.Combine(here, "ASPNetDB.access.sql") }) != 0)
                throw new System.InvalidOperationException("the membership database could not be made from ASPNetDB.access.sql");
        }

        [Fact]
        public void TheAdministratorSignsInAndAWrongPasswordIsRefused()
        {
            string user = Users.getUserName("admin");
            Assert.Equal("admin", user);
            Assert.False(Membership.ValidateUser(user, "wrong password"));
            Assert.True(Membership.ValidateUser(user, "velleno123"));
            Assert.True(Roles.IsUserInRole(user, "admin"));
            Assert.True(Power.getRolePowerForUser(user).SysAdmin);

            // A password the site sets itself (reset, Reset_<user>.txt) is one the provider accepts.
            Assert.True(Users.SetPassword(Membership.GetUser(user), "changed1"));
            Assert.True(Membership.ValidateUser(user, "changed1"));
            Assert.True(Users.SetPassword(Membership.GetUser(user), "velleno123"));
        }
    }
}
