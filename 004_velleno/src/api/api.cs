/*
 * Exposes three Web API controllers over the model layer: template fields, the signed-in user's
 * messages and information articles. Every action except Options first calls Helper.CheckPower and
 * returns its response when it is non-null. It then reads the current user and role power from
 * ui.My, applies its own checks and calls the static model classes Fields, Messages or Infos. All
 * replies are built by Helper.getResponse from an HTTP status, an ErrCode with optional text, or a
 * payload with optional Paging. List actions work out a page size, fetch one page and build Paging
 * from the returned page count and a base URL carrying selected query parameters.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration.Provider;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Http;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Http.Results;
using velleno.Utility;
using velleno.Model;

namespace velleno.api
{
    /// <summary>
    /// Serves the fields of one template, either a single field chosen by fid or the whole list.
    /// </summary>
    [PreventReplay]
    [MyCorsPolicy]
    [System.Web.Http.Compression]
    public class FieldsController : ApiController
    {
        /// <summary>
        /// Shared static delegate that wraps each model Field in a FieldInfo, used with
        /// List.ConvertAll when the full listing is requested.
        /// </summary>
        static Converter<velleno.Model.Field, FieldInfo> fldConverter =
            delegate(velleno.Model.Field f) { return new FieldInfo(f); };

        // GET api/<controller>
        public System.Net.Http.HttpResponseMessage Get(int tid, int fid = 0, bool full = false)
        {
            // CheckPower returns null when the request may go on; any non-null message is returned
            // unchanged, and every action below opens with this same pair of lines.
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            // A single field is looked up by fid and must belong to template tid. The template
            // power of tid decides whether the caller may see it, and a MainPower of zero refuses.
            if (fid > 0)
            {
                velleno.Model.Field fld = Fields.getFieldById(fid);
                if (fld == null) return Helper.getResponse(this, System.Net.HttpStatusCode.NotFound);
                // A field that exists but belongs to another template gets the same NotFound as a
                // missing id, so the two cases look alike to the caller.
                if (fld.TempletID != tid) return Helper.getResponse(this, System.Net.HttpStatusCode.NotFound);


                var tfp = Power.getTempletPower(tid);
                if (tfp.MainPower == OperatePower.None)
                {
                    return Helper.getResponse(this, ErrCode.没有权限);
                }
                return Helper.getResponse(this, new FieldInfo(fld), null, System.Net.HttpStatusCode.OK);
            }

            // Reached when fid is zero or negative; the two boolean arguments are passed to the
            // model as fixed values.
            List<velleno.Model.Field> flds = Fields.getFields(tid, true, false);
            // With full=true each field becomes a FieldInfo; otherwise the list collapses into an
            // ID-to-Name dictionary, and ToDictionary throws if two fields share an ID.
            if (full)
            {
                return Helper.getResponse(this, flds.ConvertAll(fldConverter));
            }

            //简易模式仅返回id和名称
            return Helper.getResponse(this, flds.ToDictionary(f => f.ID, f => f.Name));
        }

        // OPTIONS api/<controller>
        public string Options()
        {
            return null; // HTML5 CORS support
        }
    }


    /// <summary>
    /// Reads, deletes and sends messages for the signed-in user; after the CheckPower gate every
    /// action also refuses anonymous users with 401.
    /// </summary>
    [PreventReplay]
    [System.Web.Http.Compression]
    [MyCorsPolicy]
    public class MessagesController : ApiController
    {

        /// <summary>
        /// Shared static delegate that wraps each model Message in a Msg for the list response.
        /// </summary>
        static Converter<velleno.Model.Message, Msg> msgConverter =
            delegate(velleno.Model.Message item) { return new Msg(item); };

        #region Get
        /// <summary>
        /// 获取消息
        /// </summary>
        public System.Net.Http.HttpResponseMessage Get(int id = 0, int page = 0, int pagesize = 0, string type = null)
        {
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            var user = ui.My.UserInfo;

            // A request can pass CheckPower and still be refused here, because the anonymous check
            // is a separate step on the user name.
            if (Users.IsAnonymous(user.UserName)) return Helper.getResponse(this, System.Net.HttpStatusCode.Unauthorized);

            if (id > 0)
            {
                // getMsg is given the user as well as the id; a null result, whatever its cause,
                // is reported as NotFound.
                var item = Messages.getMsg(user, id);
                if (item == null) return Helper.getResponse(this, System.Net.HttpStatusCode.NotFound);
                return Helper.getResponse(this, new Msg(item), null, System.Net.HttpStatusCode.OK);
            }

            // No filter is applied to listings; finder stays null for every call.
            var finder = (MsgFinder)null;

            // Listings are always newest first by SendTime.
            var sortmode = new MsgsSort(MsgsSortField.SendTime, SortDirection.Descending);

            var vtype = velleno.Model.MsgType.Received;
            if (!String.IsNullOrEmpty(type))
            {
                // Parsing ignores case, so "sendbox" matches Sendbox; an unparsable type falls
                // back to Received, as does an empty one.
                if (!Enum.TryParse<velleno.Model.MsgType>(type, true, out vtype)) vtype = velleno.Model.MsgType.Received;
            }

            // A positive pagesize is passed through fixPagesize; zero or negative uses the
            // CommProfile MsgsView page size, or 15 when the profile value is not a CommProfile.
            if (pagesize > 0) pagesize = Helper.fixPagesize(pagesize);
            else
            {
                var profile = HttpContext.Current.Profile.GetPropertyValue("CommProfile") as CommProfile;
                pagesize = (profile == null) ? 15 : profile.MsgsView.PageSize;
            }


            int total;
            int totalpages;
            // The page number is passed as given; totalpages comes back through the out parameter
            // and feeds the Paging object.
            var list = Messages.getMsgs(user, finder, vtype, pagesize, page, sortmode, out total, out totalpages);

            //添加paging标头：类型、id、Items、TotalItems、TotalPages
            string url = Helper.baseUrl + "api/messages";
            // Only pagesize and type are copied from the raw query into the paging base URL; page
            // is given to Paging separately.
            url = Util.AddUrlParam(url, "pagesize", HttpContext.Current.Request["pagesize"]);
            url = Util.AddUrlParam(url, "type", HttpContext.Current.Request["type"]);
            var paging = new Paging(totalpages, page, pagesize, url);
            return Helper.getResponse(this, list.ConvertAll(msgConverter), paging, System.Net.HttpStatusCode.OK);
        }
        #endregion


        #region Delete 删除消息

        /// <summary>
        /// Delete api/Messages/id
        ///  删除消息(注意与按关键词删除的区别)
        /// /api/messages/id
        /// </summary>
        public System.Net.Http.HttpResponseMessage Delete(int id)
        {
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            var user = ui.My.UserInfo;

            if (Users.IsAnonymous(user.UserName)) return Helper.getResponse(this, System.Net.HttpStatusCode.Unauthorized);

            // Only the text "true", in any letter case, selects the send box; "1" or "yes" count
            // as false.
            var insendbox = string.Equals("true", HttpContext.Current.Request["insendbox"], StringComparison.OrdinalIgnoreCase);

            // The boolean from DelMsg maps straight to 200 or to ErrCode.操作失败.
            return Messages.DelMsg(user, id, insendbox) ? Helper.getResponse(this, System.Net.HttpStatusCode.OK) : Helper.getResponse(this, ErrCode.操作失败);

        }


        /// <summary>
        /// 批量删除消息
        /// </summary>
        /// api/messages?ids={}
        public System.Net.Http.HttpResponseMessage Delete()
        {

            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            var user = ui.My.UserInfo;

            if (Users.IsAnonymous(user.UserName)) return Helper.getResponse(this, System.Net.HttpStatusCode.Unauthorized);

            var request = HttpContext.Current.Request;

            var ids = request["ids"];
            // A missing or empty ids value is answered with 400; otherwise the string goes
            // unparsed to DelMsgs.
            if (string.IsNullOrEmpty(ids)) return Helper.getResponse(this, System.Net.HttpStatusCode.BadRequest);

            var insendbox = string.Equals("true", request["insendbox"], StringComparison.OrdinalIgnoreCase);
            // The message type given to DelMsgs is Sendbox when insendbox is true and Unread
            // otherwise.
            var type = insendbox ? velleno.Model.MsgType.Sendbox : velleno.Model.MsgType.Unread;
            int count = Messages.DelMsgs(type, ids, user);
            // The success text embeds the count, e.g. 3 deleted gives "成功删除3条消息"; a count of zero
            // is reported as ErrCode.操作失败.
            if (count > 0) return Helper.getResponse(this, ErrCode.操作成功, "成功删除" + count + "条消息");
            return Helper.getResponse(this, ErrCode.操作失败);

        }

        #endregion

        #region Post

        /// <summary>
        /// 发消息
        /// </summary>
        /// /// <returns>{"errmsg":"{\"code\":\"60011\",\"status\":\"fail\"}","errno":60011}</returns>
        public System.Net.Http.HttpResponseMessage Post([FromBody]MsgSending sending)
        {
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            var user = ui.My.UserInfo;

            if (Users.IsAnonymous(user.UserName)) return Helper.getResponse(this, System.Net.HttpStatusCode.Unauthorized);

            var power = ui.My.RolePower;

            // Sending needs MsgPower.AllowSend on the role, checked before any field of the body
            // is looked at.
            if (!power.MsgPower.AllowSend) return Helper.getResponse(this, ErrCode.没有权限);

            // Recipient, subject and content are checked in that order and only the first missing
            // one is reported.
            if (string.IsNullOrEmpty(sending.to)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定接收人！");
            if (string.IsNullOrEmpty(sending.subject)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定主题！");
            if (string.IsNullOrEmpty(sending.content)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "内容不能为空！");
            
            // Empty entries are dropped, so a trailing separator adds no name, but an entry of
            // only spaces survives here and becomes an empty name after Trim below.
            var usernames = sending.to.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);

            // System admins and roles with AllowBatchSend may list several recipients; for anyone
            // else more than one name is refused before anything is sent.
            bool isMutiSend = power.SysAdmin || power.MsgPower.AllowBatchSend;
            if (!isMutiSend && usernames.Length > 1) return Helper.getResponse(this, ErrCode.操作失败, "没有群发权限，不能同时给多人发送消息！");

            // The recipients travel as an Executor in Assigned mode whose Users collection holds
            // the trimmed names.
            var exer = new Executor();
            exer.ExecutorMode = ExecutorMode.Assigned;
            exer.Users = new System.Collections.Specialized.StringCollection();
            foreach (var u in usernames) exer.Users.Add(u.Trim());

            var msg = new Message();
            msg.Sender = user.UserName;
            msg.Subject = sending.subject;
            msg.Content = sending.content;
            // SendTime is local server time from DateTime.Now.
            msg.SendTime = DateTime.Now;

            int result = Messages.SendMsg(msg, exer);
            // A positive result is used as the new message id, e.g. 42 yields 201 with the pair
            // (42, baseUrl + "api/messages/42"); zero or less gives ErrCode.操作失败.
            if (result > 0) return Helper.getResponse(this, new ae<int,string>(result,Helper.baseUrl + "api/messages/" + result), null, System.Net.HttpStatusCode.Created);
            return Helper.getResponse(this, ErrCode.操作失败);

        }
        #endregion

        // OPTIONS api/<controller>
        public string Options()
        {
            return null; // HTML5 CORS support
        }

    }



    /// <summary>
    /// Reads, publishes, edits and deletes articles, with InfoPower from the current role deciding
    /// what each action allows.
    /// </summary>
    [System.Web.Http.Compression]
    [MyCorsPolicy]
    [PreventReplay]
    public class InfosController : System.Web.Http.ApiController
    {
        #region Get
        /// <summary>
        /// 返回指定id或所有文章
        /// </summary>
        /// <param name="id">要返回的文章id</param>
        /// <param name="pagesize">每页条数</param>
        /// <param name="orderby">排序模式</param>
        /// <param name="range">时间范围</param>
        /// <param name="argument">参数</param>
        public System.Net.Http.HttpResponseMessage Get(int id = 0, int page = 0, int pagesize = 0, string orderby = null, string range = null, string argument = null)
        {
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            var power = ui.My.RolePower.InfoPower;
            // Without AllowRead the caller gets 404 rather than a permission error.
            if (!power.AllowRead) return Helper.getResponse(this, System.Net.HttpStatusCode.NotFound);

            var curUser = ui.My.UserInfo.UserName;

            if (id > 0)
            {
                var res1 = Infos.getInfo(id, curUser, power);
                // An article whose SecLevel is above the role's ReadLevel is also hidden as 404,
                // e.g. ReadLevel 1 with SecLevel 2.
                if (res1 == null || power.ReadLevel < res1.SecLevel) return Helper.getResponse(this, System.Net.HttpStatusCode.NotFound);
                // The read counter is bumped only after both checks pass and before the response
                // is built.
                Infos.setReadTimes(id);
                return Helper.getResponse(this, new Information(res1, curUser, power), null, System.Net.HttpStatusCode.OK);
            }

            if (pagesize > 0) pagesize = Helper.fixPagesize(pagesize);
            else
            {
                // A non-positive pagesize takes InfoListSetting.PageSize from the profile, or 20
                // when the profile value is not an InfoListSetting.
                var profile = HttpContext.Current.Profile.GetPropertyValue("InfoListSetting") as InfoListSetting;
                pagesize = (profile == null) ? 20 : profile.PageSize;
            }

            var sortmode = InfoSortMode.PublishTime;
            if (!string.IsNullOrEmpty(orderby))
            {
                // Unlike range, orderby is parsed case-sensitively; an unmatched value falls back
                // to PublishTime.
                if (!Enum.TryParse<InfoSortMode>(orderby, out sortmode)) sortmode = InfoSortMode.PublishTime;
            }

            var setting = new InfoListSetting() { SortMode = sortmode, PageSize = pagesize };

            var command = InfoReadEnum.Default;
            if (!string.IsNullOrEmpty(range))
            {
                if (!Enum.TryParse<InfoReadEnum>(range, true, out command)) command = InfoReadEnum.Default;
            }

            var readCmd = new InfoReadCommand() { Command = command };
            // ByYearMonth and Category need an argument; Own, UnAudit and Comment ignore it and
            // use the current user name; Search with an empty argument becomes Default, otherwise
            // a title-only search; other commands leave Argument unset.
            switch (command)
            {
                case InfoReadEnum.ByYearMonth:
                case InfoReadEnum.Category:
                    if (string.IsNullOrEmpty(argument)) return Helper.getResponse(this, ErrCode.调用方法或参数错误);
                    readCmd.Argument = argument;
                    break;
                case InfoReadEnum.Own:
                case InfoReadEnum.UnAudit:
                case InfoReadEnum.Comment:
                    readCmd.Argument = ui.My.UserInfo.UserName;
                    break;
                case InfoReadEnum.Search:
                    if (string.IsNullOrEmpty(argument))
                        readCmd.Command = InfoReadEnum.Default;
                    else
                    {
                        // The keyword is searched in titles only, without private items and with
                        // no publish-time limit.
                        var search = new InfoSearchSetting() { Keyword = argument, InTitleOnly = true, InPrivate = false, LimitPublishTime = false };
                        readCmd.Argument = search;
                    }
                    break;
            }

            int total, pages;
            var arts = Infos.getInfoList(setting, readCmd, power, page, out total, out pages);

            //添加paging标头：类型、id、Items、TotalItems、TotalPages
            string url = Helper.baseUrl + "api/infos";
            // pagesize, range and argument are copied into the paging base URL; orderby and page
            // are not among the copied keys.
            foreach (var key in new[] { "pagesize", "range", "argument" })
            {
                url = Util.AddUrlParam(url, key, HttpContext.Current.Request[key]);
            }
            var paging = new Paging(pages, page, pagesize, url);
            // Each article is wrapped as Information with the current user and power, matching the
            // single-item path.
            return Helper.getResponse(this, arts.ConvertAll(item => new Information(item, curUser, power)), paging, System.Net.HttpStatusCode.OK);
        }
        #endregion

        #region Delete api/<controller>/5
        // DELETE api/<controller>/5
        public System.Net.Http.HttpResponseMessage Delete(int id)
        {
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            try
            {
                // DelInfo gets the role power and user name; a failure surfaces as an exception
                // whose message is returned with ErrCode.操作失败.
                Infos.DelInfo(id, ui.My.RolePower.InfoPower, ui.My.UserInfo.UserName);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message);
            }
            return Helper.getResponse(this, System.Net.HttpStatusCode.OK);
        }
        #endregion

        #region Put api/<controller>/5
        // PUT api/<controller>/5
        public System.Net.Http.HttpResponseMessage Put(int id, [FromBody]NewInfo inf)
        {
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            var power = ui.My.RolePower.InfoPower;
            // Editing needs AllowPublish; the body is validated only after this check.
            if (!power.AllowPublish) return Helper.getResponse(this, ErrCode.没有权限);

            if (string.IsNullOrEmpty(inf.title)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定标题！");
            if (string.IsNullOrEmpty(inf.content)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "内容不能为空！");

            var author = ui.My.UserInfo.UserName;
            var item = Infos.getInfo(id, author, power);
            if (item == null) return Helper.getResponse(this, System.Net.HttpStatusCode.NotFound);
            // Only the author may edit; a different author is refused with ErrCode.没有权限 and text
            // built from Sys.InfoType.
            if (item.Author != author) return Helper.getResponse(this, ErrCode.没有权限, "不能编辑他人发布的" + Sys.InfoType + "！");

            // A partial update: empty strings and null flags keep the stored values, and sticky is
            // applied only for roles with AllowAdmin.
            if (!string.IsNullOrEmpty(inf.title)) item.Title = inf.title;
            if (!string.IsNullOrEmpty(inf.category)) item.Category = inf.category;
            if (!string.IsNullOrEmpty(inf.summary)) item.Summary = inf.summary;
            if (!string.IsNullOrEmpty(inf.content)) item.Content = inf.content;
            if (!string.IsNullOrEmpty(inf.tags)) item.Tags = inf.tags;
            if (inf.seclevel.HasValue) item.SecLevel = inf.seclevel.Value;
            if (inf.commentable.HasValue) item.AllowComment = inf.commentable.Value;
            if (inf.sticky.HasValue && power.AllowAdmin) item.AtTop = inf.sticky.Value;
            // Audited is recomputed on every save, e.g. a non-admin editing while ArticleAudit is
            // on sets it to false.
            item.Audited = power.AllowAdmin || !Sys.InfoAudit.ArticleAudit;

            try
            {
                // toweixin defaults to false; the id returned by saveInfo builds the 201 reply and
                // its api/infos URL.
                int result = Infos.saveInfo(item, inf.toweixin??false);
                return Helper.getResponse(this, new ae<int,string>(result,Helper.baseUrl + "api/infos/" + result), null, System.Net.HttpStatusCode.Created);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message);
            }
        }

        #endregion

        #region Post api/<controller>
        // POST api/<controller>
        public System.Net.Http.HttpResponseMessage Post([FromBody]NewInfo inf)
        {
            System.Net.Http.HttpResponseMessage res = Helper.CheckPower(this);
            if (res != null) return res;

            var power = ui.My.RolePower.InfoPower;
            if (!power.AllowPublish) return Helper.getResponse(this, ErrCode.没有权限);


            // Post uses IsNullOrWhiteSpace, so a title of only spaces is refused here, and the
            // stored title is trimmed.
            if (string.IsNullOrWhiteSpace(inf.title)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "必须指定标题！");
            if (string.IsNullOrWhiteSpace(inf.content)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "内容不能为空！");

            // Missing optional fields default to SecLevel 0 and no comments; AtTop needs both
            // AllowAdmin and a requested sticky flag.
            var info = new Info
            {
                Author = ui.My.UserInfo.UserName
                 ,
                Title = inf.title.Trim()
                 ,
                Category = inf.category
                 ,
                Content = inf.content
                 ,
                Summary = inf.summary
                 ,
                Tags = inf.tags
                 ,
                SecLevel = inf.seclevel??0
                 ,
                AllowComment = inf.commentable??false
                 ,
                AtTop = power.AllowAdmin && (inf.sticky??false)
                 ,
                Audited = power.AllowAdmin || !Sys.InfoAudit.ArticleAudit
            };

            try
            {
                int result = Infos.saveInfo(info, inf.toweixin??false);
                return Helper.getResponse(this, new ae<int, string>(result, Helper.baseUrl + "api/infos/" + result), null, System.Net.HttpStatusCode.Created);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message);
            }
        }
        #endregion

        // OPTIONS api/<controller>
        public string Options()
        {
            return null; // HTML5 CORS support
        }
    }
}
