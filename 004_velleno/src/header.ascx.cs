/*
 * Builds the mobile navigation bar. On the first request each menu item is shown or hidden from
 * the current user's role powers, system switches and profile data, and the item for the current
 * page is marked active. The logout handler ends the forms login and the session, removes the user
 * from the online list and goes to the login page.
 */
using System;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.IO;
using System.Web.Security;

namespace velleno
{
    public partial class header : System.Web.UI.UserControl
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                bool isAuth = Request.IsAuthenticated;

                var my = ui.My;
                ui.SetVisible(true, liBrowse, liFind, liViews);
                velleno.Model.RolePower pwr = my.RolePower;
                // Messages show only for signed-in users, and only when messaging is enabled.
                aMsg.Visible = Sys.EnableMessage ? isAuth : false;
                ui.SetVisible(my.DataAdmin, liAdd, liData);
                liTrans.Visible = isAuth && Sys.WorkFlow.Enabled;
                liInfo.Visible = pwr.InfoPower.AllowRead || pwr.InfoPower.AllowPublish;
                // The directory menu shows when the power for directory 0 is above
                // OperatePower.None.
                var dirPow = Power.getDirPower(0);
                ui.SetVisible(dirPow > Model.OperatePower.None, dirMenu, liDir);
                liDesign.Visible = my.TempletAdmin;
                liFav.Visible = Sys.EnFavorites && Profile.Favorites != null && Profile.Favorites.Count > 0;
                liSc.Visible = Profile.MyShortcuts != null && Profile.MyShortcuts.Count > 0;
                // The cart and order items need both the e-shop switch and an e-shop template. The
                // cart also needs at least one item in the profile cart.
                bool withEshop = Sys.EnableEShop && eShop.hasEshopTemplet();
                liCart.Visible = withEshop && Profile.ShoppingCart.Goods.Count > 0;
                liOrders.Visible = withEshop ? isAuth : false;
                liOrderAdmin.Visible = withEshop && pwr.OrderAdmin;
                liAdmin.Visible = pwr.SysAdmin;
                // System admins get liAdmin, so liUsers appears only for user admins who are not
                // system admins.
                liUsers.Visible = !pwr.SysAdmin && pwr.UserAdmin;

                var pageName = Path.GetFileNameWithoutExtension(Request.Url.AbsolutePath).ToLower();
                // Picks the active item. m marks home. m_select uses the action parameter, with no
                // action treated as Add. m_page looks for a known page name in the lower-cased src
                // parameter and the first match wins, so src=Trans.aspx?x=1 marks liTrans.
                switch (pageName)
                {
                    case "m":
                        liHome.Attributes["class"] = "nav-item active navico";
                        break;
                    case "m_select":
                        var action = Request["action"];
                        if ("View".Equals(action, StringComparison.OrdinalIgnoreCase))
                            liBrowse.Attributes["class"] = "nav-item active";
                        else if ("Search".Equals(action, StringComparison.OrdinalIgnoreCase))
                            liFind.Attributes["class"] = "nav-item active";
                        else if (string.IsNullOrEmpty(action) || "Add".Equals(action, StringComparison.OrdinalIgnoreCase))
                            liAdd.Attributes["class"] = "nav-item active";
                        break;
                    case "m_page":
                        var rawUrl = Request["src"];
                        if (!string.IsNullOrEmpty(rawUrl))
                        {
                            rawUrl = rawUrl.ToLower();
                            if (rawUrl.IndexOf("trans.aspx") > -1)
                                liTrans.Attributes["class"] = "nav-item active";
                            else if (rawUrl.IndexOf("infolist.aspx") > -1)
                                liInfo.Attributes["class"] = "nav-item active";
                            else if (rawUrl.IndexOf("dir.aspx") > -1)
                                liDir.Attributes["class"] = "nav-item active";
                        }
                        break;
                }
            }
        }

        protected void logout(object src, EventArgs e)
        {
            FormsAuthentication.SignOut();
            Session.Abandon();
            DateTime time;
            // The user name is read from ui.My after sign-out and used as the key into
            // ui.onlineUsers. The redirect then ends the response.
            ui.onlineUsers.TryRemove(ui.My.UserInfo.UserName, out time);
            Response.Redirect("m_login.aspx");
        }
    }
}
