/*
 * Adds a private nested enum to the partial templets page class with two modes, TempletAdmin and
 * DataAdmin.
 */
using System.Web;
using System.Web.Security;
using System.Web.Profile;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;

using System.Data.SqlClient;

using velleno.DAL;
using velleno.Utility;
using velleno.Model;
using GoF.Html;
using System.Web.SessionState;

namespace velleno.web
{
	public partial class templets : MyPage, IRequiresSessionState
	{
		/// <summary>
		/// Only members of templets can use it; an unassigned PageMode field defaults to
		/// TempletAdmin, value 0.
		/// </summary>
		enum PageMode
		{
			TempletAdmin,
			DataAdmin
		}
	}
}
