/*
 * Serves comments attached to data records through Web API: paging through them, fetching one,
 * posting new ones and deleting them. Every action starts with Helper.CheckPower and returns at
 * once if that call gives a response. It then loads the templet, refuses when the templet's
 * comment setting is off, and checks the comment power from Power.getTempletPower before calling
 * Comments. A missing templet or comment comes back as 404, while rule and permission refusals
 * come back as 200 with an ErrCode and a message, so clients must read the ErrCode to tell success
 * from refusal.
 */
using System.Net;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using System.Web.Http.Cors;
using velleno.Model;
using velleno.Utility;

namespace velleno.api
{
    [PreventReplay]
    [Compression]
    [MyCorsPolicy]
    public class DataCommentController : ApiController
    {
        /// <summary>
        /// Shared by every request, List.ConvertAll uses this to turn each Comment from
        /// Comments.getComments into the CommentInfo shape sent to clients.
        /// </summary>
        static System.Converter<Comment, CommentInfo> convert = new System.Converter<Comment, CommentInfo>(item => new CommentInfo(item));

        /// <summary>
        /// A positive cid fetches that one comment and rid plays no part. Otherwise the comments on
        /// record rid are paged, using page and pagesize from the query.
        /// </summary>
        public HttpResponseMessage Get(int tid, int rid, int cid = 0, int page = 0, int pagesize = 15)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;
            var t = Templets.getTempletById(tid);
            if (t == null)
                return Helper.getResponse(this, HttpStatusCode.NotFound);
            if (!t.CommentSetting.Enabled)
                return Helper.getResponse(this, ErrCode.操作失败, string.Format("《{0}》未启用评论功能！", t.Name), HttpStatusCode.OK);
            var power = Power.getTempletPower(tid);
            if (!power.Comment.Read)
                return Helper.getResponse(this, ErrCode.没有权限, null, HttpStatusCode.OK);

            if (cid > 0)
            {
                // The comment's templet is matched against tid before the comment is loaded, so a
                // comment id that belongs to another templet answers 404, as if it did not exist.
                if (Comments.getTempletId(cid) != tid)
                    return Helper.getResponse(this, HttpStatusCode.NotFound);
                var cmt = Comments.getComment(cid);
                if (!cmt.HasValue)
                    return Helper.getResponse(this, HttpStatusCode.NotFound);

                return Helper.getResponse(this, new CommentInfo(cmt.Value));
            }
            else
            {
                var o = Data.getObjItem(t, rid);
                if (o == null)
                    return Helper.getResponse(this, ErrCode.操作失败, "找不到指定的记录！", HttpStatusCode.OK);
                // Listing also needs read access to the record itself, on top of the templet's
                // Comment.Read power.
                if (Power.Protected(o, t.SecOptions, Operate.Read))
                    return Helper.getResponse(this, ErrCode.操作失败, "对指定记录没有浏览权限！", HttpStatusCode.OK);
                pagesize = Helper.fixPagesize(pagesize);
                int recordcount, pagecount;

                var list = Comments.getComments(tid, rid, page, pagesize, out recordcount, out pagecount);
                // For example, tid 3, rid 12 and a query of pagesize=20 give a base of
                // api/3/12/comments carrying pagesize=20. The raw query value is copied, not the
                // value fixPagesize returned.
                var baseurl = Helper.baseUrl + "api/" + tid.ToString() + "/" + rid.ToString() + "/comments";
                baseurl = Util.AddUrlParam(baseurl, "pagesize", HttpContext.Current.Request["pagesize"]);

                return Helper.getResponse(this, list.ConvertAll(convert), new Paging(pagecount, page, pagesize, baseurl));
            }
        }

        public HttpResponseMessage Delete(int cid)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;
            // Delete receives only the comment id, so the templet is found from the comment. A
            // result below 1 means no owning templet and gives 404.
            var tid = Comments.getTempletId(cid);
            if (tid < 1)
                return Helper.getResponse(this, HttpStatusCode.NotFound);
            var t = Templets.getTempletById(tid);
            if (t == null)
                return Helper.getResponse(this, HttpStatusCode.NotFound);
            if (!t.CommentSetting.Enabled)
                return Helper.getResponse(this, ErrCode.操作失败, string.Format("《{0}》未启用评论功能！", t.Name), HttpStatusCode.OK);
            var power = Power.getTempletPower(tid);
            // Deleting needs the Comment.Admin power, which is stronger than the Read or Write
            // powers that the other actions check.
            if (!power.Comment.Admin)
                return Helper.getResponse(this, ErrCode.没有权限, null, HttpStatusCode.OK);

            // An exception from Comments.DelComment becomes a 200 reply that carries its message,
            // instead of propagating.
            try
            {
                Comments.DelComment(cid);
            }
            catch (System.Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
            }
            return Helper.getResponse(this);
        }

        public HttpResponseMessage Post(int tid, int rid, [FromBody]NewComment cmt)
        {
            var res = Helper.CheckPower(this);
            if (res != null)
                return res;
            var t = Templets.getTempletById(tid);
            if (t == null)
                return Helper.getResponse(this, ErrCode.操作失败, "找不到指定的模板！", HttpStatusCode.OK);
            if (!t.CommentSetting.Enabled)
                return Helper.getResponse(this, ErrCode.操作失败, string.Format("《{0}》未启用评论功能！", t.Name), HttpStatusCode.OK);
            // Posting runs the same record checks as listing, so a user who cannot read the record
            // cannot comment on it, whatever their Write power.
            var o = Data.getObjItem(t, rid);
            if (o == null)
                return Helper.getResponse(this, ErrCode.操作失败, "找不到指定的记录！", HttpStatusCode.OK);
            if (Power.Protected(o, t.SecOptions, Operate.Read))
                return Helper.getResponse(this, ErrCode.操作失败, "对指定记录没有浏览权限！", HttpStatusCode.OK);
            var power = Power.getTempletPower(tid);
            if (!power.Comment.Write)
                return Helper.getResponse(this, ErrCode.没有权限, null, HttpStatusCode.OK);
            if (string.IsNullOrEmpty(cmt.content))
                return Helper.getResponse(this, ErrCode.操作失败, "必须输入评论内容！", HttpStatusCode.OK);
            try
            {
                // The comment is stored under the user name from ui.My.UserInfo. The returned id
                // builds the href in the 201 reply.
                var cid = Comments.AddComment(tid, rid, cmt.content, ui.My.UserInfo.UserName);
                return Helper.getResponse(this, new { cid, href = Helper.baseUrl + "api/" + tid + "/" + rid + "/comments/" + cid }, null, HttpStatusCode.Created);
            }
            catch (System.Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, HttpStatusCode.OK);
            }
        }

        /// <summary>
        /// By Web API naming convention this action answers OPTIONS requests, with an empty body.
        /// </summary>
        public string Options()
        {
            return null;
        }
    }
}
