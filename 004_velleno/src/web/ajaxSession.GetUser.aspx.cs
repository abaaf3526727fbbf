/*
 * Answers an AJAX request with the session's "user" value as plain text in the form "mode|user",
 * where mode tells the client to reload or refresh.
 */
using System;
using System.Data.SqlTypes;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.SessionState;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace velleno.web
{
    public partial class ajaxSession : System.Web.UI.Page
    {
        const string actionName = "action";
        string action;

        protected void Page_Init(object sender, EventArgs e)
        {
            // A query-string action wins over a form field of the same name. With neither, action
            // stays null, the switch does nothing and the page renders normally.
            if (Request.QueryString.AllKeys.Contains(actionName))
                action = Request.QueryString[actionName];
            else if (Request.Form.AllKeys.Contains(actionName))
                action = Request.Form[actionName];

            switch (action)
            {
                case "getUser":
                    GetUser();
                    break;
                default:
                    return;
            }
        }
        
        /// <summary>
        /// 查询授权用户详细信息
        /// </summary>
        protected void GetUser()
        {
            // With cookie-based sessions and no "user" stored, the session cookie is issued again
            // as HttpOnly with the current ID.
            if (!Session.IsCookieless && Session["user"] == null)
            {
                HttpCookie sessionIDCookie = new System.Web.HttpCookie("ASP.NET_SessionId", Session.SessionID);
                sessionIDCookie.HttpOnly = true;
                Response.Cookies.Set(sessionIDCookie);
            }

            Response.ContentType = "application/txt";
            // With no stored user, the body is just "refresh|" or "reload|". Response.End then
            // stops the page so no markup follows.
            Response.Write((Session.IsCookieless ? "reload" : "refresh") + "|" + Session["user"]);
            Response.End();
        }
    }
}
