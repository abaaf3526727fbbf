using System.IO;
using System.Linq;
using System.Reflection;
using System.Web;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The whole-system restore of maint.aspx (velleno.maint.SysRestore) brings the site's folders to the backup's
    /// state, folder by folder (chkOriDir), from the backup unzipped in Temp/UnZip.
    /// </summary>
    public class RestoreTests
    {
        public RestoreTests() { Site.Ready(); }

        [Fact]
        public void TheRestoreKeepsAppDatasSubfoldersWhichTheBackupLeavesOut()
        {
            string appData = Path.Combine(Site.Root, "App_Data"), unzipped = Path.Combine(Site.Root, "Temp", "UnZip", "App_Data");
            Directory.CreateDirectory(Path.Combine(appData, "AI"));
            File.WriteAllText(Path.Combine(appData, "AI", "chat.ai"), "prompt");
            Directory.CreateDirectory(unzipped);
            // the backup holds App_Data's files (the databases), not its subfolders
            foreach (string file in Directory.GetFiles(appData))
                File.Copy(file, Path.Combine(unzipped, Path.GetFileName(file)));
            File.WriteAllText(Path.Combine(appData, "made-after-the-backup.txt"), "x");
            try
            {
                Site.Request("maint.aspx", () =>
                {
                    // as SysRestore hands on the site's folders
                    string wwwPath = HttpContext.Current.Server.MapPath(".") + "\\";
                    string dir = Directory.GetDirectories(wwwPath).Single(d => Path.GetFileName(d) == "App_Data");
                    typeof(velleno.maint).GetMethod("chkOriDir", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { dir });
                });
            }
            finally { Directory.Delete(Path.Combine(Site.Root, "Temp"), true); }

            Assert.False(File.Exists(Path.Combine(appData, "made-after-the-backup.txt")));
            Assert.True(File.Exists(Path.Combine(appData, "AI", "chat.ai")));
        }
    }
}
