/*
 * Lets an operator choose where the application keeps its data, either a Jet (Access) file or a
 * SQL Server instance, then tests that choice and rewrites web.config to match. Page_Load decides
 * who may use the page and fills the form from the current connection strings. btnOk_Clicked tests
 * the chosen store and, for SQL Server, creates both databases through AddDababase; it then saves
 * connection strings, providers and the Setup flag and unloads the app domain. Failures are thrown
 * as exceptions, and AsyncError turns each one into the message of the async postback.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.Configuration;
using System.IO;
using System.Text.RegularExpressions;
using System.Data.SqlClient;
using System.Data.OleDb;
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;
using System.Configuration;

namespace velleno.web {
    public partial class setup : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState {
        /// <summary>
        /// Opened in Page_Load on every request, postbacks included, so that btnOk_Clicked can edit
        /// and save the same configuration object.
        /// </summary>
        private System.Configuration.Configuration config;
        /// <summary>
        /// Runs against both store types: it succeeds only if the Vars table exists and the current
        /// login can write to it, so reading alone does not pass.
        /// </summary>
        private const string testSql = "update Vars set Remark = '系统选项' where [Key] = 'Vars'";//用于测试数据库读写权限的SQL语句
        public string AspNetUser;//asp.net运行帐户，依赖于IIS的设置
        /// <summary>
        /// Catalog names taken from the SqlProviderDB and SqlDB connection strings; they become the
        /// names of the databases to create and the catalogs written back into config.
        /// </summary>
        private string aspnetDbName, vellenoDbName;

        protected void Page_Load(object sender, EventArgs e) {
            AspNetUser = System.Security.Principal.WindowsIdentity.GetCurrent().Name;
            config = WebConfigurationManager.OpenWebConfiguration("~");
            var csb = new SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings["SqlProviderDB"].ConnectionString);
            aspnetDbName = csb.InitialCatalog;
            // Assigning ConnectionString replaces every key in the builder, so InitialCatalog now
            // comes from SqlDB alone.
            csb.ConnectionString = config.ConnectionStrings.ConnectionStrings["SqlDB"].ConnectionString;
            vellenoDbName = csb.InitialCatalog;

            var setup = System.Configuration.ConfigurationManager.AppSettings["Setup"] == "True";
            // Once setup has run (Setup is "True"), access needs a true EnSetup session value;
            // before that, only local requests pass. Example: Setup is "True" and the session has
            // no EnSetup, so a request from the server itself is still denied.
            var denied = setup ? (Session["EnSetup"] == null || !(bool)Session["EnSetup"]) : !Request.IsLocal;
            if (!IsPostBack) {
                if (denied) {
                    form1.Visible = false;
                    Response.Write("<span style='color:#f00'>" + (setup ? "没有权限！" : "该页面仅允许从服务器本机进行访问！") + "</span>");
                    return;
                }
                if (Sys.HideCopyright)
                    sqlTool.InnerHtml = "使用安装包\"工具\"中的 SqlSetup 自动安装，然后";
                btnBack.Visible = Session["EnSetup"] != null && (bool)Session["EnSetup"];
            }
            else {
                // On postback a denied user gets an exception, which AsyncError reports; the
                // return skips the prefill below so posted values are not overwritten from config.
                if (denied)
                    throw new Exception("没有权限！");
                return;
            }


            rbAccess.Attributes["onclick"] = rbSqlServer.Attributes["onclick"] = "setSqlArea();";
            ddlAuthmodes.Attributes["onchange"] = "setSqlNamePass();";
            ddlServers.Attributes["onchange"] = "setSqlServer(this);";

            try {
                // File-write probe: copy into ~/Temp, clear any read-only attribute the copy may
                // carry, then delete. A failure only shows a warning naming the account and
                // folder; setup itself is not blocked.
                File.Copy(Server.MapPath("~/offlineFile.htm"), Server.MapPath("~/Temp/WriteTest.htm"), true);
                File.SetAttributes(Server.MapPath("~/Temp/WriteTest.htm"), FileAttributes.Normal);
                File.Delete(Server.MapPath("~/Temp/WriteTest.htm"));
            }
            catch {
                msg.InnerText = "注意：程序读写权限测试失败！请" + (Request.IsLocal ? "" : "在服务器上") + "为\"" + AspNetUser + "\"赋予对文件夹\"" + Request.PhysicalApplicationPath + "\"的读写或完全控制权限！";
                msg.Visible = true;
            }

            var csSection = config.ConnectionStrings;
            string ddb = (string)config.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value;
            if (ddb == "AccessDB")
                rbAccess.Checked = true;
            else
                rbSqlServer.Checked = true;
            string cs = csSection.ConnectionStrings["SqlDB"].ConnectionString;
            // Lazy capture up to the first ';' or the end. Example: "Data
            // Source=.\SQLEXPRESS;Initial Catalog=x" gives ".\SQLEXPRESS".
            Regex r = new Regex("Data Source=(?<server>.+?)(;|$)", RegexOptions.IgnoreCase);
            tbServer.Text = r.Match(cs).Result("${server}");
            // A Password or pwd key selects SQL authentication; ".*?" accepts an empty value, so
            // "User ID=sa;Password=;" still chooses SQL authentication with an empty password.
            r = new Regex("(Password|pwd)=(?<pass>.*?)(;|$)", RegexOptions.IgnoreCase);
            if (r.IsMatch(cs)) {
                ddlAuthmodes.SelectedValue = "sqlserver";
                // Also set as the value attribute so the password is rendered back even if the box
                // is in password mode, where Text is not emitted.
                tbPassword.Attributes["value"] = tbPassword.Text = r.Match(cs).Result("${pass}");
                r = new Regex("(User ID|uid)=(?<user>.+?)(;|$)", RegexOptions.IgnoreCase);
                tbUserName.Text = r.Match(cs).Result("${user}");
            }
            else {
                ddlAuthmodes.SelectedValue = "windows";
            }
            // Uses the existence of the ProgramFiles(x86) folder as the test for a 64-bit OS when
            // picking the installer link.
            if (Directory.Exists(Environment.GetEnvironmentVariable("ProgramFiles(x86)")))
                sqlLink.HRef = "http://download.microsoft.com/download/9/4/8/948966AB-52CA-40F1-8051-0216481065E6/SQLEXPRWT_x64_CHS.exe";
            else
                sqlLink.HRef = "http://download.microsoft.com/download/9/4/8/948966AB-52CA-40F1-8051-0216481065E6/SQLEXPRWT_x86_CHS.exe";

            if (!(AspNetUser.EndsWith("Network Service", StringComparison.OrdinalIgnoreCase)
                || AspNetUser.EndsWith("System", StringComparison.OrdinalIgnoreCase)))
                authTxt.InnerText = "\"SQL Server 身份验证\"（用户名：sa，密码：<password>）";
        }

        protected void btnOk_Clicked(object sender, EventArgs e) {
            string ddb, cs;
            if (rbAccess.Checked) {//Access
                // |DataDirectory| resolves to App_Data under ASP.NET.
                cs = @"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DataDirectory|\velleno.mdb";
                using (var conn = new OleDbConnection(cs)) {
                    try {
                        conn.Open();
                    }
                    catch (Exception err) {
                        throw new Exception("连接测试失败！错误信息如下：\n" + err.Message);
                    }
                    try {
                        new OleDbCommand(testSql, conn).ExecuteNonQuery();
                    }
                    catch (Exception err) {
                        // Matched by prefix on the localized Jet message; the code reports this
                        // error as missing folder write rights rather than as a general failure.
                        if (err.Message.StartsWith("操作必须使用一个可更新的查询"))
                            throw new Exception("数据库写入测试失败！请尝试为用户\"" + AspNetUser + "\"添加对文件夹\"" + Request.PhysicalApplicationPath + "\"的读写或完全控制权限来解决此问题。");
                        else
                            throw new Exception("数据库读写测试失败！错误信息如下：\n" + err.Message);
                    }
                }
                ddb = "AccessDB";
            }
            else {//SQL Server
                var server = tbServer.Text.Trim();
                if (server == "")
                    throw new Exception("请输入SQL Server服务器名称或地址！");
                var csb = new SqlConnectionStringBuilder();
                csb.DataSource = server;
                // Connects to master first, because the target databases may not exist yet.
                csb.InitialCatalog = "master";
                csb.IntegratedSecurity = ddlAuthmodes.SelectedValue == "windows";
                if (!csb.IntegratedSecurity) {
                    csb.UserID = tbUserName.Text.Trim();
                    if (string.IsNullOrEmpty(csb.UserID))
                        throw new Exception("采用SQL Server 身份验证，至少需要输入用户名！");
                    csb.Password = tbPassword.Text;
                }
                // SMO is used here only to connect and read the server version.
                var sc = new ServerConnection();
                sc.ConnectionString = csb.ToString();
                var serv = new Server(sc);
                try {
                    serv.ConnectionContext.Connect();
                }
                catch (Exception ex) {
                    string msg = "连接SQL Server服务器失败！请检查以下方面：";
                    msg += "\n■SQL Server服务器名称或地址是否正确；";
                    msg += "\n■SQL Server及SQL Server Browser服务是否已启动；";
                    msg += "\n■SQL Server上是否存在用户(登录名)“" + (!csb.IntegratedSecurity ? csb.UserID : AspNetUser) + "”，及其是否有数据库创建权限；";
                    msg += "\n■SQL Server上用户(登录名)“" + (!csb.IntegratedSecurity ? csb.UserID : AspNetUser) + "”的状态是否被设置为允许连接和登录；";
                    msg += "\n■SQL Server是否允许当前使用的名称或IP连接方式；";
                    msg += "\n■SQL Server服务器是否已配置为允许远程连接" + (!csb.IntegratedSecurity ? "，是否允许SQL Server身份验证模式" : "") + "；";
                    msg += "\n■服务器防火墙是否已将SQL Server和SQL Server Browser执行程序设置为例外。";
                    msg += "\n原始错误信息：" + ex.Message;
                    throw new Exception(msg);
                }
                try {
                // Example: major version 9 gives 1, which is accepted; version 8 gives 0, which is
                // rejected as too old. Any major below 8 or above 13 falls to default.
                switch (serv.Information.Version.Major - 8) {
                    case 0:
                        throw new Exception("该SQL Server版本太旧，请使用SQL Server 2005/2008或更新版本！");
                    case 1:
                    case 2:
                    case 3:
                    case 4:
                    case 5://2005/2008/2012/2014/...
                        //配置角色、用户资料、会员数据库
                        AddDababase(csb, aspnetDbName, Server.MapPath("~/App_Data/aspnetdb.sql"));
                        AddDababase(csb, vellenoDbName, Server.MapPath("~/App_Data/velleno.sql"));
                        break;
                    default:
                        throw new Exception("不支持的SQL Server版本！");
                }
                }
                finally {
                    // Runs even when the version check or a script throws, so the SMO connection
                    // is closed either way.
                    serv.ConnectionContext.Disconnect();
                }
                // The same builder, now pointed at the application catalog, is opened and written
                // to before its string is saved as cs.
                csb.InitialCatalog = vellenoDbName;
                using (var conn = new SqlConnection(csb.ToString())) {
                    try {
                        conn.Open();
                    }
                    catch (Exception err) {
                        throw new Exception("数据库连接测试失败！原始错误信息：\n" + err.Message);
                    }
                    try {
                        new SqlCommand(testSql, conn).ExecuteNonQuery();//避免数据库异常，向数据库写入
                    }
                    catch (Exception err) {
                        throw new Exception("数据库读写测试失败！可能由于当前登录用户\"" + (!csb.IntegratedSecurity ? csb.UserID : AspNetUser) + "\"对本系统数据库没有足够的权限！原始错误信息：\n" + err.Message);
                    }
                }
                ddb = "SqlDB";
                cs = csb.ToString();
            }
            config.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value = ddb;
            var csSection = config.ConnectionStrings;
            // The connection string entry has the same name as the chosen default database key.
            csSection.ConnectionStrings[ddb].ConnectionString = cs;
            // The SQL provider string copies server and credentials but uses the membership
            // catalog; for Access the SqlProviderDB entry is left as it was.
            if (ddb != "AccessDB") {
                var csbProvider = new SqlConnectionStringBuilder(cs);
                csbProvider.InitialCatalog = aspnetDbName;
                csSection.ConnectionStrings["SqlProviderDB"].ConnectionString = csbProvider.ToString();
            }
            //把连接提供程序指向应用程序使用的数据库类型
            RoleManagerSection roleSection = (RoleManagerSection)config.GetSection("system.web/roleManager");
            ProfileSection profileSection = (ProfileSection)config.GetSection("system.web/profile");
            MembershipSection membershipSection = (MembershipSection)config.GetSection("system.web/membership");
            roleSection.DefaultProvider = ddb == "AccessDB" ? "AccessRoleProvider" : "AspNetSqlRoleProvider";
            profileSection.DefaultProvider = ddb == "AccessDB" ? "AccessProfileProvider" : "AspNetSqlProfileProvider";
            membershipSection.DefaultProvider = ddb == "AccessDB" ? "AccessMembershipProvider" : "AspNetSqlMembershipProvider";

            // From now on Page_Load requires the EnSetup session flag. RefreshSection makes
            // ConfigurationManager.AppSettings reread the saved value.
            config.AppSettings.Settings["Setup"].Value = "True";
            config.Save();
            ConfigurationManager.RefreshSection("appSettings");

            System.Web.Security.FormsAuthentication.SignOut();
            // Unloading the app domain makes the next request start with the saved config; the
            // startup script inside UpdatePanel up then calls the client-side toRedirect.
            HttpRuntime.UnloadAppDomain();
            ScriptManager.RegisterStartupScript(up, this.GetType(), "Redirect", "toRedirect();", true);
        }

        /// <summary>
        /// Connects with the caller's builder (catalog master). If ChangeDatabase to dbName
        /// succeeds, the database is treated as installed and the script is skipped, even when that
        /// database is empty.
        /// </summary>
        private void AddDababase(SqlConnectionStringBuilder csb, string dbName, string sqlFile) {
            using (var conn = new SqlConnection(csb.ToString())) {
                using (var comm = new SqlCommand()) {
                    comm.Connection = conn;
                    conn.Open();
                    //先尝试切换到指定数据库：如果数据库存在，切换成功；如果数据库不存在，抛出异常
                    try {
                        conn.ChangeDatabase(dbName);
                        return;//说明数据库已经存在，不执行后面的sql脚本
                    } catch { }

                    //检测sql脚本文件是否存在
                    if (!File.Exists(sqlFile))
                        throw new Exception("找不到SQL脚本文件：" + sqlFile + "，无法创建数据库！");

                    //创建指定的数据库
                    try {
                        // Brackets are escaped by doubling; for example a]b becomes [a]]b].
                        comm.CommandText = "create database [" + dbName.Replace("]", "]]") + "]";
                        comm.ExecuteNonQuery();
                    }
                    catch (Exception ex) {
                        throw new Exception("创建数据库失败：" + ex.Message);
                    }
                    //切换到指定数据库
                    conn.ChangeDatabase(dbName);
                    //执行用于生成数据库的SQL脚本
                    string sqlall = File.ReadAllText(sqlFile, System.Text.Encoding.Unicode);
                    // GO counts as a separator only with a line-break character on both sides. The
                    // captured groups also appear in the result array as "\r" or "\n" entries;
                    // these trim to empty and are skipped below.
                    var arr = Regex.Split(sqlall, @"(\n|\r)GO(\n|\r)", RegexOptions.IgnoreCase);
                    try {
                        var trimChar = new char[] { '\r', '\n', ' ' };
                        foreach (var sql in arr) {
                            comm.CommandText = sql.Trim(trimChar);
                            // Skips separator fragments and blank batches, since sending empty
                            // command text would fail.
                            if(! string.IsNullOrEmpty(comm.CommandText))
                                comm.ExecuteNonQuery();
                        }
                    }
                    catch (Exception ex) {
                        throw new Exception("执行生成数据库的脚本失败！原始错误信息：" + ex.Message);
                    }
                }
            }
        }

        protected void BindServers(object sender, EventArgs e) {
            // Passing false lists every instance visible on the network, not just local ones; the
            // rows are bound by their Name column.
            var servers = SmoApplication.EnumAvailableSqlServers(false);
            ddlServers.DataSource = servers;
            ddlServers.DataTextField = "Name";
            ddlServers.DataValueField = "Name";
            ddlServers.DataBind();
            ddlServers.Visible = true;
            // The placeholder item with an empty value is always inserted at the top, with
            // different text when no server was found.
            if (ddlServers.Items.Count == 0)
                ddlServers.Items.Insert(0, new ListItem("-无-", ""));
            else
                ddlServers.Items.Insert(0, new ListItem("-请选择-", ""));
            lbFind.Visible = false;
        }

        protected void AsyncError(object sender, AsyncPostBackErrorEventArgs e) {
            ScriptManager sm = sender as ScriptManager;
            // Any exception thrown during a partial postback, including the validation errors
            // above, is shown as this message, and ClearError stops normal error handling.
            sm.AsyncPostBackErrorMessage = e.Exception.Message;
            Server.ClearError();
        }
    }
}
