/*
 * Serves the callback of an enterprise WeChat app. It picks the app from the "app" query value, or
 * the default app, and requires msg_signature, timestamp and nonce. A GET request is URL
 * verification: WXBizMsgCrypt checks the signature, and the decrypted echostr is echoed back. A
 * POST request carries an XML message, which QyHandlers verifies and answers with an XML reply.
 * Each path writes one response and then ends the request.
 */
namespace velleno.web
{
    using velleno.DAL;
    using velleno.web.WeixinHandler;
    using Senparc.Weixin;
    using Senparc.Weixin.MessageHandlers;
    using Senparc.Weixin.QY.Entities;
    using System;
    using System.Text;
    using System.Web.SessionState;
    using System.Xml.Linq;

    public partial class weixin : System.Web.UI.Page, IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Response.ContentEncoding = Encoding.UTF8;
            if (!Sys.Weixin.Enabled)
            {
                Response.Output.Write("系统已禁用微信功能！");
            }
            else
            {
                Model.QyApp app = null;
                var name = Request["app"];
                if (!string.IsNullOrEmpty(name))
                {
                    // If the name is unknown, TryGetValue leaves app null, so the default app is
                    // used instead.
                    Sys.Weixin.QyApps.TryGetValue(name, out app);
                }
                if (app == null)
                {
                    app = Sys.Weixin.getDefaultQyApp();
                }
                if (app == null)
                {
                    Response.Output.Write("系统尚未设置企业号应用！");
                }
                else
                {
                    var sig = Request["msg_signature"];
                    var time = Request["timestamp"];
                    var nonce = Request["nonce"];
                    // A request missing any of the three parameters is not from WeChat. The page
                    // it gets confirms that the system can be reached, which helps when setting up
                    // the callback.
                    if (string.IsNullOrEmpty(sig) || string.IsNullOrEmpty(time) || string.IsNullOrEmpty(nonce))
                    {
                        Response.Output.Write("此页面仅供微信调用！<hr /><div style='font-size:12px;color:gray'>看到该消息，说明从您的网络可以访问本系统，请在微信后台回调模式设置处检查设置是否成功。</div>");
                    }
                    else
                    {
                        if (Request.HttpMethod == "GET")
                        {
                            var wxcpt = new Tencent.WXBizMsgCrypt(app.Token, app.EncodingAESKey, app.CorpID);
                            String sEchoStr = null;
                            // A return of 0 means the signature matched. sEchoStr then holds the
                            // decrypted echostr, which must be written back unchanged for
                            // verification to pass. A missing echostr is passed as an empty
                            // string.
                            int ret = wxcpt.VerifyURL(sig, time, nonce, Request["echostr"] ?? "", ref sEchoStr);
                            if (ret != 0)
                            {
                                Response.Output.Write("非法请求！");
                            }
                            else
                            {
                                Response.Output.Write(sEchoStr);
                            }
                        }
                        else
                        {
                            Senparc.Weixin.QY.Entities.PostModel param = new PostModel()
                            {
                                Msg_Signature = sig,
                                Timestamp = time,
                                Nonce = nonce,
                                Token = app.Token,
                                EncodingAESKey = app.EncodingAESKey,
                                CorpId = app.CorpID,
                            };
                            var doc = XDocument.Load(Request.InputStream);
                            const int maxRecordCount = 10;
                            var messageHandler = new QyHandlers(doc, param, maxRecordCount);
                            // A null RequestMessage is taken to mean that decryption or signature
                            // checking failed, or that the XML was malformed.
                            if (messageHandler.RequestMessage == null)
                            {
                                Response.Output.Write("验证不通过或信息格式有误！");
                            }
                            else
                            {
                                try
                                {
                                    messageHandler.Execute();
                                    Response.Output.Write(messageHandler.FinalResponseDocument.ToString());
                                }
                                catch (Exception ex)
                                {
                                    Users.SystemLog("响应企业号用户消息出错：" + ex.ToString());
                                }
                            }
                        }
                    }
                }
            }
            // Ending the response here keeps any further page output out of what WeChat receives.
            Response.End();
        }
    }
}
