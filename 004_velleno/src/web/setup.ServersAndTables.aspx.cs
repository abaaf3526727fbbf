/*
 * Installer page. BindServers lists SQL Server instances found through the OLE DB enumerator, and
 * the OK button runs CreateTables and then CreateDatabase. For Access, CreateTables checks whether
 * the TB_FILE table exists and reads the setup script. For the other choices, it builds a SQL
 * Server connection string from the form and stops with a message when the ~/setup folder is
 * missing.
 */
using System;
using System.IO;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Data.Common;
using System.Web.SessionState;

namespace velleno.web
{
    public partial class setup : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
        }

        #region 数据库相关事件

        protected void BindServers(object sender, EventArgs e)
        {
            ddlServers.Items.Clear();

            var dbs = new DataTable();
            // The SQLOLEDB Enumerator COM type returns one row per visible data source. The
            // SOURCES_NAME column from each row is added to the list.
            using (OleDbDataReader reader = OleDbEnumerator.GetEnumerator(Type.GetTypeFromProgID("SQLOLEDB Enumerator")))
                dbs.Load(reader);
            foreach (System.Data.DataRow db in dbs.Rows)
            {
                string server = Convert.ToString(db["SOURCES_NAME"]);
                ddlServers.Items.Add(server);
            }

            // The list stays hidden when no server is found.
            ddlServers.Visible = ddlServers.Items.Count > 0;
        }
        #endregion 数据库相关事件

        protected void btnOk_Clicked(object sender, EventArgs e)
        {
            // CreateDatabase runs only when CreateTables returns true, and its own result is
            // ignored.
            if (!CreateTables())
                return;

            CreateDatabase();
        }

        /// <summary>
        /// 创建表
        /// </summary>
        /// <returns></returns>
        bool CreateTables()
        {
            // The Access branch has no path that returns false.
            if (rbAccess.Checked)
            {
                velleno.BLL.AccessOperator db = new BLL.AccessOperator("mno");
                string sql = "SELECT name FROM sysobjects WHERE name = 'TB_FILE'";
                bool hasTables = db.HasRows(db, sql);
                if (!hasTables)
                {
                    string scripts;
                    using (StreamReader reader = new StreamReader(Server.MapPath("~/setup/WELSAVIA7-DB.sql")))
                    {
                        scripts = reader.ReadToEnd();
                    }
                }
            }
            else
            {
                SqlConnectionStringBuilder cnnString = new SqlConnectionStringBuilder();

                // With neither SQL Server nor Access selected, the builder stays empty and the
                // connection string is blank.
                if (rbSqlServer.Checked)
                {
                    cnnString.DataSource = tbServer.Text;
                    // The value "windows" selects integrated security. Any other mode uses the
                    // entered user name and password.
                    if (ddlAuthmodes.SelectedValue == "windows")
                        cnnString.IntegratedSecurity = true;
                    else
                    {
                        cnnString.UserID = tbUserName.Text;
                        cnnString.Password = tbPassword.Text;
                    }
                }

                BLL.SqlOperator helper = new velleno.BLL.SqlOperator(cnnString.ConnectionString);

                // A missing ~/setup folder shows the message and returns false, which stops
                // btnOk_Clicked before CreateDatabase.
                if (!Directory.Exists(Server.MapPath("~/setup")))
                {
                    msg.Visible = true;
                    msg.InnerHtml = "setup 文件夹不存在，安装进程已被做了相应保护而终止。</br>为了重新安装，你必须使用一份新的、未经修改过的安装包。";

                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// 创建数据库
        /// </summary>
        /// <returns></returns>
        bool CreateDatabase()
        {
            return true;
        }
    }
}
