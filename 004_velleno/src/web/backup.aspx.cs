/*
 * Backs up, restores, cleans and maintains the web application from an administrator page.
 * Page_Load reads the two database names from the root Web.config into static fields, because the
 * static SysRestore web method has no page instance of its own. BackupAll and BackupDB build a zip
 * under App_Data\Temp through ui.Backup, reuse a package written within the last minute, and send
 * client script that starts the download. SysRestore unpacks an uploaded package into Temp\UnZip
 * and takes the application offline. It restores SQL Server databases through SMO when the package
 * uses SqlDB, then uses chkOriDir and chkBakDir to make the live folder tree match the package.
 */
using System;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using System.Web.Services;
using System.Collections.Generic;
using velleno.Model;
using System.Data.OleDb;
using System.Data.SqlTypes;
using System.Web.Profile;
using System.Threading;
using System.Configuration;
using System.Web.Configuration;
using System.Web.Security;
using Microsoft.SqlServer.Management.Common;

namespace velleno.web
{
    public partial class Backup : MyPage
    {
        /// <summary>
        /// Set per page instance in the constructor, so each request gets a name stamped with that
        /// day's date in the Backup(yyyyMMdd).zip pattern.
        /// </summary>
        private string backupFileName;

        /// <summary>
        /// Static fields shared by all requests in the app domain. Page_Load writes them on every
        /// load and SysRestore only reads them, so they hold whatever the latest Page_Load stored
        /// and are null before any load has run.
        /// </summary>
        private static string aspnetDbName, vellenoDbName;

        public Backup()
        {
            // The name holds only the day, not the time, so repeated backups on one day map to the
            // same file in App_Data\Temp, which the one-minute reuse check relies on.
            backupFileName = "Backup(" + DateTime.Now.ToString("yyyyMMdd") + ").zip";
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            // "~" opens the root Web.config, whichever folder this page runs from.
            System.Configuration.Configuration rootWebConfig = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration("~");
            // One builder serves both connection strings: InitialCatalog is read from
            // SqlProviderDB, then the ConnectionString is replaced with SqlDB and read again.
            SqlConnectionStringBuilder sqlCon = new SqlConnectionStringBuilder(rootWebConfig.ConnectionStrings.ConnectionStrings["SqlProviderDB"].ConnectionString);
            aspnetDbName = sqlCon.InitialCatalog;
            sqlCon.ConnectionString = rootWebConfig.ConnectionStrings.ConnectionStrings["SqlDB"].ConnectionString;
            vellenoDbName = sqlCon.InitialCatalog;
            // Event handlers run after Page_Load, so throwing here stops a non-SysAdmin postback
            // before any button handler executes. A first GET only shows an alert, so the page
            // still renders.
            if (IsPostBack && !ui.My.RolePower.SysAdmin)
                throw new Exception(ui.getNoRightMsg());
            if (!IsPostBack)
            {
                if (!ui.My.RolePower.SysAdmin)
                    ToShowMsg("没有权限！", PromptType.Alert);
                // The compact button is only meaningful for an Access database, which is what
                // ZipDatabase works on.
                btnDbZip.Visible = Sys.DatabaseType == velleno.Model.DatabaseType.Access;
                // Removes any unzip tree left by an earlier restore. Both this path and
                // SysRestore's path are based on Server.MapPath("."), so they name the same
                // folder.
                Util.DeleteFolder(Server.MapPath(".") + "\\Temp\\UnZip\\");
            }
            // The initialisation tab is offered only to local requests, and only when an
            // App_Data\Demo template folder exists.
            ui.SetVisible(Request.IsLocal && Directory.Exists(Server.MapPath("~/App_Data/Demo")), init, liInit);

            // With ?tag=init the client script opens the second tab by default.
            if (Request.IsLocal && Directory.Exists(Server.MapPath("~/App_Data/Demo")) && Request["tag"] == "init")
                ClientScript.RegisterStartupScript(GetType(), "DefaultTab", "defTab=1;", true);
            viewErrLog.Visible = File.Exists(Server.MapPath("~/ErrorLog.txt"));
            // Makes btnDbZip post back asynchronously through the page's ScriptManager instead of
            // with a full postback.
            s1.RegisterAsyncPostBackControl(btnDbZip);

            // Publishes the UpdatePanel's client id as the JavaScript variable backupArea, which
            // the script built in BackupAll passes to setUpg.
            ClientScript.RegisterStartupScript(GetType(), "BackupAreaID", "var backupArea = '" + upBackup.ClientID + "';", true);
        }

        protected void BackupAll(object sender, EventArgs e)
        {
            // The package path sits under App_Data\Temp below the page's folder. ui.Backup
            // receives it by ref and may hand back a different path.
            string tempPath = Server.MapPath(".") + "\\App_Data\\Temp\\" + backupFileName;
            try
            {
                bool hasDB;
                // Reuse rule: a package written 30 seconds ago is served again as is and counted
                // as containing the database. One written 2 minutes ago is deleted and rebuilt.
                if (File.Exists(tempPath))
                {
                    DateTime dtLast = File.GetLastWriteTime(tempPath);
                    if (dtLast > DateTime.Now.Subtract(new TimeSpan(0, 1, 0)))
                        hasDB = true;
                    else
                    {
                        File.Delete(tempPath);
                        // ui.Backup returns whether the database made it into the package. A false
                        // result still leaves a package to download.
                        hasDB = ui.Backup(ref tempPath, false);
                    }
                }
                else
                    hasDB = ui.Backup(ref tempPath, false);
                if (!hasDB) File.SetLastWriteTime(tempPath, DateTime.Now.AddMinutes(-1)); // a package without the database is not reused by a click within the minute

                // The client script is built as one string: hide the loading indicator, show an
                // alert that depends on hasDB, then start the download by file name.
                string upgue = "setUpg(false,'loading2',backupArea);";
                if (!hasDB)
                    upgue += "winalert('由于备份数据库失败（可能原因：1、数据库位于远程电脑上；2、数据库进程没有对App_Data文件夹的写入权限），" +
                        "当前生成的备份文件包中并不包含数据库备份，因此您需要手工备份系统的数据库！\\n点击确定后开始下载备份文件。');";
                else
                    upgue += "winalert('备份文件已成功生成，点击确定后即可下载。');";
                upgue += "down('" + backupFileName + "',null,'TempData');";
                // The operation is logged only when the package was produced, not when it failed.
                Users.OperaLog("系统备份");
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", upgue, true);
            }
            catch (Exception ex)
            {
                // A failed or partial package is removed so that a retry within the minute does
                // not reuse it.
                File.Delete(tempPath);
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg",
                    "alert('" + ui.ProcessMsgForJs(ex.Message) + "');setUpg(false,'loading2',backupArea);", true);
            }
        }

        protected void BackupDB(object sender, EventArgs e)
        {
            // The file name combines the organisation and system names with a fixed label and the
            // day's date. The same one-minute reuse rule as BackupAll applies, with the second
            // ui.Backup argument set to true.
            string filename = Sys.OrgName + Sys.SysName + "调试数据_" + DateTime.Now.ToString("yyyyMMdd") + ".zip";
            string tempPath = Server.MapPath(".") + "\\App_Data\\Temp\\" + filename;
            try
            {
                bool hasDB;
                if (File.Exists(tempPath))
                {
                    DateTime dtLast = File.GetLastWriteTime(tempPath);
                    if (dtLast > DateTime.Now.Subtract(new TimeSpan(0, 1, 0)))
                        hasDB = true;
                    else
                    {
                        File.Delete(tempPath);
                        hasDB = ui.Backup(ref tempPath, true);
                    }
                }
                else
                    hasDB = ui.Backup(ref tempPath, true);

                // Without a database backup no download is offered here. The failure message is
                // the whole result.
                string upgue = "setUpg(false,'loading3','btns3');";
                if (!hasDB)
                    upgue += "winalert('操作失败：无法备份数据库（可能原因：1、数据库位于远程电脑上；2、数据库进程没有对App_Data文件夹的写入权限）！');";
                else
                    upgue += "winalert('调试数据已生成，点击确定后即可下载。');down('" + filename + "',null,'TempData');";
                Users.OperaLog("下载调试数据");
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", upgue, true);
            }
            catch (Exception ex)
            {
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg",
                    "alert('" + ui.ProcessMsgForJs(ex.Message) + "');setUpg(false,'loading3','btns3');", true);
            }
        }

        /// <summary>
        /// As a static page method it skips Page_Load's permission check, so it checks SysAdmin
        /// itself. Every outcome is returned as a JavaScript-object-style string with complete and
        /// msg.
        /// </summary>
        [WebMethod]
        public static string SysRestore(string fileName)
        {
            if (!ui.My.RolePower.SysAdmin)
                return "{complete:false,msg:'" + ui.ProcessMsgForJs(ui.getNoRightMsg()) + "'}";
            string tempPath = HttpContext.Current.Server.MapPath(".") + "\\";
            string unzipPath = tempPath + "Temp\\UnZip\\";
            // Snapshots the root's files and folders before unpacking. These lists decide later
            // which live items are compared, overwritten or deleted.
            string[] oldFiles = Directory.GetFiles(tempPath);
            string[] oldDirs = Directory.GetDirectories(tempPath);
            // The full-path prefix test keeps the upload inside Temp\. A name such as "..\x.zip"
            // resolves into the root, fails the test and gets the upload-failure answer.
            string uploadDir = Path.GetFullPath(tempPath + "Temp\\");
            FileInfo sourceFile = new FileInfo(tempPath + "Temp\\" + fileName);
            bool bakupDb;
            // The server-software variable decides whether the unzip folder is cleared before
            // unpacking, or removed later on a delayed background thread.
            bool isUltiDev = HttpContext.Current.Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") > -1;
            if (sourceFile.FullName.StartsWith(uploadDir, StringComparison.OrdinalIgnoreCase) && sourceFile.Exists)
            {
                bool restart = false;
                try
                {
                    // Paired with maint.AfterAnswer(restart) in the finally block, which runs on
                    // every path out of the try.
                    maint.HoldRestarts();
                    if (!isUltiDev)
                        Util.DeleteFolder(unzipPath);
                    ZipClass.UnZip(sourceFile.FullName, unzipPath);
                    // A package counts as valid only if its root holds a Web.config and a bin
                    // folder.
                    if (!File.Exists(tempPath + "Temp\\UnZip\\Web.config") || !Directory.Exists(tempPath + "Temp\\UnZip\\bin\\"))
                        throw new Exception("该文件不是有效的系统备份文件！");
                    // Starts as true so that a package without SqlDB, whose database travels as
                    // plain files, reports full success.
                    bakupDb = true;
                    // While app_offline.htm exists in the root, ASP.NET stops the application and
                    // serves that page. The finally block deletes it.
                    File.Copy(tempPath + "offlineFile.htm", tempPath + "app_offline.htm", true);
                    // Reads the packaged Web.config rather than the live one, so the restore
                    // follows the database settings of the backup.
                    Configuration cfg = WebConfigurationManager.OpenWebConfiguration(HttpContext.Current.Request.ApplicationPath + "/Temp/UnZip");
                    object obj1 = cfg.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value;
                    ConnectionStringsSection sect = cfg.ConnectionStrings;
                    if ((string)obj1 == "SqlDB")
                    {
                        Dictionary<string, string> odb = new Dictionary<string, string>(2);
                        string BackupConn = sect.ConnectionStrings["SqlDB"].ConnectionString;
                        // Connects to master on the same server with AttachDBFilename cleared, so
                        // the session holds no lock on the databases being replaced.
                        var newsc = new SqlConnectionStringBuilder(BackupConn);
                        newsc.AttachDBFilename = string.Empty;
                        newsc.InitialCatalog = "master";
                        ServerConnection conn = new ServerConnection();
                        conn.ConnectionString = newsc.ToString();
                        Microsoft.SqlServer.Management.Smo.Server svr = new Microsoft.SqlServer.Management.Smo.Server(conn);
                        svr.ConnectionContext.Connect();

                        try
                        {
                            // A user instance names its databases by the full .mdf paths inside
                            // the unpacked App_Data. Otherwise the names captured in Page_Load are
                            // used.
                            if (newsc.UserInstance)
                            {
                                odb.Add("velleno", HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/velleno.mdf"));
                                odb.Add("aspnetdb", HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/aspnetdb.mdf"));
                            }
                            else
                            {
                                odb.Add("velleno", vellenoDbName);
                                odb.Add("aspnetdb", aspnetDbName);
                            }

                            foreach (KeyValuePair<string, string> kv in odb)
                            {
                                try
                                {
                                    // Open connections are killed and the database is taken
                                    // offline so RESTORE can replace it. A missing database is
                                    // skipped, and an SMO failure falls back to SetOffline.
                                    if (svr.Databases[kv.Value] != null)
                                    {
                                        svr.KillAllProcesses(kv.Value);
                                        svr.Databases[kv.Value].SetOffline();
                                    }
                                }
                                catch
                                {
                                    SetOffline(conn.ConnectionString, kv.Value);
                                }
                                // The package must carry velleno.bak and aspnetdb.bak in its
                                // App_Data. A missing file aborts the loop and lands in the catch
                                // that sets bakupDb to false.
                                string filepath = HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/" + kv.Key + ".bak");
                                if (!File.Exists(filepath))
                                    throw new Exception("找不到备份的数据库文件！");
                                Microsoft.SqlServer.Management.Smo.Restore rest = new Microsoft.SqlServer.Management.Smo.Restore();
                                rest.Devices.Add(new Microsoft.SqlServer.Management.Smo.BackupDeviceItem(filepath, Microsoft.SqlServer.Management.Smo.DeviceType.File));
                                rest.Action = Microsoft.SqlServer.Management.Smo.RestoreActionType.Database;
                                // Recovery runs at the end and the existing database is
                                // overwritten, leaving it online and usable.
                                rest.NoRecovery = false;
                                rest.ReplaceDatabase = true;
                                // Files go to the server's default data and log folders, or to
                                // master's folders when no default is set.
                                string datapath = svr.Settings.DefaultFile;
                                string logpath = svr.Settings.DefaultLog;
                                if (string.IsNullOrEmpty(datapath))
                                    datapath = svr.MasterDBPath;
                                if (string.IsNullOrEmpty(logpath))
                                    logpath = svr.MasterDBLogPath;
                                // A user instance names its database by the file's full path: its files
                                // are named by the file's own name.
                                string name = newsc.UserInstance ? kv.Key : kv.Value;
                                // With datapath "<data>" and name "velleno", this yields
                                // "<data>\velleno.mdf" and "<data>\velleno_log.ldf".
                                string filePath = datapath + "\\" + name + ".mdf";
                                string logFilePath = logpath + "\\" + name + "_log.ldf";

                                // RelocateFile maps logical file names, taken here to be the name
                                // and the name plus "_log", onto the physical paths above.
                                rest.RelocateFiles.Add(new Microsoft.SqlServer.Management.Smo.RelocateFile(name, filePath));
                                rest.RelocateFiles.Add(new Microsoft.SqlServer.Management.Smo.RelocateFile(name + "_log", logFilePath));

                                rest.Database = kv.Value;

                                rest.SqlRestore(svr);
                            }
                            // Reached only if both databases restored. Any exception in the loop
                            // logs the error and sets bakupDb to false, and the file copy below
                            // still goes ahead.
                            bakupDb = true;
                        }
                        catch (Exception ex)
                        {
                            Util.ErrorLog("还原SQL Server数据库失败：" + ex.Message);
                            bakupDb = false;
                        }
                        svr.ConnectionContext.Disconnect();
                    }

                    // Root-level sync: a live file whose packaged copy differs in length or write
                    // time is overwritten, with attributes reset to clear read-only. A file absent
                    // from the package is deleted, and a failed delete is ignored.
                    foreach (string file in oldFiles)
                    {
                        FileInfo fileNew = new FileInfo(file.Replace(tempPath, unzipPath));
                        if (fileNew.Exists)
                        {
                            FileInfo fileOld = new FileInfo(file);
                            if (fileOld.Length != fileNew.Length
                                || fileOld.LastWriteTime != fileNew.LastWriteTime)
                            {
                                File.SetAttributes(file, FileAttributes.Normal);
                                fileNew.CopyTo(file, true);
                            }
                        }
                        else
                        {
                            try
                            {
                                File.SetAttributes(file, FileAttributes.Normal);
                                File.Delete(file);
                            }
                            catch
                            { }
                        }
                    }

                    // Temp is excluded because it holds the uploaded zip and the unzip tree
                    // itself.
                    foreach (string dir in oldDirs)
                    {
                        if (!Path.GetFullPath(dir).Equals(Path.GetFullPath(tempPath + "Temp"), StringComparison.CurrentCultureIgnoreCase))
                            chkOriDir(dir);
                    }

                    // Copies in root files that exist only in the package. Files that exist on
                    // both sides were already handled above.
                    string[] nFiles = Directory.GetFiles(unzipPath);
                    foreach (string file in nFiles)
                    {
                        FileInfo nFile = new FileInfo(file.Replace(unzipPath, tempPath));
                        if (!nFile.Exists)
                            File.Copy(file, nFile.FullName, true);
                    }
                    string[] nDires = Directory.GetDirectories(unzipPath);
                    foreach (string dir in nDires)
                    {
                        chkBakDir(dir);
                    }

                    Users.OperaLog("系统还原");
                    // The current login is dropped, and restart tells AfterAnswer that the restore
                    // went through.
                    FormsAuthentication.SignOut();
                    restart = true;

                    if (bakupDb)
                        return "{complete:true,msg:'系统还原成功！'}";
                    else
                        return "{complete:false,msg:'系统还原成功！但可能由于系统的数据库位于远程SQL Server服务器上，" +
                            "因此没能成功还原数据库，您需要手工还原数据库！'}";
                }
                catch (Exception ex)
                {
                    return "{complete:false,msg:'" + ex.Message + "'}";
                }
                finally
                {
                    // Cleanup runs on success and failure alike: delete the upload, remove the
                    // unzip tree (after 500 ms on the delayed path), bring the app back online,
                    // then call AfterAnswer.
                    sourceFile.Delete();
                    if (isUltiDev)
                        new Thread(delegate()
                        {
                            Thread.Sleep(500);
                            Util.DeleteFolder(unzipPath);
                        }).Start();
                    else
                        Util.DeleteFolder(unzipPath);
                    File.Delete(tempPath + "app_offline.htm");
                    maint.AfterAnswer(restart);
                }
            }
            else
                return "{complete:false,msg:'文件上传失败！'}";
        }

        /// <summary>
        /// Fallback for taking a database offline. The name is bracket-quoted with any "]" doubled,
        /// so "a]b" becomes [a]]b]. ROLLBACK IMMEDIATE ends other sessions, and a failure is only
        /// logged so the restore continues.
        /// </summary>
        private static void SetOffline(string strConn, string dbName)
        {
            using (SqlConnection con = new SqlConnection(strConn))
            {
                con.Open();
                try
                {
                    using (SqlCommand com = new SqlCommand("ALTER DATABASE [" + dbName.Replace("]", "]]") + "] SET OFFLINE WITH ROLLBACK IMMEDIATE", con))
                    {
                        com.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    Util.ErrorLog("关闭数据库" + dbName + "进程失败：" + ex.Message);
                }
            }
        }

        /// <summary>
        /// Walks a live directory against its counterpart under Temp\UnZip. If the counterpart
        /// exists, files are overwritten or deleted as at the root and subdirectories are recursed.
        /// If not, the whole live directory is deleted, ignoring errors.
        /// </summary>
        private static void chkOriDir(string dir)
        {
            string tempPath = HttpContext.Current.Server.MapPath(".") + "\\";
            DirectoryInfo dirInfo = new DirectoryInfo(dir.Replace(tempPath, tempPath + "Temp\\UnZip\\"));
            if (dirInfo.Exists)
            {
                string[] files = Directory.GetFiles(dir);
                foreach (string file in files)
                {
                    FileInfo fileNew = new FileInfo(file.Replace(tempPath, tempPath + "Temp\\UnZip\\"));
                    if (fileNew.Exists)
                    {
                        FileInfo fileOld = new FileInfo(file);
                        if (fileOld.Length != fileNew.Length
                            || fileOld.LastWriteTime != fileNew.LastWriteTime)
                        {
                            File.SetAttributes(file, FileAttributes.Normal);
                            fileNew.CopyTo(file, true);
                        }
                    }
                    else
                        try
                        {
                            File.SetAttributes(file, FileAttributes.Normal);
                            File.Delete(file);
                        }
                        catch
                        { }

                }
                //App_Data 的子目录不在备份中（同 Temp），保留
                string[] dirs = Path.GetFullPath(dir).Equals(Path.GetFullPath(tempPath + "App_Data"), StringComparison.CurrentCultureIgnoreCase) ? new string[0] : Directory.GetDirectories(dir);
                for (int i = 0; i < dirs.Length; i++)
                {
                    string nDir = dirs[i];
                    chkOriDir(nDir);
                }
            }
            else
            {
                try
                { Util.DeleteFolder(dir); }
                catch
                { }
            }
        }

        /// <summary>
        /// The reverse walk over the package: files missing from the live tree are copied in
        /// without overwriting, since chkOriDir already updated changed ones. A directory missing
        /// from the live tree is moved in whole, which works because both trees sit under the same
        /// root.
        /// </summary>
        private static void chkBakDir(string dir)
        {
            string tempPath = HttpContext.Current.Server.MapPath(".") + "\\";
            DirectoryInfo dirInfo = new DirectoryInfo(dir.Replace(tempPath + "Temp\\UnZip\\", tempPath));
            if (dirInfo.Exists)
            {
                string[] files = Directory.GetFiles(dir);
                foreach (string f in files)
                {
                    FileInfo fileNew = new FileInfo(f.Replace(tempPath + "Temp\\UnZip\\", tempPath));
                    if (!fileNew.Exists)
                        File.Copy(f, fileNew.FullName);
                }
                string[] dirs = Directory.GetDirectories(dir);
                for (int i = 0; i < dirs.Length; i++)
                {
                    string nDir = dirs[i];
                    chkBakDir(nDir);
                }
            }
            else
                Directory.Move(dir, dirInfo.FullName);
        }

        /// <summary>
        /// Each checked box runs one cleanup and appends a count phrase. The phrases are joined
        /// with full-width commas, and the last comma is trimmed.
        /// </summary>
        protected void ExeClean(object sender, EventArgs e)
        {
            string res = "";
            int num;
            if (cbCleanFiles.Checked)
            {
                // num starts from the count returned by Comm.CleanUploadedFiles. A deleted
                // ErrorLog.txt adds one.
                num = Comm.CleanUploadedFiles();
                string errlog = Server.MapPath("~/ErrorLog.txt");
                if (File.Exists(errlog))
                {
                    File.Delete(errlog);
                    num++;
                }
                DateTime dt = DateTime.Now;
                // Thirty-minute cutoff: at 10:00, only entries last written before 09:30 are
                // removed, which leaves packages still being downloaded.
                DateTime dtPrev = dt.Subtract(new TimeSpan(0, 30, 0));

                string[] delPath = { "~/Temp", "~/App_Data/Temp" };
                foreach (string path in delPath)
                {
                    // Covers both temp folders at top level. Old subfolders are deleted whole but
                    // are not added to the count.
                    string[] files = Directory.GetFileSystemEntries(Server.MapPath(path));
                    foreach (string file in files)
                    {
                        if (File.Exists(file))
                        {
                            if (File.GetLastWriteTime(file) < dtPrev)
                            {
                                File.SetAttributes(file, FileAttributes.Normal);
                                File.Delete(file);
                                num++;
                            }
                        }
                        else
                        {
                            if (Directory.GetLastWriteTime(file) < dtPrev)
                                Util.DeleteFolder(file);
                        }
                    }
                }

                // Only top-level .zip files in App_Data are checked against the same cutoff.
                string[] oldDb = Directory.GetFiles(Server.MapPath("~/App_Data/"), "*.zip");
                foreach (string db in oldDb)
                {
                    if (File.GetLastWriteTime(db) < dtPrev)
                    {
                        File.SetAttributes(db, FileAttributes.Normal);
                        File.Delete(db);
                        num++;
                    }
                }

                res += num + "个垃圾文件，";
            }

            if (cbDelThumbs.Checked)
            {
                num = DelThumbs();
                res += num + "个缓存的缩略图文件，";
            }

            if (cbDelInactiveAnonys.Checked)
            {
                num = DelInactiveAnonymous();
                res += num + "个匿名用户，";
            }

            if (cbLog.Checked)
            {
                string delPath = HttpContext.Current.Server.MapPath("~/Logs");
                // The size is measured before deleting, because afterwards the folder is gone. The
                // log folder is reported as a size, not as a count.
                long size = Util.getFolderSize(new DirectoryInfo(delPath));
                Util.DeleteFolder(delPath, true);
                string delSize = Util.FormatSize(size);
                res += delSize + "用户操作日志";
            }

            // If no box is checked, res is empty and the report says nothing was deleted.
            res = res.TrimEnd('，');
            Users.OperaLog("系统清理：" + res);
            res = "清理完毕！共删除" + res + "。";
            ScriptManager.RegisterStartupScript(upClean, GetType(), "report", "doCleanComplete('" + res + "');", true);
        }

        /// <summary>
        /// Deletes only top-level files in Thumbs and returns how many were found. A file that
        /// cannot be deleted throws out of the handler.
        /// </summary>
        private int DelThumbs()
        {
            string path = Server.MapPath("~/Thumbs");
            string[] files = Directory.GetFiles(path);
            foreach (string file in files)
            {
                File.SetAttributes(file, FileAttributes.Normal);
                File.Delete(file);
            }
            return files.Length;
        }

        /// <summary>
        /// With DateTime.Now as the cutoff, every anonymous profile whose last activity lies before
        /// now counts as inactive. Each one is deleted with its related data, and the count is
        /// taken from the collection.
        /// </summary>
        private int DelInactiveAnonymous()
        {
            ProfileInfoCollection anonys = ProfileManager.GetAllInactiveProfiles(
                ProfileAuthenticationOption.Anonymous, DateTime.Now);
            int num = anonys.Count;
            foreach (System.Web.Profile.ProfileInfo info in anonys)
                System.Web.Security.Membership.DeleteUser(info.UserName, true);
            return num;
        }

        protected void RestartApp(object sender, EventArgs e)
        {
            // The unload is requested first, and the log entry and redirect still run in this
            // request afterwards.
            HttpRuntime.UnloadAppDomain();
            Users.OperaLog("重新启动系统");
            Response.Redirect("backup.aspx");
        }

        protected void CloseSystem(object sender, EventArgs e)
        {
            string appPath = HttpContext.Current.Server.MapPath(".") + "\\";
            // Copying offlineFile.htm to app_offline.htm takes the application offline, and the
            // browser's top window is then sent to that page.
            File.Copy(appPath + "offlineFile.htm", appPath + "app_offline.htm", true);
            Users.OperaLog("关闭系统");
            ClientScript.RegisterStartupScript(GetType(), "toOffline", "top.location='app_offline.htm';", true);
        }

        protected void SwitchDatabase(object sender, EventArgs e)
        {
            // The flag is stored in session before redirecting, so it is present when setup.aspx
            // is requested.
            Session["EnSetup"] = true;
            Response.Redirect("setup.aspx");
        }

        protected void ZipDatabase(object sender, EventArgs e)
        {
            // Completion is reported by throwing an exception whose message is the success text,
            // so the method never returns normally.
            DbHelper.CompactDatabase();
            Users.OperaLog("压缩数据库");
            throw new Exception("已成功压缩数据库！");
        }

        /// <summary>
        /// Shared by initNew and initDemo: sender chooses the Init or Demo template. The current
        /// .mdb files and upload folders are first saved to a freshly recreated App_Data\Backup.
        /// </summary>
        protected void initAs(object sender, EventArgs e)
        {
            string appPath = Server.MapPath("~/");
            string bakup = appPath + "App_Data\\Backup";
            Util.DeleteFolder(bakup);
            Directory.CreateDirectory(bakup);
            Directory.CreateDirectory(appPath + "App_Data\\Backup\\App_Data");
            File.Copy(appPath + "App_Data\\ASPNetDB.mdb", appPath + "App_Data\\Backup\\App_Data\\ASPNetDB.mdb", true);
            File.Copy(appPath + "App_Data\\velleno.mdb", appPath + "App_Data\\Backup\\App_Data\\velleno.mdb", true);
            string[] subDirs = { "UploadFiles", "UploadPicts", "UserFiles", "InfoAttach" };
            foreach (string subdir in subDirs)
            {
                Util.CopyFiles(appPath + subdir, appPath + "App_Data\\Backup\\" + subdir, true, true);
                // Each upload folder is emptied right after its copy to Backup succeeds.
                Util.DeleteFolder(appPath + subdir, true);
            }
            File.Delete(appPath + "ErrorLog.txt");
            Util.DeleteFolder(appPath + "Temp", true);
            Util.DeleteFolder(appPath + "Thumbs", true);
            Util.DeleteFolder(appPath + "App_Data\\Temp", true);
            string[] oldZips = Directory.GetFiles(appPath + "App_Data", "*.zip");
            foreach (string zip in oldZips)
            {
                File.SetAttributes(zip, FileAttributes.Normal);
                File.Delete(zip);
            }
            // The template is copied over the application root, replacing databases and content
            // with the chosen starting set.
            string subDir = sender == initNew ? "Init" : "Demo";
            Util.CopyFiles(appPath + "App_Data\\" + subDir, appPath, true, true);
            Users.OperaLog("系统初始化为" + (sender == initNew ? "全新系统" : "演示版"));
            // Sign-out, session abandonment and app unload drop all state tied to the old data.
            // The client script then reloads the parent page.
            FormsAuthentication.SignOut();
            Session.Abandon();
            HttpRuntime.UnloadAppDomain();
            ScriptManager.RegisterStartupScript(upClean, GetType(), "Inited",
                "parent.location.reload(true);", true);
            upClean.Update();
        }
    }
}
