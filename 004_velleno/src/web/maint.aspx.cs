/*
 * Backs up, restores and maintains the web application from one admin page. Page_Load gates
 * access, fills the auto-backup form and registers async buttons. The backup handlers build dated
 * zip packages under App_Data\Temp and reuse one that is under a minute old. SysRestore unpacks an
 * uploaded package into Temp\UnZip, restores both SQL Server databases through SMO, then makes the
 * site's files match the package before signing out and unloading the app domain. The other
 * handlers clean up files, change auto-backup settings and edit the plugin script and stylesheet.
 */
using System;
using System.Threading;
using System.Configuration;
using System.IO;
using System.Security.Principal;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;
using System.Web.Configuration;
using System.Web.Profile;
using System.Web.UI.HtmlControls;
using System.Web.Services;
using System.Text;
namespace velleno.web
{
	public partial class maint : MyPage,IRequiresSessionState
	{
		protected ScriptManager s1;
		protected CheckBox cbCleanFiles;
		protected CheckBox cbLog;
		protected CheckBox cbDelThumbs;
		protected CheckBox cbDelInactiveAnonys;
		protected Button btnExe;
		protected UpdatePanel upClean;
		protected Button btnBackup;
		protected HtmlInputButton btnRestoreDb;
		protected UpdatePanel upBackup;
		protected Button btnJs;
		protected Button btnCss;
		protected Button btnCloseSys;
		protected Button btnRestartApp;
		protected Button btnSwitchDatabase;
		protected Button btnDbZip;
		protected Button viewSysLog;
		protected Button btnDb;
		protected CheckBox cbAutoBackup;
		protected TextBox tbTarget;
		protected TextBox tbStart;
		protected TextBox tbFqcy;
		protected DropDownList ddlTimeUnit;
		protected CheckBox cbKeep;
		protected DropDownList ddlKeep;
		protected Label account;
		protected pop ab;
		protected HtmlGenericControl msg;
		protected ListBox ddlBaks;
		protected HtmlAnchor aSysLog;
		protected pop baks;
		protected TextBox tbJs;
		protected pop js;
		protected TextBox tbCss;
		protected pop css;
		protected LinkButton lbShowBaks;
		protected HtmlForm form1;
		
		protected void Page_Load(object sender, EventArgs e)
		{
			// A postback from a user who is not a system administrator is stopped here. A first
			// GET only shows a message, so the page still renders for them.
			if (IsPostBack && !ui.UserContext.RolePower.SysAdmin)
				throw new Exception(ui.getNoRightMsg());
			if (!IsPostBack){
				if (!ui.UserContext.RolePower.SysAdmin)
					ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
				// Clears files left in Temp\UnZip by an earlier restore that was cut off.
				// SysRestore uses this folder as its unpack target.
				Util.DeleteFolder(Server.MapPath(".")+@"\Temp\UnZip\",false);
				// Each user has their own log file. The viewer button and link are shown only when
				// that file exists, and both open it in the same popup.
				string logFile="Logs/"+Sys.Identity.UserName+".txt";
				if(File.Exists(Server.MapPath("~/"+logFile))){
					ui.SetVisibility(true, viewSysLog, aSysLog);
					string js="return toPopup('"+logFile+"');";
					viewSysLog.OnClientClick = js;
					aSysLog.Attributes["onclick"] = js;
				}else{
					ui.SetVisibility(false, viewSysLog, aSysLog);
				}
				
				account.Text=WindowsIdentity.GetCurrent().Name; //注意当配置文件设置用模拟访问网络时，WindowsIdentity：返回$ANONYMOUS$
				
				//备份
				ui.BindTimeUnitList(ddlTimeUnit);
				// Fills the auto-backup dialog from the stored settings. The keep-last dropdown is
				// set only when KeepLast has a value, so cbKeep and ddlKeep stay consistent.
				AutoBackup s=Sys.AutoBackup;
				cbAutoBackup.Checked=s.Enabled;
				tbTarget.Text=s.Path;
				tbStart.Text=s.StartTime.ToString(Time.Normal);
				tbFqcy.Text=s.LoopCycle.Quantity.ToString();
				Util.TrySetListValue(ddlTimeUnit,s.LoopCycle.TimeUnit.ToString());
				cbKeep.Checked=s.KeepLast.HasValue;
				if(cbKeep.Checked)Util.TrySetListValue(ddlKeep,s.KeepLast.Value.ToString());
				
				// Uses the same test that OnlyRestoreDB repeats on the server: the database is not
				// Access and both .bak files are in App_Data.
				btnRestoreDb.Visible = Sys.DatabaseType!=DatabaseType.Access && 
									   File.Exists(Sys.AppPath + @"App_Data\aspnetdb.bak") && 
									   File.Exists(Sys.AppPath + @"App_Data\velleno.bak");
				
				btnCloseSys.Visible=!Sys.IsDemo;
			}
			
			// These registrations sit outside the IsPostBack block, so they are made again on
			// every request, postbacks included.
			s1.RegisterAsyncPostBackControl(btnDbZip);
			s1.RegisterAsyncPostBackControl(btnJs);
			s1.RegisterAsyncPostBackControl(btnCss);
			
			//备份
			s1.RegisterAsyncPostBackControl(lbShowBaks);
		}
		protected void BackupAll(object sender,EventArgs e){
			string path=Server.MapPath(".");
			// The name carries only the day. Every full backup made on one day goes to the same
			// zip, and the reuse check below depends on this.
			string fileName=@"\App_Data\Temp\Backup(" + DateTime.Now.ToString("yyyyMMdd") + ").zip";
			string zipFilePath = path + fileName;//包含文件的路径	
			try{
				if(Sys.AutoBackup.Backuping) throw new Exception("系统正在执行自动备份，请等待其处理完毕再进行备份！");
				
				bool dbBak;
				// A package written less than a minute ago is reused without a new backup. For
				// example, a file written 40 seconds ago passes the check, since its time is later
				// than now minus one minute.
				if(File.Exists(zipFilePath)){
					if(File.GetLastWriteTime(zipFilePath)>DateTime.Now.Subtract(new TimeSpan(0,1,0))){
						dbBak=true;
					}else{
						// The path is passed by ref, so ui.Backup can change where the package
						// ends up. The download script reads the name from zipFilePath after this
						// call.
						dbBak=ui.Backup(ref zipFilePath);
					}
				}else{
					dbBak=ui.Backup(ref zipFilePath);
				}
				// When the database could not be included, the write time is set back one minute.
				// A second click then fails the freshness test and tries the backup again instead
				// of handing out the incomplete package.
				if(!dbBak) File.SetLastWriteTime(zipFilePath, DateTime.Now.AddMinutes(-1));//a package without the database is not reused by a click within the minute
				
				string js="setUpg(false,'loading2','upBackup');";
				if (!dbBak)
				{
					Users.OperaLog("备份SQL Server数据库失败！");
					js+="winalert('由于备份数据库失败（可能原因：1、数据库位于远程电脑上；2、数据库进程没有对App_Data文件夹的写入权限），当前生成的备份文件包中并不包含数据库备份，因此您需要手工备份系统的数据库！\\n点击确定后开始下载备份文件。');";
				}
				else
				{
					js += "winalert('备份文件已成功生成，点击确定后即可下载。');";
				}
				js += "down('" + Path.GetFileName(zipFilePath) + "',null,'TempData');";
				Users.OperaLog("系统备份");
				ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", js, true);
			}catch(Exception ex){
				// Any failure removes the package so that a broken zip is not reused. The message
				// is escaped for backslashes and quotes because it is placed inside a JavaScript
				// string literal.
				File.Delete(zipFilePath);
				ScriptManager.RegisterStartupScript(upBackup, this.GetType(), "hideupg", "alert('备份失败：" + ex.Message.Replace("\\","\\\\").Replace("'","\\'") + "');setUpg(false,'loading2','upBackup');", true);
			}
		}
		protected void BackupDB(object sender,EventArgs e){
			// The debug package name is built from the organisation name, the system name and the
			// day. A package that already exists is reused only while it is under a minute old.
			string zipFilePath =Server.MapPath(".") + @"\App_Data\Temp\" + Sys.OrgName + Sys.SysName + "调试数据_" + DateTime.Now.ToString("yyyyMMdd") + ".zip";
			
			try{
				bool dbBak;
				if(File.Exists(zipFilePath)){
					if(File.GetLastWriteTime(zipFilePath)>DateTime.Now.Subtract(new TimeSpan(0,1,0))){
						dbBak=true;
					}else{
						// A stale package is deleted before it is rebuilt, so GenerateDebugFile
						// always starts without an old zip at that path.
						File.Delete(zipFilePath);
						dbBak=GenerateDebugFile(ref zipFilePath);
					}
				}else{
					dbBak=GenerateDebugFile(ref zipFilePath);
				}
				
				string js = "setUpg(false,'loading3','btns3');";
				if(!dbBak){
					js+="winalert('操作失败：无法备份数据库（可能原因：1、数据库位于远程电脑上；2、数据库进程没有对App_Data文件夹的写入权限）！');";
				}else{
					js+="winalert('调试数据已生成，点击确定后即可下载。');down('" + Path.GetFileName(zipFilePath) + "',null,'TempData');";
				}
				Users.OperaLog("下载调试数据");
				ScriptManager.RegisterStartupScript(upBackup, GetType(), "hideupg", js, true);
			}catch(Exception ex){
				ScriptManager.RegisterStartupScript(upBackup, this.GetType(), "hideupg", "alert('" + ex.Message + "');setUpg(false,'loading3','btns3');", true);
			}
		}
		/// <summary>
		/// Page method called from script with the name of an uploaded package in Temp. It returns
		/// a JavaScript-style object literal with complete and msg fields, and every exit path
		/// returns one.
		/// </summary>
		[WebMethod(EnableSession=true)]
		public static string SysRestore(string fileName)
		{
			if(!ui.UserContext.RolePower.SysAdmin){
				return "{complete:false,msg:'没有权限执行该操作！'}";
			}
			// DataUnit holds the unzip path so that the delayed-delete thread can reach it,
			// because ThreadStart passes no arguments.
			DataUnit p = new DataUnit();
			if(Sys.IsDemo||Sys.IsDeveloping){
				return "{complete:false,msg:'开发版或演示版不允许执行还原操作！'}";
			}
			string currentAppPath = HttpContext.Current.Server.MapPath(".") + "\\";
			// Lists the top-level files before anything is unpacked. The sync loop later compares
			// the restored files against this snapshot.
			string[] curAppPaths = Directory.GetFiles(currentAppPath);
			p.unzipPath = currentAppPath+@"Temp\UnZip\";
			// Path.GetFullPath and FileInfo resolve fileName. The StartsWith test accepts the file
			// only if the resolved path is still inside Temp, so a name that climbs out of Temp
			// matches no file.
			string tempPath = Path.GetFullPath(currentAppPath + @"Temp\");
			FileInfo f = new FileInfo(tempPath + fileName);
			bool inTempFolder = f.FullName.StartsWith(tempPath, StringComparison.OrdinalIgnoreCase);
			// The Server_SoftWare variable is checked for a marker. When it matches, the unzip
			// folder is not cleared up front and is deleted on a delayed thread at the end.
			bool isUltiDev = HttpContext.Current.Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") > -1;
			if(inTempFolder && f.Exists){
				try{
					if(!isUltiDev){
						Util.DeleteFolder(p.unzipPath,false);
					}
					ZipClass.UnZip(f.FullName, p.unzipPath);
					// The package counts as a full system backup only if it holds a root
					// web.config and a bin folder.
					if(!File.Exists(currentAppPath + @"Temp\UnZip\web.config") ||
					   !Directory.Exists(currentAppPath + @"Temp\UnZip\bin\")){
						throw new Exception("该文件不是有效的系统备份文件！");
					}
					
					//判断是否恢复SQL server数据库
					bool isRestored=true;
					// Copying the offline page to app_offline.htm takes the ASP.NET application
					// offline while the restore runs. The finally block removes that file.
					File.Copy(currentAppPath + "offlineFile.htm", currentAppPath + "app_offline.htm", true);
					string tmpPath=HttpContext.Current.Request.ApplicationPath + "/Temp/UnZip";
					var uconfig=WebConfigurationManager.OpenWebConfiguration(tmpPath);
					
					ConnectionStringsSection csSec=uconfig.ConnectionStrings;
					// Reads defaultDatabase from the packaged web.config. The SQL Server restore
					// runs only when that value is SqlDB.
					string defaultDatabase = (string)uconfig.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value;
					if(defaultDatabase=="SqlDB"){
						string provideConnStr,connStr;
						// When the live site already uses SQL Server, the live connection strings
						// are written into the unpacked web.config, so the restored site keeps
						// pointing at the current server. When the live site uses Access, the
						// package's own strings are used.
						if(Sys.DatabaseType!=DatabaseType.Access){
							provideConnStr=ConfigurationManager.ConnectionStrings["SqlProviderDB"].ConnectionString;
							connStr=ConfigurationManager.ConnectionStrings["SqlDB"].ConnectionString;
							csSec.ConnectionStrings["SqlProviderDB"].ConnectionString = provideConnStr;//写入
							csSec.ConnectionStrings["SqlDB"].ConnectionString = connStr;//写入
							uconfig.Save(ConfigurationSaveMode.Full);
						}else{
							provideConnStr=csSec.ConnectionStrings["SqlProviderDB"].ConnectionString;
							connStr=csSec.ConnectionStrings["SqlDB"].ConnectionString;
						}
						
					    // One builder is reused. It first reads the membership catalog from the
					    // provider string, then the application catalog from the SqlDB string. It
					    // is then pointed at master with AttachDBFilename cleared, so the
					    // server-level restore does not attach either database file.
					    SqlConnectionStringBuilder scsb= new SqlConnectionStringBuilder(provideConnStr);
					    string userDB=scsb.InitialCatalog;
					    scsb.ConnectionString=connStr;
					    string appDB=scsb.InitialCatalog;
					    Dictionary<string,string> dbs=new Dictionary<string,string>(2);
					    scsb.AttachDBFilename=string.Empty;
					    scsb.InitialCatalog="master";
					    ServerConnection conn = new ServerConnection();
					    conn.ConnectionString = scsb.ToString();
					    Server server = new Server(conn);
					    server.ConnectionContext.Connect();
					    try{
					    	// In user-instance mode the database name is the full path of the
					    	// .mdf. Here those paths point at the unpacked App_Data. Otherwise the
					    	// names are the two catalog names. In both cases the key is the
					    	// logical name, which is also the .bak file name.
					    	if(scsb.UserInstance){
					    		dbs.Add("velleno",HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/velleno.mdf"));
					    		dbs.Add("aspnetdb",HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/aspnetdb.mdf"));
					    	}else{
					    		dbs.Add("velleno",appDB);
					    		dbs.Add("aspnetdb",userDB);
					    	}
						    foreach(var kv in dbs){
						    	try{
							    	// Other sessions are killed and the database is taken offline
							    	// so that the restore can replace it. If SMO fails, SetOffline
							    	// tries the same thing with plain T-SQL.
							    	if(server.Databases[kv.Value]!=null){
							    		server.KillAllProcesses(kv.Value);
							    		server.Databases[kv.Value].SetOffline();
							    	}
						    	}catch{
						    		SetOffline(conn.ConnectionString,kv.Value);
						    	}
						    	
						    	string backupFilePath = HttpContext.Current.Server.MapPath("~/Temp/UnZip/App_Data/"+kv.Key+".bak");
						    	if(!File.Exists(backupFilePath)) throw new Exception("找不到备份的数据库文件！");

						        Restore restore = new Restore();
						        restore.Devices.Add(new BackupDeviceItem(backupFilePath, DeviceType.File));
						        restore.Action = RestoreActionType.Database;//备份类型：数据库备份
						        restore.NoRecovery = false;//必须为false，否则数据库无法用（有时不起作用）
						        restore.ReplaceDatabase = true;
						        
						        // When the server has no default data or log folder set, the
						        // restored files go next to master's files.
						        string dataPath=server.Settings.DefaultFile;
						        string logPath=server.Settings.DefaultLog;
						        if(string.IsNullOrEmpty(dataPath)){
						        	dataPath=server.MasterDBPath;
						        }
						        if(string.IsNullOrEmpty(logPath)){
						        	logPath=server.MasterDBLogPath;
						        }
						        //用户实例的数据库以文件的完整路径命名，其文件以文件名命名
						        string name=scsb.UserInstance?kv.Key:kv.Value;
						        string dataFileName=dataPath+@"\"+name+".mdf";
						        string logFileName=logPath+@"\"+name+"_log.ldf";

						        // The backup's logical data and log files are mapped to name and
						        // name_log. The restore assumes the backups use these logical
						        // names.
						        restore.RelocateFiles.Add(new RelocateFile(name, dataFileName));
						        restore.RelocateFiles.Add(new RelocateFile(name+"_log", logFileName));
						        restore.Database = kv.Value;//将备份文件还原到的数据库名称
						        restore.ContinueAfterError=true;

						        restore.SqlRestore(server);
						    }
						    isRestored=true;
					    }catch(Exception ex){
					    	Users.SystemLog("还原SQL Server数据库失败："+ex.Message);
					    	try{
					    		foreach(var kv in dbs){
					    			server.Databases[kv.Value].SetOnline();
					    		}
					    	}catch{}
					    	isRestored=false;
					    }
					    server.ConnectionContext.Disconnect();
					}

					string[] tpCurPath = Directory.GetFiles(p.unzipPath);
					
					// Top-level files are synced first. A file present in the package is
					// overwritten when its size or write time differs, after its attributes are
					// reset so that read-only files can be replaced. A file not in the package is
					// deleted, and delete errors are ignored.
					foreach (string s in curAppPaths)
					{
					    FileInfo fi = new FileInfo(s.Replace(currentAppPath, p.unzipPath));
					    if (fi.Exists)
					    {
					        FileInfo fsi = new FileInfo(s);
					        if (fsi.Length != fi.Length || fsi.LastWriteTime != fi.LastWriteTime)
					        {
								File.SetAttributes(s, FileAttributes.Normal);
					            fi.CopyTo(s, true);
					        }
					    }
					    else
					    {
					        try
					        {
					            File.SetAttributes(s, FileAttributes.Normal);
					            File.Delete(s);
					        }catch{}
					    }
					}
					string[] currAppDirs = Directory.GetDirectories(currentAppPath);
					foreach (string s in currAppDirs)
					{
					    // Temp is skipped because it holds the unzip folder that the sync reads
					    // from. chkOriDir would otherwise compare it with Temp\UnZip\Temp and
					    // delete it.
					    if(!s.Equals(currentAppPath+"Temp",StringComparison.CurrentCultureIgnoreCase))
					        chkOriDir(s);
					}
					//以下判断原备份文件是否在恢复的文件中，如果一个原文件在恢复的文件中不存在就复制到相应位置
					foreach (string s in tpCurPath)
					{
					    FileInfo fi = new FileInfo(s.Replace(p.unzipPath, currentAppPath));
					    if (!fi.Exists)
					    {
					        File.Copy(s, fi.FullName, true);
					    }
					}
					string[] tpCurDir = Directory.GetDirectories(p.unzipPath);
					foreach (string s in tpCurDir)
					{
					    chkBakDir(s);
					}
					
					Users.OperaLog("系统还原");
					// Signing out and unloading the app domain makes the restored web.config and
					// bin take effect, and the user has to log in again.
					FormsAuthentication.SignOut();
					HttpRuntime.UnloadAppDomain();
					
					if(isRestored){
						return "{complete:true,msg:'系统还原成功！'}";
					}else{
						return "{complete:false,msg:'系统还原成功！但可能由于系统的数据库位于远程SQL Server服务器上，因此没能成功还原数据库，您需要手工还原数据库！'}";
					}
				} catch (Exception ex) {
					return "{complete:false,msg:'" + ex.Message.Replace("\\","\\\\") + "'}";
				}finally{
					// Runs on every outcome, including failure. It removes the uploaded package,
					// clears the unzip folder and brings the site back online. The delayed thread
					// waits 500 ms before deleting.
					f.Delete();
					if(isUltiDev){
						new Thread(new ThreadStart(p.DelayedDelete)).Start();
					}else{
						Util.DeleteFolder(p.unzipPath, false);
					}
					File.Delete(currentAppPath + "app_offline.htm");
				}
			}
			return "{complete:false,msg:'文件上传失败！'}";
		}
		/// <summary>
		/// Restores the two .bak files from App_Data into the live databases named in the current
		/// web.config, without touching any site files. The result goes to the client function
		/// dbRestored, and an empty message means success.
		/// </summary>
		protected void OnlyRestoreDB(object sender, EventArgs e) {
			
			string userBakFile = Sys.AppPath + @"App_Data\aspnetdb.bak";
			string appBakFile=Sys.AppPath + @"App_Data\velleno.bak";
			string js=null;
			if(Sys.DatabaseType!=DatabaseType.Access && File.Exists(userBakFile) && File.Exists(appBakFile)){
				try {
					File.Copy(Sys.AppPath + "offlineFile.htm", Sys.AppPath + "app_offline.htm", true);

					var uconfig=WebConfigurationManager.OpenWebConfiguration("~");
					ConnectionStringsSection csSec = uconfig.ConnectionStrings;
					string provideConnStr=csSec.ConnectionStrings["SqlProviderDB"].ConnectionString;
					string connStr=csSec.ConnectionStrings["SqlDB"].ConnectionString;
				    SqlConnectionStringBuilder scsb= new SqlConnectionStringBuilder(provideConnStr);
				    string userDB=scsb.InitialCatalog;
				    scsb.ConnectionString=connStr;
				    string appDB=scsb.InitialCatalog;
				    scsb.AttachDBFilename=string.Empty;
				    scsb.InitialCatalog="master";
				    ServerConnection conn = new ServerConnection();
				    conn.ConnectionString = scsb.ToString();
				    Server server = new Server(conn);
				    server.ConnectionContext.Connect();
				    
				    // The server connection is closed before throwing, because the outer catch
				    // does not disconnect.
				    if(scsb.UserInstance){
						server.ConnectionContext.Disconnect();
						throw new Exception("该操作不支持 SQL Server 用户实例模式！");
					}
				    
				    // Each key is a .bak path and each value is its target database. The database
				    // name also serves as the logical file name and the file name of the relocated
				    // data and log files.
				    Dictionary<string,string> bakFileAndDB=new Dictionary<string, string>(2);
				    	bakFileAndDB.Add(appBakFile,appDB);
				    	bakFileAndDB.Add(userBakFile,userDB);

				    	try{
					    	foreach(var kv in bakFileAndDB){
						    	try{
							    	if(server.Databases[kv.Value]!=null){
							    		server.KillAllProcesses(kv.Value);
							    		server.Databases[kv.Value].SetOffline();
							    	}
						    	}catch{
						    		SetOffline(conn.ConnectionString,kv.Value);
						    	}

						        Restore restore = new Restore();
						        restore.Devices.Add(new BackupDeviceItem(kv.Key, DeviceType.File));
						        restore.Action = RestoreActionType.Database;//备份类型：数据库备份
						        restore.NoRecovery = false;//必须为false，否则数据库无法用（有时不起作用）
						        restore.ReplaceDatabase = true;
						        
						        string dataPath=server.Settings.DefaultFile;
						        string logPath=server.Settings.DefaultLog;
						        if(string.IsNullOrEmpty(dataPath)){
						        	dataPath=server.MasterDBPath;
						        }
						        if(string.IsNullOrEmpty(logPath)){
						        	logPath=server.MasterDBLogPath;
						        }
						        string dataFileName=dataPath+@"\"+kv.Value+".mdf";
						        string logFileName=logPath+@"\"+kv.Value+"_log.ldf";

						        restore.RelocateFiles.Add(new RelocateFile(kv.Value, dataFileName));
						        restore.RelocateFiles.Add(new RelocateFile(kv.Value+"_log", logFileName));
						        restore.Database = kv.Value;//将备份文件还原到的数据库名称
						        restore.ContinueAfterError=true;

						        restore.SqlRestore(server);
						    }
					    	Users.OperaLog("还原 SQL Server 数据库");
					    	// Signing out and unloading the app domain takes place only after both
					    	// restores have succeeded.
					    	FormsAuthentication.SignOut();
					    	HttpRuntime.UnloadAppDomain();
					    }catch(Exception ex){
					    	Users.SystemLog("单独还原SQL Server数据库失败："+ex.Message);
					    	try{
					    		foreach(var kv in bakFileAndDB){
					    			server.Databases[kv.Value].SetOnline();
					    		}
				    		}catch{}
					    	js=ex.Message;
					    }
					    server.ConnectionContext.Disconnect();
				} catch (Exception ex) {
					js=ex.Message;
				}finally{
					File.Delete(Sys.AppPath+ "app_offline.htm");
				}
			}else{
				js="错误：未找到要恢复的数据库备份文件！";
			}
			ScriptManager.RegisterStartupScript(upBackup, this.GetType(), "dbRestored", "dbRestored('" + (js ?? "").Replace("\\","\\\\").Replace("'","\\'") + "');", true);
		}
		/// <summary>
		/// Fallback when SMO cannot take a database offline. WITH ROLLBACK IMMEDIATE rolls back
		/// open transactions, and any ']' in the name is doubled so that the name stays a single
		/// bracketed identifier. A failure is logged rather than thrown, so the restore is still
		/// attempted.
		/// </summary>
		static void SetOffline(string strConn,string dbName){
			using(var cmd = new SqlConnection(strConn)){
				cmd.Open();
				try{
					using(var run=new SqlCommand("ALTER DATABASE ["+dbName.Replace("]","]]")+"] SET OFFLINE WITH ROLLBACK IMMEDIATE",cmd)){
						run.ExecuteNonQuery();
					}
				}catch(Exception ex){
					Users.SystemLog("关闭数据库"+dbName+"进程失败："+ex.Message);
				}
			}
		}
		/// <summary>
		/// Recursively makes one live folder match its counterpart under Temp\UnZip. The
		/// counterpart path is built by string replacement, so bin maps to Temp\UnZip\bin. A live
		/// folder with no counterpart is deleted whole, and errors are ignored.
		/// </summary>
		static void chkOriDir(string dir)
		{
			string currentAppPath = HttpContext.Current.Server.MapPath(".") + "\\";
			DirectoryInfo dirInfo = new DirectoryInfo(dir.Replace(currentAppPath, currentAppPath + @"Temp\UnZip\"));
			if(dirInfo.Exists){
				//采用这种写法处理子目录是为保证Temp\UnZip在bin目录不被删除掉（如果存在的话）
				string[] curAppContent = Directory.GetFiles(dir);
				foreach (string s in curAppContent)
				{
					FileInfo fi = new FileInfo(s.Replace(currentAppPath, currentAppPath + @"Temp\UnZip\"));
					if (fi.Exists)
					{
						FileInfo fsi = new FileInfo(s);
						if (fsi.Length != fi.Length || fsi.LastWriteTime != fi.LastWriteTime)
						{
							File.SetAttributes(s, FileAttributes.Normal);
							fi.CopyTo(s, true);
						}
					}
					else
					{
						try
						{
							File.SetAttributes(s, FileAttributes.Normal);
							File.Delete(s);
						}
						catch
						{
						}
					}
				}
				string[] currAppDirs = Directory.GetDirectories(dir);
				foreach (string s in currAppDirs)
				{
					chkOriDir(s);
				}
			}else{
				try{
					Util.DeleteFolder(dir,false);
				}catch{}
			}
		}
		/// <summary>
		/// Recursively carries over what exists only in the package. Missing files are copied, and
		/// a folder missing from the live site is moved in whole. Moving leaves nothing behind in
		/// Temp\UnZip for that branch.
		/// </summary>
		static void chkBakDir(string dir){
			string currentAppPath = HttpContext.Current.Server.MapPath(".") + "\\";
			DirectoryInfo dirInfo=new DirectoryInfo(dir.Replace(currentAppPath + @"Temp\UnZip\", currentAppPath));
						if (dirInfo.Exists)
						{
							string[] tpCurPath = Directory.GetFiles(dir);
							foreach (string s in tpCurPath)
							{
								FileInfo fi = new FileInfo(s.Replace(currentAppPath + @"Temp\UnZip\", currentAppPath));
								if (!fi.Exists)
								{
									// This copy does not overwrite, unlike the top-level copy in
									// SysRestore. The file is already known to be absent at this
									// point.
									File.Copy(s, fi.FullName);
								}
							}
							string[] tpCurDir = Directory.GetDirectories(dir);
							foreach (string s in tpCurDir)
							{
								chkBakDir(s);
							}
						}else{
							Directory.Move(dir, dirInfo.FullName);
						}
		}
		protected void ExeClean(object sender, EventArgs e){
			string msg="";
			int cnt;
			// Comm.CleanUploadedFiles gives the starting count. Entries in the two temp folders
			// older than 30 minutes are then removed. Old files add to the count, while removed
			// folders do not.
			if(cbCleanFiles.Checked){
				cnt=Comm.CleanUploadedFiles();
				DateTime lastTime=DateTime.Now.Subtract(new TimeSpan(0,30,0));
				string[] paths = { "~/Temp", "~/App_Data/Temp" };
				foreach (string p in paths)
				{
					string[] thumbFiles = Directory.GetFileSystemEntries(Server.MapPath(p));
					foreach (string thumbFile in thumbFiles)
					{
						if (File.Exists(thumbFile))
						{
							if (File.GetLastWriteTime(thumbFile)<lastTime)
							{
								File.SetAttributes(thumbFile, FileAttributes.Normal);
								File.Delete(thumbFile);
								cnt++;
							}
						}
						else
						{
							if (Directory.GetLastWriteTime(thumbFile) < lastTime)
							{
								Util.DeleteFolder(thumbFile, false);
							}
						}
					}
				}
				// Only zips directly in App_Data are scanned. Packages in App_Data\Temp are
				// covered by the loop above.
				foreach(string file in Directory.GetFiles(Server.MapPath("~/App_Data/"), "*.zip")){
					if (File.GetLastWriteTime(file) < lastTime)
					{
						File.SetAttributes(file, FileAttributes.Normal);
                        File.Delete(file);
                        cnt++;
					}
				}
				msg+=cnt+"个垃圾文件，";
			}
			if(cbDelThumbs.Checked){
				cnt=DelThumbs();
				msg+=cnt+"个缓存的缩略图文件，";
			}
			if(cbDelInactiveAnonys.Checked){
				cnt=DelInactiveAnonymous();
				msg+=cnt+"个匿名用户，";
			}
			if(cbLog.Checked){
				string logPath=HttpContext.Current.Server.MapPath("~/Logs");
				// The size is measured before deletion, so the report shows how much log data was
				// removed.
				long byteSize =Util.getFolderSize(new DirectoryInfo(logPath));
				Util.DeleteFolder(logPath,true);
				string size=Util.FormatSize(byteSize);
				msg+=size+"日志文件";
			}
			// Each selected task adds a segment ending in a full-width comma, and the last one is
			// trimmed. For example, 5 junk files and 12 thumbnails produce two segments joined by
			// one comma.
			msg=msg.TrimEnd('，');
			Users.OperaLog("系统清理："+msg);
			msg="清理完毕！共删除"+msg+"。";
			ScriptManager.RegisterStartupScript(upClean, GetType(), "report", "doCleanComplete('"+msg+"');", true);
		}
		private int DelThumbs() {
			string folder=Server.MapPath("~/Thumbs");
			string[] fs=Directory.GetFiles(folder);
			foreach(string f in fs){
				File.SetAttributes(f, FileAttributes.Normal);
				File.Delete(f);
			}
			// Counts the top-level files listed in Thumbs. Subfolders are neither deleted nor
			// counted.
			return fs.Length;
		}
		private int DelInactiveAnonymous(){
			// Using the current time as the cutoff selects every anonymous profile whose last
			// activity is before now. Passing true to DeleteUser also removes each user's related
			// data.
			ProfileInfoCollection pic=ProfileManager.GetAllInactiveProfiles(ProfileAuthenticationOption.Anonymous,DateTime.Now);
			int cnt=pic.Count;
			foreach(ProfileInfo pi in pic){
				Membership.DeleteUser(pi.UserName,true);
			}
			return cnt;
		}
		protected void RestartApp(object sender, EventArgs e)
		{
			HttpRuntime.UnloadAppDomain();
			Users.OperaLog("重新启动系统");
			Response.Redirect("maint.aspx");
		}
		protected void CloseSystem(object sender,EventArgs e)
		{
			// Unlike the restore methods, this leaves app_offline.htm in place. The site stays
			// offline until the file is removed by hand, and the top window is sent to that page.
			File.Copy(Sys.AppPath + "offlineFile.htm", Sys.AppPath + "app_offline.htm", true);
			
			Users.OperaLog("关闭系统");
			ClientScript.RegisterStartupScript(GetType(),"toOffline","top.location='app_offline.htm';",true);
		}
		protected void SwitchDatabase(object sender, EventArgs e)
		{
			// The session flag lets the setup page accept this request when it is opened from
			// maintenance.
			Session["EnSetup"]=true;
			Response.Redirect("setup.aspx");
		}
		protected void ZipDatabase(object sender, EventArgs e){
			DbHelper.CompactDatabase();
			Users.OperaLog("压缩数据库");
			// The success message is raised as an exception, so it reaches the user through the
			// page's exception path.
			throw new Exception("已成功压缩数据库！");
		}
		protected void SaveAutoBackup(object sender, EventArgs e){
			bool en=cbAutoBackup.Checked;
			if(en){
				// The trailing backslash is trimmed so that paths with and without it compare the
				// same. A path inside the application root is rejected.
				string path=tbTarget.Text.Trim().TrimEnd('\\');
				if(string.IsNullOrEmpty(path))throw new Exception("请输入有效的备份文件存储路径！");
				if(path.StartsWith(Server.MapPath("~"),StringComparison.OrdinalIgnoreCase)){
					throw new Exception("备份文件不允许存储在系统安装目录下！");
				}
				// UNC paths beginning with \\ skip the existence check. ui.DirWritable still
				// checks them.
				if(!(path.StartsWith(@"\\")) && !Directory.Exists(path))throw new Exception("服务器上不存在指定的存储位置！");
				if(!ui.DirWritable(path))throw new Exception("指定的备份文件存储位置无效，或服务器的"+WindowsIdentity.GetCurrent().Name+"帐户对其没有“修改”权限！");
				string s=tbStart.Text.Trim();
				if(string.IsNullOrEmpty(s))throw new Exception("必须输入自动备份的开始时间！");
				DateTime tbs;
				if(!DateTime.TryParse(s,out tbs))throw new Exception("自动备份的开始时间输入有误！");
				s=tbFqcy.Text.Trim();
				if(string.IsNullOrEmpty(s))throw new Exception("必须输入备份频率时间量！");
				int qty;
				if(!int.TryParse(s,out qty))throw new Exception("备份频率时间量输入有误！");
				s=ddlTimeUnit.SelectedValue;
				TimeSpanUnit tu=(TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit),s);
				LoopCycle lc=new LoopCycle();
				lc.Quantity=qty;
				lc.TimeUnit=tu;
				// The cycle must be at least 7200 seconds, which is two hours.
				if(lc.TotalSeconds<7200)throw new Exception("自动备份的时间间隔不能小于2小时！");
				int? kp = null;
				if(cbKeep.Checked){
					kp=int.Parse(ddlKeep.SelectedValue);
				}
				
				AutoBackup ab = new AutoBackup();
				ab.Enabled = en;
				ab.Path = path;
				ab.StartTime= tbs;
				ab.LoopCycle = lc;
				ab.KeepLast = kp;
				Sys.AutoBackup = ab;
			}else{
				// Disabling changes only the flag. The stored path, schedule and retention are
				// kept for the next time auto-backup is enabled.
				Sys.AutoBackup.Enabled=false;
			}
			Sys.Save();
			this.ab.Hide();
		}
		protected void ShowBaks(object sender, EventArgs e){
			// Uses the same checks as SaveAutoBackup. Here they show the error inside the popup
			// instead of throwing, and the popup is shown in both cases.
			string path=tbTarget.Text.Trim().TrimEnd('\\');
			try{
				if(string.IsNullOrEmpty(path))throw new Exception("请输入有效的备份文件存储路径！");
				if (path.StartsWith(Server.MapPath("~"), StringComparison.OrdinalIgnoreCase))
				{
					throw new Exception("备份文件不允许存储在系统安装目录下！");
				}
				if (!(path.StartsWith(@"\\")) && !Directory.Exists(path)) throw new Exception("服务器上不存在指定的存储位置！");
				if(!ui.DirWritable(path))throw new Exception("指定的备份文件存储位置无效，或服务器的"+WindowsIdentity.GetCurrent().Name+"帐户对其没有“修改”权限！");

				// Zip files are listed first, then rar files. Each item's value is the bare file
				// name, and the full name is kept in the tooltip.
				List<string> zips = new List<string>(Directory.GetFiles(path, "*.zip"));
				zips.AddRange(Directory.GetFiles(path, "*.rar"));
				if(zips.Count==0)throw new Exception("指定的存储位置当前没有备份文件！");
				ddlBaks.Items.Clear();
				foreach(string fn in zips){
					FileInfo fi=new FileInfo(fn);
					ListItem li=new ListItem();
					li.Text=getShortName(fi.Name)+"　"+Util.FormatSize(fi.Length)+"，"+Time.getShortTimeText(fi.LastWriteTime);
					li.Value=fi.Name;
					li.Attributes["title"]=fi.Name;
					ddlBaks.Items.Add(li);
				}
				msg.Visible=false;
				ddlBaks.Visible=true;
			}catch(Exception ex){
				ddlBaks.Visible=false;
				msg.Visible=true;
				msg.InnerText=ex.Message;
			}
			baks.Show();
		}
		string getShortName(string fileName){
			string fn=Path.GetFileNameWithoutExtension(fileName);
			string extName=Path.GetExtension(fileName);
			// A base name over 20 characters becomes its first 4 characters, an ellipsis and its
			// last 15 characters. A 30-character name shrinks to 20 characters, and the extension
			// is kept.
			if(fn.Length>20){
				fn=fn.Substring(0,4)+"…"+fn.Substring(fn.Length-15);
			}
			return fn+extName;
		}
		protected void ShowPluginJs(object sender, EventArgs e){
			string file=Path.Combine(HttpRuntime.AppDomainAppPath,"js/plugin.js");
			if(File.Exists(file)){
				// A missing plugin.js opens the editor empty. SaveJs then creates the file when
				// the editor is saved.
				tbJs.Text=File.ReadAllText(file,Encoding.UTF8);
			}else{
				tbJs.Text="";
			}
			js.RegisterScript("makeJsEditor();");
			js.Show();
		}
		protected void SaveJs(object sender, EventArgs e)
		{
			string file=Path.Combine(HttpRuntime.AppDomainAppPath,"js/plugin.js");
			// Overwrites plugin.js in UTF-8 with the editor text as it stands, with no further
			// checks.
			File.WriteAllText(file,tbJs.Text,Encoding.UTF8);
			this.js.RegisterScript("ShowMsgPop('修改脚本后，浏览器需清空缓存才能生效。');");
			js.Hide();
		}
		protected void ShowPluginCss(object sender, EventArgs e){
			// Same as the script editor, but for App_Themes/plugin.css.
			string file=Path.Combine(HttpRuntime.AppDomainAppPath,"App_Themes/plugin.css");
			if(File.Exists(file)){
				tbCss.Text=File.ReadAllText(file,Encoding.UTF8);
			}else{
				tbCss.Text="";
			}
			this.css.RegisterScript("makeCssEditor();");
			this.css.Show();
		}
		protected void SaveCss(object sender, EventArgs e)
		{
			string file=Path.Combine(HttpRuntime.AppDomainAppPath,"App_Themes/plugin.css");
			File.WriteAllText(file,tbCss.Text,Encoding.UTF8);
			css.RegisterScript("ShowMsgPop('修改样式后，浏览器需清空缓存才能生效。');");
			css.Hide();
		}
		
		/// <summary>
		/// Carries the unzip path to a background thread. After a 500 ms wait it deletes the folder
		/// outside the request.
		/// </summary>
		private sealed class DataUnit{
			public string unzipPath;
			public void DelayedDelete(){
				Thread.Sleep(500);
				Util.DeleteFolder(unzipPath, false);
			}
		}
	}
}
