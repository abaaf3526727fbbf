// Stand-in for Senparc.Weixin.MP (official accounts): the access token container, the media, mass message and
// OAuth APIs the platform calls (requests to the host in Config.MpHost), the callback's message entities and post
// model, and the message handler base that MpHandlers derives from.
using System;
using System.Collections.Generic;
using System.IO;
using Senparc.CO2NET.HttpUtility;
using Senparc.NeuChar;
using Senparc.NeuChar.Entities;
using Senparc.Weixin.Entities;
using Senparc.Weixin.Helpers;
using Senparc.Weixin.MP.AdvancedAPIs.GroupMessage;
using Senparc.Weixin.MP.AdvancedAPIs.Media;
using Senparc.Weixin.MP.Containers;
using Senparc.Weixin.MP.Entities;
using Senparc.Weixin.MP.Entities.Request;

namespace Senparc.Weixin.MP
{
    /// <summary>
    /// Only two message kinds are defined in this stub; the enum in Senparc.Weixin also has image,
    /// voice and video, among others.
    /// </summary>
    public enum GroupMessageType
    {
        text,
        mpnews
    }

    /// <summary>
    /// Only image is defined in this stub; the enum in Senparc.Weixin also has voice, video and
    /// thumb, among others.
    /// </summary>
    public enum UploadMediaFileType
    {
        image
    }

    /// <summary>
    /// Only snsapi_base is defined in this stub; the enum in Senparc.Weixin also has
    /// snsapi_userinfo.
    /// </summary>
    public enum OAuthScope
    {
        snsapi_base
    }
}

namespace Senparc.Weixin.MP.Containers
{
    public static class AccessTokenContainer
    {
        internal static readonly AccessTokenCache Cache = new AccessTokenCache((appId, secret) =>
            Config.MpHost + "/cgi-bin/token?grant_type=client_credential&appid=" + Uri.EscapeDataString(appId) + "&secret=" + Uri.EscapeDataString(secret ?? ""));

        /// <summary>The app's access token, fetched from the token API when there is none or it has expired.</summary>
        public static string TryGetAccessToken(string appId, string appSecret, bool getNewToken = false)
            => Cache.GetToken(appId, appSecret, getNewToken);
    }
}

namespace Senparc.Weixin.MP.AdvancedAPIs.Media
{
    public class UploadTemporaryMediaResult : WxJsonResult
    {
        public string type { get; set; }

        public string media_id { get; set; }

        public long created_at { get; set; }
    }

    public class UploadImgResult : WxJsonResult
    {
        public string url { get; set; }
    }
}

namespace Senparc.Weixin.MP.AdvancedAPIs.GroupMessage
{
    /// <summary>One article of a news message sent to followers.</summary>
    public class NewsModel
    {
        public string thumb_media_id { get; set; }

        public string author { get; set; }

        public string title { get; set; }

        public string content_source_url { get; set; }

        public string content { get; set; }

        public string digest { get; set; }

        public string show_cover_pic { get; set; }
    }

    public class SendResult : WxJsonResult
    {
        public long msg_id { get; set; }
    }
}

namespace Senparc.Weixin.MP.AdvancedAPIs
{
    public static class MediaApi
    {
        public static UploadTemporaryMediaResult UploadTemporaryMedia(string accessTokenOrAppId, UploadMediaFileType type, string file, int timeOut = 10000)
            => RequestUtility.PostFile<UploadTemporaryMediaResult>(Url("/cgi-bin/media/upload", accessTokenOrAppId) + "&type=" + type, file, timeOut);

        /// <summary>Uploads news articles for a mass message; the result's media_id names them.</summary>
        public static UploadTemporaryMediaResult UploadTemporaryNews(string accessTokenOrAppId, int timeOut = 10000, params NewsModel[] news)
            => RequestUtility.PostJson<UploadTemporaryMediaResult>(Url("/cgi-bin/media/uploadnews", accessTokenOrAppId), new { articles = news }, timeOut);

        /// <summary>Uploads a picture for use inside articles; the result's url is its address.</summary>
        public static UploadImgResult UploadImg(string accessTokenOrAppId, string file, int timeOut = 10000)
            => RequestUtility.PostFile<UploadImgResult>(Url("/cgi-bin/media/uploadimg", accessTokenOrAppId), file, timeOut);

        internal static string Url(string path, string accessTokenOrAppId)
            => Config.MpHost + path + "?access_token=" + Uri.EscapeDataString(AccessTokenContainer.Cache.Resolve(accessTokenOrAppId) ?? "");
    }

    public static class GroupMessageApi
    {
        /// <summary>Sends a text, or the news uploaded under the media id in value, to the followers listed.</summary>
        public static SendResult SendGroupMessageByOpenId(string accessTokenOrAppId, GroupMessageType type, string value, string clientMsgId = null, int timeOut = 10000, params string[] openIds)
        {
            var message = new Dictionary<string, object> { ["touser"] = openIds, ["msgtype"] = type.ToString() };
            if (type == GroupMessageType.text) message["text"] = new { content = value };
            else
            {
                message["mpnews"] = new { media_id = value };
                message["send_ignore_reprint"] = 0;
            }
            if (clientMsgId != null) message["clientmsgid"] = clientMsgId;
            return RequestUtility.PostJson<SendResult>(MediaApi.Url("/cgi-bin/message/mass/send", accessTokenOrAppId), message, timeOut);
        }
    }

    public class OAuthAccessTokenResult : WxJsonResult
    {
        public string access_token { get; set; }

        public int expires_in { get; set; }

        public string refresh_token { get; set; }

        public string openid { get; set; }

        public string scope { get; set; }
    }

    public static class OAuthApi
    {
        /// <summary>The sign-in page that sends the follower back to redirectUrl with a code.</summary>
        public static string GetAuthorizeUrl(string appId, string redirectUrl, string state, OAuthScope scope, string responseType = "code")
            => Config.OpenHost + "/connect/oauth2/authorize?appid=" + Uri.EscapeDataString(appId ?? "") + "&redirect_uri=" + Uri.EscapeDataString(redirectUrl ?? "")
               + "&response_type=" + responseType + "&scope=" + scope + "&state=" + Uri.EscapeDataString(state ?? "") + "#wechat_redirect";

        /// <summary>Exchanges the code of a sign-in for the follower's openid.</summary>
        public static OAuthAccessTokenResult GetAccessToken(string appId, string secret, string code, string grantType = "authorization_code")
            => RequestUtility.GetJson<OAuthAccessTokenResult>(Config.MpHost + "/sns/oauth2/access_token?appid=" + Uri.EscapeDataString(appId ?? "")
               + "&secret=" + Uri.EscapeDataString(secret ?? "") + "&code=" + Uri.EscapeDataString(code ?? "") + "&grant_type=" + grantType);
    }
}

namespace Senparc.Weixin.MP.Entities
{
    public interface IRequestMessageEventBase : IRequestMessageBase
    {
        string Event { get; set; }
    }

    public class RequestMessageText : RequestMessageBase
    {
        public string Content { get; set; }
    }

    public class RequestMessageImage : RequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageVoice : RequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageVideo : RequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageShortVideo : RequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageEventBase : RequestMessageBase, IRequestMessageEventBase
    {
        public string Event { get; set; }
    }

    public class RequestMessageEvent_View : RequestMessageEventBase
    {
    }

    public class RequestMessageEvent_Subscribe : RequestMessageEventBase
    {
    }

    public class ResponseMessageText : ResponseMessageBase
    {
        public override ResponseMsgType MsgType => ResponseMsgType.Text;

        public string Content { get; set; }

        internal override bool IsEmpty => Content == null;
    }
}

namespace Senparc.Weixin.MP.Entities.Request
{
    public class PostModel : EncryptPostModel
    {
        public string AppId { get; set; }

        internal override string ReceiveId => AppId;
    }
}

namespace Senparc.Weixin.MP.MessageContexts
{
    /// <summary>
    /// Empty in this stub; in Senparc.Weixin this is a message context that keeps each user's
    /// recent requests and responses.
    /// </summary>
    public class DefaultMpMessageContext
    {
    }
}

namespace Senparc.Weixin.MP.MessageHandlers
{
    /// <summary>The handler of an official account's callback: plain (signature) and safe (encrypted) mode.</summary>
    public abstract class MessageHandler<TMC> : Senparc.NeuChar.MessageHandlers.MessageHandler<TMC, IRequestMessageBase, IResponseMessageBase>
        where TMC : class, new()
    {
        protected MessageHandler(Stream inputStream, PostModel postModel, int maxRecordCount = 0)
            : base(inputStream, postModel, maxRecordCount)
        {
        }

        protected override bool AcceptsPlainMessages => true;

        public virtual IResponseMessageBase OnTextRequest(RequestMessageText requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnImageRequest(RequestMessageImage requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnVoiceRequest(RequestMessageVoice requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnVideoRequest(RequestMessageVideo requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnShortVideoRequest(RequestMessageShortVideo requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnEvent_ViewRequest(RequestMessageEvent_View requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnEvent_SubscribeRequest(RequestMessageEvent_Subscribe requestMessage) => DefaultResponseMessage(requestMessage);

        /// <summary>The answer to a message that no other method answers.</summary>
        public abstract IResponseMessageBase DefaultResponseMessage(IRequestMessageBase requestMessage);

        /// <summary>
        /// Event names other than VIEW and subscribe map to the bare event base type here. In
        /// Senparc.Weixin, click, unsubscribe and scan events, and location and link messages, map
        /// to types of their own.
        /// </summary>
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
                    if (string.Equals(eventName, "VIEW", StringComparison.OrdinalIgnoreCase)) return typeof(RequestMessageEvent_View);
                    if (string.Equals(eventName, "subscribe", StringComparison.OrdinalIgnoreCase)) return typeof(RequestMessageEvent_Subscribe);
                    return typeof(RequestMessageEventBase);
                default: return typeof(RequestMessageBase);
            }
        }

        /// <summary>
        /// Only five message kinds and two events get their own method in this stub, and anything
        /// else goes to DefaultResponseMessage. In Senparc.Weixin, location and link messages and
        /// click, unsubscribe and scan events each have a method that a subclass can override.
        /// </summary>
        protected override IResponseMessageBase Answer(IRequestMessageBase requestMessage)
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
