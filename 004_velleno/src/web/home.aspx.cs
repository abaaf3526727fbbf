using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Collections.Generic;
using System.IO;
using velleno.Model;

namespace velleno.web
{
    public partial class home : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Response.Redirect ends the request by default, so an anonymous visitor, where the
            // system denies anonymous use, never reaches the menu setup below.
            if (!Request.IsAuthenticated && Sys.DenyAnonymous)
            {
                phSearch.Visible = phDirs.Visible = phFavs.Visible = phShortcuts.Visible = false;
                phAdd.Visible = phBrowse.Visible = phTemplets.Visible = true;
                Response.Redirect("login.aspx");
            }
            else
            {
                UserContext u = ui.My;

                if (!IsPostBack)
                {
                    // A guest (not signed in) gets the login link and no personal or data menus.
                    if (!Request.IsAuthenticated) //未登录则由于进入方式的不同，显示和acl有所不同
                    {
                        divLogin.Visible = true;
                        myinfo.Visible = ChangPwd.Visible = MyCart.Visible = MyOrders.Visible = OrderAdmin.Visible = sms.Visible = false;
                        phAdd.Visible = false;
                        phSearch.Visible = phDirs.Visible = phFavs.Visible = phShortcuts.Visible = false;
                    }
                    else  //已登录则隐藏登录菜单项
                    {
                        divLogin.Visible = false;
                        myinfo.Visible = ChangPwd.Visible = MyCart.Visible = MyOrders.Visible = OrderAdmin.Visible = sms.Visible = true; 
                        phDirs.Visible = Power.getDirPower(0) > OperatePower.None;//系统设置
                        phTemplets.Visible = u.TempletAdmin;//设计开发
                        phBrowse.Visible = phAdd.Visible = phFavs.Visible = phSearch.Visible = phShortcuts.Visible = true;//用户使用

                        // These checks override the blanket true set above, so only the password
                        // and profile items stay shown to every signed-in user.
                        sms.Visible = Sys.SmsSetting.Enabled && u.RolePower.SmsPower.AllowSend;//发送短信
                        OrderAdmin.Visible = Sys.EnableEShop && u.RolePower.OrderAdmin;//订单管理
                        MyOrders.Visible = Sys.EnableEShop;//我的订单
                        MyCart.Visible = Sys.EnableEShop;//我的购物车
                    }
                    // Fills the menus of the forms, as ChangeTheme does.
                    Page_DataBind();
                };
            }
        }
        //页面绑定
        protected void Page_DataBind() {
            //list theme
            string theme = Session["oldTheme"] as string ;
            string defaultTheme = "Default";
            if (theme== null) theme = defaultTheme;
            
            //添加模板到菜单
            int k = 0,l=0;
            // Links are rebuilt on every call from the forms this user may read; a form that is
            // hidden from the user is left out, and only a form the user manages gets a design link.
            bool sysAdmin = ui.My.RolePower.SysAdmin;
            foreach (Templet t in Templets.getTemplets(OperatePower.Read, true))
            {
                TempletPower tp = Power.getTempletPower(t.ID);
                if (!sysAdmin && !tp.Visible) continue;
                string name = HttpUtility.HtmlEncode(t.Name);
                //Browse
                Literal myitem;
                if (phBrowse != null)
                {
                    // The separator goes only before the second and later links, so "a | b" never
                    // starts with a bar.
                    if (k != 0) phBrowse.Controls.Add(new LiteralControl(" | "));
                    myitem = new Literal()
                    {
                        ID = "lbmx",
                        Text = string.Format("<a href='view.aspx?tid={0}' target='_blank'>{1}</a>&nbsp", t.ID, name)
                    };
                    phBrowse.Controls.Add(myitem);
                    k++;
                }
                
                //Search
                if (phSearch != null)
                {
                    if (l != 0) phSearch.Controls.Add(new LiteralControl(" | "));
                    myitem = new Literal()
                    {
                        ID = "lsmx",
                        Text = string.Format(@"<a href='dataHome.aspx?target={0}' title='{1}简要信息'>{1}</a>&nbsp",
                            t.ID, name)
                    };
                    phSearch.Controls.Add(myitem);
                    l++;
                }
                
                //Templets
                if (tp.MainPower == OperatePower.All)
                {
                    Literal myitem2 = new Literal()
                    {
                        ID = "lstemp",
                        Text = string.Format("<li><a href='templet.aspx?tid={0}' target='_blank'>{1}</a></li>", 
                            t.ID,
                            name
                        )
                    };
                    
                    phTemplets.Controls.Add(myitem2);
                }
            }

            //切换风格按钮
            if (phShortcuts != null){System.Web.UI.HtmlControls.HtmlGenericControl li = new HtmlGenericControl("li");
            li.Controls.Add(new LiteralControl("<a href=\"#\" onclick=\"return ShowPop( 'myTheme_popup',false);\">切换风格</a>"));
            phShortcuts.Controls.Add(li);}

            // A theme from the session whose folder is gone falls back to Default.
            if (!System.IO.Directory.Exists(Server.MapPath("App_Themes/" + theme)))
                theme = defaultTheme;
            // The resolved name is written to the session, so later requests keep a theme whose
            // folder exists (a page's Theme can only be set before PreInit).
            Session["oldTheme"] = theme;

            System.IO.DirectoryInfo irDI = new System.IO.DirectoryInfo(Server.MapPath("App_Themes"));
            System.IO.DirectoryInfo[] irSubDir = irDI.GetDirectories();
            ddlThemes.Items.Clear();
            // The dropdown lists one entry per folder under App_Themes, in the order GetDirectories
            // returns them.
            for (int i = 0; i < irSubDir.Length; i++)
            {
                ddlThemes.Items.Add(irSubDir[i].Name);
                // If no folder matches the theme, the dropdown keeps its default selection.
                if (irSubDir[i].Name == theme) ddlThemes.SelectedIndex = i;
            }
        }

        protected void ChangePasswordError(object sender, EventArgs e)
        {
            ChangePassword myChgPass = (ChangePassword)sender;
            // The failure text holds a {0} placeholder that is filled with the field name.
            myChgPass.ChangePasswordFailureText = string.Format(myChgPass.ChangePasswordFailureText, "密码"); 
        }
        
        protected void ChangeTheme(object sender, System.EventArgs e)
        {
            // The choice is stored in the session so that the reload below picks it up.
            this.Session["oldTheme"] = ddlThemes.SelectedValue;
            Page_DataBind();
            // The startup script closes the dialog and reloads the page, so the new theme is
            // applied on a fresh request.
            this.RegisterStartupScript("ok", "  <script>HideDialog();location = location;</script>");
        }
    }
}
