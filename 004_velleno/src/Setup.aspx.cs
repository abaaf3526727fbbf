/*
 * A setup page that lets an operator pick an Access file database or SQL Server, tests that the
 * chosen store can be reached and written, creates missing SQL Server databases from script files,
 * and then rewrites web.config to use that store. Page_Load reloads the config and the two
 * database names on every request, postbacks included, so btnOk_Clicked can rely on them. The
 * first load also applies an access gate and fills the form from the current connection strings.
 * btnOk_Clicked repeats the gate, runs the tests, calls AddDababase once per database, saves the
 * configuration and then patches the provider defaults straight into the saved XML. Exceptions
 * thrown during async postbacks reach the user as text through AsyncError.
 */
using System;
using System.Web;
using System.Web.Configuration;
using System.Web.Security;
using System.Web.UI;
using System.IO;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Configuration;
using System.Security.Principal;
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management.Common;
using ICSharpCode.SharpZipLib.Zip;
using System.Text.RegularExpressions;

namespace velleno
{
    public partial class setup : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// The web.config at the application root, opened fresh on each request; btnOk_Clicked
        /// edits and saves this same object.
        /// </summary>
        private System.Configuration.Configuration config;
        public string AspNetUser;
        /// <summary>
        /// Catalog names read from the SqlProviderDB and SqlDB strings; on SQL Server they become
        /// the names of the databases to find or create.
        /// </summary>
        private string aspnetDbName;
        private string vellenoDbName;
        /// <summary>
        /// A write against the Vars table, used as the probe on both store kinds: a successful run
        /// proves the connection can update, not only read.
        /// </summary>
        private string testSql = "update Vars set Remark = '系统选项' where [Key] = 'Vars'";
        protected void Page_Load(object sender, EventArgs e)
        {
            AspNetUser = WindowsIdentity.GetCurrent().Name;
            config = WebConfigurationManager.OpenWebConfiguration("~");
            // One builder serves both reads: assigning ConnectionString on the next line replaces
            // all its keys, so InitialCatalog then comes from SqlDB.
            SqlConnectionStringBuilder csb = new SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings["SqlProviderDB"].ConnectionString);
            aspnetDbName = csb.InitialCatalog;
            csb.ConnectionString = config.ConnectionStrings.ConnectionStrings["SqlDB"].ConnectionString;
            vellenoDbName = csb.InitialCatalog;

            if (! IsPostBack)
            {
                // When Setup is "True" (any case), a true EnSetup session flag is required;
                // otherwise only requests from the server machine itself pass. Example:
                // Setup="true" with no session flag is denied, and Setup absent with a remote
                // request is denied.
                bool blEs = "True".Equals(ConfigurationManager.AppSettings["Setup"], StringComparison.OrdinalIgnoreCase);
                if ((blEs && (Session["EnSetup"] == null || !(bool)Session["EnSetup"])) || (!blEs && !Request.IsLocal))
                {
                    form1.Visible = false;
                    string msg = blEs ? "没有权限！" : "该页面仅允许从服务器本机进行访问！";
                    Response.Write("<div style='color:#f40;text-align:center'>" + msg + "</div>");

                    // Returning leaves the rest of the form uninitialised, which is harmless
                    // because the form is hidden.
                    return;
                }
                if ("True".Equals(ConfigurationManager.AppSettings["HideCR"], StringComparison.OrdinalIgnoreCase))
                    sqlTool.InnerHtml = "使用安装包\"工具\"中的 SqlSetup 自动安装";

                // The back button appears only for users who came in through the session flag.
                btnBack.Visible = (Session["EnSetup"]!=null && (bool)Session["EnSetup"]);
                
                rbAccess.Attributes["onclick"] = rbSqlServer.Attributes["onclick"] = "setSqlArea();";
                ddlAuthmodes.Attributes["onchange"] = "setSqlNamePass();";
                ddlServers.Attributes["onchange"] = "setSqlServer(this);";

                try
                {
                    // Write probe: copy a file into ~/Temp, reset its attributes so a copied
                    // read-only flag cannot block the delete, then delete it. Any failure only
                    // shows a hint naming AspNetUser and the application folder; loading goes on.
                    File.Copy(Server.MapPath("~/offlineFile.htm"), Server.MapPath("~/Temp/WriteTest.htm"), true);
                    File.SetAttributes(Server.MapPath("~/Temp/WriteTest.htm"), FileAttributes.Normal);
                    File.Delete(Server.MapPath("~/Temp/WriteTest.htm"));
                }
                catch
                {
                    msg.InnerText = "注意：程序读写权限测试失败！请" + (Request.IsLocal ? "" : "在服务器上") + "为\"" + AspNetUser + "\"赋予对文件夹\"" + Request.PhysicalApplicationPath + "\"的读写或完全控制权限！";
                    msg.Visible = true;
                }

                ConnectionStringsSection cnss = config.ConnectionStrings;
                // Any defaultDatabase value other than "AccessDB" preselects SQL Server.
                string defDb = (string)config.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value;
                if( defDb == "AccessDB" )
                    rbAccess.Checked = true;
                else
                    rbSqlServer.Checked = true;

                string cns = cnss.ConnectionStrings["SqlDB"].ConnectionString;
                // Takes the text up to the first semicolon or the end, so "Data
                // Source=.\SQLEXPRESS;Initial Catalog=x" yields ".\SQLEXPRESS".
                Regex reg = new Regex("Data Source=(?<server>.+?)(;|$)", RegexOptions.IgnoreCase);
                tbServer.Text = reg.Match(cns).Result("${server}");
                // A Password or pwd key marks SQL authentication and its absence marks Windows
                // mode. The lazy .*? lets an empty password still match, unlike the user pattern's
                // .+?.
                reg = new Regex("(Password|pwd)=(?<pass>.*?)(;|$)", RegexOptions.IgnoreCase);
                if (reg.IsMatch(cns))
                {
                    ddlAuthmodes.SelectedValue = "sqlserver";
                    tbPassword.Text = tbPassword.Attributes["value"] = reg.Match(cns).Result("${pass}");
                    reg = new Regex("(User ID|uid)=(?<user>.+?)(;|$)", RegexOptions.IgnoreCase);
                    tbUserName.Text = reg.Match(cns).Result("${user}");
                }
                else
                    ddlAuthmodes.SelectedValue = "windows";
                // The ProgramFiles(x86) variable names an existing folder only on 64-bit Windows,
                // so this check chooses the x64 installer link.
                if (Directory.Exists(Environment.GetEnvironmentVariable("ProgramFiles(x86)")))
                    sqlLink.HRef = "http://download.microsoft.com/download/9/4/8/948966AB-52CA-40F1-8051-0216481065E6/SQLEXPRWT_x64_CHS.exe";
                else
                    sqlLink.HRef = "http://download.microsoft.com/download/9/4/8/948966AB-52CA-40F1-8051-0216481065E6/SQLEXPRWT_x86_CHS.exe";

                // The authentication hint text is replaced for every process identity except those
                // ending in Network Service or System.
                if( ! AspNetUser.EndsWith("Network Service", StringComparison.OrdinalIgnoreCase) &&
                    ! AspNetUser.EndsWith("System", StringComparison.OrdinalIgnoreCase) )
                    authTxt.InnerText = "SQL Server 身份验证（用户名：sa，密码：Valberex.cc）";
            }
        }

        protected void btnOk_Clicked(object sender, EventArgs e)
        {
            string cns, defDb;

            bool blEs = "True".Equals(ConfigurationManager.AppSettings["Setup"], StringComparison.OrdinalIgnoreCase);
            // The gate is checked again because a postback arrives here without passing through
            // the first-load branch.
            if ((blEs && (Session["EnSetup"] == null || !(bool)Session["EnSetup"])) || (!blEs && !Request.IsLocal))
                throw new Exception("没有权限！");

            if ( rbAccess.Checked )
            {
                // |DataDirectory| resolves to App_Data under ASP.NET.
                cns = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DataDirectory|\\velleno.mdb";
                using (OleDbConnection conn = new OleDbConnection(cns))
                {
                    try
                    {
                        conn.Open();
                    }
                    catch (Exception ex)
                    {
                        throw new Exception("连接测试失败！错误信息如下：\n" + ex.Message);
                    }

                    try
                    {
                        // Opening the file only proves it can be read; this update shows whether
                        // Jet can also write it.
                        new OleDbCommand(testSql, conn).ExecuteNonQuery();
                    }
                    catch (Exception ex)
                    {
                        // A "non-updatable query" error at this point is turned into a
                        // folder-permission hint; any other error is reported as is.
                        if (ex.Message.StartsWith("操作必须使用一个可更新的查询"))
                            throw new Exception("数据库写入测试失败！请尝试为用户\"" + AspNetUser + "\"添加对文件夹\"" + Request.PhysicalApplicationPath + "\"的读写或完全控制权限来解决此问题。");
                        throw new Exception("数据库读写测试失败！错误信息如下：\n" + ex.Message);
                    }
                }
                defDb = "AccessDB";
            }
            else
            {
                string dataSource = tbServer.Text.Trim();
                if (dataSource == "")
                    throw new Exception("请输入SQL Server服务器名称或地址！");

                SqlConnectionStringBuilder csb = new SqlConnectionStringBuilder();
                csb.DataSource = dataSource;
                // Connecting to master lets the connection succeed before either application
                // database exists.
                csb.InitialCatalog = "master"; // 初始目录。 
                // In Windows mode the login is the process identity, which is why the error texts
                // name AspNetUser in that case.
                csb.IntegratedSecurity = (ddlAuthmodes.SelectedValue == "windows");
                if (!csb.IntegratedSecurity)
                {
                    csb.UserID = tbUserName.Text.Trim();
                    if (string.IsNullOrEmpty(csb.UserID))
                        throw new Exception("采用SQL Server 身份验证，至少需要输入用户名！");
                    csb.Password = tbPassword.Text;
                }

                ServerConnection connection = new ServerConnection();
                connection.ConnectionString = csb.ToString();
                Server server = new Server(connection);

                try
                {
                    server.ConnectionContext.Connect();
                }
                catch (Exception ex)
                {
                    string msg = "连接SQL Server失败！请检查：";
                    msg += "\n■SQL Server服务器名称或地址是否正确；";
                    msg += "\n■SQL Server及SQL Server Browser服务是否已启动；";
                    msg += "\n■SQL Server上是否存在登录名“" + (csb.IntegratedSecurity ? AspNetUser : csb.UserID) + "”，及其是否有数据库创建权限；";
                    msg += "\n■SQL Server上登录名“" + (csb.IntegratedSecurity ? AspNetUser : csb.UserID) + "”的状态是否允许连接和登录；";
                    msg += "\n■SQL Server是否允许当前使用的名称或IP连接方式；";
                    msg += "\n■SQL Server服务器是否已配置为允许远程连接" + (csb.IntegratedSecurity ? "" : "，是否允许SQL Server身份验证模式") + "；";
                    msg += "\n■服务器防火墙是否已将SQL Server和SQL Server Browser执行程序设为例外。";
                    msg += "\n错误信息：" + ex.Message;
                    throw new Exception(msg);
                }

                try
                {
                // Only major versions 9 to 16 are accepted, so a server reporting 17 throws here,
                // and the finally block still disconnects.
                switch (server.Information.Version.Major)
                {
                    case 9: // SQL 2005
                    case 10:// SQL 2008
                    case 11:// SQL 2012
                    case 12:// SQL 2014
                    case 13:// SQL 2016
                    case 14:// SQL 2017
                    case 15:// SQL 2019
                    case 16:// SQL 2022
                        // The membership database is handled first and the application database
                        // second; AddDababase skips each one that already exists.
                        AddDababase(csb, aspnetDbName, Server.MapPath("~/App_Data/aspnetdb.sql"));
                        AddDababase(csb, vellenoDbName, Server.MapPath("~/App_Data/velleno.sql"));
                        break;
                    default:
                        throw new Exception("不支持的SQL Server版本！");
                }
                }
                finally
                {
                    server.ConnectionContext.Disconnect();
                }

                // Reopens with the same credentials but on the application database; this catalog
                // is part of the string that gets saved.
                csb.InitialCatalog = vellenoDbName;
                using (SqlConnection conn = new SqlConnection(csb.ToString()))
                {
                    try
                    {
                        conn.Open();
                    }
                    catch (Exception ex)
                    {
                        throw new Exception("数据库连接失败：" + ex.Message);
                    }

                    try
                    {
                        new SqlCommand(testSql, conn).ExecuteNonQuery();
                    }
                    catch (Exception ex)
                    {
                        throw new Exception("数据库读写测试失败！可能由于当前登录用户\"" + (csb.IntegratedSecurity ? AspNetUser : csb.UserID) + "\"对本系统数据库没有足够的权限！原始错误信息：\n" + ex.Message);
                    }
                }
                cns = csb.ToString();
                defDb = "SqlDB";
            }

            // Nothing is written to the configuration unless every test above passed.
            config.GetSection("dataConfiguration").ElementInformation.Properties["defaultDatabase"].Value = defDb;

            ConnectionStringsSection connectionStrings = config.ConnectionStrings;
            // Only the chosen store's string is rewritten, so choosing Access leaves the SQL
            // strings untouched.
            connectionStrings.ConnectionStrings[defDb].ConnectionString = cns;
            if (defDb != "AccessDB")
            {
                // SqlProviderDB gets the same server and credentials as SqlDB and differs only in
                // its catalog.
                SqlConnectionStringBuilder csb = new SqlConnectionStringBuilder(cns);
                csb.InitialCatalog = aspnetDbName;
                connectionStrings.ConnectionStrings["SqlProviderDB"].ConnectionString = csb.ToString();
            }

            string rp = defDb == "AccessDB" ? "AccessRoleProvider" : "AspNetSqlRoleProvider";
            string pp = defDb == "AccessDB" ? "AccessProfileProvider" : "AspNetSqlProfileProvider";
            string mp = defDb == "AccessDB" ? "AccessMembershipProvider" : "AspNetSqlMembershipProvider";

            // Setup is written to the file and also set in memory, so the gate above requires the
            // session flag from now on.
            config.AppSettings.Settings["Setup"].Value = "True";
            ConfigurationManager.AppSettings.Set("Setup", "True");

            // Called before any file write, with AfterAnswer after the last one; the saves must
            // stay between these two calls.
            maint.HoldRestarts();
            config.Save();

            // A section taken from config is written back whole, and Mono writes it without its providers' settings: the
            // default providers are set in the saved file itself
            System.Xml.XmlDocument xml = new System.Xml.XmlDocument();
            xml.PreserveWhitespace = true;
            // All three elements must exist in the saved file: a missing one makes
            // SelectSingleNode return null, and the SetAttribute call throws.
            xml.Load(config.FilePath);
            ((System.Xml.XmlElement)xml.SelectSingleNode("/configuration/system.web/roleManager")).SetAttribute("defaultProvider", rp);
            ((System.Xml.XmlElement)xml.SelectSingleNode("/configuration/system.web/profile")).SetAttribute("defaultProvider", pp);
            ((System.Xml.XmlElement)xml.SelectSingleNode("/configuration/system.web/membership")).SetAttribute("defaultProvider", mp);
            xml.Save(config.FilePath);

            // Signing out makes the user log in again against the newly selected membership store.
            FormsAuthentication.SignOut();
            maint.AfterAnswer(true);
            // The redirect is done in client script once the async postback returns.
            ScriptManager.RegisterStartupScript(up, this.GetType(), "Redirect", "toRedirect();", true);
        }

        /// <summary>
        /// Returns at once if ChangeDatabase to dbName succeeds. Otherwise it needs the script
        /// file, creates the database with "]" doubled (a]b becomes [a]]b]), switches into it and
        /// runs the script batch by batch on the same connection, stopping at the first failing
        /// batch.
        /// </summary>
        private void AddDababase(SqlConnectionStringBuilder csb, string dbName, string sqlFile)
        {
            using (SqlConnection conn = new SqlConnection(csb.ToString()))
            using (SqlCommand cmd = new SqlCommand())
            {
                cmd.Connection = conn;
                conn.Open();

                try
                {
                    conn.ChangeDatabase(dbName);// check db
                    return;
                }
                catch { }//数据库不存在，继续创建数据库

                if (!File.Exists(sqlFile))
                    throw new Exception("找不到SQL脚本文件：" + sqlFile + "，无法创建数据库！");

                try
                {
                    cmd.CommandText = "create database [" + dbName.Replace("]", "]]") + "]";
                    cmd.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    throw new Exception("创建数据库失败：" + ex.Message);
                }

                conn.ChangeDatabase(dbName);

                // The script is read as UTF-16.
                string script = File.ReadAllText(sqlFile, System.Text.Encoding.Unicode);
                // Because the pattern has capture groups, Regex.Split also returns the captured
                // line-break characters as elements. Trimming turns those into empty strings,
                // which the loop skips; "x\r\nGO\r\ny" therefore runs "x" and "y".
                string[] commandStrings = Regex.Split(script, @"(\n|\r)GO(\n|\r)", RegexOptions.IgnoreCase);
                try
                {
                    char[] trim = new char[] { '\r', '\n', ' ' };
                    foreach (string str in commandStrings)
                    {
                        cmd.CommandText = str.Trim(trim);
                        if (!string.IsNullOrEmpty(cmd.CommandText))
                            cmd.ExecuteNonQuery();
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception("执行生成数据库的脚本失败！原始错误信息：" + ex.Message);
                }
            }
        }

        protected void BindServers(object sender, EventArgs e)
        {
            // Passing false lists every instance visible on the network, not only local ones; this
            // runs only when the find link is used.
            System.Data.DataTable dt = SmoApplication.EnumAvailableSqlServers(false);
            ddlServers.DataSource = dt;
            ddlServers.DataTextField = "Name";
            ddlServers.DataValueField = "Name";
            ddlServers.DataBind();
            ddlServers.Visible = true;
            // The placeholder item is inserted after DataBind with an empty value, reading "- 无 -"
            // when no server was found.
            if (ddlServers.Items.Count == 0)
                ddlServers.Items.Insert(0, new System.Web.UI.WebControls.ListItem("- 无 -", ""));
            else
                ddlServers.Items.Insert(0, new System.Web.UI.WebControls.ListItem("-请选择-", ""));
            // Hiding the link means the search can be run only once per page.
            lbFind.Visible = false;
        }

        protected void AsyncError(object sender, AsyncPostBackErrorEventArgs e)
        {
            ScriptManager sm = sender as ScriptManager;
            // Sends the exception's own message to the client, so the messages thrown above are
            // exactly what the user sees after an async postback.
            sm.AsyncPostBackErrorMessage = e.Exception.Message;
        }
    }
}
