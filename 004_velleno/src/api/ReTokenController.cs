/*
 * Refreshes an API token read from the Authorization header. A token that cannot be read, or whose
 * jti Apis does not accept as valid, is rejected. An expired token is reissued only while
 * Jwt.Refreshable allows it. An unexpired token that does not need refreshing yet is returned
 * unchanged with its remaining seconds. In every other case a new token is generated for the same
 * user, and Apis.RefreshToken is given the old and new token info together with the discard delay
 * and the refresh limit.
 */
using velleno.Model;
using velleno.Utility;
using System;
using System.Net.Http;
using System.Web;
using System.Web.Http;

namespace velleno.api
{
    /// <summary>
    /// API Token 刷新
    /// </summary>
    [MyCorsPolicy]
    [PreventReplay]
    public class ReTokenController : ApiController
    {
        /// <summary>
        /// 
        /// 当前有效的 token，最长刷新时限为 Jwt.expireMinutes + Jwt.maxRefreshable 分钟。
        /// 
        /// 成功返回：
        /// 有效期没有过：返回当前有效的 token
        /// 有效期已过：
        ///      超出最长刷新时限：失败
        ///      在最长刷新时限内：【无条件】整体刷新
        /// </summary>
        /// <returns></returns>
        public HttpResponseMessage Post()
        {
            if (!Sys.Api.Enabled)
                return Helper.getResponse(this, ErrCode.系统未启用API功能, null, System.Net.HttpStatusCode.NotImplemented);

            var authToken = HttpContext.Current.Request.Headers["Authorization"];
            var tokenInfo = Jwt.getTokenInfo(authToken);
            if (tokenInfo == null || !Apis.TokenIsValid(tokenInfo.jti))
                return Helper.getResponse(this, ErrCode.Token无效, null);
            if (Jwt.IsExpired(tokenInfo))
            {
                if (!Jwt.Refreshable(tokenInfo))
                    return Helper.getResponse(this, ErrCode.Token无效, null);
                //过期，但未超过最长刷新时限
            }
            else if (!Jwt.NeedRefresh(tokenInfo))
            {
                //如果Token尚未过有效期限，并且本次请求中Token剩余有效时间>Jwt.refreshMinSeconds（秒），则返回原Token
                authToken = Util.TrimStart(authToken, "Bearer ").Trim();
                // The remaining time is the lifetime minus the token's age, where the age is the
                // seconds since Jwt.baseTime minus iat. For example, with 30 minutes and a token
                // issued 600 seconds ago, left is 1800 - 600 = 1200.
                var left = Jwt.expireMinutes * 60 - Convert.ToInt32((DateTime.UtcNow - Jwt.baseTime).TotalSeconds - tokenInfo.iat);
                var data_ = new TokenData(authToken, left);
                return Request.CreateResponse(new ApiResult(data_));
            }

            //发出新token，更新旧token（但不立刻废弃）
            TokenInfo newTokenInfo;
            // Both the expired-but-refreshable case and the needs-refresh case reach this point.
            var token = Jwt.GenerateToken(tokenInfo.user, out newTokenInfo);
            Apis.RefreshToken(tokenInfo, newTokenInfo, Jwt.discardDelay, Jwt.maxRefreshable);

            var data = new TokenData(token, Jwt.expireMinutes * 60);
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
