// Stand-in for Senparc.Weixin (the SDK's WeChat core): return codes, the registration call, the settings, result and
// exception types, and the access token cache that the MP, Work and QY containers share.
//
// The API calls go to WeChat's hosts unless the application's appSettings point them elsewhere (for a try on this
// machine): WeixinApiMpHost (official accounts, default https://api.weixin.qq.com), WeixinApiWorkHost (WeCom, default
// https://qyapi.weixin.qq.com) and WeixinOpenHost (the sign-in pages that links lead to, default
// https://open.weixin.qq.com). A host that cannot be reached makes the call throw, as the callers expect.
using System;
using System.Collections.Generic;
using System.Configuration;
using Senparc.CO2NET;
using Senparc.CO2NET.RegisterServices;
using Senparc.Weixin.Entities;
using Senparc.Weixin.Exceptions;

namespace Senparc.Weixin
{
    /// <summary>Return codes (errcode) of the official account APIs.</summary>
    public enum ReturnCode
    {
        请求成功 = 0
    }

    /// <summary>Return codes (errcode) of the WeCom APIs.</summary>
    public enum ReturnCode_Work
    {
        请求成功 = 0
    }

    public static class WeixinRegister
    {
        public static IRegisterService UseSenparcWeixin(IRegisterService registerService, SenparcWeixinSetting senparcWeixinSetting, SenparcSetting senparcSetting = null)
        {
            Config.SenparcWeixinSetting = senparcWeixinSetting;
            return registerService;
        }
    }

    public static class Config
    {
        private static SenparcWeixinSetting setting;

        /// <summary>The setting registered at start, else the one the configuration gives.</summary>
        public static SenparcWeixinSetting SenparcWeixinSetting
        {
            get { return setting ?? (setting = SenparcWeixinSetting.BuildFromWebConfig(false)); }
            set { setting = value; }
        }

        internal static string MpHost => SenparcWeixinSetting.ApiMpHost.TrimEnd('/');

        internal static string WorkHost => SenparcWeixinSetting.ApiWorkHost.TrimEnd('/');

        internal static string OpenHost => SenparcWeixinSetting.OpenHost.TrimEnd('/');
    }
}

namespace Senparc.Weixin.Entities
{
    public class SenparcWeixinSetting
    {
        public bool IsDebug { get; set; }

        public string ApiMpHost { get; set; } = "https://api.weixin.qq.com";

        public string ApiWorkHost { get; set; } = "https://qyapi.weixin.qq.com";

        public string OpenHost { get; set; } = "https://open.weixin.qq.com";

        /// <summary>The hosts from appSettings (WeixinApiMpHost, WeixinApiWorkHost, WeixinOpenHost), WeChat's where unset.</summary>
        public static SenparcWeixinSetting BuildFromWebConfig(bool isDebug)
        {
            var setting = new SenparcWeixinSetting { IsDebug = isDebug };
            setting.ApiMpHost = ConfigurationManager.AppSettings["WeixinApiMpHost"] ?? setting.ApiMpHost;
            setting.ApiWorkHost = ConfigurationManager.AppSettings["WeixinApiWorkHost"] ?? setting.ApiWorkHost;
            setting.OpenHost = ConfigurationManager.AppSettings["WeixinOpenHost"] ?? setting.OpenHost;
            return setting;
        }
    }

    /// <summary>The answer of an official account API: errcode 0 when it succeeded.</summary>
    public class WxJsonResult
    {
        public ReturnCode errcode { get; set; }

        public string errmsg { get; set; }
    }
}

namespace Senparc.Weixin.Exceptions
{
    public class WeixinException : Exception
    {
        public WeixinException(string message) : base(message)
        {
        }
    }

    /// <summary>An API answered with an error code where the caller needs a value.</summary>
    public class ErrorJsonResultException : WeixinException
    {
        public ErrorJsonResultException(int errcode, string errmsg, string url)
            : base("WeChat API error " + errcode + ": " + errmsg)
        {
            ErrorCode = errcode;
            Url = url;
        }

        public int ErrorCode { get; }

        public string Url { get; }
    }
}

namespace Senparc.Weixin.Helpers
{
    /// <summary>The answer of the token APIs.</summary>
    internal class AccessTokenResult
    {
        public int errcode { get; set; }

        public string errmsg { get; set; }

        public string access_token { get; set; }

        public int expires_in { get; set; }
    }

    /// <summary>
    /// Access tokens by app id: fetched from the token API on first use and again shortly before they expire. The
    /// secret given with an app id is kept, so that an API may be called with the app id in place of a token.
    /// </summary>
    internal sealed class AccessTokenCache
    {
        private readonly Func<string, string, string> tokenUrl;
        private readonly Dictionary<string, Entry> entries = new Dictionary<string, Entry>();

        private sealed class Entry
        {
            public string Secret;
            public string Token;
            public DateTime Expires;
        }

        /// <param name="tokenUrl">The token API's URL for an app id and secret.</param>
        internal AccessTokenCache(Func<string, string, string> tokenUrl)
        {
            this.tokenUrl = tokenUrl;
        }

        internal string GetToken(string appId, string secret, bool getNewToken)
        {
            lock (entries)
            {
                if (!entries.TryGetValue(appId, out Entry entry) || entry.Secret != secret)
                    entries[appId] = entry = new Entry { Secret = secret };
                if (getNewToken || entry.Token == null || DateTime.UtcNow >= entry.Expires)
                {
                    string url = tokenUrl(appId, secret);
                    AccessTokenResult result = CO2NET.HttpUtility.RequestUtility.GetJson<AccessTokenResult>(url);
                    if (result == null || result.errcode != 0 || string.IsNullOrEmpty(result.access_token))
                        throw new ErrorJsonResultException(result?.errcode ?? -1, result?.errmsg ?? "no access_token", url);
                    entry.Token = result.access_token;
                    // Renewed five minutes early, so that a token is not used as it expires.
                    entry.Expires = DateTime.UtcNow.AddSeconds(Math.Max(result.expires_in - 300, 60));
                }
                return entry.Token;
            }
        }

        /// <summary>The token of an app whose id is given, else the value itself (a token).</summary>
        internal string Resolve(string accessTokenOrAppId)
        {
            string secret;
            lock (entries)
            {
                if (accessTokenOrAppId == null || !entries.TryGetValue(accessTokenOrAppId, out Entry entry)) return accessTokenOrAppId;
                secret = entry.Secret;
            }
            return GetToken(accessTokenOrAppId, secret, false);
        }
    }
}

namespace Senparc.Weixin.HttpUtility
{
    public static class UrlExtensions
    {
        /// <summary>The text escaped for a URL's query.</summary>
        public static string AsUrlData(this string data) => data == null ? null : Uri.EscapeDataString(data);
    }
}

namespace Senparc.Weixin.Context
{
    /// <summary>The message context of a QY handler (no history of the conversation is kept here).</summary>
    public class MessageContext<TRequest, TResponse>
    {
    }
}
