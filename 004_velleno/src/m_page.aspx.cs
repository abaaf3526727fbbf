/*
 * Sets the mobile wrapper page's title from the src parameter, only on the first load.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Configuration;
using System.Web.UI.HtmlControls;


namespace velleno
{
    public partial class m_page : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
                Title = getTitle();
        }

        private string getTitle()
        {
            string f = Request["src"];
            // The name is lowercased and cut at the first dot, so "Home.aspx?inset=1" gives
            // "home"; unknown names give the organisation plus system name, and a missing src an
            // empty title.
            if (!string.IsNullOrEmpty(f))
            {
                f = f.ToLower();
                int p = f.IndexOf(".");
                if (p > -1)
                    f = f.Substring(0, p);
                switch (f)
                {
                    case "home": return "首页";
                    case "trans": return Sys.TransCenterText;
                }

                return Sys.OrgName + Sys.SysName;
            }

            return "";
        }
    }
}
