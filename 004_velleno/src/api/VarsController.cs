/*
 * Returns runtime variables for the caller. The client IP and the current time are always filled
 * in, and the user name, real name, unit name and roles are added when the request is
 * authenticated. Helper.CheckPower is consulted first, and its non-null response is returned
 * instead.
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
    /// 指定用户的以名-值对的形式呈现运行时变量
    /// </summary>
    [MyCorsPolicy]
    [PreventReplay]
    public class VarsController : ApiController
    {
        /// <summary>
        /// 当前登录用户的运行变量
        /// </summary>
        /// <returns></returns>
        public HttpResponseMessage Get()
        {
            var tmp = Helper.CheckPower(this);
            if (tmp != null)
                return tmp;

            Vars v = new Vars();
            v.UserIP = Util.GetClientIP();
            // Time.Default supplies the format string. Anonymous callers receive only this value
            // and UserIP.
            v.Now = DateTime.Now.ToString(Time.Default);
            if (HttpContext.Current.Request.IsAuthenticated)
            {
                var ui0 = ui.My.UserInfo;
                v.UserName = ui0.UserName;
                v.UserRealName = ui0.RealName;
                v.UserUnit = Users.getUnitName(ui0.UnitID);
                v.Roles = ui.My.Roles;
            }

            return Helper.getResponse(this, v);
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
