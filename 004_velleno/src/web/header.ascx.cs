/*
 * Sets up the site header on first load. Each menu item is shown or hidden according to
 * authentication, the user's role powers, site settings in Sys and profile data. The item for the
 * current page is then marked active by adding a CSS class. logout signs the user out, ends the
 * session, removes the user name from the shared ui.onlineUsers collection under its lock, and
 * redirects to the login page.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace velleno.web
{
    public partial class header : System.Web.UI.UserControl
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                bool isReg = Request.IsAuthenticated;

                // vis is always true here, so the browse, find and views items are shown for
                // everyone.
                bool vis = true;
                ui.SetVisibility(vis, liBrowse, liFind, liViews);

                velleno.Model.RolePower p = ui.UserContext.RolePower;
                aMsg.Visible = Sys.EnableMessage && isReg;

                //advanced
                vis = ui.UserContext.DataAdmin;
                ui.SetVisibility(vis, liAdd, liData);
                //workflow
                liTrans.Visible = isReg && Sys.WorkFlow.Enabled;
                //info admin
                liInfo.Visible = p.InfoPower.AllowRead || p.InfoPower.AllowPublish;
                //dir
                Model.OperatePower dirPower = Power.getDirPower(0);
                // The directory power is cast to int, and any value above zero shows the directory
                // menu and item.
                vis = (int)dirPower > 0;
                ui.SetVisibility(vis, dirMenu, liDir);
                //templet
                liDesign.Visible = ui.UserContext.TempletAdmin;
                //Favorites
                liFav.Visible = Sys.EnFavorites && Profile.Favorites != null && Profile.Favorites.Count > 0;
                //Shortcuts
                liSc.Visible = Profile.MyShortcuts != null && Profile.MyShortcuts.Count > 0;
                //EShop
                bool eshop = Sys.EnableEShop && eShop.hasEshopTemplet();
                // The cart item needs the shop to be on and at least one item of goods in the
                // profile's cart.
                liCart.Visible = eshop && Profile.ShoppingCart.Goods.Count > 0;
                liOrders.Visible = eshop && isReg;
                liOrderAdmin.Visible = eshop && p.OrderAdmin;
                //admin
                liAdmin.Visible = p.SysAdmin;
                // The users item appears only for user admins who are not system admins, so it
                // never shows next to the admin item.
                liUsers.Visible = !p.SysAdmin && p.UserAdmin;

                #region 设置菜单高亮
                // The page name is lowercased and taken without its extension, so
                // "/x/M_Select.aspx" gives "m_select".
                string page = System.IO.Path.GetFileNameWithoutExtension(Request.Url.AbsolutePath).ToLower();
                switch (page)
                {
                    case "m":
                        // The home item also gets the navico class.
                        liHome.Attributes["class"] = "nav-item active navico";
                        break;
                    case "m_select":
                        {
                            string action = Request["action"];
                            if ("View".Equals(action, StringComparison.OrdinalIgnoreCase))
                            {
                                liBrowse.Attributes["class"] = "nav-item active";
                            }
                            else if ("Search".Equals(action, StringComparison.OrdinalIgnoreCase))
                            {
                                liFind.Attributes["class"] = "nav-item active";
                            }
                            else if (string.IsNullOrEmpty(action) || "Add".Equals(action, StringComparison.OrdinalIgnoreCase))
                            {
                                liAdd.Attributes["class"] = "nav-item active";
                            }
                        }
                        break;
                    case "m_page":
                        {
                            string src = Request["src"];
                            if (!string.IsNullOrEmpty(src))
                            {
                                // Matching is a case-insensitive substring test, and the first hit
                                // wins in the order trans, infolist, dir. For example,
                                // "Trans.aspx?id=1" marks liTrans.
                                src = src.ToLower();
                                if (src.IndexOf("trans.aspx") > -1)
                                {
                                    liTrans.Attributes["class"] = "nav-item active";
                                }
                                else if (src.IndexOf("infolist.aspx") > -1)
                                {
                                    liInfo.Attributes["class"] = "nav-item active";
                                }
                                else if (src.IndexOf("dir.aspx") > -1)
                                {
                                    liDir.Attributes["class"] = "nav-item active";
                                }
                            }
                        }
                        break;
                }
                #endregion
            }
        }
        protected void logout(object src, EventArgs e)
        {
            // The name is read before sign-out and the session abandon, and is then used as the
            // key to remove from onlineUsers.
            string userName = ui.UserContext.UserInfo.UserName;
            FormsAuthentication.SignOut();
            Session.Abandon();

            bool locked = false;
            try
            {
                // With this overload, locked becomes true only once the lock is taken, so the
                // finally block releases only a lock that was actually acquired.
                System.Threading.Monitor.Enter(ui.onlineUsersLock, ref locked);
                ui.onlineUsers.Remove(userName);
            }
            finally
            {
                if (locked) System.Threading.Monitor.Exit(ui.onlineUsersLock);
            }

            Response.Redirect("m_login.aspx");
        }
    }
}
