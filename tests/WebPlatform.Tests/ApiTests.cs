using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using System.Web.Http.Routing;
using velleno;
using velleno.api;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    public class ApiTests
    {
        public ApiTests() { Site.Ready(); }

        /// <summary>
        /// A controller as Web API hands it a request: the admin signed in, the API on, and, as in the API, a request
        /// with no session (the record views' count asks through it too).
        /// </summary>
        internal static T Controller<T>(string url) where T : ApiController, new()
        {
            Sys.Api.Enabled = true;
            HttpContext.Current = new HttpContext(new HttpRequest("", url, ""), new HttpResponse(new StringWriter()));
            Util.SetPrincipal("admin");
            var c = new T { Request = new HttpRequestMessage(HttpMethod.Get, url), Configuration = new HttpConfiguration() };
            c.RequestContext.RouteData = new HttpRouteData(new HttpRoute());
            // As the host's route values, which answer null for a value the route lacks.
            c.RequestContext.RouteData.Values["Token"] = null;
            return c;
        }

        static ApiResult Result(HttpResponseMessage response, HttpStatusCode status = HttpStatusCode.OK)
        {
            Assert.Equal(status, response.StatusCode);
            return (ApiResult)((ObjectContent)response.Content).Value;
        }

        [Fact]
        public void RecordsAreAddedListedSummedAndDeletedThroughTheApi()
        {
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("接口 " + System.Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            Fields.addField(new Field { Name = "数量", DataType = DataType.Numeric, AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, tid, false);
            var fields = Fields.getFields(tid, false, false);
            int title = fields.Find(f => f.Name == "名称").ID, qty = fields.Find(f => f.Name == "数量").ID;

            // POST api/{tid}: values by field id; the new record's id comes back.
            var created = new List<int>();
            foreach (var v in new[] { new[] { "苹果", "3" }, new[] { "梨", "5" } })
            {
                var res = Result(Controller<DataController>("http://127.0.0.1/api/" + tid).Post(tid, new Dictionary<string, string> { { title.ToString(), v[0] }, { qty.ToString(), v[1] } }), HttpStatusCode.Created);
                created.Add(((ae<int, string>)res.data).id);
            }
            Assert.True(created[1] > created[0]);

            // GET api/{tid}/{rid}: the record, readable on a form that protects no reading.
            var one = (Dictionary<string, object>)Result(Controller<DataController>("http://127.0.0.1/api/" + tid + "/" + created[0]).Get(tid, created[0])).data;
            Assert.Equal("苹果", one[title.ToString()]);
            // GET api/{tid}: the list, paged.
            var list = Result(Controller<DataController>("http://127.0.0.1/api/" + tid).Get(tid, pagesize: 1));
            Assert.Equal(2, list.paging.total);

            // GET api/{tid}/compute: the sum of a number field over all records, and the count of a text field.
            var sum = (Dictionary<string, string>)Result(Controller<DataComputeController>("http://127.0.0.1/api/" + tid + "/compute").Get(tid, fields: qty.ToString())).data;
            Assert.Equal(8m, decimal.Parse(sum[qty.ToString()]));
            // The same field listed twice is summed once.
            var twice = (Dictionary<string, string>)Result(Controller<DataComputeController>("http://127.0.0.1/api/" + tid + "/compute").Get(tid, fields: qty + "," + qty)).data;
            Assert.Equal(8m, decimal.Parse(twice[qty.ToString()]));
            var count = (Dictionary<string, string>)Result(Controller<DataComputeController>("http://127.0.0.1/api/" + tid + "/compute").Get(tid, fields: title.ToString(), function: ComputeFunction.count)).data;
            Assert.Equal("2", count[title.ToString()]);

            // DELETE api/{tid}/{rid}
            Assert.Equal(0, Result(Controller<DataController>("http://127.0.0.1/api/" + tid + "/" + created[1]).Delete(tid, created[1])).code);
            Assert.Equal(1, (int)Result(Controller<DataCountController>("http://127.0.0.1/api/" + tid + "/count").Get(tid)).data);
        }

        [Fact]
        public void AFilePutIntoARecordIsGivenBackThroughTheApi()
        {
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("附件 " + System.Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "附件", DataType = DataType.File, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            int fid = Fields.getFields(tid, false, false).Find(f => f.Name == "附件").ID;
            var res = Result(Controller<DataController>("http://127.0.0.1/api/" + tid).Post(tid, new Dictionary<string, string> { { fid.ToString(), "" } }), HttpStatusCode.Created);
            int rid = ((ae<int, string>)res.data).id;

            // api/upload left the file in the site's Temp under its saved name; PUT names it in the record.
            Directory.CreateDirectory(Sys.AppPath + "Temp");
            File.WriteAllText(Sys.AppPath + "Temp\\Fput01.txt", "合同");
            Result(Controller<DataController>("http://127.0.0.1/api/" + tid + "/" + rid).Put(tid, rid, new Dictionary<string, string> { { fid.ToString(), "合同#Fput01.txt" } }));
            var file = Controller<DataFileController>("http://127.0.0.1/api/datafile").Get(tid, rid, fid, "Fput01.txt");
            Assert.Equal(HttpStatusCode.OK, file.StatusCode);
            Assert.Equal("合同", file.Content.ReadAsStringAsync().Result);
            // named as download.aspx names it (the record's name for it with the saved file's extension), typed by that
            Assert.Equal("合同.txt", file.Content.Headers.ContentDisposition.FileNameStar);
            Assert.Equal("text/plain", file.Content.Headers.ContentType.MediaType);
        }

        [Fact]
        public void TheComputeApiSumsOverANamedFilter()
        {
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("过滤 " + System.Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "数量", DataType = DataType.Numeric, AllowNull = true, AllowRepeat = true, Visible = true, NumberFormat = new NumberFormat() }, tid, false);
            Field qty = Fields.getFields(tid, false, false).Find(f => f.Name == "数量");
            foreach (var v in new[] { "3", "5", "7" })
                Controller<DataController>("http://127.0.0.1/api/" + tid).Post(tid, new Dictionary<string, string> { { qty.ID.ToString(), v } });
            Filter big = Data.BuildFilter(tid, qty.FieldName, DataType.Numeric, CondOperator.大于, "4");
            big.Name = "大单";
            Templets.SaveFilter(big, null, false);

            var sum = (Dictionary<string, string>)Result(Controller<DataComputeController>("http://127.0.0.1/api/" + tid + "/compute?filter=大单").Get(tid, filter: "大单", fields: qty.ID.ToString())).data;
            Assert.Equal(12m, decimal.Parse(sum[qty.ID.ToString()]));
        }

        [Fact]
        public void TheFieldsOfAFormAreListedThroughTheApi()
        {
            Util.SetPrincipal("admin");
            int tid = Templets.addTemplet("字段 " + System.Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "名称", DataType = DataType.Text, ContentLen = 50, AllowNull = false, AllowRepeat = true, Visible = true }, tid, false);
            int fid = Fields.getFields(tid, false, false).Find(f => f.Name == "名称").ID;

            // GET api/{tid}/fields: id -> name; with full=true and api/{tid}/fields/{fid}: the field's definition.
            var names = (Dictionary<int, string>)Result(Controller<FieldsController>("http://127.0.0.1/api/" + tid + "/fields").Get(tid)).data;
            Assert.Equal("名称", names[fid]);
            var full = (List<velleno.api.FieldInfo>)Result(Controller<FieldsController>("http://127.0.0.1/api/" + tid + "/fields?full=true").Get(tid, full: true)).data;
            Assert.Equal(50, Assert.Single(full).length);
            var one = (velleno.api.FieldInfo)Result(Controller<FieldsController>("http://127.0.0.1/api/" + tid + "/fields/" + fid).Get(tid, fid)).data;
            Assert.False(one.allownull);
            Assert.Equal(HttpStatusCode.NotFound, Controller<FieldsController>("http://127.0.0.1/api/" + tid + "/fields/0").Get(tid, int.MaxValue).StatusCode);
            // A field of another form is not found under this one.
            int tid2 = Templets.addTemplet("字段 " + System.Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Assert.Equal(HttpStatusCode.NotFound, Controller<FieldsController>("http://127.0.0.1/api/" + tid2 + "/fields/" + fid).Get(tid2, fid).StatusCode);
        }

        [Fact]
        public void AUsersMessagesArePagedThroughTheApi()
        {
            // A user with 7 messages; GET api/messages?pagesize=2 as that user.
            string reader = "api_" + System.Guid.NewGuid().ToString("N").Substring(0, 6);
            Util.SetPrincipal("admin");
            Users.CreateUser(reader, "", 0, reader + "#2026", false, "", "", "", "q", "a", reader + "@velleno.test", false, null);
            for (int i = 0; i < 7; i++)
                Messages.SendMsg(new Message { Subject = "第" + i, Content = "<p>" + i + "</p>", Sender = "admin", SendTime = System.DateTime.Now },
                    new Executor { ExecutorMode = ExecutorMode.EachOne, Users = new System.Collections.Specialized.StringCollection { reader } });
            var c = Controller<MessagesController>("http://127.0.0.1/api/messages?pagesize=2");
            Util.SetPrincipal(reader);
            Paging first = Result(c.Get(page: 0, pagesize: 2)).paging;
            Assert.Equal(7, first.total);
            Assert.Equal(4, first.pages);
            Assert.NotNull(first.next);
            c = Controller<MessagesController>("http://127.0.0.1/api/messages?pagesize=2&page=3");
            Util.SetPrincipal(reader);
            ApiResult last = Result(c.Get(page: 3, pagesize: 2));
            Assert.Equal(3, last.paging.page);
            Assert.Null(last.paging.next);
        }

        [Fact]
        public void ABulletinPostedWithoutTagsIsListedByTheInfoCentre()
        {
            // POST api/infos with a title and content only; infoList.aspx (信息中心) lists it, and so does 信息中心's 栏目 link
            // (category=, as info.aspx gives it for a bulletin with no 栏目).
            string title = "通知" + System.Guid.NewGuid().ToString("N").Substring(0, 6);
            Result(Controller<InfosController>("http://127.0.0.1/api/infos").Post(new NewInfo { title = title, content = "内容" }), HttpStatusCode.Created);
            Util.SetPrincipal("admin");
            Assert.Contains(title, Site.Run("infoList.aspx"));
            Assert.Contains(title, Site.Run("infoList.aspx?v=abc&category="));
        }

        [Fact]
        public void ABulletinsCommentIsGivenUnderItsOwnBulletinOnly()
        {
            // two bulletins, each with a comment (POST api/infos, api/infos/{id}/comments)
            var infos = new List<int>();
            var comments = new List<int>();
            foreach (string t in new[] { "甲", "乙" })
            {
                int id = ((ae<int, string>)Result(Controller<InfosController>("http://127.0.0.1/api/infos").Post(new NewInfo { title = "评论" + t, content = t, commentable = true }), HttpStatusCode.Created).data).id;
                object c = Result(Controller<InfoCommentController>("http://127.0.0.1/api/infos/" + id + "/comments").Post(id, new NewComment { content = "评" + t }), HttpStatusCode.Created).data;
                infos.Add(id);
                comments.Add((int)c.GetType().GetProperty("cid").GetValue(c));
            }

            // GET api/infos/{id}/comments/{cid}: the bulletin's own comment; the other bulletin's is not found under it
            Assert.Equal("评甲", ((CommentInfo)Result(Controller<InfoCommentController>("http://127.0.0.1/api/infos/" + infos[0] + "/comments/" + comments[0]).Get(infos[0], comments[0])).data).content);
            Assert.Equal(HttpStatusCode.NotFound, Controller<InfoCommentController>("http://127.0.0.1/api/infos/" + infos[0] + "/comments/" + comments[1]).Get(infos[0], comments[1]).StatusCode);
        }

        [Fact]
        public void ASignedRequestOlderThanTheTokensLifetimeIsRefused()
        {
            // A request without the sign-in cookie, signed at a time (Unix seconds) with a new nonce, as the replay guard
            // sees it before the controller: its answer, none where it passes.
            System.Func<long, HttpStatusCode?> send = ts =>
            {
                Controller<InfosController>("http://127.0.0.1/api/infos");
                Util.SetPrincipal(null);
                string stamp = ts.ToString(), nonce = System.Guid.NewGuid().ToString("N");
                Site.Set(HttpContext.Current.Request, "headers", new System.Collections.Specialized.NameValueCollection { { "timestamp", stamp }, { "nonce", nonce }, { "sign", Util.MD5(stamp + nonce + Sys.Api.Key) } });
                var action = new System.Web.Http.Controllers.HttpActionContext();
                new PreventReplay().OnActionExecuting(action);
                return action.Response?.StatusCode;
            };
            long now = (long)(System.DateTime.UtcNow - Jwt.baseTime).TotalSeconds;
            Assert.Null(send(now));
            Assert.Equal(HttpStatusCode.Forbidden, send(now - 2 * 86400));
        }

        // POST api/retoken with the token in the request's Authorization header
        static ApiResult ReToken(string token)
        {
            var c = Controller<ReTokenController>("http://127.0.0.1/api/retoken");
            Site.Set(HttpContext.Current.Request, "headers", new System.Collections.Specialized.NameValueCollection { { "Authorization", "Bearer " + token } });
            return Result(c.Post());
        }

        [Fact]
        public void ASignedInTokenIsKeptUntilItIsOldThenRefreshedAndATamperedOneIsRefused()
        {
            // POST api/login: a user's name and password give a token for the user.
            string Login(string password) => Result(Controller<LoginController>("http://127.0.0.1/api/login").Post(new LoginRequest { UserName = "admin", Password = password })).token?.token;
            Assert.Null(Login("wrong#2026"));
            string token = Login("velleno123");
            Assert.Equal("admin", Jwt.getTokenInfo(token).user);

            // a token not yet old is given back as it is
            Assert.Equal(token, ReToken(token).token.token);
            // another user's payload under this token's signature is refused
            string[] mine = token.Split('.');
            TokenInfo old = Jwt.getTokenInfo(token);
            old.user = "other";
            Assert.Equal((int)ErrCode.Token无效, ReToken(mine[0] + "." + Util.Base64Url(System.Text.Encoding.UTF8.GetBytes(Util.ToJson(old, false))) + "." + mine[2]).code);

            // the same token made a day ago (expired, within the refreshable time; HS256 with the API's secret): a new one for the user
            old.user = "admin";
            old.iat -= 86400; old.exp -= 86400;
            string aged = mine[0] + "." + Util.Base64Url(System.Text.Encoding.UTF8.GetBytes(Util.ToJson(old, false)));
            using (var hs = new System.Security.Cryptography.HMACSHA256(System.Text.Encoding.UTF8.GetBytes(Sys.Api.Secret)))
                aged += "." + Util.Base64Url(hs.ComputeHash(System.Text.Encoding.UTF8.GetBytes(aged)));
            string renewed = ReToken(aged).token.token;
            Assert.NotEqual(token, renewed);
            Assert.Equal("admin", Jwt.getTokenInfo(renewed).user);
            Assert.True(Jwt.ValidateToken(Jwt.getTokenInfo(renewed)));
        }
    }
}
