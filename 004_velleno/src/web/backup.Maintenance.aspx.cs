/*
 * Handles the buttons of the maintenance page: downloading a fresh backup, cleaning selected kinds
 * of stored data, closing the site, restarting the application, switching the database
 * configuration and shrinking the database. Each handler works alone and reports back through a
 * client script registered on an UpdatePanel. The exception is the success path of BackupAll,
 * which replaces the response with the file. SwitchDatabase reuses RestartApp, and both
 * CloseSystem and RestartApp call WriteSession before writing their files.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.BLL;
using System.IO;
using System.Data.SqlClient;
using velleno.Model;
using System.Text;

namespace velleno.web
{
    public partial class Backup : System.Web.UI.Page
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ScriptManager s1;
        protected AjaxControlToolkit.TabContainer tabs;
        protected AjaxControlToolkit.TabPanel tab1;
        protected AjaxControlToolkit.TabPanel tab2;
        protected AjaxControlToolkit.TabPanel tab3;
        protected CheckBox cbCleanFiles;
        protected CheckBox cbDelThumbs;
        protected CheckBox cbDelInactiveAnonys;
        protected UpdatePanel upClean;
        protected Button btnExe;
        protected UpdatePanel upBackup;
        protected Button btnBackup;
        protected Button btnCloseSys;
        protected Button btnRestartApp;
        protected Button btnSwitchDatabase;
        protected Button btnDbZip;

        /// <summary>
        /// 制作备份并下载
        /// </summary>
        protected void BackupAll(object sender, EventArgs e)
        {
            // BackupToFile supplies the success flag, the path of the file on disk and a message.
            BackupResult result = BackupToFile();
            string filename = string.Empty,filetype = "数据库";
            string bakFileName = string.Empty;
            
            if (result.isSuccess)
            {
                if (IsMBakForThisSite())
                {
                    filetype = "系统备份";
                }
                filename = Path.GetFileName(result.filename);
                FileInfo fi = new FileInfo(result.filename);

                // The name is URL-encoded so that non-ASCII characters survive in the
                // Content-Disposition header.
                bakFileName = HttpUtility.UrlEncode(Path.GetFileName(result.filename));
                HttpResponse response = HttpContext.Current.Response;
                // Clearing drops any page output already buffered, so the response body is the
                // file alone.
                response.Clear();
                response.Charset = "GB2312";
                response.ContentEncoding = System.Text.Encoding.UTF8;  // 添加头信息，文件名称设置为UTF8格式。
                response.AddHeader("Content-Disposition", "attachment; filename=" + bakFileName);
                // 添加头信息，指定文件大小，让浏览器能够显示下载进度   
                response.AddHeader("Content-Length", fi.Length.ToString());
                // 指定返回的是一个不能被客户端读取的流，必须被下载   
                response.ContentType = "application/octet-stream";

                // 把文件流发送到客户端   
                response.WriteFile(result.filename);
                // Flushing sends the file before it is deleted, so the backup does not remain on
                // the server. Response.End then stops the page so no markup is appended.
                response.Flush();
                fi.Delete();
                // 停止页面的执行   
                response.End();
            }
            else
            {
                result.msg = "备份失败！" + result.msg;
                // The failure text is URL-encoded before it goes into the script, and the script
                // calls top.openDialog only when the top window defines it.
                ScriptManager.RegisterClientScriptBlock(upBackup, upBackup.GetType(), "blied", "if(top.openDialog)top.openDialog('" + HttpUtility.UrlEncode(result.msg) + "');", true);
            }
        }

        /// <summary>
        /// 清理系统
        /// </summary>
        protected void ExeClean(object sender, EventArgs e)
        {
            Common.Tools tool = new Common.Tools();
            StringBuilder strb = new StringBuilder();
            string msg = string.Empty;
            // Each checked box runs one cleanup and appends a completed or incomplete line
            // according to its result. With no box checked, a prompt is shown instead.
            if (cbCleanFiles.Checked) {
                // In the C# source "\\n\\n" is a backslash-n sequence, and the JavaScript string
                // literal below turns it into line breaks.
                if (tool.CleanGarbage()) strb.Append("垃圾文件清理完成\\n\\n");
                else strb.Append("垃圾文件清理不完全\\n\\n");
            }
            if (cbDelThumbs.Checked) {
                if (tool.CleanThumbs()) strb.Append("缩略图清理完成\\n\\n");
                else strb.Append("缩略图清理不完全\\n\\n");
            }
            if (cbDelInactiveAnonys.Checked) {
                if (tool.CleanInactiveAnonys()) strb.Append("非活动匿名用户资料清理完成\\n\\n");
                else strb.Append("非活动匿名用户资料清理不完全\\n\\n");
            }
            if (strb.Length > 0) msg = strb.ToString().TrimEnd();
            else msg = "没有选择任何选项！";
            ScriptManager.RegisterClientScriptBlock(upClean, upClean.GetType(), "succeed", "if(top.openDialog){msg = encodeURIComponent('\\n" + msg + "');top.openDialog(msg);}", true);
        }

        /// <summary>
        /// 关闭系统
        /// </summary>
        protected void CloseSystem(object sender, EventArgs e) {
            WriteSession();
            string appPath = Request.PhysicalApplicationPath;
            // While a file named app_offline.htm exists in the application root, ASP.NET takes the
            // application offline and serves that file to requests. FileMode.Create overwrites any
            // existing copy.
            FileStream fs = new FileStream(appPath + "app_offline.htm", FileMode.Create);
            StreamWriter sw = new StreamWriter(fs, System.Text.Encoding.GetEncoding("gb2312"));
            sw.WriteLine("<p style=\"padding:80px;line-height:20px\">对不起，系统已被管理员关闭……</p>");
            fs.Flush();
            sw.Close();
        }

        /// <summary>
        /// 切换数据库
        /// </summary>
        protected void SwitchDatabase(object sender, EventArgs e) {
            // The backed-up database.config is restored first, and the restart then makes the
            // application load it.
            new Common.Tools().RestoreBackuppedFile("database.config");
            RestartApp(sender,e);
        }

        /// <summary>
        /// 重启APP
        /// </summary>
        protected void RestartApp(object sender, EventArgs e) {
            WriteSession();
            string appPath = Request.PhysicalApplicationPath;
            // Writing a file under bin makes ASP.NET recycle the application. Truncate or Create
            // leaves the file holding only the line "keep" in either case.
            string appKeepPath = appPath + @"bin\keep.txt";
            FileStream fs = new FileStream(appKeepPath, File.Exists(appKeepPath) ? FileMode.Truncate : FileMode.Create);
            StreamWriter sw = new StreamWriter(fs);
            sw.WriteLine("keep");
            sw.Close();
        }

        /// <summary>
        /// 压缩数据库
        /// </summary>
        protected void ZipDatabase(object sender, EventArgs e) {
            Common.Tools tool = new Common.Tools();
            string msg = string.Empty;
            if (tool.ShrinkDatabase()) msg = "数据库压缩成功";
            else msg = "数据库压缩未完全成功";
            // The message is JavaScript-encoded before it is placed inside the single-quoted
            // script string.
            msg = HttpUtility.JavaScriptStringEncode(msg);
            ScriptManager.RegisterClientScriptBlock(upClean, upClean.GetType(), "succeed", "if(top.openDialog){msg = encodeURIComponent('\\n" + msg + "');top.openDialog(1,msg);}", true);
        }

    }
}
