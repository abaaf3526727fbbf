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
        /// <summary>The site in an AppDomain of its own (its own Site folder), as the host runs it: the restart asks to unload it.</summary>
        public class Restoring : MarshalByRefObject
        {
            public string Root => Site.Root;

            /// <summary>Tells unloading, in the test's domain, when the application's restart unloads this domain, and keeps
            /// the domain: Mono's unload of a domain can crash the whole process (its GC clearing the domain), and it lets a
            /// DomainUnload handler's exception refuse the unload.</summary>
            public void Watch(Unloading unloading)
            {
                AppDomain.CurrentDomain.DomainUnload += (s, e) => { unloading.Start(); throw new CannotUnloadAppDomainException("kept by the test"); };
            }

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

        /// <summary>Set from the site's domain as its restart starts to unload it.</summary>
        public class Unloading : MarshalByRefObject
        {
            public readonly System.Threading.ManualResetEvent Started = new System.Threading.ManualResetEvent(false);
            public void Start() { Started.Set(); }
        }

        [Fact]
        public void TheRestoreKeepsAppDatasSubfoldersWhichTheBackupLeavesOut()
        {
            AppDomainSetup setup = AppDomain.CurrentDomain.SetupInformation;
            AppDomain domain = AppDomain.CreateDomain("site", null, new AppDomainSetup { ApplicationBase = setup.ApplicationBase, ConfigurationFile = setup.ConfigurationFile });
            var site = (Restoring)domain.CreateInstanceAndUnwrap(typeof(Restoring).Assembly.FullName, typeof(Restoring).FullName);
            var unloading = new Unloading();
            site.Watch(unloading);
            string appData = Path.Combine(site.Root, "App_Data"), answer = site.Restore();
            // the application restarts after its answer: it unloads its domain
            bool unloaded = unloading.Started.WaitOne(10000);
            Assert.True(unloaded, answer);
            Assert.StartsWith("{complete:true", answer);
            Assert.False(File.Exists(Path.Combine(appData, "made-after-the-backup.txt")));
            Assert.True(File.Exists(Path.Combine(appData, "AI", "chat.ai")));
        }
    }
}
