using System.Threading;
using velleno;
using velleno.api;
using velleno.Model;
using Xunit;

namespace WebPlatform.Tests
{
    public class ApiTests
    {
        public ApiTests() { Site.Ready(); }

        [Fact]
        public void ASignedInTokenIsReadBackUntilItIsRefreshedAndATamperedOneIsRefused()
        {
            // Sign-in (LoginController): a token is made for the user and recorded.
            TokenInfo issued;
            string token = Jwt.GenerateToken("admin", out issued);
            Apis.SaveToken(issued);

            // A request's Authorization header (Helper.TryAuthorize): read back, signature checked, still recorded.
            TokenInfo read = Jwt.getTokenInfo("Bearer " + token);
            Assert.Equal("admin", read.user);
            Assert.True(Jwt.ValidateToken(read));
            Assert.False(Jwt.NeedRefresh(read));

            // Another user's payload under this signature is refused.
            string[] parts = token.Split('.');
            TokenInfo other;
            string[] forged = Jwt.GenerateToken("other", out other).Split('.');
            Assert.Null(Jwt.getTokenInfo(parts[0] + "." + forged[1] + "." + parts[2]));

            // Refresh (ReTokenController): the new token is valid at once, the old one is retired after the delay.
            TokenInfo renewed;
            Jwt.GenerateToken("admin", out renewed);
            Apis.RefreshToken(read, renewed, 0, Jwt.maxRefreshable);
            Thread.Sleep(1100);
            Assert.True(Jwt.ValidateToken(renewed));
            Assert.False(Jwt.ValidateToken(read));

            // An expired token is no longer valid, but may still be refreshed within the refreshable time.
            renewed.exp = renewed.iat - 1;
            Assert.True(Jwt.IsExpired(renewed));
            Assert.False(Jwt.ValidateToken(renewed));
            Assert.True(Jwt.Refreshable(renewed));
        }
    }
}
