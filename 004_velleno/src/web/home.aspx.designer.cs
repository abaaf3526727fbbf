using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace velleno.web
{
    public partial class home : System.Web.UI.Page
    {
        protected System.Web.UI.ScriptManager s1;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divLogin;
        protected System.Web.UI.HtmlControls.HtmlGenericControl myinfo;
        protected System.Web.UI.HtmlControls.HtmlGenericControl ChangPwd;
        protected System.Web.UI.HtmlControls.HtmlGenericControl MyCart;
        protected System.Web.UI.HtmlControls.HtmlGenericControl MyOrders;
        protected System.Web.UI.HtmlControls.HtmlGenericControl OrderAdmin;
        protected System.Web.UI.HtmlControls.HtmlGenericControl sms;
        protected System.Web.UI.HtmlControls.HtmlGenericControl fs;
        protected System.Web.UI.WebControls.PlaceHolder phAdd;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liAdd;
        protected System.Web.UI.WebControls.PlaceHolder phBrowse;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liBrowse;
        protected System.Web.UI.WebControls.PlaceHolder phSearch;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liSearch;
        protected System.Web.UI.WebControls.PlaceHolder phTemplets;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liTemplets;
        protected System.Web.UI.WebControls.PlaceHolder phDirs;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liDirs;
        protected System.Web.UI.WebControls.PlaceHolder phFavs;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liFavs;
        protected System.Web.UI.WebControls.PlaceHolder phShortcuts;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liShortcuts;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liHelp;
        protected System.Web.UI.HtmlControls.HtmlGenericControl start;
        protected System.Web.UI.WebControls.DropDownList ddlThemes;
        protected global::velleno.pop myTheme;
        protected System.Web.UI.WebControls.ChangePassword chgPass;
        protected global::velleno.pop pwd;
        protected System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
