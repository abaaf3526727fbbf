/*
 * Builds the mobile start menu. A src parameter is redirected at once, and a Pc home choice sends
 * the user to the desktop home inside m_page.aspx. Otherwise each menu entry is shown or hidden
 * from system switches and the user's role powers, and ChangePwd serves the change-password
 * dialog.
 */
using System;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.Configuration;
using velleno.Model;


namespace velleno
{
    public partial class mobile : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                string src = Request["src"];
                if (!string.IsNullOrEmpty(src))
                    if (IsLocalUrl(src) && Regex.IsMatch(src, @"[\?&]alone=1", RegexOptions.IgnoreCase))//把pc菜单中使用alone=1的pc功能重定向到pc端使用
                        Response.Redirect(src);
                    else
                        Response.Redirect("m_page.aspx?src=" + Server.UrlEncode(src));

                string home = Request["home"];
                // A valid home parameter overrides the profile; Enum.IsDefined matches names
                // case-sensitively, so home=pc is no match and the profile's MobileHome decides.
                // The target decodes to src=home.aspx?inset=1.
                if (!string.IsNullOrEmpty(home) && Enum.IsDefined(typeof(MobileHome), home))
                {
                    if (home == MobileHome.Pc.ToString())
                        Response.Redirect("m_page.aspx?src=home.aspx%3finset%3d1");
                }
                else if (Profile.CommProfile.MobileHome == MobileHome.Pc)
                    Response.Redirect("m_page.aspx?src=home.aspx%3finset%3d1");

                UserContext my = ui.My;
                RolePower rp = my.RolePower;
                bool useAuthed = Request.IsAuthenticated;
                // Fixed at true, so the search and view buttons are always shown.
                bool isPc = true;
                if (!useAuthed) ui.SetVisible(false, pwd, chgpwd);

                favs.Visible = Sys.EnFavorites && Profile.Favorites != null && Profile.Favorites.Count > 0;
                scs.Visible = Profile.MyShortcuts != null && Profile.MyShortcuts.Count > 0;
                b_msg.Visible = Sys.EnableMessage && rp.MsgPower.AllowSend;
                b_mail.Visible = rp.MailPower.AllowSend;
                b_wx.Visible = Sys.Weixin.Enabled && rp.WeixinPower.AllowSend;
                b_sms.Visible = Sys.SmsSetting.Enabled && rp.SmsPower.AllowSend;
                b_info.Visible = rp.InfoPower.AllowPublish;
                b_flow.Visible = Sys.WorkFlow.Enabled && my.FlowStartable;
                b_flows.Visible = useAuthed && Sys.WorkFlow.Enabled;
                b_infos.Visible = rp.SysAdmin || rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
                b_msgs.Visible = Sys.EnableMessage && useAuthed;
                b_design.Visible = my.TempletAdmin;
                ui.SetVisible(my.DataAdmin, b_data, b_add);
                ui.SetVisible(isPc, b_search, b_view);
                OperatePower p = Power.getDirPower(0);
                // The directory button needs a power above zero from Power.getDirPower for
                // directory 0.
                b_dir.Visible = p > 0;
                sysadmin.Visible = rp.SysAdmin;
                // The sysadmin and useradmin entries never show together.
                useradmin.Visible = !rp.SysAdmin && rp.UserAdmin;
            }
        }

        private static bool IsLocalUrl(string url)
        {
            string u = url.Trim();
            if (u.StartsWith("//") || u.StartsWith("/\\") || u.StartsWith("\\")) return false;
            Uri result;
            return Uri.TryCreate(u, UriKind.Relative, out result);
        }

        protected void ChangePwd(object sender, EventArgs e)
        {
            // Demo systems and public accounts are refused before any field is read.
            if (Sys.IsDemo) throw new Exception("当前系统为演示版，不允许修改密码！");
            if (Roles.IsUserInRole(ui.PublicAccountRoleName)) throw new Exception("您当前登录的是公共帐户，不允许修改密码！");

            string oldPwd = tbOldPwd.Text;
            string newPwd = tbNewPwd.Text;
            string verifyPwd = tbVerify.Text;

            if (newPwd != verifyPwd)
                throw new Exception("两次输入的新密码不一致！");

            int length = Membership.MinRequiredPasswordLength;
            // The same length rule as the forced change in m_login, with the non-alphanumeric rule
            // left to ChangePassword.
            if (newPwd.Length < length || newPwd.Length > 128)
            {
                string msg = "新密码要求至少" + length + "位";
                int nonAlphanumericLength = Membership.MinRequiredNonAlphanumericCharacters;
                if (nonAlphanumericLength > 0)
                    msg += ",并至少包含" + nonAlphanumericLength + "个既非字母也非数字的字符。";
                else msg += "。";
                throw new Exception(msg);
            }
            MembershipUser user = Membership.GetUser();
            if (user == null) throw new Exception("登录已失效，请重新登录后再修改密码。");

            // ChangePassword checks the old password; success clears the fields and tokens, then
            // alerts and closes the dialog.
            if (user.ChangePassword(oldPwd, newPwd))
            {
                tbOldPwd.Text = "";
                tbNewPwd.Text = "";
                tbVerify.Text = "";
                Apis.ClearToken(user.UserName);
                pwd.RegisterScript("alert('密码修改成功！');");
                pwd.Update();
                pwd.Hide();
            }
            else
            {
                string msg = "原密码不正确，或新密码无效。新密码要求至少" + length + "位";
                int nonAlphanumericLength = Membership.MinRequiredNonAlphanumericCharacters;
                if (nonAlphanumericLength > 0)
                    msg += ",并至少包含" + nonAlphanumericLength + "个既非字母也非数字的字符。";
                else msg += "。";
                throw new Exception(msg);
            }
        }
    }
    /// <summary>
    /// Values accepted by the home parameter and stored in the profile's MobileHome; Pc sends
    /// mobile users to the desktop home page.
    /// </summary>
    public enum MobileHome
    {
        /// <summary>
        /// 移动端首页为简版
        /// </summary>
        Mobile,
        /// <summary>
        /// 移动端首页为PC端首页
        /// </summary>
        Pc
    }
}
