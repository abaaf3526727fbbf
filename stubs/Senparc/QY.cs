// Stand-in for Senparc.Weixin.QY (the older WeCom SDK the QY handlers were written for): the access token container
// and the OAuth2 link, the callback's message entities and post model, and the message handler base that QyHandlers
// derives from. WeCom is the same service as Work's, so the token cache and the host are Work's.
using System;
using System.Xml.Linq;
using Senparc.NeuChar;
using Senparc.NeuChar.Entities;
using Senparc.Weixin.QY.Entities;

namespace Senparc.Weixin.QY.CommonAPIs
{
    public static class AccessTokenContainer
    {
        /// <summary>The app's access token, fetched from the token API when there is none or it has expired.</summary>
        public static string TryGetToken(string corpId, string corpSecret, bool getNewToken = false)
            => Senparc.Weixin.Work.Containers.AccessTokenContainer.TryGetToken(corpId, corpSecret, getNewToken);
    }
}

namespace Senparc.Weixin.QY.AdvancedAPIs
{
    public static class OAuth2Api
    {
        /// <summary>The sign-in page that sends the member back to redirectUrl with a code.</summary>
        public static string GetCode(string corpId, string redirectUrl, string state, string responseType = "code", string scope = "snsapi_base")
            => Config.OpenHost + "/connect/oauth2/authorize?appid=" + Uri.EscapeDataString(corpId ?? "") + "&redirect_uri=" + Uri.EscapeDataString(redirectUrl ?? "")
               + "&response_type=" + responseType + "&scope=" + scope + "&state=" + Uri.EscapeDataString(state ?? "") + "#wechat_redirect";
    }
}

namespace Senparc.Weixin.QY.Entities
{
    public interface IRequestMessageBase : Senparc.NeuChar.Entities.IRequestMessageBase
    {
        int AgentID { get; set; }
    }

    public interface IResponseMessageBase : Senparc.NeuChar.Entities.IResponseMessageBase
    {
    }

    public interface IRequestMessageEventBase : IRequestMessageBase
    {
        string Event { get; set; }
    }

    public class QyRequestMessageBase : RequestMessageBase, IRequestMessageBase
    {
        public int AgentID { get; set; }
    }

    public class RequestMessageText : QyRequestMessageBase
    {
        public string Content { get; set; }
    }

    public class RequestMessageImage : QyRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageVoice : QyRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageVideo : QyRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageShortVideo : QyRequestMessageBase
    {
        public string MediaId { get; set; }
    }

    public class RequestMessageEventBase : QyRequestMessageBase, IRequestMessageEventBase
    {
        public string Event { get; set; }
    }

    public class RequestMessageEvent_View : RequestMessageEventBase
    {
    }

    public class ResponseMessageText : ResponseMessageBase, IResponseMessageBase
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

namespace Senparc.Weixin.QY.MessageHandlers
{
    using IRequestMessageBase = Senparc.Weixin.QY.Entities.IRequestMessageBase;
    using IResponseMessageBase = Senparc.Weixin.QY.Entities.IResponseMessageBase;

    /// <summary>The handler of a WeCom app's callback, given the posted XML.</summary>
    public abstract class QyMessageHandler<TMC> : Senparc.NeuChar.MessageHandlers.MessageHandler<TMC, IRequestMessageBase, IResponseMessageBase>
        where TMC : class, new()
    {
        protected QyMessageHandler(XDocument requestDocument, PostModel postModel, int maxRecordCount = 0)
            : base(requestDocument, postModel, maxRecordCount)
        {
        }

        public virtual IResponseMessageBase OnTextRequest(RequestMessageText requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnImageRequest(RequestMessageImage requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnVoiceRequest(RequestMessageVoice requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnVideoRequest(RequestMessageVideo requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnShortVideoRequest(RequestMessageShortVideo requestMessage) => DefaultResponseMessage(requestMessage);

        public virtual IResponseMessageBase OnEvent_ViewRequest(RequestMessageEvent_View requestMessage) => DefaultResponseMessage(requestMessage);

        /// <summary>The answer to a message that no other method answers.</summary>
        public abstract IResponseMessageBase DefaultResponseMessage(IRequestMessageBase requestMessage);

        /// <summary>An answer to the given request: sent back to its sender.</summary>
        public T CreateFromRequestMessage<T>(Senparc.NeuChar.Entities.IRequestMessageBase requestMessage) where T : ResponseMessageBase, new()
            => ResponseMessageBase.CreateFromRequestMessage<T>(requestMessage);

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
                    return string.Equals(eventName, "view", StringComparison.OrdinalIgnoreCase) ? typeof(RequestMessageEvent_View) : typeof(RequestMessageEventBase);
                default: return typeof(QyRequestMessageBase);
            }
        }

        /// <summary>
        /// Only text, image, voice, video, short video and the view event reach their own methods
        /// in this stub; location, link and every event other than view go to
        /// DefaultResponseMessage. The SDK's QY handler also has methods of their own for these,
        /// such as OnLocationRequest and OnEvent_ClickRequest.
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
                default: return DefaultResponseMessage(requestMessage);
            }
        }
    }
}
