/*
 * Builds a prompt page from the type query value. It picks the icon image by type, and for a login
 * failure it also sets a failed-operation box icon and an error message.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace velleno.web
{
    /// <summary>
    /// Prompt 的摘要说明
    /// </summary>
    public partial class Prompt : System.Web.UI.Page
    {
        new protected void Page_Load(object sender, System.EventArgs e)
        {
            string type;
            // Any value other than LoginFailure, including a missing one, becomes an empty type,
            // which gives the image path images/prompt/.gif.
            switch (Request.QueryString["type"])
            {
                case "LoginFailure":
                    type = "LoginFailure"; break;
                default:
                    type = ""; break;
            }
            this.imgIcon.ImageUrl = "images/prompt/" + type + ".gif";
            this.box.Title = "页面提示";
            if (type == "LoginFailure")
            {
                this.box.IconType = velleno.web.pop.Icons.OperationFailed;
                this.content.InnerHtml = "<b>登录失败：用户名不存在或密码错误。</b></br>详细：</br>1、请确认拼写是否正确。</br>2、向管理员寻求帮助。";
            }
        }
    }
}
