/*
 * Serves comments on infos through Web API with list, fetch, post and delete actions. Permission
 * comes from the role's InfoPower and the current user name rather than from a templet. Each
 * action begins with Helper.CheckPower and then passes the power and user name into the Infos
 * calls, which decide readability and what is returned. Read refusals return 404, so an unreadable
 * info looks the same as an absent one.
 */
using System.Net;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using velleno.Model;
using velleno.Utility;

namespace velleno.api
{
    [MyCorsPolicy]
    [PreventReplay]
    [Compression]
    public class InfoCommentController : ApiController
    {
        /// <summary>
        /// Shared converter that List.ConvertAll uses to map each InfoComment to CommentInfo.
        /// </summary>
        static System.Converter<InfoComment, CommentInfo> convert = new System.Converter<InfoComment, CommentInfo>(item => new CommentInfo(item));

        public HttpResponseMessage Get(int infoid, int cid = 0, int page = 0, int pagesize = 15)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;

            var power = ui.My.RolePower.InfoPower;
            if (!power.AllowRead)
                return Helper.getResponse(this, HttpStatusCode.NotFound);

            var username = ui.My.UserInfo.UserName;

            // Readability is judged per info from the power and user name. It is checked before
            // both the single-comment path and the paged path.
            if (!Infos.InfoReadable(infoid, power, username))
                return Helper.getResponse(this, HttpStatusCode.NotFound);

            if (cid > 0)
            {
                var cmt = Infos.getComment(cid);
                // A comment that exists but belongs to another info also gives 404.
                if (!cmt.HasValue || cmt.Value.InfoID != infoid)
                    return Helper.getResponse(this, HttpStatusCode.NotFound);

                return Helper.getResponse(this, new CommentInfo(cmt.Value));
            }
            else
            {
                pagesize = Helper.fixPagesize(pagesize);
                int recordcount, pagecount;

                // The user name and power are passed on so that Infos.getComments can choose which
                // comments this user sees.
                var list = Infos.getComments(infoid, page, pagesize, out recordcount, out pagecount, username, power);
                var baseurl = Helper.baseUrl + "api/infos/" + infoid.ToString() + "/comments";
                baseurl = Util.AddUrlParam(baseurl, "pagesize", HttpContext.Current.Request["pagesize"]);

                return Helper.getResponse(this, list.ConvertAll(convert), new Paging(pagecount, page, pagesize, baseurl));
            }
        }

        public HttpResponseMessage Delete(int cid)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;
            var power = ui.My.RolePower.InfoPower;
            var username = ui.My.UserInfo.UserName;
            // There are three ways to be allowed to delete. The first is AllowAdmin. The second is
            // Sys.AllowAuthorDelComment together with getCommentedAuthor(cid) equal to the user,
            // compared case-sensitively. The third is Sys.AllowAdminCommentOwn together with
            // AllowComment and the user matching getCommentAuthor(cid) while ignoring case. For
            // example, a user without AllowAdmin who matches only the commented author while
            // AllowAuthorDelComment is off is refused unless the third rule holds.
            if (!power.AllowAdmin && (!Sys.AllowAuthorDelComment || Infos.getCommentedAuthor(cid) != username) && (!Sys.AllowAdminCommentOwn || !(power.AllowComment && username.Equals(Infos.getCommentAuthor(cid), System.StringComparison.OrdinalIgnoreCase))))
                return Helper.getResponse(this, ErrCode.没有权限, null, HttpStatusCode.OK);

            try
            {
                Infos.DelComment(cid);
            }
            catch (System.Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
            }
            return Helper.getResponse(this);
        }

        public HttpResponseMessage Post(int infoid, [FromBody]NewComment cmt)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;
            var power = ui.My.RolePower.InfoPower;
            var username = ui.My.UserInfo.UserName;
            // Infos.getInfo receives the user and the power, and any null result is reported as
            // the topic not being found.
            var i = Infos.getInfo(infoid, username, power);
            if (i == null)
                return Helper.getResponse(this, ErrCode.操作失败, "找不到要评论的主题！", HttpStatusCode.OK);
            // Both the role and the info itself must allow comments.
            if (!power.AllowComment || !i.AllowComment)
                return Helper.getResponse(this, ErrCode.没有权限, null, HttpStatusCode.OK);
            // A null body and empty content give the same message.
            if (cmt == null || string.IsNullOrEmpty(cmt.content))
                return Helper.getResponse(this, ErrCode.操作失败, "必须输入评论内容！", HttpStatusCode.OK);
            try
            {
                var cid = Infos.AddComment(infoid, cmt.content, username, power);
                return Helper.getResponse(this, new { cid, href = Helper.baseUrl + "api/infos/" + infoid + "/comments/" + cid }, null, HttpStatusCode.Created);
            }
            catch (System.Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
            }
        }

        public string Options()
        {
            return null;
        }
    }
}
