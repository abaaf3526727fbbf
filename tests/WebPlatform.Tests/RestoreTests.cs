using System;
using System.IO;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The whole-system restore of maint.aspx: its script hands the backup uploaded to the site's Temp folder to the page
    /// method SysRestore, which brings the site's folders to the backup's state and then restarts the application.
    /// </summary>
    public class RestoreTests
    {
        /// <summary>The site in an AppDomain of its own (its own Site folder), as the host runs it: the restart unloads it.</summary>
        public class Restoring : MarshalByRefObject
        {
            public string Root => Site.Root;

            /// <summary>The user's backup of the site (Web.config, bin and App_Data's files, not its subfolders) in Temp,
            /// a file made after it, and the restore of the backup: SysRestore's answer.</summary>
            public string Restore()
            {
                Site.Ready();
                string appData = Path.Combine(Site.Root, "App_Data"), backup = Path.Combine(Site.Root, "Temp", "backup");
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "offlineFile.htm"), Path.Combine(Site.Root, "offlineFile.htm"));
                File.WriteAllText(Path.Combine(appData, "AI", "chat.ai"), "prompt");
                velleno.Utility.Util.CopyFiles(Site.Root, backup, true, false);
                velleno.Utility.Util.CopyFiles(Path.Combine(Site.Root, "bin"), Path.Combine(backup, "bin"), true, true);
                velleno.Utility.Util.CopyFiles(appData, Path.Combine(backup, "App_Data"), true, false);
                velleno.Utility.ZipClass.ZipFileDictory(backup, Path.Combine(Site.Root, "Temp", "backup.zip"), 1);
                Directory.Delete(backup, true);
                File.WriteAllText(Path.Combine(appData, "made-after-the-backup.txt"), "x");
                string answer = null;
                Site.Request("maint.aspx", () => answer = velleno.maint.SysRestore("backup.zip"));
                return answer;
            }
        }

        [Fact]
        public void TheRestoreKeepsAppDatasSubfoldersWhichTheBackupLeavesOut()
        {
            AppDomainSetup setup = AppDomain.CurrentDomain.SetupInformation;
            AppDomain domain = AppDomain.CreateDomain("site", null, new AppDomainSetup { ApplicationBase = setup.ApplicationBase, ConfigurationFile = setup.ConfigurationFile });
            var site = (Restoring)domain.CreateInstanceAndUnwrap(typeof(Restoring).Assembly.FullName, typeof(Restoring).FullName);
            string appData = Path.Combine(site.Root, "App_Data"), answer = site.Restore();
            // the application restarts after its answer: its domain unloads
            bool unloaded = false;
            for (int i = 0; i < 100 && !unloaded; i++)
            {
                System.Threading.Thread.Sleep(100);
                try { domain.GetData("x"); } catch (AppDomainUnloadedException) { unloaded = true; }
            }
            Assert.True(unloaded, answer);
            Assert.StartsWith("{complete:true", answer);
            Assert.False(File.Exists(Path.Combine(appData, "made-after-the-backup.txt")));
            Assert.True(File.Exists(Path.Combine(appData, "AI", "chat.ai")));
        }
    }
}
