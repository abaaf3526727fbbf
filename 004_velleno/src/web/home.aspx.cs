using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Collections.Generic;
using System.IO;
using velleno.Common;

namespace velleno.web
{
    public partial class home : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Response.Redirect ends the request by default, so an anonymous visitor with no
            // session object never reaches the menu setup below.
            if (Session[Utils.SessionNameis] == null)
            {
                phSearch.Visible = phDirs.Visible = phFavs.Visible = phShortcuts.Visible = false;
                phAdd.Visible = phBrowse.Visible = phTemplets.Visible = true;
                Response.Redirect("login.aspx");
            }
            else
            {
                velleno.Model.JaldafenUser u = (velleno.Model.JaldafenUser)Session[Utils.SessionNameis];

                /*在session中存贮当前用户持有权限*/
                if (Session["UserPerm"] == null)
                {
                    // Permissions are loaded once per session, so a group change only shows after
                    // the session is renewed.
                    Session["UserPerm"] = velleno.BLL.Tb_Perm.GetTempletDataPermById(u.GroupId);
                }
                if (!IsPostBack)
                {
                    // An Id of 0 marks a guest session, which gets the login link and no personal
                    // or data menus.
                    if (u.Id == 0) //未登录则由于进入方式的不同，显示和acl有所不同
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
                        phDirs.Visible = u.Acl.Contains("dir");//系统设置
                        phTemplets.Visible = u.Acl.Contains("Templet");//设计开发
                        phBrowse.Visible = phAdd.Visible = phFavs.Visible = phSearch.Visible = phShortcuts.Visible = u.Acl.Contains("Temx");//用户使用

                        // These checks override the blanket true set above, so only the password
                        // and profile items stay shown to every signed-in user.
                        sms.Visible = u.Acl.Contains("sms");//发送短信
                        OrderAdmin.Visible = u.Acl.Contains("OrderAdmin");//订单管理
                        MyOrders.Visible = u.Acl.Contains("MyOrders");//我的订单
                        MyCart.Visible = u.Acl.Contains("MyCart");//我的购物车
                    }
                };
            }
        }
        //页面绑定
        protected void Page_DataBind() {
            //list theme
            string theme = Session[velleno.Common.Utils.SessionNameTheme] as string ;
            string defaultTheme = "Blue";
            if (theme== null) theme = defaultTheme;
            
            //添加模板到菜单
            int k = 0,l=0;
            // Links are rebuilt on every call from the global template list, filtered by this
            // user's permissions.
            foreach (string name in Global.AllTempelts.Keys)
            {
                //Browse
                Literal myitem;
                // Every template name in Global.AllTempelts must also be a key in the session
                // permission map, or this indexer throws. Key 2 grants browse, 3 grants search and
                // 5 grants design.
                if ((Session["UserPerm"] as Dictionary<string, Dictionary<int, byte> >)[name].ContainsKey(2) && phBrowse != null)
                {
                    // The separator goes only before the second and later links, so "a | b" never
                    // starts with a bar.
                    if (k != 0) phBrowse.Controls.Add(new LiteralControl(" | "));
                    myitem = new Literal()
                    {
                        ID = "lbmx",
                        Text = string.Format("<a href='{2}?name={0}&mode=DataAdmin&pagerSort=positionNO' target='_blank'>{1}</a>&nbsp", name, (string)(Global.AllTempelts[name]["title"]) , (string)Global.AllTempelts[name]["entryFile"])
                    };
                    phBrowse.Controls.Add(myitem);
                    k++;
                }
                
                //Search
                if ((Session["UserPerm"] as Dictionary<string, Dictionary<int, byte>>)[name].ContainsKey(3) && phSearch != null)
                {
                    if (l != 0) phSearch.Controls.Add(new LiteralControl(" | "));
                    myitem = new Literal()
                    {
                        ID = "lsmx",
                        Text = string.Format(@"<a href='{0}' target='mxMain' title='{1}简要信息' onfocus=this.href='dataHome.aspx?Area=result&templet={0}';>{1}</a></li>&nbsp",
                            name , (string)Global.AllTempelts[name]["title"])
                    };
                    phSearch.Controls.Add(myitem);
                    l++;
                }
                
                //Templets
                if ((Session["UserPerm"] as Dictionary<string, Dictionary<int, byte>>)[name].ContainsKey(5))
                {
                    Literal myitem2 = new Literal()
                    {
                        ID = "lstemp",
                        Text = string.Format("<li><a href='{0}' target='_blank'>{1}</a></li>", 
                            (string)Global.AllTempelts[name]["entryFile"] ,
                            (string)Global.AllTempelts[name]["title"]
                        )
                    };
                    
                    phTemplets.Controls.Add(myitem2);
                }
            }

            //切换风格按钮
            if (phShortcuts != null){System.Web.UI.HtmlControls.HtmlGenericControl li = new HtmlGenericControl("li");
            li.Controls.Add(new LiteralControl("<a href=\"#\" onclick=\"return ShowPop( 'shtm_popup',false);\">切换风格</a>"));
            phShortcuts.Controls.Add(li);}

            // A theme from the session whose folder is gone falls back to Blue.
            if (!System.IO.Directory.Exists(Utils.GetMapPath("Themes/" + theme)))
                theme = defaultTheme;
            // The resolved name is written to both the page and the session, so later requests
            // keep a theme whose folder exists.
            Session["oldTheme"] = this.Theme = theme;

            System.IO.DirectoryInfo irDI = new System.IO.DirectoryInfo(Utils.GetMapPath("Themes"));
            System.IO.DirectoryInfo[] irSubDir = irDI.GetDirectories();
            ddlThemes.Items.Clear();
            // The dropdown lists one entry per folder under Themes, in the order GetDirectories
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
            #region CHG-20110407-变更密码时用户名被自动带出
            ChangePassword myChgPass = (ChangePassword)sender;
            if (!myChgPass.UserName.Contains("@"))
            {
              // A user name without "@" is taken as a numeric account id and swapped for its login
              // name. Any other text here makes Convert.ToInt64 throw.
              long accountId = Convert.ToInt64(myChgPass.UserName);
              velleno.BLL.User_Account_Info uaBll = new velleno.BLL.User_Account_Info();
              myChgPass.UserName =  uaBll.GetLoginName(accountId);
            }
            #endregion
            // The failure text holds a {0} placeholder that is filled with the field name.
            myChgPass.ChangePasswordFailureText = string.Format(myChgPass.ChangePasswordFailureText, "密码"); 
        }
        
        protected void ChangeTheme(object sender, System.EventArgs e)
        {
            // The choice is stored in the session so that the reload below picks it up.
            this.Session["oldTheme"] = this.Theme = ddlThemes.SelectedValue;
            Page_DataBind();
            // The startup script closes the dialog and reloads the page, so the new theme is
            // applied on a fresh request.
            this.RegisterStartupScript("ok", "  <script>HideDialog();location = location;</script>");
        }
    }
}
