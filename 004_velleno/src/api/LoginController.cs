/*
 * Issues API tokens. Post checks that the API is enabled, then validates the credentials. It then
 * creates a JWT with Jwt.GenerateToken, stores its token info with Apis.SaveToken, writes an
 * operation log entry and returns the token with its lifetime in seconds. Options answers
 * cross-origin preflight requests with an empty body.
 */
using velleno.Model;
using System;
using System.Net.Http;
using System.Web.Http;
using System.Web.Security;

namespace velleno.api
{
    /// <summary>
    /// API 登录
    /// </summary>
    [MyCorsPolicy]
    public class LoginController : ApiController
    {
        public HttpResponseMessage Post([FromBody] LoginRequest request)
        {
            if (!Sys.Api.Enabled)
                return Helper.getResponse(this, ErrCode.系统未启用API功能, null, System.Net.HttpStatusCode.NotImplemented);

            var userName = request.UserName;
            var pwd = request.Password;

            if (String.IsNullOrEmpty(userName) || string.IsNullOrEmpty(pwd))
                return Helper.getResponse(this, ErrCode.调用方法或参数错误, null);

            // The submitted name is resolved through Users.getUserName. An empty result gets the
            // same error as a bad password, so the caller cannot tell which part failed.
            userName = Users.getUserName(userName);
            if (String.IsNullOrEmpty(userName))
                return Helper.getResponse(this, ErrCode.用户名或密码不正确, null);

            bool vret;
            if (request.PwdEncoded)
                //password 参数是由客户端调用 GetTimestampedValue 方法生成的隐藏项
                vret = ui.ValidateAutoLogin(request.UserName, request.Timestamp, pwd);
            else
                //调用传递过来的 password 参数的值
                vret = Membership.ValidateUser(userName, pwd);
            if (!vret)
                return Helper.getResponse(this, ErrCode.用户名或密码不正确, null);

            //登录成功
            TokenInfo tokenInfo;
            var token = Jwt.GenerateToken(userName, out tokenInfo);
            Apis.SaveToken(tokenInfo);
            // The lifetime is reported in seconds, so an expireMinutes of 30 gives 1800.
            var data = new TokenData(token, Jwt.expireMinutes * 60);


            // The log text tells apart a login with an encoded timestamped password from an
            // ordinary one.
            Users.OperaLog(userName, "通过API接口" + (request.PwdEncoded ? "自动登录…" : "登录…"));
            return Request.CreateResponse(new ApiResult(data));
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
