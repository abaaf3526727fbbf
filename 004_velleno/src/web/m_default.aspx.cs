/*
 * Sets the mobile page title on first load, not on postback, from the "src" request value.
 */
using System;
using System.Web.UI;
using velleno.Model;
using velleno.BLL;
using velleno.web.screen.user_ascx;

namespace velleno.web
{
    public partial class m_page : MobilePage,System.Web.SessionState.IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                Title = getTitle();
            }
        }
        /// <summary>
        /// Lowercases src and cuts it at the first dot, so "Home.aspx" becomes "home" and yields
        /// "首页". Other names get the organisation name plus the system name, and a missing or empty
        /// src gives "".
        /// </summary>
        private string getTitle()
        {
            string argid = Request["src"];
            if (!String.IsNullOrEmpty(argid))
            {
                argid = argid.ToLower();
                int pointIndex = argid.IndexOf(".");

                if (pointIndex > -1)
                    argid = argid.Substring(0, pointIndex);
                switch (argid)
                {
                    case "home":
                        return "首页";
                    case "trans":
                        return velleno.Model.Sys.TransCenterText;
                    default:
                        return velleno.Model.Sys.OrgName + velleno.Model.Sys.SysName;
                }
            }
            return "";
        }
    }
}
