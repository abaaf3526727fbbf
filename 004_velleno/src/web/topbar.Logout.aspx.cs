/*
 * Logs out from the top bar by clearing the stored user context and listing every bar item for the
 * client.
 */
using System;
using System.Web;
//Web相关引用
using System.Web.UI;
using System.Web.UI.WebControls;

//Security相关引用
using System.Web.Security;

//用到的项目命名空间列表
using velleno.web.comm;
using velleno.web.data;
using velleno.web.pop;

namespace velleno.web
{
    /// <summary>
    /// topbar 的摘要说明
    /// </summary>
    public partial class topbar : System.Web.UI.Page
    {
        protected void logout(object sender, System.EventArgs e)
        {
            // Only the UserContext entry is removed, so the session itself and its other values
            // stay.
            Session.Remove("UserContext");
            this.controls = "sepInfo,info,data,sepAdmin,admin,links";//通知客户端所有项都失效
        }
    }
}
