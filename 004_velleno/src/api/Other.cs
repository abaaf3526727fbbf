/*
 * Provides Web API error handling and CORS support. A logger writes every unhandled API exception,
 * with the request's raw URL, to the system log. A filter turns action exceptions into an HTTP 200
 * JSON ApiResult that carries either a timeout code or a general error code. An attribute serves a
 * CORS policy built from the API configuration. That policy sits in one static field shared by all
 * attribute instances; each constructor rebuilds it, so the configuration is reread whenever an
 * attribute is created.
 */
using System;
using System.Web;
using System.Web.Http;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web.UI.WebControls;
using System.Threading;
using System.Threading.Tasks;
using System.Web.Http.ExceptionHandling;
using System.Web.Http.Filters;
using System.Web.Cors;
using System.Web.Http.Cors;
using velleno.Model;
using Task = System.Threading.Tasks.Task;

namespace velleno.api
{
	public class MyExceptionLogger : ExceptionLogger
	{
		public override void Log(ExceptionLoggerContext context)
		{
			Users.SystemLog("API接口" + HttpContext.Current.Request.RawUrl + "出错：" + context.Exception.ToString());
		}
	}

	public class MyExceptionFilter : ExceptionFilterAttribute
	{
		public override void OnException(HttpActionExecutedContext context)
		{
            string s = context.Exception.Message;
			// Only TimeoutException gets the timeout code, and every other exception gets the
			// general error code. The status stays 200 in both cases, so clients must read the
			// error from the JSON body.
			if (context.Exception is System.TimeoutException)
				context.Response = context.Request.CreateResponse(HttpStatusCode.OK, new ApiResult(null, ErrCode.程序执行超时, s), new MediaTypeHeaderValue("application/json"));
			else
				context.Response = context.Request.CreateResponse(HttpStatusCode.OK, new ApiResult(null, ErrCode.程序执行出错, s), new MediaTypeHeaderValue("application/json"));
			base.OnException(context);
		}
	}

    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Method, AllowMultiple = false)]
    public class MyCorsPolicyAttribute : Attribute, ICorsPolicyProvider 
    {
        /// <summary>
        /// Shared across all instances and replaced by each UpdateCorsPolicy call, so the last
        /// build wins.
        /// </summary>
        private static CorsPolicy _corsPolicy;

        public static void UpdateCorsPolicy()
        {
            _corsPolicy = new CorsPolicy { AllowAnyMethod = true, AllowAnyHeader = true };
            // With the API disabled, any origin is allowed. With it enabled, "*" allows any
            // origin; otherwise the list is split on ASCII and full-width commas, semicolons and
            // the enumeration comma, so "a.com；b.com" adds two origins, and an empty setting adds
            // none.
            if (!Sys.Api.Enabled)
                _corsPolicy.AllowAnyOrigin = true;
            else
                if (!string.IsNullOrEmpty(Sys.Api.AllowDomains))
                {
                    if (Sys.Api.AllowDomains == "*")
                        _corsPolicy.AllowAnyOrigin = true;
                    else
                        foreach (string domain in Sys.Api.AllowDomains.Split(",，;；、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries))
                            _corsPolicy.Origins.Add(domain);
                }
        }

        /// <summary>构造函数，从系统配置中读取跨域配置信息</summary>
        public MyCorsPolicyAttribute()
        {
            UpdateCorsPolicy();
        }

        public Task<CorsPolicy> GetCorsPolicyAsync(HttpRequestMessage request, CancellationToken cancellationToken)
        {
            // Ignores the request and returns whatever policy the most recent rebuild produced.
            return Task.FromResult(_corsPolicy);
        }
    }
}
