using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Net;
using System.Web;
using System.Web.Http.Controllers;
using System.Web.Http.Filters;
using velleno.Utility;

namespace velleno.api
{
    /// <summary>
    /// Blocks replay for non-cookie callers: each request must carry timestamp (Unix seconds, no older than
    /// the token lifetime, for which seen nonces are kept), a nonce of at least 8 characters and
    /// sign = MD5 of timestamp+nonce+Api.Key, compared uppercase.
    /// </summary>
    public class PreventReplay : ActionFilterAttribute
    {
        public override void OnActionExecuting(HttpActionContext actionContext)
        {
            if (!Sys.Api.Enabled || HttpContext.Current.Request.IsAuthenticated) return;

            var headers = HttpContext.Current.Request.Headers;
            var tsStr = headers["timestamp"];
            var nonce = headers["nonce"];
            var sign = headers["sign"];
            var valid = false;
            double ts;

            if (!string.IsNullOrWhiteSpace(tsStr) && !string.IsNullOrWhiteSpace(nonce) && !string.IsNullOrWhiteSpace(sign) && nonce.Length >= 8
                && Util.MD5(tsStr + nonce + Sys.Api.Key, false) == sign.ToUpper()
                && double.TryParse(tsStr, out ts) && (DateTime.UtcNow - Jwt.baseTime).TotalSeconds - ts <= Jwt.expireMinutes * 60)
            {
                // Seen nonces live in one app-wide cache entry, created on first use.
                ConcurrentDictionary<string, DateTime> nonceCache = (ConcurrentDictionary<string, DateTime>)HttpRuntime.Cache["nonce"];
                if (nonceCache == null)
                {
                    nonceCache = new ConcurrentDictionary<string, DateTime>();
                    HttpRuntime.Cache["nonce"] = nonceCache;
                }
                else if (nonceCache.Count > 200)
                {
                    var now = DateTime.Now;
                    var border = now.AddMinutes(Jwt.expireMinutes * -1);
                    var keyArr = new List<string>(nonceCache.Keys);
                    foreach (string key in keyArr)
                    {
                        DateTime value;
                        if (nonceCache.TryGetValue(key, out value) && value < border) nonceCache.TryRemove(key, out value);
                    }
                }

                // A nonce already present is rejected; one purged above was first seen more than the
                // lifetime ago, so its request's timestamp is past the age allowed above.
                if (nonceCache.TryAdd(nonce, DateTime.Now))
                {
                    valid = true;
                }
            }
            if (!valid) actionContext.Response = new System.Net.Http.HttpResponseMessage(HttpStatusCode.Forbidden);
        }
    }
}
