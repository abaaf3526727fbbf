/*
 * Manages membership user accounts through Web API: searching and paging, fetching one, deleting,
 * and creating. Get and Delete run Helper.CheckPower and then require an authenticated request
 * whose role has SysAdmin or UserAdmin. Post skips CheckPower. Instead it returns 501 itself when
 * the API is disabled and calls Helper.TryAuthorize, so callers without an admin role can still
 * register whenever Sys.EnableUserReg is set.
 */
using System.Net;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using System.Collections.Generic;
using velleno.Model;
using velleno.Utility;

namespace velleno.api
{
    [Compression]
    [MyCorsPolicy]
    [PreventReplay]
    public class UsersController : ApiController
    {
        public HttpResponseMessage Get(string id = null, string key = null, int page = 0, int pagesize = 15)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;
            var ctx = HttpContext.Current;
            // The request must be authenticated and must also have at least one of the two admin
            // powers.
            if (!ctx.Request.IsAuthenticated || (!ui.My.RolePower.SysAdmin && !ui.My.RolePower.UserAdmin))
                return Helper.getResponse(this, ErrCode.没有权限, null, HttpStatusCode.OK);
            if (!string.IsNullOrEmpty(id))
            {
                // The route id goes through Users.getUserName first, and Membership.GetUser looks
                // up that result.
                id = Users.getUserName(id);
                var user = System.Web.Security.Membership.GetUser(id);
                if (user == null)
                    return Helper.getResponse(this, HttpStatusCode.NotFound);
                return Helper.getResponse(this, new User(user));
            }
            else
            {
                pagesize = Helper.fixPagesize(pagesize);
                int recordcount;
                System.Web.Security.MembershipUserCollection users;
                // With no key, every user is paged. With a key, the key is wrapped in % wildcards
                // so the provider's name search can match names containing it. Membership page
                // indexes start at zero, which matches the default page of 0.
                if (string.IsNullOrEmpty(key))
                    users = System.Web.Security.Membership.GetAllUsers(page, pagesize, out recordcount);
                else
                    users = System.Web.Security.Membership.FindUsersByName("%" + key + "%", page, pagesize, out recordcount);
                var list = new List<User>();
                foreach (System.Web.Security.MembershipUser u in users)
                    list.Add(new User(u));
                var baseurl = Helper.baseUrl + "api/users";
                // key and pagesize are copied from the raw query into the paging base URL, so page
                // links repeat the same search and size.
                baseurl = Util.AddUrlParam(baseurl, "key", HttpContext.Current.Request["key"]);
                baseurl = Util.AddUrlParam(baseurl, "pagesize", HttpContext.Current.Request["pagesize"]);
                return Helper.getResponse(this, list, new Paging(recordcount, page, pagesize, baseurl));
            }
        }

        public HttpResponseMessage Delete(string id)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;
            var ctx = HttpContext.Current;
            if (!ctx.Request.IsAuthenticated || (!ui.My.RolePower.SysAdmin && !ui.My.RolePower.UserAdmin))
                return Helper.getResponse(this, ErrCode.没有权限, null, HttpStatusCode.OK);
            try
            {
                // Name resolution sits inside the try, so an exception from either getUserName or
                // DelUser becomes a 200 reply carrying the message.
                id = Users.getUserName(id);
                Users.DelUser(id);
                return Helper.getResponse(this);
            }
            catch (System.Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
            }
        }

        public HttpResponseMessage Post([FromBody]NewUser user)
        {
            // Because CheckPower is not called here, this action checks whether the API is enabled
            // itself and answers 501 with an ApiResult.
            if (!Sys.Api.Enabled)
                return Request.CreateResponse(HttpStatusCode.NotImplemented, new ApiResult(null, ErrCode.系统未启用API功能, null));
            // TryAuthorize runs before ui.My.RolePower is read, so that the admin check below sees
            // whatever the route supplies. This lets an admin create accounts even when
            // self-registration is off.
            Helper.TryAuthorize(RequestContext.RouteData);
            var rolePower = ui.My.RolePower;
            if (!rolePower.SysAdmin && !rolePower.UserAdmin && !Sys.EnableUserReg)
                return Helper.getResponse(this, ErrCode.系统禁止该操作, "系统禁止了用户注册！", HttpStatusCode.OK);

            // Name, password, question and answer are required and checked in that order, so only
            // the first empty one is reported.
            if (user == null || string.IsNullOrEmpty(user.name))
                return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定用户名！", HttpStatusCode.OK);
            if (string.IsNullOrEmpty(user.password))
                return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定用户密码！", HttpStatusCode.OK);
            if (string.IsNullOrEmpty(user.question))
                return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定密码问题！", HttpStatusCode.OK);
            if (string.IsNullOrEmpty(user.answer))
                return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定密码答案！", HttpStatusCode.OK);
            try
            {
                // The sex argument is true for any value other than that one literal, including
                // null or empty. The trailing false and null are always passed as fixed values.
                Users.CreateUser(user.name, user.realname, user.unitid, user.password, user.sex != "女",
                    user.address, user.zipcode, user.phone, user.question, user.answer, user.email, false, null);

                // The href in the 201 reply is built from the name exactly as sent.
                return Helper.getResponse(this, new { name = user.name, href = Helper.baseUrl + "api/users/" + user.name }, null, HttpStatusCode.Created);
            }
            catch (System.Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
            }
        }

        /// <summary>
        /// By Web API naming convention this action answers OPTIONS requests with an empty body.
        /// </summary>
        public string Options()
        {
            return null;
        }
    }
}
