/*
 * Runs the system maintenance page, which only a system administrator may use. From it the
 * administrator builds backup and debug packages, restores a backup package, cleans up files and
 * profiles, takes the site offline or restarts it, edits the plugin script, style and API demo
 * files, and sets the scheduled backup. Postback handlers report back by registering client
 * script, while SysRestore is a static page method that answers with a small JSON-like string.
 * Backup, debug packaging and every restore path work on the same pair of databases, whose
 * catalogs come from the SqlDB and SqlProviderDB connection strings. While a restore runs,
 * app_offline.htm takes the site offline, SMO restores the SQL Server databases, and files are
 * synced from Temp\UnZip into the site root.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.Configuration;
using System.Web.SessionState;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Security.Principal;
using System.Threading;
using System.Text;
using velleno.Model;
using System.Configuration;
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;

namespace velleno
{
    /// <summary>
    /// 系统维护
    /// </summary>
    public class maint : MyPage, IRequiresSessionState
    {
        protected ScriptManager s1;
        /// <summary>
        /// Cleanup options read by ExeClean; cbRepeatFiles is only honoured on a non-Access site,
        /// where its list item liRepeatFiles is also the only place it is shown.
        /// </summary>
        protected CheckBox cbCleanFiles, cbRepeatFiles;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liRepeatFiles;
        protected CheckBox cbLog;
        protected CheckBox cbDelThumbs;
        protected CheckBox cbDelInactiveAnonys;
        protected Button btnExe;
        protected Button btnBackup;
        /// <summary>
        /// Shown only when RestoreDB's own precondition holds, so the button never appears when
        /// that method would just report missing backup files.
        /// </summary>
        protected System.Web.UI.HtmlControls.HtmlInputButton btnRestoreDb;
        protected UpdatePanel upBackup;
        protected Button btnJs;
        protected Button btnCss;
        protected Button btnApi;
        protected System.Web.UI.HtmlControls.HtmlInputButton btnResource;
        protected Button btnRestartApp;
        protected Button btnCloseSys;
        protected Button btnSwitchDatabase;
        protected Button btnDbZip;
        protected Button viewSysLog;
        protected Button btnDb;
        /// <summary>
        /// Scheduled-backup form: filled from Sys.AutoBackup on first load, validated and written
        /// back by SaveAutoBackup, and its target path is reused by ShowBaks to list existing
        /// packages.
        /// </summary>
        protected CheckBox cbAutoBackup;
        protected TextBox tbTarget;
        protected TextBox tbStart, tbFqcy;
        protected DropDownList ddlTimeUnit;
        protected CheckBox cbDbOnly;
        protected CheckBox cbKeep;
        protected DropDownList ddlKeep;
        protected Label account;
        protected pop ab;
        protected System.Web.UI.HtmlControls.HtmlGenericControl msg;
        /// <summary>
        /// Header cell that BindBakFiles fills with the count of listed .rar and .zip files.
        /// </summary>
        protected System.Web.UI.HtmlControls.HtmlTableCell fileCount;
        protected Repeater rptBaks;
        /// <summary>
        /// Wraps the backup list; ShowBaks hides it and shows msg instead when the path check
        /// fails.
        /// </summary>
        protected System.Web.UI.HtmlControls.HtmlGenericControl container;
        protected pop baks;
        protected TextBox tbJs;
        protected pop js;
        protected TextBox tbCss;
        protected pop css;
        protected TextBox tbApiDemo;
        protected pop apidemo;
        protected LinkButton lbShowBaks;
        protected System.Web.UI.HtmlControls.HtmlForm form1;

        /// <summary>
        /// 页面初始化
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // A postback from a non-administrator stops here with an exception before any event
            // handler runs, while a first GET only shows the message and still renders the page.
            if (IsPostBack && !ui.My.RolePower.SysAdmin)
                throw new Exception(ui.getNoRightMsg());
            if (!IsPostBack)
            {
                if (!ui.My.RolePower.SysAdmin)
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                //删除临时文件夹
                Util.DeleteFolder(Server.MapPath(".") + "\\Temp\\UnZip\\", false);

                //日志
                string logUrl = "Logs/" + Sys.Identity.UserName + ".txt";
                // The View Log button appears only when the current user's log file exists, and
                // its client click opens that relative URL through toPopup.
                if (File.Exists(Server.MapPath("~/" + logUrl)))
                {
                    ui.SetVisible(true, viewSysLog);

                    string js = "return toPopup('" + logUrl + "');";
                    viewSysLog.OnClientClick = js;
                }
                else
                    ui.SetVisible(false, viewSysLog);

                //运行帐户
                string userName = WindowsIdentity.GetCurrent().Name;
                // Keeps the part after the last backslash and capitalises each space-separated
                // word, e.g. NT AUTHORITY\NETWORK SERVICE becomes NETWORK SERVICE and then Network
                // Service.
                int spLoc = userName.LastIndexOf("\\");
                if (spLoc > -1)
                    userName = userName.Substring(spLoc + 1);
                string[] names = userName.Split(" ".ToCharArray());
                userName = "";
                foreach (string s in names)
                    userName += s.Substring(0, 1).ToUpper() + s.Substring(1).ToLower() + " ";
                account.Text = userName.Trim();


                //自动备份
                foreach (TimeSpanUnit stu in Enum.GetValues(typeof(TimeSpanUnit)))
                {
                    // Seconds and milliseconds are left out of the unit list, in keeping with the
                    // two-hour minimum SaveAutoBackup enforces.
                    if (!Util.Is(stu, TimeSpanUnit.Second, TimeSpanUnit.Millisecond))
                    {
                        ddlTimeUnit.Items.Add(new ListItem(ui.getTimeUnitName(stu), stu.ToString()));
                    }
                }
                AutoBackup AutoBackup = Sys.AutoBackup;
                cbAutoBackup.Checked = AutoBackup.Enabled;

                tbTarget.Text = AutoBackup.Path;
                tbStart.Text = AutoBackup.StartTime.ToString(Time.Normal);
                tbFqcy.Text = AutoBackup.LoopCycle.Quantity.ToString();
                Util.TrySetListValue(ddlTimeUnit, AutoBackup.LoopCycle.TimeUnit.ToString());

                // A null KeepLast leaves the box unchecked and the dropdown at its default item.
                cbKeep.Checked = !(AutoBackup.KeepLast == null);
                if (cbKeep.Checked)
                    Util.TrySetListValue(ddlKeep, AutoBackup.KeepLast.Value.ToString());

                cbDbOnly.Checked = AutoBackup.DatabaseOnly;

                // The full check mirrors RestoreDB: a non-Access site with both aspnetdb.bak and
                // velleno.bak present in App_Data.
                btnRestoreDb.Visible = !Sys.IsAccess &&
                    File.Exists(Sys.AppPath + @"App_Data\aspnetdb.bak") &&
                    File.Exists(Sys.AppPath + @"App_Data\velleno.bak");

                btnCloseSys.Visible = !Sys.IsDemo;
                btnResource.Visible = !Sys.HideCopyright;
                btnApi.Visible = Sys.Api.Enabled;
                liRepeatFiles.Visible = !Sys.IsAccess;
            }

            // This runs on postbacks too, because asynchronous postback registration has to be
            // repeated on every request for the partial update to work.
            Control[] crls = { btnDbZip, btnJs, btnCss, btnApi, lbShowBaks, btnExe };
            foreach (var crl in crls)
                s1.RegisterAsyncPostBackControl(crl);
        }

        #region 备份
        /// <summary>
        /// 备份所有数据
        /// </summary>
        protected void BackupAll(Object sender, EventArgs e)
        {
            string basePath = Server.MapPath(".");
            string tempPath = @"\App_Data\Temp\Backup(";
            DateTime time = DateTime.Now;
            // One package name per calendar day under App_Data\Temp, so repeated clicks on the
            // same day target the same file.
            string zipFileName = basePath + tempPath + time.ToString("yyyyMMdd") + ").zip";
            try
            {
                if (Sys.AutoBackup.Backuping)
                    throw new Exception("系统正在执行自动备份，请等待其处理完毕再进行备份！");

                bool keepRollback;
                // A package written less than a minute ago is reused and counted as a full one;
                // otherwise the boolean result of the backup call decides, and per the messages
                // below false means the package holds no database backup.
                if (File.Exists(zipFileName) && File.GetLastWriteTime(zipFileName) > DateTime.Now.Subtract(new TimeSpan(0, 1, 0)))
                    keepRollback = true;
                else
                    keepRollback = ui.Backup(ref zipFileName, false);
                if (!keepRollback) File.SetLastWriteTime(zipFileName, DateTime.Now.AddMinutes(-1)); // a package without the database is not reused by a click within the minute
                
                // Each script first hides the loading indicator of upBackup, then alerts, then
                // downloads the file by name from the TempData area.
                string js = "setUpg(false,'loading2','upBackup');";
                if (!keepRollback)
                {
                    Users.OperaLog("备份SQL Server数据库失败！");
                    js += "winalert('由于备份数据库失败（可能数据库位于远程电脑，或数据库进程没有 App_Data 文件夹写入权限），当前备份中不包含数据库备份，因此您需要手工备份系统的数据库！\\n点击确定后开始下载备份文件。');";
                }
                else
                {
                    js += "winalert('备份文件已成功生成，点击确定后即可下载。');";
                }
                js += "down('" + Path.GetFileName(zipFileName) + "',null,'TempData');";
                Users.OperaLog("系统备份");

                
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", js, true);
            }
            catch (Exception ex)
            {
                // On any failure the day's package is removed so that a broken file is never
                // offered or reused.
                File.Delete(zipFileName);
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", "alert('备份失败：" + ui.ProcessMsgForJs(ex.Message) + "');setUpg(false,'loading2','upBackup');", true);
            }
        }

        /// <summary>
        /// 下载调试数据
        /// </summary>
        protected void BackupDB(Object sender, EventArgs e)
        {
            // Debug package name: the filtered full system name, a fixed label and the date, all
            // under App_Data\Temp, giving one name per day.
            string fileName = Server.MapPath(".") + "\\App_Data\\Temp\\" + Util.FilterFileName(Sys.FullName) + "调试数据_" + DateTime.Now.ToString("yyyyMMdd") + ".zip";
            try
            {
                string msg = null;
                string js = "setUpg(false,'loading3','btns3');";
                // An existing package older than one minute is deleted and rebuilt, one written
                // within the last minute is reused with no message, and a missing one is built; a
                // null message always leads to the download script.
                if (File.Exists(fileName))
                {
                    //存在当天的备份文件
                    if (File.GetLastWriteTime(fileName) < DateTime.Now.Subtract(new TimeSpan(0, 1, 0)))
                    {
                        File.Delete(fileName);
                        // fileName is passed by ref because GenerateDebugFile may change its
                        // extension to .rar, and the download below must name the file actually
                        // written.
                        msg = GenerateDebugFile(ref fileName);
                    }
                }
                else
                    msg = GenerateDebugFile(ref fileName);

                if (! string.IsNullOrEmpty(msg))
                    js += "winalert('" + ui.ProcessMsgForJs(msg) + "');";
                else
                {
                    js += "winalert('调试数据已生成，点击确定后即可下载。');down('" + Path.GetFileName(fileName) + "',null,'TempData');";
                }
                Users.OperaLog("下载调试数据");
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", js, true);
            }
            catch (Exception ex)
            {
                ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", "alert('" + ui.ProcessMsgForJs(ex.Message) + "');setUpg(false,'loading3','btns3');", true);
                return;
            }
        }

        /// <summary>
        /// 生成调试数据
        /// </summary>
        /// <param name="filePath">备份文件路径，描述：备份后不指向实际生成的文件路径</param>
        /// <returns>创建成功时返回null，否则返回错误描述文本</returns>
        private string GenerateDebugFile(ref string filePath)
        {
            //库备份
            string appPath = Sys.AppPath;
            // Database backups are only made for SQL Server; for Access the .mdb files themselves
            // go into the package further down.
            if (!Sys.IsAccess)
            {
                try
                {
                    //读取连接串信息
                    System.Configuration.Configuration webConfigApp = WebConfigurationManager.OpenWebConfiguration("~");
                    ConnectionStringsSection connectionStringsSection = webConfigApp.ConnectionStrings;
                    string strConn = connectionStringsSection.ConnectionStrings["SqlDB"].ConnectionString;
                    // One builder is loaded with SqlProviderDB to read its catalog, then its
                    // ConnectionString is replaced with SqlDB to read the second catalog.
                    System.Data.SqlClient.SqlConnectionStringBuilder connObject = new System.Data.SqlClient.SqlConnectionStringBuilder(connectionStringsSection.ConnectionStrings["SqlProviderDB"].ConnectionString);
                    //需要备份的两个数据库
                    string proDb = connObject.InitialCatalog;
                    connObject.ConnectionString = strConn;
                    string strDb = connObject.InitialCatalog;

                    ServerConnection conn = new ServerConnection();
                    conn.ConnectionString = strConn;
                    //设置Backup的默认命令的执行时间为1800秒,默认的为60秒,
                    //对于现在的尺寸较大的数据库来说这太短了,
                    //很有可能没有完成备份,就出错超时了.
                    conn.StatementTimeout = 1800;
                    Server svr = new Server(conn);



                    // Key is the .bak base name inside App_Data and value is the catalog to back
                    // up, so the velleno package file always holds the SqlDB database.
                    Dictionary<string, string> dbsToBack = new Dictionary<string, string>(2);
                    dbsToBack.Add("velleno", strDb);
                    dbsToBack.Add("aspnetdb", proDb);
                    //逐个备份到App_Data目录下以名称命名的.bak文件
                    foreach (KeyValuePair<string, string> item in dbsToBack)
                    {
                        string fileName = appPath + @"App_Data\" + item.Key + ".bak";
                        // An old .bak is removed first so that the existence check after SqlBackup
                        // proves this run produced the file.
                        File.Delete(fileName);

                        BackupDeviceItem backupDevice = new BackupDeviceItem(fileName, DeviceType.File);
                        Backup smoBackup = new Backup();
                        smoBackup.Database = item.Value;
                        smoBackup.Incremental = false;
                        smoBackup.Devices.Add(backupDevice);
                        smoBackup.Action = BackupActionType.Database;
                        smoBackup.SqlBackup(svr);
                        // The backup file is written by the database server process, so a call
                        // that returns without error can still leave nothing in this machine's
                        // App_Data.
                        if (!File.Exists(fileName))
                            return "备份数据库失败。可能数据库位于远程电脑，或数据库进程没有 App_Data 文件夹的写入权限。";
                    }
                }
                catch (Exception ex)
                {
                    // Database failures become a returned message rather than an exception, so
                    // BackupDB shows it as an alert and offers no download.
                    return "备份数据库失败。可能数据库位于远程电脑，或数据库进程没有 App_Data 文件夹的写入权限。详情：" + Util.getAllExceptionMsg(ex);
                }
            }

            //写信息文件
            string newPath = appPath + @"App_Data\调试信息.txt";
            // The info file records the environment, version, license, request and counts; it is
            // written beside the databases, packed, and then deleted again.
            StringBuilder infoBuilder = new StringBuilder();
            infoBuilder.AppendLine("OS：" + Environment.OSVersion.ToString());
            infoBuilder.AppendLine("Windows User：" + Environment.UserName);
            infoBuilder.AppendLine("Browser：" + Request.UserAgent);
            infoBuilder.AppendLine("System Name：" + Sys.FullName);
            infoBuilder.AppendLine("Version：" + Sys.Version);
            infoBuilder.AppendLine("Last Updated：" + Sys.BuildAt.ToString("d"));
            infoBuilder.AppendLine("Physical Path：" + Request.PhysicalApplicationPath);
            infoBuilder.AppendLine("Database Type：" + Sys.DatabaseType.ToString());
            infoBuilder.AppendLine("License Type：" + Sys.LicenseType.ToString());
            infoBuilder.AppendLine("System User：" + User.Identity.Name);
            infoBuilder.AppendLine("Request URL：" + Request.Url.ToString());
            int users = Users.getUserCount();
            // Passing DateTime.Now as the cutoff counts every anonymous profile whose last
            // activity lies before this moment.
            int anonymous = System.Web.Profile.ProfileManager.GetNumberOfInactiveProfiles(System.Web.Profile.ProfileAuthenticationOption.Anonymous, DateTime.Now);
            int templets = Templets.getTempletCount();
            int records = Comm.getRecordCount();
            infoBuilder.AppendLine("OverView：" + users + " Users，" + anonymous + " Anonymous Users，" + templets + " Templets，" + records + " Records");
            // Disk usage is the total size of the whole folder tree under the application root.
            long diskSize = Util.getFolderSize(new DirectoryInfo(HttpContext.Current.Server.MapPath(".")));
            infoBuilder.AppendLine("Disk Usage：" + Util.FormatSize(diskSize));
            infoBuilder.AppendLine("Log Time：" + DateTime.Now.ToString());
            File.WriteAllText(newPath, infoBuilder.ToString(), Encoding.UTF8);

            //获取要打包的文件列表
            StringCollection files = new StringCollection();
            //文件备份
            if (Sys.IsAccess)
            {
                // File names here must match those SysRestore looks for in a database-only
                // package: aspnetdb and velleno with .mdb or .bak.
                files.Add(appPath + @"App_Data\velleno.mdb");
                files.Add(appPath + @"App_Data\ASPNetDB.mdb");
            }
            else
            {
                files.Add(appPath + @"App_Data\velleno.bak");
                files.Add(appPath + @"App_Data\aspnetdb.bak");
            }
            // The log, plugin script and plugin style are optional and only added when present;
            // web.config and the info file are always added.
            string logUrl = appPath + @"Logs\" + Sys.Identity.UserName + ".txt";
            if (File.Exists(logUrl))
                files.Add(logUrl);
            string js = appPath + @"js\plugin.js";
            if (File.Exists(js))
                files.Add(js);
            string css = appPath + @"App_Themes\plugin.css";
            if (File.Exists(css))
                files.Add(css);
            files.Add(appPath + @"web.config");
            files.Add(newPath);

            //压缩成zip
            if (Winrar.ExistsWinrar())
            {
                // When WinRAR is available the package becomes a .rar at the same path with only
                // its extension changed, and the ref parameter hands that path back.
                filePath = Path.ChangeExtension(filePath, ".rar");
                Winrar.Rar(System.Linq.Enumerable.Cast<string>(files), filePath);
            }
            else
            {
                // Fallback packing with SharpZipLib, streaming each file into the archive and
                // finishing the stream before it is disposed.
                using (var fsOut = File.Create(filePath))
                using (var zipStream = new ICSharpCode.SharpZipLib.Zip.ZipOutputStream(fsOut))
                {
                    foreach (string item in files)
                    {
                        using (var fsIn = new FileStream(item, FileMode.Open, FileAccess.Read))
                        {
                            // Entries use the bare file name, so the archive is flat and two files
                            // with the same name would collide.
                            ICSharpCode.SharpZipLib.Zip.ZipEntry entry = new ICSharpCode.SharpZipLib.Zip.ZipEntry(Path.GetFileName(item));
                            zipStream.PutNextEntry(entry);
                            fsIn.CopyTo(zipStream);
                        }

                    }
                    zipStream.Finish();
                }
            }

            // Only the info file is removed afterwards; the .bak files stay in App_Data, where
            // RestoreDB and the restore button look for them.
            File.Delete(newPath);

            return null;
        }
        #endregion

        #region 恢复

        #region 页面方法

        /// <summary>
        /// Under Mono the application restarts at once when HttpRuntime.UnloadAppDomain is called or a file that Mono
        /// watches changes (the backup's Web.config unzipped into Temp, the restored bin and Web.config), and the
        /// restore's request, which holds its session, then fails ("Failed to acquire lock") without its answer. Mono's
        /// watchers rest while a restore runs (HoldRestarts); once the request has answered, AfterAnswer restarts the
        /// application on the restored files, or watches again.
        /// </summary>
        internal static void HoldRestarts()
        {
            // Invokes the non-public static DisableWatchers method on System.Web's
            // HttpApplicationFactory through reflection.
            MonoWatchers("DisableWatchers");
        }

        /// <summary>
        /// Runs on a new thread and waits 500 ms so the current request can finish sending its
        /// answer; with restart it unloads the application domain, otherwise it re-enables the
        /// watchers that HoldRestarts turned off.
        /// </summary>
        internal static void AfterAnswer(bool restart)
        {
            new Thread(() =>
            {
                Thread.Sleep(500);
                if (restart) System.Web.HttpRuntime.UnloadAppDomain();
                else MonoWatchers("EnableWatchers");
            }).Start();
        }

        /// <summary>
        /// Looks up the type and method by name; the null-conditional calls turn this into a no-op
        /// wherever the runtime has no such type or method.
        /// </summary>
        static void MonoWatchers(string method)
        {
            typeof(System.Web.HttpRuntime).Assembly.GetType("System.Web.HttpApplicationFactory")
                ?.GetMethod(method, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static)?.Invoke(null, null);
        }

        /// <summary>
        /// 恢复系统数据、库及文件
        /// </summary>
        /// <param name="fileName">备份文件名</param>
        /// <returns>成功与否及提示信息</returns>
        [System.Web.Services.WebMethod]
        public static string SysRestore(string fileName)
        {
            // Page methods skip Page_Load, so the administrator check has to be repeated here.
            if (!ui.My.RolePower.SysAdmin)
                return "{complete:false,msg:'" + ui.ProcessMsgForJs(ui.getNoRightMsg()) + "'}";

            if (Sys.IsDemo || Sys.IsDeveloping)
                //不允许演示用户强制在线浏览者登录，否则将断开在线客户的连接
                return "{complete:false,msg:'演示版不允许执行还原操作！'}";

            // wwwPath ends with a backslash so that replacing it with wwwPath plus Temp\UnZip\
            // maps any site path to its counterpart in the unpacked backup.
            string wwwPath = HttpContext.Current.Server.MapPath(".") + "\\";
            string unzipPath = wwwPath + "Temp\\UnZip\\";
            // Root files are listed before unpacking, so the sync loop below covers only files
            // that existed before the restore started.
            string[] files = Directory.GetFiles(wwwPath);

            //解压文件到还原临时文件夹
            string fileFullName = fileName;
            // A rooted name is used as given and kept afterwards; a relative name is looked up
            // under Temp and deleted in the finally block.
            bool fullPath = Path.IsPathRooted(fileFullName);
            if (!fullPath) fileFullName = wwwPath + "Temp\\" + fileName;
            FileInfo ffile = new FileInfo(fileFullName);
            // On a server whose software string contains UltiDev the unpack folder is not emptied
            // before unpacking and is removed later on a background thread.
            bool keepFile = HttpContext.Current.Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") > -1;//不允许删除和重命名文件的服务器型号，如：UltiDev Cassini Web Server
            if (ffile.Exists)
            {
                bool restart = false;
                try
                {
                    // Everything from here down runs inside try, so the finally block always calls
                    // AfterAnswer to undo HoldRestarts or restart.
                    HoldRestarts();
                    if (!keepFile)
                        Util.DeleteFolder(unzipPath, false);
                    ZipClass.UnZip(ffile.FullName, unzipPath);

                    DatabaseType oldDbType = DatabaseType.Access;
                    // A package without both Web.config and a bin folder is treated as
                    // database-only, the shape GenerateDebugFile produces.
                    if (!File.Exists(wwwPath + @"Temp\UnZip\Web.config")
                        || !Directory.Exists(wwwPath + @"Temp\UnZip\bin\"))
                    {
                        //只有数据库还原
                        string newFile1 = unzipPath + "aspnetdb.mdb";
                        string newFile2 = unzipPath + "velleno.mdb";
                        string newDb1 = unzipPath + "aspnetdb.bak";
                        string newDb2 = unzipPath + "velleno.bak";
                        // Each branch needs both files of the pair in the unpack root and a
                        // database type that matches the package; any other mix is rejected as an
                        // invalid backup.
                        if (Sys.DatabaseType == DatabaseType.Access && File.Exists(newFile1) && File.Exists(newFile2))
                        {
                            File.Copy(newFile1, Sys.AppPath + "App_Data\\aspnetdb.mdb", true);
                            File.Copy(newFile2, Sys.AppPath + "App_Data\\velleno.mdb", true);
                            System.Web.Security.FormsAuthentication.SignOut();
                            // restart is set before returning, so the finally block still runs and
                            // AfterAnswer restarts the application on the copied .mdb files.
                            restart = true;
                            return "{complete:true,msg:'成功还原系统数据库！'}";
                        }
                        else if (Sys.DatabaseType != DatabaseType.Access && File.Exists(newDb1) && File.Exists(newDb2))
                        {
                            File.Copy(newDb1, Sys.AppPath + "App_Data\\aspnetdb.bak", true);
                            File.Copy(newDb2, Sys.AppPath + "App_Data\\velleno.bak", true);
                            // Here restart stays false, so AfterAnswer only re-enables watchers;
                            // RestoreDB unloads the application domain itself when it succeeds.
                            string msg = RestoreDB();
                            if (string.IsNullOrEmpty(msg))
                                return "{complete:true,msg:'成功还原系统数据库！'}";
                            else
                                return "{complete:false,msg:'" + ui.ProcessMsgForJs(msg) + "'}";
                        }
                        else
                            throw new Exception("该文件不是有效的系统备份文件！");
                    }

                    // backuped goes false only when the SQL Server restore fails; packages whose
                    // config does not name SqlDB skip the database step and keep true.
                    bool backuped = true;

                    #region 恢复系统数据库
                    // app_offline.htm keeps requests out while databases and files are being
                    // replaced, and the finally block deletes it again.
                    File.Copy(wwwPath + "offlineFile.htm", wwwPath + "app_offline.htm", true);

                    // Opens the unpacked Web.config by virtual path so the backup's own connection
                    // strings and data configuration can be read and edited.
                    System.Configuration.Configuration webConfigApp = WebConfigurationManager.OpenWebConfiguration(HttpContext.Current.Request.ApplicationPath + "/Temp/UnZip");
                    ConnectionStringsSection connectionStringsSection = webConfigApp.ConnectionStrings;
                    // The dataConfiguration section's defaultDatabase value tells whether the
                    // backed-up site ran on SqlDB; any other value skips the database restore
                    // entirely.
                    string dataConfig = (string)webConfigApp.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value;

                    string tableInfo, selectInfo;
                    if (dataConfig == "SqlDB")
                    {
                        // A SQL Server site writes its current connection strings into the
                        // unpacked Web.config, so once files are synced the restored site still
                        // points at this server's databases.
                        if (!Sys.IsAccess)
                        {
                            tableInfo = ConfigurationManager.ConnectionStrings["SqlProviderDB"].ConnectionString;//表结构
                            selectInfo = ConfigurationManager.ConnectionStrings["SqlDB"].ConnectionString;//数据
                            connectionStringsSection.ConnectionStrings["SqlProviderDB"].ConnectionString = tableInfo;
                            connectionStringsSection.ConnectionStrings["SqlDB"].ConnectionString = selectInfo;
                            webConfigApp.Save(ConfigurationSaveMode.Full);
                        }
                        else
                        {
                            // An Access site restoring a SQL Server backup takes the connection
                            // strings from the backup's own Web.config instead.
                            tableInfo = connectionStringsSection.ConnectionStrings["SqlProviderDB"].ConnectionString;//表结构
                            selectInfo = connectionStringsSection.ConnectionStrings["SqlDB"].ConnectionString;//数据
                        }
                        // Same builder trick as in GenerateDebugFile: parse SqlProviderDB for one
                        // catalog, then SqlDB for the other.
                        System.Data.SqlClient.SqlConnectionStringBuilder connObject = new System.Data.SqlClient.SqlConnectionStringBuilder(tableInfo);
                        string proDb = connObject.InitialCatalog;
                        connObject.ConnectionString = selectInfo;
                        string strDb = connObject.InitialCatalog;

                        Dictionary<string, string> dbsToRestore = new Dictionary<string, string>(2);
                        // The SMO connection goes to master with no attached file, since databases
                        // being restored cannot be in use by this connection.
                        connObject.AttachDBFilename = string.Empty;
                        connObject.InitialCatalog = "master";
                        ServerConnection conn = new ServerConnection();
                        conn.ConnectionString = connObject.ToString();
                        Server svr = new Server(conn);
                        svr.ConnectionContext.Connect();
                        try
                        {
                            // A user instance names its databases by the full path of the data
                            // file, so the keys map to the .mdf paths inside the unpacked
                            // App_Data.
                            if (connObject.UserInstance)
                            {
                                dbsToRestore.Add("velleno", HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/velleno.mdf"));
                                dbsToRestore.Add("aspnetdb", HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/aspnetdb.mdf"));
                            }
                            else
                            {
                                dbsToRestore.Add("velleno", strDb);
                                dbsToRestore.Add("aspnetdb", proDb);
                            }

                            //恢复数据库
                            foreach (KeyValuePair<string, string> item in dbsToRestore)
                            {
                                try
                                {
                                    // An existing database has its sessions killed and is set
                                    // offline before it is replaced; a missing one is simply
                                    // created by the restore.
                                    if (svr.Databases[item.Value] != null)
                                    {
                                        svr.KillAllProcesses(item.Value);
                                        svr.Databases[item.Value].SetOffline();
                                    }
                                }
                                catch//当用户实例数据库存在旧连接时只能强制关闭
                                {
                                    SetOffline(conn.ConnectionString, item.Value);
                                }

                                // The .bak file is always found by the key name, so the package
                                // has to contain App_Data\velleno.bak and App_Data\aspnetdb.bak.
                                string backName = HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/" + item.Key + ".bak");
                                if (!File.Exists(backName))
                                    throw new Exception("找不到备份的数据库文件！");

                                // The Access value serves as "not yet read", so only the first
                                // .bak sets the package's SQL Server type, with SQLServer2005
                                // passed as the default.
                                if (oldDbType == DatabaseType.Access)
                                    oldDbType = DbHelper.getMssqlVerFromBak(backName, DatabaseType.SQLServer2005);

                                Restore sqlRestore = new Restore();
                                sqlRestore.Devices.Add(new BackupDeviceItem(backName, DeviceType.File));
                                sqlRestore.Action = RestoreActionType.Database;
                                sqlRestore.NoRecovery = false;
                                sqlRestore.ReplaceDatabase = true;

                                //设置新的数据库地址
                                //建数据库所在的目录
                                string defaultDataFolder = svr.Settings.DefaultFile;
                                string defaultLogFolder = svr.Settings.DefaultLog;

                                // Empty default data or log folders fall back to the folders
                                // holding master's files.
                                if (string.IsNullOrEmpty(defaultDataFolder))
                                    defaultDataFolder = svr.MasterDBPath;

                                if (string.IsNullOrEmpty(defaultLogFolder))
                                    defaultLogFolder = svr.MasterDBLogPath;

                                // A user instance names its database by the file's full path: its files
                                // are named by the file's own name.
                                string name = connObject.UserInstance ? item.Key : item.Value;
                                string datafilename = defaultDataFolder + "\\" + name + ".mdf";
                                string logfilename = defaultLogFolder + "\\" + name + "_log.ldf";

                                // The logical names of the data and log files are read from the
                                // backup itself, because relocation has to name them exactly.
                                DataTable dt = sqlRestore.ReadFileList(svr);
                                string oriDataName = getRealLogicalName(dt, false);
                                string oriLogName = getRealLogicalName(dt, true);
                                // If either logical name is missing, the common convention of the
                                // database name and the name plus _log is used instead.
                                if (string.IsNullOrEmpty(oriDataName) || string.IsNullOrEmpty(oriLogName))
                                {
                                    oriDataName = name;
                                    oriLogName = name + "_log";
                                }

                                sqlRestore.RelocateFiles.Add(new RelocateFile(oriDataName, datafilename));
                                sqlRestore.RelocateFiles.Add(new RelocateFile(oriLogName, logfilename));
                                sqlRestore.Database = item.Value;
                                // ReplaceDatabase overwrites an existing database of that name,
                                // NoRecovery false leaves it usable, and ContinueAfterError lets
                                // the restore carry on past damaged pages.
                                sqlRestore.ContinueAfterError = true;

                                sqlRestore.SqlRestore(svr);
                            }
                            // Reached only when both databases are restored; any failure jumps to
                            // the catch with the first database possibly already replaced.
                            backuped = true;
                        }
                        catch (Exception ex)
                        {
                            Users.SystemLog("还原SQL Server数据库失败：" + ex.Message);
                            try
                            {
                                // Best effort to bring both databases back online; errors here are
                                // swallowed so the file restore can still go on.
                                foreach (KeyValuePair<string, string> item in dbsToRestore)
                                    svr.Databases[item.Value].SetOnline();
                            }
                            catch
                            {
                            }
                            // A failed database restore does not stop the file sync; it only
                            // changes the final message to ask for a manual database restore.
                            backuped = false;
                        }
                        svr.ConnectionContext.Disconnect();
                    }
                    #endregion

                    //覆盖系统文件
                    foreach (string file in files)
                    {
                        // Files that differ from the backup in length or last write time are
                        // overwritten after read-only is cleared; files absent from the backup are
                        // deleted, and delete errors are ignored.
                        FileInfo item = new FileInfo(file);
                        FileInfo newFile = new FileInfo(file.Replace(wwwPath, wwwPath + @"Temp\UnZip\"));
                        if (newFile.Exists)
                        {
                            if (item.Length != newFile.Length || item.LastWriteTime != newFile.LastWriteTime)
                            {
                                //由于文件属性可能是只读，需要先取消属性
                                File.SetAttributes(file, FileAttributes.Normal);
                                newFile.CopyTo(file, true);
                            }
                        }
                        else
                        {
                            //但UltiDev服务器不允许删除文件
                            try
                            {
                                File.SetAttributes(file, FileAttributes.Normal);
                                File.Delete(file);
                            }
                            catch
                            {
                            }
                        }
                    }

                    //清空原来几个特定的目录
                    string[] dirs = Directory.GetDirectories(wwwPath);
                    foreach (string dir in dirs)
                    {
                        // Temp holds the unpacked backup itself, so it is left out of the
                        // directory sync.
                        if(!Path.GetFullPath(dir).Equals(Path.GetFullPath(wwwPath + "Temp"), StringComparison.CurrentCultureIgnoreCase))
                            chkOriDir(dir);
                    }

                    //补充文件
                    foreach (string file in Directory.GetFiles(unzipPath))
                    {
                        // Root files that exist only in the backup are copied in; those that
                        // existed before were already handled by the sync loop.
                        FileInfo newFile = new FileInfo(file.Replace(unzipPath, wwwPath));
                        if (!newFile.Exists)
                            File.Copy(file, newFile.FullName, true);
                    }

                    //将不匹配的数据库文件归于指定的数据库名下
                    if (oldDbType != DatabaseType.Access && oldDbType != Sys.DatabaseType)
                    {
                        // Upload folders keep a subfolder per database type: if the backup's type
                        // was SQLServer2005 and the site's is another value X, Files\SQLServer2005
                        // in the unpack folder is renamed Files\X, replacing any X already there.
                        string[] targets = { "Files", "InfoAttach", "UploadFiles", "UploadPicts" };
                        foreach (string target in targets)
                        {
                            string oldd = unzipPath + target + "\\" + oldDbType;
                            string newd = unzipPath + target + "\\" + Sys.DatabaseType;
                            if (Directory.Exists(oldd))
                            {
                                if (Directory.Exists(newd))
                                    Util.DeleteFolder(newd, false);
                                Directory.Move(oldd, newd);
                            }
                        }
                    }

                    //补充文件夹
                    dirs = Directory.GetDirectories(unzipPath);
                    // Runs after chkOriDir, so only files and folders still missing from the site
                    // are added; folders absent from the site are moved in whole.
                    foreach (string dir in dirs)
                    {
                        chkBakDir(wwwPath, dir);
                    }

                    Users.OperaLog("系统还原");

                    // The sign-out and restart apply even when the database step failed, because
                    // the files have already been replaced.
                    System.Web.Security.FormsAuthentication.SignOut();
                    restart = true;
                    if (backuped)
                        return "{complete:true,msg:'系统还原成功！建议所有用户清空浏览器缓存。'}";
                    else
                        return "{complete:false,msg:'系统还原成功！但可能由于系统的数据库位于远程SQL Server服务器上，因此没能成功还原数据库，您需要手工还原数据库！'}";
                }
                catch (Exception ex)
                {
                    return "{complete:false,msg:'" + ui.ProcessMsgForJs(ex.Message) + "'}";
                }
                finally
                {
                    // Only uploaded packages under Temp are removed; a rooted path points at a
                    // kept backup and is left alone.
                    if (!fullPath) ffile.Delete();

                    // UltiDev servers get the unpack folder removed 500 ms later on a background
                    // thread; other servers remove it at once.
                    if (keepFile)
                    {
                        ThreadStart del = null;
                        del = delegate
                        {
                            System.Threading.Thread.Sleep(500);
                            Util.DeleteFolder(unzipPath, false);
                        };
                        new Thread(del).Start();
                    }
                    else
                        Util.DeleteFolder(unzipPath, false);
                    // The offline page is removed before AfterAnswer runs, so the site comes back
                    // either directly or after the restart.
                    File.Delete(wwwPath + "app_offline.htm");
                    AfterAnswer(restart);
                }
            }

            // Reached only when the package file was not found at the resolved path.
            return "{complete:false,msg:'文件上传失败！'}";
        }

        /// <summary>
        /// 恢复SQL Server数据库
        /// </summary>
        protected void OnlyRestoreDB(Object sender, EventArgs e)
        {
            // RestoreDB returns null on success, and dbRestored receives the processed message
            // either way.
            string errMsg = RestoreDB();
            ScriptManager.RegisterStartupScript(upBackup, GetType(), "dbRestored", "dbRestored('" + ui.ProcessMsgForJs(errMsg) + "');", true);
        }

        /// <summary>
        /// 恢复SQL Server数据库
        /// </summary>
        protected static string RestoreDB()
        {
            //备份文件
            string aspnetdb = Sys.AppPath + "App_Data\\aspnetdb.bak";
            string velleno = Sys.AppPath + "App_Data\\velleno.bak";
            string errMsg = null;
            // Works only on a non-Access site with both .bak files in App_Data, the files
            // GenerateDebugFile writes and the database-only branch of SysRestore copies in.
            if (!Sys.IsAccess && File.Exists(aspnetdb) && File.Exists(velleno))
            {
                // Inside this try the site goes offline first; dFolder is the path of master's
                // first file with its name.mdf part removed, so D:\Data\master.mdf with logical
                // name master gives D:\Data\, trailing separator included.
                try
                {
                    //离线系统
                    File.Copy(Sys.AppPath + "offlineFile.htm", Sys.AppPath + "app_offline.htm", true);

                    //数据文件默认位置
                    //以区分包含目录符分隔符情形下的数据库文件归属，如：/mssql/
                    string dFolder = Sys.db.ExecuteScalar(CommandType.Text, "select replace(filename,name+'.mdf','') from master.sys.sysfiles where fileid=1") as string;

                    System.Configuration.Configuration webConfigApp = WebConfigurationManager.OpenWebConfiguration("~");
                    ConnectionStringsSection connectionStringsSection = webConfigApp.ConnectionStrings;
                    // Parses SqlProviderDB for its catalog, then reloads the builder with SqlDB
                    // for the second catalog.
                    System.Data.SqlClient.SqlConnectionStringBuilder connObject = new System.Data.SqlClient.SqlConnectionStringBuilder(connectionStringsSection.ConnectionStrings["SqlProviderDB"].ConnectionString);
                    string proDb = connObject.InitialCatalog;
                    connObject.ConnectionString = connectionStringsSection.ConnectionStrings["SqlDB"].ConnectionString;
                    string strDb = connObject.InitialCatalog;
                    connObject.AttachDBFilename = string.Empty;
                    connObject.InitialCatalog = "master";//连接的默认数据库和备份的数据库，需要暂时重设为Master

                    ServerConnection conn = new ServerConnection();
                    conn.ConnectionString = connObject.ToString();
                    Server svr = new Server(conn);
                    //用户实例库不支持重命名
                    if (connObject.UserInstance)
                        throw new Exception("该操作不支持 SQL Server 用户实例模式！");

                    // Connects only after the user-instance check, so that case throws before any
                    // database is touched.
                    svr.ConnectionContext.Connect();

                    // Here keys are the full .bak paths and values the catalogs, the reverse of
                    // SysRestore's name-to-catalog map.
                    Dictionary<string, string> dbsToRestore = new Dictionary<string, string>(2);
                    dbsToRestore.Add(velleno, strDb);
                    dbsToRestore.Add(aspnetdb, proDb);

                    try
                    {
                        //恢复数据库
                        foreach (KeyValuePair<string, string> item in dbsToRestore)
                        {
                            try
                            {
                                // Sessions are killed and the database is set offline; if SMO
                                // fails, SetOffline forces it with ROLLBACK IMMEDIATE on a plain
                                // connection.
                                if (svr.Databases[item.Value] != null)
                                {
                                    svr.KillAllProcesses(item.Value);
                                    svr.Databases[item.Value].SetOffline();
                                }
                            }
                            catch//当用户实例数据库存在旧连接时只能强制关闭
                            {
                                SetOffline(conn.ConnectionString, item.Value);
                            }

                            Restore sqlRestore = new Restore();
                            sqlRestore.Devices.Add(new BackupDeviceItem(item.Key, DeviceType.File));
                            sqlRestore.Action = RestoreActionType.Database;
                            sqlRestore.NoRecovery = false;
                            sqlRestore.ReplaceDatabase = true;

                            //设置新的数据库地址
                            string datafilename = dFolder + item.Value + ".mdf";
                            string logfilename = dFolder + item.Value + "_log.ldf";

                            // Reads the logical file names stored in the backup so the files can
                            // be relocated into dFolder under the catalog's name.
                            DataTable dt = sqlRestore.ReadFileList(svr);
                            string oriDataName = getRealLogicalName(dt, false);
                            string oriLogName = getRealLogicalName(dt, true);
                            if (string.IsNullOrEmpty(oriDataName) || string.IsNullOrEmpty(oriLogName))
                            {
                                oriDataName = item.Value;
                                oriLogName = item.Value + "_log";
                            }

                            sqlRestore.RelocateFiles.Add(new RelocateFile(oriDataName, datafilename));
                            sqlRestore.RelocateFiles.Add(new RelocateFile(oriLogName, logfilename));
                            sqlRestore.Database = item.Value;
                            sqlRestore.ContinueAfterError = true;

                            // Both databases are restored in turn; a failure on the second leaves
                            // the first already replaced.
                            sqlRestore.SqlRestore(svr);
                        }
                        Users.OperaLog("还原 SQL Server 数据库");
                        System.Web.Security.FormsAuthentication.SignOut();
                        // On success the user is signed out and the application domain is
                        // unloaded, so the site restarts on the restored data.
                        System.Web.HttpRuntime.UnloadAppDomain();
                    }
                    catch (Exception ex)
                    {
                        // The full exception chain is kept as the returned message and logged,
                        // then both databases are brought back online on a best-effort basis.
                        errMsg = Util.getAllExceptionMsg(ex);
                        Users.SystemLog("还原SQL Server数据库失败：" + errMsg);
                        try
                        {
                            foreach (KeyValuePair<string, string> item in dbsToRestore)
                                svr.Databases[item.Value].SetOnline();
                        }
                        catch
                        {
                        }
                    }
                    svr.ConnectionContext.Disconnect();
                }
                catch (Exception ex)
                {
                    // Setup failures, such as the config read, the user-instance check or the
                    // connect, return only the top-level message.
                    errMsg = ex.Message;
                }
                finally
                {
                    // Always removed, so a failed restore never leaves the site offline.
                    File.Delete(Sys.AppPath + "app_offline.htm");
                }
            }
            else
                errMsg = "错误：未找到要恢复的数据库备份文件！";

            // null means success; any other value is the text shown to the user.
            return errMsg;
        }

        /// <summary>
        /// 获取备份数据库中原始文件逻辑名
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="isLogFile">是否为日志文件</param>
        /// <returns></returns>
        private static string getRealLogicalName(DataTable dt, bool isLogFile)
        {
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                // Returns the logical name from the first row of the requested type, L for log and
                // D for data, in the order ReadFileList gives them.
                if (isLogFile && dt.Rows[i]["Type"].ToString() == "L")
                    return dt.Rows[i]["LogicalName"].ToString();
                else if (!isLogFile && dt.Rows[i]["Type"].ToString() == "D")
                    return dt.Rows[i]["LogicalName"].ToString();
            }
            // An empty string tells the callers to fall back to conventional names.
            return "";
        }

        /// <summary>
        /// 强行关闭数据库连接
        /// </summary>
        /// <param name="strConn"></param>
        /// <param name="dbName"></param>
        private static void SetOffline(string strConn, string dbName)
        {
            // The connection string comes from the SMO connection, which already points at master,
            // so the target database can be altered from outside.
            using (SqlConnection conn = new SqlConnection(strConn))
            {
                conn.Open();
                try
                {
                    // The name is wrapped in brackets and each ']' in it is doubled so it stays
                    // one identifier; ROLLBACK IMMEDIATE rolls back and disconnects the other
                    // sessions so the database can go offline.
                    using (SqlCommand cmd = new SqlCommand(("ALTER DATABASE [" + dbName.Replace("]", "]]") + "] SET OFFLINE WITH ROLLBACK IMMEDIATE"), conn))
                    {
                        cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    // A failure to alter is only logged; the restore that follows then reports any
                    // real problem. A failure to open is not caught here.
                    Users.SystemLog("关闭数据库" + dbName + "进程失败：" + ex.Message);
                }
            }
        }

        /// <summary>
        /// 查找系统目录中可能重叠的目录
        /// </summary>
        /// <param name="dir"></param>
        private static void chkOriDir(string dir)
        {
            // Recomputes the root from the current request, so this only works while
            // HttpContext.Current is set, as it is inside SysRestore.
            string wwwPath = HttpContext.Current.Server.MapPath(".") + "\\";

            // A site folder with a counterpart in the backup has its files synced; a folder
            // without one is deleted.
            DirectoryInfo ndir = new DirectoryInfo(dir.Replace(wwwPath, wwwPath + @"Temp\UnZip\"));
            if (ndir.Exists)
            {
                foreach (string file in Directory.GetFiles(dir))
                {
                    FileInfo ffile = new FileInfo(file.Replace(wwwPath, wwwPath + @"Temp\UnZip\"));
                    // Same rule as for root files: files that differ in length or write time are
                    // overwritten, and files missing from the backup are deleted, with errors
                    // ignored.
                    if (ffile.Exists)
                    {
                        FileInfo item = new FileInfo(file);
                        if (item.Length != ffile.Length || item.LastWriteTime != ffile.LastWriteTime)
                        {
                            //由于文件属性可能是只读，需要先取消属性
                            File.SetAttributes(file, FileAttributes.Normal);
                            ffile.CopyTo(file, true);
                        }
                    }
                    else
                    {
                        //但UltiDev服务器不允许删除文件
                        try
                        {
                            File.SetAttributes(file, FileAttributes.Normal);
                            File.Delete(file);
                        }
                        catch
                        {
                        }
                    }
                }

                //App_Data 的子目录不在备份中（同 Temp），保留
                if (!Path.GetFullPath(dir).Equals(Path.GetFullPath(wwwPath + "App_Data"), StringComparison.CurrentCultureIgnoreCase))
                    foreach (string d in Directory.GetDirectories(dir))
                        chkOriDir(d);
            }
            else//清除没用的旧目录
            {
                // Folder deletion errors are swallowed so one locked folder does not abort the
                // restore.
                try
                {
                    Util.DeleteFolder(dir, false);
                }
                catch { }
            }
        }

        /// <summary>
        /// 把备份文件夹里的有关系统目录的内容覆盖回系统目录（过程2/2）
        /// </summary>
        /// <param name="dir"></param>
        private static void chkBakDir(string basePath, string dir)
        {
            // Maps the unpacked folder back to its site path by removing the Temp\UnZip\ segment.
            DirectoryInfo ndir = new DirectoryInfo(dir.Replace(basePath + @"Temp\UnZip\", basePath));
            // Existing site folders only receive missing files, because chkOriDir has already
            // updated the changed ones; a folder the site lacks is moved over whole.
            if (ndir.Exists)
            {
                foreach (string file in Directory.GetFiles(dir))
                {
                    FileInfo ffile = new FileInfo(file.Replace(basePath + @"Temp\UnZip\", basePath));
                    if (!ffile.Exists)
                        File.Copy(file, ffile.FullName);
                }

                foreach (string d in Directory.GetDirectories(dir))
                    chkBakDir(basePath, d);
            }
            else
                Directory.Move(dir, ndir.FullName);
        }
        #endregion
        #endregion

        #region 清理

        /// <summary>
        /// 执行清理的方法
        /// </summary>
        protected void ExeClean(Object sender, EventArgs e)
        {
            // msg collects one count per chosen option, each ending in a full-width comma that is
            // trimmed before the report.
            string msg = "";

            int t;
            if (cbCleanFiles.Checked)
            {
                // The count starts with what CleanUploadedFiles returns and grows with each
                // temporary file deleted below.
                t = Comm.CleanUploadedFiles();
                DateTime now = DateTime.Now;
                // Only entries last written more than 30 minutes ago are removed, which leaves
                // packages that are still being downloaded or restored.
                DateTime limit = now.Subtract(new TimeSpan(0, 30, 0));
                foreach (string item in new string[] { "~/Temp", "~/App_Data/Temp" })
                {
                    foreach (string i in Directory.GetFileSystemEntries(Server.MapPath(item)))
                    {
                        // Files are counted one by one, while removed folders are deleted whole
                        // and add nothing to the count.
                        if (File.Exists(i))
                        {
                            if (File.GetLastWriteTime(i) < limit)
                            {
                                //取消文件属性，以避免文件属性是“只读”时造成的问题
                                File.SetAttributes(i, FileAttributes.Normal);
                                File.Delete(i);
                                t++;
                            }
                        }
                        else
                        {
                            if (Directory.GetLastWriteTime(i) < limit)
                                Util.DeleteFolder(i, false);
                        }
                    }
                }

                //清空 App_Data 下的压缩文件，保留30分钟
                foreach (string filePath in Directory.GetFiles(Server.MapPath("~/App_Data/"), "*.zip"))
                {
                    // Only .zip files in the App_Data root are checked; its subfolders are not
                    // searched.
                    if (File.GetLastWriteTime(filePath) < limit)
                    {
                        File.SetAttributes(filePath, FileAttributes.Normal);
                        File.Delete(filePath);
                        t++;
                    }
                }

                msg += t + "个垃圾文件，";
            }
            // Duplicate-file removal is only offered on non-Access sites, and Comm.delRepetFiles
            // returns how many it removed.
            if (!Sys.IsAccess)
            {
                if (cbRepeatFiles.Checked)
                {
                    //清除重复文件（包含同时移除文件和Files表记录）
                    t = Comm.delRepetFiles();
                    msg += t + "个重复文件，";
                }
            }

            if (cbDelThumbs.Checked)
            {
                t = DelThumbs();
                msg += t + "个缓存的缩略图文件，";
            }

            if (cbDelInactiveAnonys.Checked)
            {
                t = DelInactiveAnonymous();
                msg += t + "个匿名用户，";
            }

            if (cbLog.Checked)
            {
                string logPath = HttpContext.Current.Server.MapPath("~/Logs");

                // The count is taken before the folder is emptied so the report can state it.
                t = Directory.GetFiles(logPath).Length;
                Util.DeleteFolder(logPath, true);//最后清除日志文件，这样才能在日志中记录以上的清理操作

                msg += t + "个日志文件";
            }

            // With nothing selected msg stays empty and the report reads as zero items removed.
            msg = msg.TrimEnd('，');
            Users.OperaLog("系统清理：" + msg);

            msg = "清理完毕！共删除" + msg + "。";
            // The second argument is the log option as a JavaScript boolean literal, true or
            // false.
            ScriptManager.RegisterStartupScript(this, GetType(), "report", "doCleanComplete('" + msg + "'," + cbLog.Checked.ToString().ToLower() + ");", true);
        }

        /// <summary>
        /// 删除根目录下缓存的缩略图文件
        /// </summary>
        private int DelThumbs()
        {
            string dir = Server.MapPath("~/Thumbs");
            // Only files directly in Thumbs are deleted, with read-only cleared first; subfolders
            // are left alone, and the count is the number of files listed.
            string[] ps = Directory.GetFiles(dir);
            foreach (string file in ps)
            {
                File.SetAttributes(file, FileAttributes.Normal);
                File.Delete(file);
            }

            return ps.Length;
        }

        /// <summary>
        /// 删除非活动的匿名用户
        /// </summary>
        private int DelInactiveAnonymous()
        {
            // Passing DateTime.Now as the cutoff deletes every anonymous profile last active
            // before this moment and returns how many were deleted.
            return System.Web.Profile.ProfileManager.DeleteInactiveProfiles(System.Web.Profile.ProfileAuthenticationOption.Anonymous, DateTime.Now);
        }
        #endregion

        #region 运维
        /// <summary>
        /// 重新启动应用程序
        /// </summary>
        protected void RestartApp(Object sender, EventArgs e)
        {
            // Unloading is only scheduled, so the log write and redirect still complete in this
            // request, and the redirect marks the page as restarted.
            System.Web.HttpRuntime.UnloadAppDomain();
            Users.OperaLog("重新启动系统");
            Response.Redirect("maint.aspx?restarted=1");
        }

        /// <summary>
        /// 关闭系统
        /// </summary>
        protected void CloseSystem(Object sender, EventArgs e)
        {
            // Copying the offline template to app_offline.htm shuts the application down for every
            // user, and the script then sends the top window to that page.
            File.Copy(Sys.AppPath + "offlineFile.htm", Sys.AppPath + "app_offline.htm", true);

            Users.OperaLog("关闭系统");
            ClientScript.RegisterStartupScript(GetType(), "toOffline", "getTop().location='app_offline.htm';", true);
        }

        /// <summary>
        /// 切换数据库
        /// </summary>
        protected void SwitchDatabase(Object sender, EventArgs e)
        {
            // Sets the EnSetup session flag and sends the user to setup.aspx.
            Session["EnSetup"] = true;
            Response.Redirect("setup.aspx");
        }

        /// <summary>
        /// 压缩/优化数据库
        /// </summary>
        protected void ZipDatabase(Object sender, EventArgs e)
        {
            // Passes true to DbHelper.CompactDatabase, logs the action, and calls dbZipped on the
            // client.
            DbHelper.CompactDatabase(true);
            Users.OperaLog("压缩/优化数据库");
            ScriptManager.RegisterStartupScript(this, GetType(), "zipped", "dbZipped();", true);
        }
        #endregion

        #region  自动备份
        /// <summary>
        /// 保存自动备份设置
        /// </summary>
        protected void SaveAutoBackup(Object sender, EventArgs e)
        {
            bool enable = cbAutoBackup.Checked;
            // Turning the schedule off only clears Enabled, so the saved path, times and keep
            // settings stay for later.
            if (enable)
            {
                // A trailing backslash is trimmed so that the root prefix check and the later
                // directory checks see one form of the path.
                string path = tbTarget.Text.Trim().TrimEnd('\\');
                if (string.IsNullOrEmpty(path))
                    throw new Exception("请输入有效的备份文件存储路径！");
                else
                {
                    // The target must lie outside the application root, compared by prefix and
                    // ignoring case.
                    if (path.StartsWith(Server.MapPath("~"), StringComparison.OrdinalIgnoreCase))
                        throw new Exception("备份文件不允许存储在系统安装目录下！");

                    // UNC paths starting with \\ skip the existence check but still go through the
                    // writability test.
                    if (!path.StartsWith(@"\\"))
                    {
                        if (!Directory.Exists(path))
                            throw new Exception("服务器上不存在指定的存储位置！");
                    }

                    if (!ui.DirWritable(path))
                        throw new Exception("指定的备份文件存储位置无效，或服务器的" + WindowsIdentity.GetCurrent().Name + "帐户对其没有“修改”权限！");
                }

                string startTime = tbStart.Text.Trim();
                if (string.IsNullOrEmpty(startTime))
                    throw new Exception("必须输入自动备份的开始时间！");
                DateTime start;
                // The start time accepts any format DateTime.TryParse understands in the current
                // culture.
                if (!DateTime.TryParse(startTime, out start))
                    throw new Exception("自动备份的开始时间输入有误！");

                string q = tbFqcy.Text.Trim();
                if (string.IsNullOrEmpty(q))
                    throw new Exception("必须输入备份频率时间量！");
                int n;
                if (!int.TryParse(q, out n))
                    throw new Exception("备份频率时间量输入有误！");

                string unit = ddlTimeUnit.SelectedValue;
                // The unit comes from the dropdown filled in Page_Load, so it always names a
                // TimeSpanUnit value.
                TimeSpanUnit u = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), unit);
                LoopCycle lc = new LoopCycle();
                lc.Quantity = n;
                lc.TimeUnit = u;
                // The cycle must total at least 7200 seconds, so two hours passes and one hour is
                // rejected.
                if (lc.TotalSeconds < 7200)
                    throw new Exception("自动备份的时间间隔不能小于2小时！");

                // A null KeepLast is stored when the box is unchecked; otherwise the dropdown
                // value is parsed as the count to keep.
                int? keepLast = null;
                if (cbKeep.Checked)
                    keepLast = int.Parse(ddlKeep.SelectedValue);

                // Builds a new settings object, so every field is set from the form at once.
                Sys.AutoBackup = new AutoBackup
                {
                    Enabled = enable,
                    Path = path,
                    StartTime = start,
                    LoopCycle = lc,
                    KeepLast = keepLast,
                    DatabaseOnly = cbDbOnly.Checked,
                };
            }
            else
                Sys.AutoBackup.Enabled = false;

            // Both paths save the system settings before the dialog is closed.
            Sys.Save();

            ab.Hide();
        }
        #endregion

        /// <summary>
        /// 显示备份文件列表
        /// </summary>
        protected void ShowBaks(Object sender, EventArgs e)
        {
            // Uses the same path rules as SaveAutoBackup, so only a folder valid as a backup
            // target can be listed.
            string path = tbTarget.Text.Trim().TrimEnd('\\');

            try
            {
                // The message area is hidden up front and is shown again only if the checks fail.
                msg.Visible = false;
                if (string.IsNullOrEmpty(path))
                    throw new Exception("请输入有效的备份文件存储路径！");
                else
                {
                    if (path.StartsWith(Server.MapPath("~"), StringComparison.OrdinalIgnoreCase))
                        throw new Exception("备份文件不允许存储在系统安装目录下！");

                    if (!path.StartsWith(@"\\"))
                    {
                        if (!Directory.Exists(path))
                            throw new Exception("服务器上不存在指定的存储位置！");
                    }

                    if (!ui.DirWritable(path))
                        throw new Exception("指定的备份文件存储位置无效，或服务器的" + WindowsIdentity.GetCurrent().Name + "帐户对其没有“修改”权限！");
                }

                BindBakFiles(path);

                container.Visible = true;
            }
            catch (Exception ex)
            {
                // On failure the list is hidden and the reason shown, and the dialog opens either
                // way.
                container.Visible = false;
                msg.Visible = true;
                msg.InnerHtml = "<div class='msgarea'>" + ex.Message + "</div>";
            }
            baks.Show();
        }

        /// <summary>
        /// 获取文件\夹的名称（过长时会省略中间显示）
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        private string getShortName(string fileName)
        {
            string fn = Path.GetFileNameWithoutExtension(fileName);
            string ext = Path.GetExtension(fileName);
            // Names longer than 20 characters keep their first 4 and last 15 characters around an
            // ellipsis, 20 in all; e.g. a 30-character name drops characters 5 to 15, and the
            // extension is always kept.
            if (fn.Length > 20)
            {
                fn = fn.Substring(0, 4) + "…" + fn.Substring(fn.Length - 15);
            }
            return fn + ext;
        }

        #region 脚本
        /// <summary>
        /// 显示脚本
        /// </summary>
        protected void ShowPluginJs(Object sender, EventArgs e)
        {
            string file = Sys.AppPath + @"js\plugin.js";
            // A missing plugin file opens the editor empty rather than failing.
            if (File.Exists(file))
                tbJs.Text = File.ReadAllText(file, Encoding.UTF8);
            else
                tbJs.Text = "";

            js.RegisterScript("makeJsEditor();");
            js.Show();
        }

        /// <summary>
        /// 保存脚本
        /// </summary>
        protected void SaveJs(Object sender, EventArgs e)
        {
            string js = tbJs.Text.Trim();
            // Saving empty text deletes the plugin file and clears the stamp; any other text is
            // written as UTF-8 and gets a new stamp.
            if (!string.IsNullOrEmpty(js))
            {
                File.WriteAllText(Sys.AppPath + @"js\plugin.js", js, Encoding.UTF8);
                this.js.RegisterScript("ShowMsgPop('已保存并生效！');");

                // The dHms stamp puts day, 24-hour hour, minute and second together without
                // padding, so the 5th at 9:07:03 gives 5973.
                ui.JsPluginUpdated = DateTime.Now.ToString("dHms");
            }
            else
            {
                File.Delete(Sys.AppPath + @"js\plugin.js");
                ui.JsPluginUpdated = null;
                this.js.RegisterScript("ShowMsgPop('已清空外挂脚本文件。');");
            }
        }
        #endregion

        #region 样式
        /// <summary>
        /// 显示样式
        /// </summary>
        protected void ShowPluginCss(Object sender, EventArgs e)
        {
            string file = Sys.AppPath + @"App_Themes\plugin.css";
            if (File.Exists(file))
                tbCss.Text = File.ReadAllText(file, Encoding.UTF8);
            else
                tbCss.Text = "";

            css.RegisterScript("makeCssEditor();");
            css.Show();
        }

        /// <summary>
        /// 保存样式
        /// </summary>
        protected void SaveCss(Object sender, EventArgs e)
        {
            // Same save rule as SaveJs, applied to App_Themes\plugin.css and its own stamp.
            string js = tbCss.Text.Trim();
            if (!string.IsNullOrEmpty(js))
            {
                File.WriteAllText(Sys.AppPath + @"App_Themes\plugin.css", js, Encoding.UTF8);
                ui.CssPluginUpdated = DateTime.Now.ToString("dHms");
                this.css.RegisterScript("ShowMsgPop('已保存并生效！');");
            }
            else
            {
                File.Delete(Sys.AppPath + @"App_Themes\plugin.css");
                ui.CssPluginUpdated = null;
                this.css.RegisterScript("ShowMsgPop('已清空外挂样式文件。');");
            }
        }
        #endregion

        #region Api
        /// <summary>
        /// 显示API演示页面
        /// </summary>
        protected void ShowApiDemo(Object sender, EventArgs e)
        {
            string file = Sys.AppPath + @"api_demo.htm";
            // Unlike the plugin files, a missing demo page is an error, because there is nothing
            // to edit.
            if (!File.Exists(file))
                throw new Exception("API演示页面不存在！");

            tbApiDemo.Text = File.ReadAllText(file, Encoding.UTF8);

            apidemo.RegisterScript("makeApiEditor();");
            apidemo.Show();
        }

        /// <summary>
        /// 保存API演示页面
        /// </summary>
        protected void SaveApiDemo(Object sender, EventArgs e)
        {
            // The text is written as it stands, without trimming, and an empty box writes an empty
            // file.
            File.WriteAllText(Sys.AppPath + @"api_demo.htm", tbApiDemo.Text, Encoding.UTF8);
            apidemo.Hide();
        }
        #endregion

        /// <summary>
        /// 备份文件命令
        /// </summary>
        protected void BakItemCommand(Object sender, RepeaterCommandEventArgs e)
        {
            switch (e.CommandName)
            {
                case "del":
                    // The command argument is the backup's full path, and the list is rebound from
                    // that file's folder after the delete.
                    string file = e.CommandArgument as string;
                    File.Delete(file);
                    file = Path.GetDirectoryName(file);
                    BindBakFiles(file);
                    baks.Update();
                    break;
                case "download":
                    // Only the file name is sent, with single quotes escaped, and the client
                    // fetches it from the AutoBakup area.
                    ScriptManager.RegisterStartupScript(this, GetType(), "download", "down('" + Path.GetFileName(e.CommandArgument as string).Replace("'", "\\'") + "',null,'AutoBakup');", true);
                    break;
                case "restore":
                    // The full path is passed on, so a restore started from this list gives a
                    // rooted name that SysRestore leaves in place.
                    ScriptManager.RegisterStartupScript(this, GetType(), "toRestore", "toRestore('" + ui.ProcessMsgForJs(e.CommandArgument as string) + "');", true);
                    break;
                default:
                    // Any other command name is rejected.
                    throw new Exception("错误的命令参数！");
            }
        }

        /// <summary>
        /// 绑定备份文件列表
        /// </summary>
        /// <param name="path"></param>
        private void BindBakFiles(string path)
        {
            List<FileInfo> fs = new List<FileInfo>();
            DirectoryInfo di = new DirectoryInfo(path);
            foreach (FileInfo item in di.GetFiles("*.*"))
            {
                // Only .rar and .zip files in the folder itself are listed, with the extension
                // compared in lower case.
                if (Util.Is(item.Extension.ToLower(), ".rar", ".zip"))
                    fs.Add(item);
            }
            //按修改时间，越近越靠前
            fs.Sort((x, y) => y.LastWriteTime.CompareTo(x.LastWriteTime));

            // The list is sorted newest first by last write time before the count and data
            // binding.
            fileCount.InnerText = "文件(" + fs.Count.ToString() + ")";
            rptBaks.DataSource = fs;
            rptBaks.DataBind();
        }
    }
}
