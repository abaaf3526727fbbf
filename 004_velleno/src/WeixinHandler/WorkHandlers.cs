/*
 * Answers messages sent to an enterprise WeChat application, mirroring the official-account
 * handler with the Work message types. Image, short video, video and voice messages go through
 * getMediaResponse, which hands the media id to WxHelper.ProcessFile and replies with its text.
 * Text messages are first matched to an application by account and agent id and to a local user by
 * sender id, then answered by WxHelper.toResponse. A bind-account link is added or substituted for
 * unbound users. Subscription events use the configured reply or a welcome text, and unhandled
 * messages fall to DefaultResponseMessage.
 */
using System;
using System.IO;
using System.Web;
using Senparc.NeuChar.Helpers;
using Senparc.Weixin.Work.MessageHandlers;
using Senparc.Weixin.Work.Entities;
using Senparc.NeuChar.Entities;
using Senparc.Weixin.Work.MessageContexts;
using velleno;
using velleno.Model;

namespace velleno.WeixinHandler
{
	/// <summary>
	/// 企业微信消息处理
	/// </summary>
	public class WorkHandlers : WorkMessageHandler<DefaultWorkMessageContext>
	{
		public WorkHandlers(Stream reqStream, PostModel postModel, int maxRecordCount = 0)
			: base(reqStream, postModel, maxRecordCount)
        {
        }

        public override IWorkResponseMessageBase OnImageRequest(RequestMessageImage req)
        {
            return getMediaResponse(req,req.MediaId);
        }

        public override IWorkResponseMessageBase OnShortVideoRequest(RequestMessageShortVideo req)
        {
            return getMediaResponse(req, req.MediaId);
        }
        public override IWorkResponseMessageBase OnVideoRequest(RequestMessageVideo req)
        {
            return getMediaResponse(req, req.MediaId);
        }
        public override IWorkResponseMessageBase OnVoiceRequest(RequestMessageVoice req)
        {
            return getMediaResponse(req, req.MediaId);
        }

        public IWorkResponseMessageBase getMediaResponse(Senparc.NeuChar.Entities.RequestMessageBase req, string mediaId)
		{
            // The reply is addressed back to the sender of req, and ProcessFile's text becomes its
            // whole content.
            var responseMessage = ResponseMessageBase.CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = WxHelper.ProcessFile(req, mediaId);
            return responseMessage;
        }


        public override IWorkResponseMessageBase OnEvent_ViewRequest(RequestMessageEvent_View req)
        {
            var responseMessage = base.CreateResponseMessage<ResponseMessageText>();
            // A menu link event gets a reply with null Content, so no text is supplied for it.
            responseMessage.Content = null;
            return responseMessage;

        }

        public override IWorkResponseMessageBase OnEvent_SubscribeRequest(RequestMessageEvent_Subscribe req)
        {
            var responseMessage = base.CreateResponseMessage<ResponseMessageText>();
            // The configured subscription reply is shared with the official-account handler and is
            // used verbatim when non-blank; the welcome text is built only otherwise.
            string resp = Sys.Weixin.SubscribeReply;
            if (string.IsNullOrWhiteSpace(resp))
            {
                resp = "欢迎加入！";

                string user = Users.getUser(req.ToUserName, req.FromUserName);

                // Unbound members get the bind link, labelled with registration only when
                // Sys.EnableUserReg is on. Bound members get a menu link that sends Q for help.
                if (Users.IsAnonymous(user))
                {
                    string bindMsg = Sys.EnableUserReg ? "绑定/注册账户" : "绑定账户";
                    resp+=String.Format("请 <a href=\"{0}\">{1}</a>", WxHelper.getBindUrl(req), bindMsg);
                }
                else
                    resp+= "要查询数据，请<a href=\"weixin://bizmsgmenu?msgmenucontent=Q&msgmenuid=1\">输入Q获取提示</a>，或直接输入命令。";

            }


            responseMessage.Content = resp;
            return responseMessage;
        }

        public override IWorkResponseMessageBase OnTextRequest(RequestMessageText req)
        {
            var responseMessage = ResponseMessageBase.CreateFromRequestMessage<ResponseMessageText>(req);
            // The application is looked up by both the corporate account and the agent id, since
            // one account can host several applications.
            var qcapp = Sys.Weixin.getQyApp(req.ToUserName, req.AgentID); //获取企业应用信息


            string user = Users.getUser(req.ToUserName, req.FromUserName); //获取企业微信OpenID对应的IMS用户名
            bool isAnon = Users.IsAnonymous(user);
            string bindMsg = Sys.EnableUserReg ? "绑定/注册账户" : "绑定账户";

            string responseText;
            // When anonymous access is denied, an unbound sender receives only the bind link, and
            // toResponse is not called.
            if (isAnon && Sys.DenyAnonymous)
            {
                responseText = String.Format("请先 <a href=\"{0}\">{1}</a>！", WxHelper.getBindUrl(req), bindMsg);
            }
            else
            {
                responseText = WxHelper.toResponse(req.Content, user, qcapp, req.FromUserName);

                // Anonymous users who are allowed to query get the answer and then the bind link,
                // separated by a blank line only when the answer has text.
                if (isAnon)
                {
                    if (!string.IsNullOrEmpty(responseText))
                        responseText += "\n\n";
                    responseText += String.Format("<a href=\"{0}\">{1}</a>", WxHelper.getBindUrl(req), bindMsg);
                }
            }

            responseMessage.Content = responseText;

            return responseMessage;
        }

        /// <summary>
        /// 默认返回消息        
        /// </summary>
        /// <returns></returns>
        public override IWorkResponseMessageBase DefaultResponseMessage(IWorkRequestMessageBase requestMessage)
        {
            var responseMessage = base.CreateResponseMessage<ResponseMessageText>();
            // The licence check is made before the message type, so on a Base or Compact licence
            // even events receive the upgrade notice.
            if (Sys.LicenseType == RightType.Base || Sys.LicenseType == RightType.Base || Sys.LicenseType == RightType.Compact)
                responseMessage.Content = "系统当前的授权不支持微信高级功能，请联系管理员升级授权！";

            else if (requestMessage is Senparc.Weixin.Work.Entities.IRequestMessageEventBase) //响应其它不支持的事件，目前仅支持菜单事件，其它如CLICK、VIEW不要响应，以免出问题。
                responseMessage.Content = null;
            else
                responseMessage.Content = "当前操作暂未支持！";
            // Past the licence check, events get null Content so no text is sent, and other
            // message types get a not-supported notice.
            return responseMessage;
        }

    }
}
