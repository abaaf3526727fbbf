/*
 * Answers every request with a fixed UTF-8 HTML page saying the file cannot be downloaded directly
 * and linking to the login page.
 */
using System.Web;

namespace velleno.web
{
    public class DownloadHandlerReferrer : IHttpHandler
    {

        public DownloadHandlerReferrer()
        {
        }

        #region IHttpHandler 成员

        public bool IsReusable
        {
            // True lets ASP.NET reuse one instance across requests, which holds because the class
            // keeps no state.
            get { return true; }
        }

        public void ProcessRequest(HttpContext context)
        {
            context.Response.ContentType = "text/html";
            context.Response.ContentEncoding = System.Text.Encoding.UTF8;
            context.Response.Write("<html><head><meta http-equiv='content-type' content='text/html;charset=UTF-8' /><title></title></head><body><div style='text-align:center;color:#f00;margin:3em;font-size:10.5pt'>不允许直接下载该文件！请登录系统后点击链接来下载。" +
                "<br /><br /><a href='" +context.Request.ApplicationPath + "/login.aspx' target='_self'>立即登录</a></div></body></html>");
        }

        #endregion
    }
}
