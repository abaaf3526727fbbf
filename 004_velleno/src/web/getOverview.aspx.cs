/*
 * Writes the overview HTML from Data.getOverView for the tid and rid in the request, then flushes
 * and ends the response.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;

namespace velleno.web
{
    /// <summary>
    /// 该页面用于获取指定的对象的全息信息。此页面的请求来源于客户端AJAX请求。
    /// URL请求格式：getOverview.aspx?tid=【商品ID】&rid=【根节点ID】
    /// </summary>
    public class getOverview : Page, IRequiresSessionState
    {
        protected new ProfileCommon Profile
        {
            get
            {
                return ((ProfileCommon)(Context.Profile));
            }
        }

        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((ASP.global_asax)(Context.ApplicationInstance));
            }
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Context.Response.Cache.SetCacheability(HttpCacheability.NoCache); //禁止浏览器缓存
            Response.Cache.SetNoStore(); //禁止缓存
            Response.ContentType = "text/html"; //请求的响应内容为html代码
            int iId, iRoot;
            // TryParse means a missing or non-numeric id yields an empty body instead of an
            // exception.
            if (int.TryParse(Request["tid"], out iId) && int.TryParse(Request["rid"], out iRoot))
            {
                string strHTML = Data.getOverView(iId, iRoot, false);
                Response.Write(strHTML);
            } //如果不存在该ID或不可读或不可见或不具备查看全息信息的权限，则输出空字符串即可
            Response.BufferOutput = true;
            // Flushing is skipped when the client has already disconnected; Response.End still
            // stops further page processing.
            if (Response.IsClientConnected) { Response.Flush(); }
            Response.End(); //终止响应
        }
    }
}
