/*
 * Shared plumbing for the API controllers. CheckPower gates each action on the API switch and on
 * authorization, TryAuthorize accepts either a signed-in cookie session or a bearer token, and the
 * getResponse overloads wrap every reply in an ApiResult. On a 200 reply, a token that
 * TryAuthorize stored in the route data may be swapped for a fresh one, so authorization has to
 * run before the response is built in the same request. Paging turns a total and a page index into
 * a page count and neighbour links.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Security.Principal;
using System.Threading;
using System.Web;
using System.Web.Http;
using System.Web.Http.Routing;
using System.Web.Security;
using velleno.Utility;
using velleno.Model;

namespace velleno.api
{
    public static class Helper
    {
        public static readonly string baseUrl;
        /// <summary>
        /// Runs once, on first use, so it reads whichever request is current at that moment; with a
        /// public URL configured and a caller not on a private address, links use that URL, else
        /// the request's scheme, host and port plus the virtual path.
        /// </summary>
        static Helper()
        {
            if (!string.IsNullOrEmpty(Sys.InternetUrl) && !Util.IsPrivateIp(Util.GetClientIP())) baseUrl = Sys.InternetUrl;
            else baseUrl = HttpContext.Current.Request.Url.GetLeftPart(UriPartial.Authority) + Sys.VirtualPath;
        }

        public static bool TryAuthorize(IHttpRouteData routeData)
        {
            if (HttpContext.Current.Request.IsAuthenticated)
            {
                var user = Membership.GetUser(HttpContext.Current.User.Identity.Name);
                // A cookie user counts as signed in only if found and not locked out, and not when
                // the password changed after the last login while a session exists without the
                // ChangePassword marker.
                var logined = user != null && !user.IsLockedOut
                              && !(user.LastPasswordChangedDate > user.LastLoginDate
                                   && HttpContext.Current.Session != null
                                   && HttpContext.Current.Session["ChangePassword"] == null);
                return logined;
            }
            var auth = HttpContext.Current.Request.Headers["Authorization"];
            if (!string.IsNullOrEmpty(auth))
            {
                var ti = Jwt.getTokenInfo(auth);
                if (Jwt.ValidateToken(ti))
                {
                    MembershipUser user = Membership.GetUser(ti.user);
                    // Token users are refused whenever the password changed after their last
                    // login, with no session exception.
                    if (user != null && !user.IsLockedOut && !(user.LastPasswordChangedDate > user.LastLoginDate))
                    {
                        routeData.Values["Token"] = ti;
                        setPrincipal(ti.user);
                        return true;
                    }
                }
            }

            // Failing both checks leaves a principal with an empty name in place.
            setPrincipal(string.Empty);
            return false;
        }

        private static void setPrincipal(string userName)
        {
            var identity = new GenericIdentity(userName);
            var principal = new GenericPrincipal(identity, null);
            Thread.CurrentPrincipal = principal;
            if (HttpContext.Current != null) HttpContext.Current.User = principal;
        }

        public static int fixPagesize(int pagesize)
        {
            // Clamps to 1..500, so 0 gives 1 and 800 gives 500.
            return Math.Max(1, Math.Min(500, pagesize));
        }

        private static TokenData tryGetNewToken(IHttpRouteData routeData)
        {
            // Set only when TryAuthorize accepted a bearer token, so cookie callers get no new
            // token here.
            TokenInfo ti = routeData.Values["Token"] as TokenInfo;
            if (ti != null)
            {
                if (Jwt.NeedRefresh(ti))
                {
                    TokenInfo discard;
                    var t = Jwt.GenerateToken(ti.user, out discard);
                    Apis.RefreshToken(ti, discard, Jwt.discardDelay, Jwt.maxRefreshable);
                    // The lifetime is sent in seconds: 1440 minutes gives 86400.
                    return new TokenData(t, Jwt.expireMinutes * 60);
                }
            }
            return null;
        }

        public static HttpResponseMessage getResponse(this ApiController controller, object data, Paging paging = null, HttpStatusCode statusCode = HttpStatusCode.OK)
        {
            var td = statusCode == HttpStatusCode.OK ? tryGetNewToken(controller.RequestContext.RouteData) : null;
            return controller.Request.CreateResponse(statusCode, new ApiResult(td, data, paging));
        }

        public static HttpResponseMessage getResponse(this ApiController controller, HttpStatusCode statusCode = HttpStatusCode.OK)
        {
            // A reply with no data: success (200) or a bare status such as 404.
            var td = statusCode == HttpStatusCode.OK ? tryGetNewToken(controller.RequestContext.RouteData) : null;
            return controller.Request.CreateResponse(statusCode, new ApiResult(td));
        }

        public static HttpResponseMessage getResponse(this ApiController controller, ErrCode code, string msg = null, HttpStatusCode statusCode = HttpStatusCode.OK)
        {
            var td = statusCode == HttpStatusCode.OK ? tryGetNewToken(controller.RequestContext.RouteData) : null;
            return controller.Request.CreateResponse(statusCode, new ApiResult(td, code, msg));
        }

        public static HttpResponseMessage CheckPower(this ApiController controller)
        {
            if (!Sys.Api.Enabled) return controller.Request.CreateResponse(HttpStatusCode.NotImplemented, new ApiResult(null, ErrCode.系统未启用API功能, null));
            // A failed authorization is let through when anonymous access is allowed; the 403
            // reply carries no refreshed token because it is not a 200.
            if (!TryAuthorize(controller.RequestContext.RouteData) && Sys.DenyAnonymous) return controller.getResponse(HttpStatusCode.Forbidden);
            return null;
        }
    }

    public class Paging
    {
        public int page { get; set; }
        public int pagesize { get; set; }
        public int pages { get; set; }
        public int total { get; set; }

        public string prev { get; set; }
        public string next { get; set; }
        public string first { get; set; }
        public string last { get; set; }

        public Paging(int recTotal, int pageIndex, int size, string urlBase)
        {
            // Example: 45 records at size 20 give 3 pages, and a requested index of 7 is clamped
            // to 2, so prev and first are set while next and last are null. With zero records
            // pages is 0 and page clamps to 0.
            pages = (int)Math.Ceiling(1.0 * recTotal / size);
            page = Math.Max(0, Math.Min(pages - 1, pageIndex));
            pagesize = size;
            total = recTotal;
            // Appends page= after ? or &, depending on whether the base already has a query.
            urlBase = urlBase + (urlBase.Contains("?") ? "&" : "?") + "page=";

            if (page > 0) { prev = urlBase + (page - 1); first = urlBase + "0"; }
            else { prev = null; first = null; }
            if (page < pages - 1) { next = urlBase + (page + 1); last = urlBase + (pages - 1); }
            else { next = null; last = null; }
        }
    }
}
