// Stand-in for Senparc.Weixin.Work (WeCom): the access token container, the message, media and OAuth2 APIs the
// platform calls (requests to the host in Config.WorkHost), the callback's message entities and post model, and the
// message handler base that WorkHandlers derives from (WeCom callbacks are always encrypted).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Senparc.CO2NET.HttpUtility;
using Senparc.NeuChar;
using Senparc.NeuChar.Entities;
using Senparc.Weixin.Helpers;
using Senparc.Weixin.Work.AdvancedAPIs.Mass;
using Senparc.Weixin.Work.AdvancedAPIs.Media;
using Senparc.Weixin.Work.Containers;
using Senparc.Weixin.Work.Entities;

namespace Senparc.Weixin.Work
{
    /// <summary>
    /// Holds only image here; the library's enum also has voice, video and file, so no other kind
    /// of upload can be asked for through this stub.
    /// </summary>
    public enum UploadMediaFileType
    {
        image
    }
}

namespace Senparc.Weixin.Work.Containers
{
    public static class AccessTokenContainer
    {
        internal static readonly AccessTokenCache Cache = new AccessTokenCache((corpId, secret) =>
            Config.WorkHost + "/cgi-bin/gettoken?corpid=" + Uri.EscapeDataString(corpId) + "&corpsecret=" + Uri.EscapeDataString(secret ?? ""));

        /// <summary>The app's access token, fetched from the token API when there is none or it has expired.</summary>
        public static string TryGetToken(string corpId, string corpSecret, bool getNewToken = false)
            => Cache.GetToken(corpId, corpSecret, getNewToken);
    }
}

namespace Senparc.Weixin.Work.AdvancedAPIs.Mass
{
    /// <summary>
    /// Carries only errcode and errmsg here; the library's result also lists the recipients that
    /// the send rejected (invaliduser, invalidparty, invalidtag), which this stub never fills.
    /// </summary>
    public class MassResult : WorkJsonResult
    {
    }
}

namespace Senparc.Weixin.Work.AdvancedAPIs.Media
{
    public class UploadTemporaryResultJson : WorkJsonResult
    {
        public string type { get; set; }

        public string media_id { get; set; }

        public string created_at { get; set; }
    }
}

namespace Senparc.Weixin.Work.AdvancedAPIs
{
    /// <summary>Messages from an app to its members (toUser: account names joined with "|").</summary>
    public static class MassApi
    {
        public static MassResult SendText(string accessTokenOrAppKey, string agentId, string content, string toUser = null, string toParty = null, string toTag = null,
            int safe = 0, int enableDuplicateCheck = 0, int duplicateCheckInterval = 1800, int timeOut = 10000)
            => Send(accessTokenOrAppKey, agentId, "text", new { content }, toUser, toParty, toTag, safe, enableDuplicateCheck, duplicateCheckInterval, timeOut);

        public static MassResult SendMpNews(string accessTokenOrAppKey, string agentId, List<MpNewsArticle> mpNewsArticles, string toUser = null, string toParty = null,
            string toTag = null, int safe = 0, int enableDuplicateCheck = 0, int duplicateCheckInterval = 1800, int timeOut = 10000)
            => Send(accessTokenOrAppKey, agentId, "mpnews", new { articles = mpNewsArticles }, toUser, toParty, toTag, safe, enableDuplicateCheck, duplicateCheckInterval, timeOut);

        private static MassResult Send(string accessTokenOrAppKey, string agentId, string msgType, object body, string toUser, string toParty, string toTag,
            int safe, int enableDuplicateCheck, int duplicateCheckInterval, int timeOut)
        {
            var message = new Dictionary<string, object>
            {
                ["touser"] = toUser,
                ["toparty"] = toParty,
                ["totag"] = toTag,
                ["msgtype"] = msgType,
                ["agentid"] = int.TryParse(agentId, NumberStyles.Integer, CultureInfo.InvariantCulture, out int id) ? (object)id : agentId,
                [msgType] = body,
                ["safe"] = safe,
                ["enable_duplicate_check"] = enableDuplicateCheck,
                ["duplicate_check_interval"] = duplicateCheckInterval
            };
            // Recipients not given are left out of the message.
            foreach (string key in message.Where(kv => kv.Value == null).Select(kv => kv.Key).ToList()) message.Remove(key);
            return RequestUtility.PostJson<MassResult>(MediaApi.Url("/cgi-bin/message/send", accessTokenOrAppKey), message, timeOut);
        }
    }

    public static class MediaApi
    {
        /// <summary>Uploads a temporary media file; the result's media_id names it.</summary>
        public static UploadTemporaryResultJson Upload(string accessTokenOrAppKey, UploadMediaFileType type, string media, int timeOut = 10000)
            => RequestUtility.PostFile<UploadTemporaryResultJson>(Url("/cgi-bin/media/upload", accessTokenOrAppKey) + "&type=" + type, media, timeOut);

        internal static string Url(string path, string accessTokenOrAppKey)
            => Config.WorkHost + path + "?access_token=" + Uri.EscapeDataString(AccessTokenContainer.Cache.Resolve(accessTokenOrAppKey) ?? "");
    }

    public class GetUserInfoResult : WorkJsonResult
    {
        public string UserId { get; set; }

        public string OpenId { get; set; }

        public string DeviceId { get; set; }
    }

    public static class OAuth2Api
    {
        /// <summary>The sign-in page that sends the member back to redirectUrl with a code.</summary>
        public static string GetCode(string corpId, string redirectUrl, string state, string agentId, string responseType = "code", string scope = "snsapi_base")
            => Config.OpenHost + "/connect/oauth2/authorize?appid=" + Uri.EscapeDataString(corpId ?? "") + "&redirect_uri=" + Uri.EscapeDataString(redirectUrl ?? "")
               + "&response_type=" + responseType + "&scope=" + scope + "&agentid=" + Uri.EscapeDataString(agentId ?? "")
               + "&state=" + Uri.EscapeDataString(state ?? "") + "#wechat_redirect";

        /// <summary>Exchanges the code of a sign-in for the member's account (UserId).</summary>
        public static GetUserInfoResult GetUserId(string accessToken, string code)
            => RequestUtility.GetJson<GetUserInfoResult>(MediaApi.Url("/cgi-bin/user/getuserinfo", accessToken) + "&code=" + Uri.EscapeDataString(code ?? ""));
    }
}

namespace Senparc.Weixin.Work.Entities
{
    /// <summary>The answer of a WeCom API: errcode 0 when it succeeded.</summary>
    public class WorkJsonResult
    {
        public ReturnCode_Work errcode { get; set; }

        public string errmsg { get; set; }
    }

    public interface IWorkRequestMessageBase : IRequestMessageBase
    {
        int AgentID { get; set; }
    }

    public interface IWorkResponseMessageBase : IResponseMessageBase
    {
    }

    public interface IRequestMessageEventBase : IWorkRequestMessageBase
    {
        string Event { get; set; }
    }

    public class WorkRequestMessageBase : RequestMessageBase, IWorkRequestMessageBase
    {
        public int AgentID { get; set; }
    }

    public class RequestMessageText : WorkRequestMessageBase
    {
        public string Content { get; set; }
    }

    public class RequestMessageImage : WorkRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageVoice : WorkRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageVideo : WorkRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageShortVideo : WorkRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageEventBase : WorkRequestMessageBase, IRequestMessageEventBase
    {
        public string Event { get; set; }
    }

    public class RequestMessageEvent_View : RequestMessageEventBase
    {
    }

    public class RequestMessageEvent_Subscribe : RequestMessageEventBase
    {
    }

    public class ResponseMessageText : ResponseMessageBase, IWorkResponseMessageBase
    {
        public override ResponseMsgType MsgType => ResponseMsgType.Text;

        public string Content { get; set; }

        internal override bool IsEmpty => Content == null;
    }

    public class PostModel : EncryptPostModel
    {
        public string CorpId { get; set; }

        internal override string ReceiveId => CorpId;
    }
}

namespace Senparc.Weixin.Work.MessageContexts
{
    /// <summary>
    /// Empty in this stub and unrelated to the handler's records; in the library this is the
    /// message context of one member, deriving from MessageContext and keeping that member's recent
    /// requests and responses.
    /// </summary>
    public class DefaultWorkMessageContext
    {
    }
}

namespace Senparc.Weixin.Work.MessageHandlers
{
    /// <summary>The handler of a WeCom app's callback.</summary>
    public abstract class WorkMessageHandler<TMC> : Senparc.NeuChar.MessageHandlers.MessageHandler<TMC, IWorkRequestMessageBase, IWorkResponseMessageBase>
        where TMC : class, new()
    {
        protected WorkMessageHandler(Stream inputStream, PostModel postModel, int maxRecordCount = 0)
            : base(inputStream, postModel, maxRecordCount)
        {
        }

        public virtual IWorkResponseMessageBase OnTextRequest(RequestMessageText requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IWorkResponseMessageBase OnImageRequest(RequestMessageImage requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IWorkResponseMessageBase OnVoiceRequest(RequestMessageVoice requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IWorkResponseMessageBase OnVideoRequest(RequestMessageVideo requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IWorkResponseMessageBase OnShortVideoRequest(RequestMessageShortVideo requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IWorkResponseMessageBase OnEvent_ViewRequest(RequestMessageEvent_View requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IWorkResponseMessageBase OnEvent_SubscribeRequest(RequestMessageEvent_Subscribe requestMessage) => DefaultResponseMessage(requestMessage);

        /// <summary>The answer to a message that no other method answers.</summary>
        public abstract IWorkResponseMessageBase DefaultResponseMessage(IWorkRequestMessageBase requestMessage);

        protected override Type RequestMessageType(RequestMsgType msgType, string eventName)
        {
            switch (msgType)
            {
                case RequestMsgType.Text: return typeof(RequestMessageText);
                case RequestMsgType.Image: return typeof(RequestMessageImage);
                case RequestMsgType.Voice: return typeof(RequestMessageVoice);
                case RequestMsgType.Video: return typeof(RequestMessageVideo);
                case RequestMsgType.ShortVideo: return typeof(RequestMessageShortVideo);
                case RequestMsgType.Event:
                    if (string.Equals(eventName, "view", StringComparison.OrdinalIgnoreCase)) return typeof(RequestMessageEvent_View);
                    if (string.Equals(eventName, "subscribe", StringComparison.OrdinalIgnoreCase)) return typeof(RequestMessageEvent_Subscribe);
                    return typeof(RequestMessageEventBase);
                // A location message has no class in this stub, so it is read as the plain base
                // message and can only reach DefaultResponseMessage; the library reads it as
                // RequestMessageLocation and answers it through OnLocationRequest.
                default: return typeof(WorkRequestMessageBase);
            }
        }

        protected override IWorkResponseMessageBase Answer(IWorkRequestMessageBase requestMessage)
        {
            switch (requestMessage)
            {
                case RequestMessageText m: return OnTextRequest(m);
                case RequestMessageImage m: return OnImageRequest(m);
                case RequestMessageVoice m: return OnVoiceRequest(m);
                case RequestMessageVideo m: return OnVideoRequest(m);
                case RequestMessageShortVideo m: return OnShortVideoRequest(m);
                case RequestMessageEvent_View m: return OnEvent_ViewRequest(m);
                case RequestMessageEvent_Subscribe m: return OnEvent_SubscribeRequest(m);
                default: return DefaultResponseMessage(requestMessage);
            }
        }
    }
}
