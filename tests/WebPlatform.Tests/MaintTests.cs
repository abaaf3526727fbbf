using System.IO;
using velleno;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// maint.aspx's 系统清理: the boxes ticked, 开始清理 (a full postback).
    /// </summary>
    public class MaintTests
    {
        public MaintTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        // 清除用户操作日志 empties the Logs folder last, so that the cleaning's own line (and every later log) goes into it.
        [Fact]
        public void TheCleaningEmptiesTheLogsFolderAndLogsItselfIntoIt()
        {
            foreach (string d in new[] { "Temp", "App_Data/Temp", "Thumbs", "Logs" }) Directory.CreateDirectory(Path.Combine(Site.Root, d));
            string old = Path.Combine(Site.Root, "Logs", "old.txt");
            File.WriteAllText(old, "old");
            bool on = Sys.EnOperaLog;
            Sys.EnOperaLog = true;
            try
            {
                string page = Site.Run("maint.aspx");
                Site.Run("maint.aspx", Site.Form(page, "cbRepeatFiles", "on", "cbDelThumbs", "on", "cbLog", "on", "btnExe", "开始清理"));
            }
            finally { Sys.EnOperaLog = on; }
            Assert.False(File.Exists(old));
            Assert.Contains("系统清理", File.ReadAllText(Path.Combine(Site.Root, "Logs", "admin.txt")));
        }

        // 系统还原's page methods (maint.aspx's and backup.aspx's) answer a user who is no system admin with 没有权限.
        [Fact]
        public void TheRestoreIsForSystemAdminsOnly()
        {
            string answer = null, old = null;
            Site.Request("maint.aspx", () => { Util.SetPrincipal(""); answer = maint.SysRestore("a.zip"); old = velleno.web.Backup.SysRestore("a.zip"); });
            Util.SetPrincipal("admin");
            Assert.Contains("没有权限", answer);
            Assert.Contains("没有权限", old);
        }

        // A user who is no system admin, posting maint.aspx's 开始清理, is refused (没有权限) and nothing is cleaned.
        [Fact]
        public void APostbackIsForSystemAdminsOnlyToo()
        {
            foreach (string d in new[] { "Temp", "App_Data/Temp", "Thumbs", "Logs" }) Directory.CreateDirectory(Path.Combine(Site.Root, d));
            string page = Site.Run("maint.aspx"), kept = Path.Combine(Site.Root, "Logs", "kept.txt");
            File.WriteAllText(kept, "kept");
            string plain = "u" + System.Guid.NewGuid().ToString("N").Substring(0, 6);
            System.Web.Security.Membership.CreateUser(plain, "pass1234", plain + "@example.com");
            Util.SetPrincipal(plain);
            try
            {
                var refusal = Assert.ThrowsAny<System.Exception>(() => Site.Run("maint.aspx", Site.Form(page, "cbLog", "on", "btnExe", "开始清理")));
                Assert.Contains("没有权限", refusal.GetBaseException().Message);
            }
            finally { Util.SetPrincipal("admin"); }
            Assert.True(File.Exists(kept));
        }
    }
}
