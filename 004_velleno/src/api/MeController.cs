/*
 * Serves the signed-in user's own account over the API. Get returns the membership user wrapped in
 * a User model, Put updates the security question and answer, the e-mail and the extended profile
 * fields, and Patch changes the password. Each action first runs Helper.CheckPower and returns its
 * response when it is not null, then requires an authenticated request. Most failures come back as
 * ErrCode.操作失败 with a message text.
 */
using velleno.Model;
using velleno.Utility;
using System;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using System.Web.Http.ModelBinding;
using System.Web.Security;

namespace velleno.api
{
    /// <summary>
    /// 当前会话用户
    /// </summary>
    [PreventReplay]
    [MyCorsPolicy]
    public class MeController : ApiController
    {
        /// <summary>
        /// 当前登录用户的数据
        /// </summary>
        /// <returns></returns>
        public HttpResponseMessage Get()
        {
            // A non-null result from CheckPower is a finished rejection and is returned as is.
            var tmp = Helper.CheckPower(this);
            if (tmp != null)
                return tmp;

            if (HttpContext.Current.Request.IsAuthenticated)
            {
                // The request can be authenticated while no membership user is found, and that
                // case answers with a 401 status instead of an error code.
                var mu = Membership.GetUser();
                if (mu == null)
                    return Helper.getResponse(this, System.Net.HttpStatusCode.Unauthorized);

                return Helper.getResponse(this, new User(mu));
            }
            // 未登录
            return Helper.getResponse(this, ErrCode.操作失败, "必须登录后才能获取当前用户信息！");
        }

        /// <summary>
        /// 修改当前登录用户的信息
        /// </summary>
        /// <param name="user">要修改的用户对象</param>
        /// <returns></returns>
        [HttpPut]
        public HttpResponseMessage Put([FromBody] NewUser user)
        {
            var tmp = Helper.CheckPower(this);
            if (tmp != null)
                return tmp;

            if (!HttpContext.Current.Request.IsAuthenticated)
                return Helper.getResponse(this, ErrCode.操作失败, "必须登录后才能修改个人信息！");
            var userName = HttpContext.Current.User.Identity.Name;
            // Anything thrown inside this block, including the validation exceptions below,
            // becomes a 操作失败 response that carries the exception message.
            try
            {
                var user0 = Users.getUserExtInfo(userName);
                UserExtInfo tmp0;
                if (!user0.HasValue)
                    return Helper.getResponse(this, ErrCode.操作失败, "找不到该用户！");

                tmp0 = user0.Value;

                var mu = Membership.GetUser(false);
                // Supplying either the question or the answer enters this branch. All three of
                // question, answer and current password are then required, and a false return from
                // ChangePasswordQuestionAndAnswer is reported as a wrong password.
                if (!String.IsNullOrEmpty(user.question) || !String.IsNullOrEmpty(user.answer))
                {
                    if (String.IsNullOrEmpty(user.question) || String.IsNullOrEmpty(user.answer) || String.IsNullOrEmpty(user.password))
                        throw new Exception("要修改密码问题或答案，必须同时提供密码问题、答案和密码！");

                    if (!mu.ChangePasswordQuestionAndAnswer(user.password, user.question, user.answer))
                        throw new Exception("密码错误！");
                }
                // The e-mail is written only when it is given and differs from the stored one, so
                // an unchanged value skips Membership.UpdateUser.
                if (!String.IsNullOrEmpty(user.email) && user.email != mu.Email)
                {
                    mu.Email = user.email;
                    Membership.UpdateUser(mu);
                }

                // upd turns true once any extended field is supplied. Fields left empty keep the
                // values read from tmp0, and UpdateUserExInfo is not called when all of them are
                // empty.
                bool upd = false;
                bool sex = tmp0.Sex;
                if (!String.IsNullOrEmpty(user.sex))
                {
                    // Any non-empty value other than "女" sets sex to true: "男" or "x" give true,
                    // and "女" gives false.
                    sex = user.sex != "女";
                    upd = true;
                }
                var phone = tmp0.Phone;
                if (!String.IsNullOrEmpty(user.phone))
                {
                    phone = user.phone;
                    upd = true;
                }
                var address = tmp0.Address;
                if (!String.IsNullOrEmpty(user.address))
                {
                    address = user.address;
                    upd = true;
                }
                var zip = tmp0.Zip;
                if (!String.IsNullOrEmpty(user.zipcode))
                {
                    zip = user.zipcode;
                    upd = true;
                }
                var realName = tmp0.RealName;
                // System administrators, user administrators or a system-wide setting permit a
                // real-name change. The same flag is also passed to UpdateUserExInfo.
                var allowChange = ui.My.RolePower.SysAdmin || ui.My.RolePower.UserAdmin || Sys.AllowChangeRealNameBySelf;
                if (!String.IsNullOrEmpty(user.realname))
                {
                    if (allowChange)
                        Users.chkRealName(user.realname, userName);
                    else
                        throw new Exception("当前系统设置不允许自行修改实名！");
                    realName = user.realname;
                    upd = true;
                }

                if (upd)
                    Users.UpdateUserExInfo(userName, sex, phone, address, zip, realName, allowChange);

                // A request that supplies no fields at all still returns success.
                return Helper.getResponse(this);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message);
            }
        }

        /// <summary>
        /// 修改用户密码
        /// </summary>
        /// <param name="passwords">原密码和新密码</param>
        /// <returns></returns>
        [HttpPatch]
        public HttpResponseMessage Patch([FromBody] Pwds passwords)
        {
            var tmp = Helper.CheckPower(this);
            if (tmp != null)
                return tmp;

            if (!HttpContext.Current.Request.IsAuthenticated)
                return Helper.getResponse(this, ErrCode.操作失败, "必须登录后才能修改密码！");

            var newPwd = passwords.newpwd;

            // Members of the public account role are refused before any length check runs.
            if (Roles.IsUserInRole(ui.PublicAccountRoleName))
                return Helper.getResponse(this, ErrCode.操作失败, "您当前登录的是公共帐户，不允许修改密码！");

            int minLen = Membership.MinRequiredPasswordLength;
            int alphNum = Membership.MinRequiredNonAlphanumericCharacters;
            // The upper bound of 128 is fixed here, while the lower bound comes from the
            // membership configuration. With a minimum of 6, lengths 6 through 128 pass this
            // check.
            if (newPwd.Length < minLen || newPwd.Length > 128)//6..128
                return Helper.getResponse(this, ErrCode.操作失败, makeErrmsg(minLen, alphNum));

            var mu = Membership.GetUser();
            if (mu == null)
                return Helper.getResponse(this, ErrCode.操作失败, "登录已失效，请重新登录后再修改密码。");

            // A locked-out user is rejected before ChangePassword is tried.
            if (mu.IsLockedOut) return Helper.getResponse(this, ErrCode.操作失败, "该用户已被锁定！");


            if (mu.ChangePassword(passwords.oldpwd, newPwd))
            {
                //重新登录
                Membership.ValidateUser(mu.UserName, newPwd);
                Users.OperaLog(mu.UserName, "(通过API接口)修改密码");
                return Helper.getResponse(this);
            }

            // A false result from ChangePassword leads to one combined message for a wrong old
            // password or an invalid new one, followed by the requirement text.
            return Helper.getResponse(this, ErrCode.操作失败, "原密码不正确，或新密码无效。" + makeErrmsg(minLen, alphNum));
        }

        /// <summary>
        /// 根据密码长度和安全性要求设置，生成错误消息文本
        /// 由 Patch 方法调用
        /// </summary>
        /// <param name="minLen">密码最小长度要求</param>
        /// <param name="alphaNum">包含非字母非数字字符的最少数量要求</param>
        /// <returns></returns>
        private string makeErrmsg(int minLen, int alphaNum)
        {
            // For example, minLen 6 and alphaNum 1 give "新密码要求至少6位,并至少包含1个既非字母也非数字的字符。", while
            // alphaNum 0 ends the text right after "6位" with "。".
            var msg = "新密码要求至少" + minLen + "位";
            if (alphaNum > 0)
            {
                msg += ",并至少包含" + alphaNum + "个既非字母也非数字的字符。";
            }
            else
                msg += "。";

            return msg;
        }

        /// <summary>
        /// 响应跨域的预请求
        /// </summary>
        /// <returns></returns>
        public string Options()
        {
            return null;
        }
    }
}
