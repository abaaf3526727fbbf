/*
 * This page is the callback endpoint that WeChat servers call. It first picks one configured app.
 * On GET it answers the URL-verification handshake, and on any other method it hands the posted
 * message to a handler and writes back the reply XML. Work apps are checked with msg_signature
 * through WXBizMsgCrypt and handled by WorkHandlers, while other app types use the plain signature
 * check and MpHandlers. GetWeixinApp chooses the app from the "app" query parameter, then from the
 * posted ToUserName, then from the default.
 */
using System;
using System.Web;
using System.Data.SqlClient;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using Senparc.Weixin;
using Senparc.Weixin.Work;
using Senparc.Weixin.Work.Entities;
using Senparc.Weixin.Work.MessageHandlers;
using Senparc.Weixin.Work.Tencent;
using Senparc.Weixin.Work.AdvancedAPIs;
using Senparc.NeuChar.Entities;
using Senparc.NeuChar.MessageHandlers;
using Senparc.NeuChar.Agents;
using System.Xml.Serialization;
using velleno.Model;
using System.Xml.Linq;
using System.Xml.XPath;

namespace velleno
{
    /// <summary>
    /// weixin 的摘要说明
    /// </summary>
    public partial class weixin : System.Web.UI.Page, IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // UTF-8 is set so the Chinese status texts and the reply XML are encoded the same way.
            Response.ContentEncoding = System.Text.Encoding.UTF8;

            // When the global switch is off, only a notice is written and the request still ends
            // at Response.End.
            if (Sys.Weixin.Enabled)
            {
                var app = this.GetWeixinApp();
                // A null app here means that no key, no ToUserName and no default matched, so only
                // the setup notice is sent.
                if (app != null)
                {
                    // WeChat appends these values to every callback, and work apps need all three
                    // of them.
                    string msg_Signature = this.Request["msg_signature"];
                    string timestamp = this.Request["timestamp"];
                    string nonce = this.Request["nonce"];

                    // Work apps always run in encrypted mode, so they need msg_signature. Any
                    // other app type needs timestamp and nonce, and on GET its plain signature is
                    // checked.
                    if (app.Type == WeixinAppType.Work)
                    {
                        if (!string.IsNullOrEmpty(msg_Signature) && !string.IsNullOrEmpty(timestamp) && !string.IsNullOrEmpty(nonce))
                        {
                            // WeChat sends a GET as a handshake when the callback URL is saved.
                            // Every other method is treated as a message or an event.
                            if (Request.HttpMethod == "GET")
                            {
                                //get method - 验证来自微信服务器
                                var _wxBizMsgCrypt = new WXBizMsgCrypt(app.Token, app.EncodingAESKey, app.CorpID);

                                string str = null;
                                string echostr = Request["echostr"] ?? "";
                                // ret is 0 only when the signature matches and echostr decrypts
                                // with this app's token, AES key and CorpID. str then holds the
                                // plaintext that WeChat expects to get back.
                                int ret = _wxBizMsgCrypt.VerifyURL(msg_Signature, timestamp, nonce, echostr, ref str);
                                if (ret == 0)
                                {
                                    //ret==0表示验证成功
                                    Response.Output.Write(str);
                                }
                                else
                                {
                                    // Any nonzero ret, whatever the reason, gets the same
                                    // rejection text.
                                    Response.Output.Write("非法请求！");
                                }
                            }
                            else
                            {
                                //post method - 当做Message（或Event）处理
                                var postModel = new Senparc.Weixin.Work.Entities.PostModel()
                                {
                                    Msg_Signature = msg_Signature,
                                    Timestamp = timestamp,
                                    Nonce = nonce,
                                    Token = app.Token,
                                    EncodingAESKey = app.EncodingAESKey,
                                    CorpId = app.CorpID
                                };

                                // The handler reads the request body and uses postModel to verify
                                // and decrypt it.
                                var handlers = new WeixinHandler.WorkHandlers(Request.InputStream, postModel, 4);
                                // RequestMessage is null when the body could not be verified or
                                // parsed, as the text written in the else branch says.
                                if (handlers.RequestMessage != null)
                                {
                                    try
                                    {
                                        // Execute runs the handler for the message type and builds
                                        // FinalResponseDocument. Its XML is the reply that WeChat
                                        // delivers to the user.
                                        handlers.Execute();
                                        Response.Output.Write(handlers.FinalResponseDocument.ToString());
                                    }
                                    catch (Exception ex)
                                    {
                                        // The error is logged and also written back, so a failing
                                        // handler still reaches Response.End and does not break
                                        // the page.
                                        Users.SystemLog("响应用户消息出错：" + ex.Message);
                                        Response.Output.Write("出错：" + ex.Message);
                                    }
                                }
                                else
                                {
                                    Response.Output.Write("验证不通过或信息格式有误！");
                                }
                            }
                        }
                        else
                        {
                            // This text is shown when someone opens the URL in a browser without
                            // the parameters, which proves the site is reachable.
                            Response.Output.Write("此页面仅供微信调用！<hr /><div style='font-size:12px;color:gray'>看到该消息，说明从您的网络可以访问本系统，请在微信后台回调模式设置处检查设置是否成功。</div>");
                        }
                    }
                    else
                    {
                        if (!string.IsNullOrEmpty(timestamp) && !string.IsNullOrEmpty(nonce))
                        {
                            string signature = this.Request["signature"];
                            if (Request.HttpMethod == "GET")
                            {
                                // The check compares the signature with a hash of the token,
                                // timestamp and nonce. In plain mode echostr is sent back
                                // unchanged.
                                if (!string.IsNullOrEmpty(signature) && Senparc.NeuChar.MessageHandlers.CheckSignatures.CheckSignatureWeChat.Check(signature, timestamp, nonce, app.Token))
                                {
                                    Response.Output.Write(this.Request["echostr"]);
                                }
                                else
                                {
                                    Response.Output.Write("非法请求！");
                                }
                            }
                            else
                            {
                                //post method - 当做Message（或Event）处理
                                var postModel = new Senparc.Weixin.MP.Entities.Request.PostModel()
                                {
                                    Signature = signature,
                                    Msg_Signature = Request["msg_signature"],
                                    Timestamp = Request["timestamp"],
                                    Nonce = Request["nonce"],
                                    Token = app.Token,
                                    EncodingAESKey = app.EncodingAESKey,
                                    AppId = app.CorpID,
                                };

                                // MpHandlers is the counterpart for public accounts and follows
                                // the same parse, execute and write sequence.
                                var handlers = new WeixinHandler.MpHandlers(Request.InputStream, postModel, 4);
                                if (handlers.RequestMessage != null)
                                {
                                    try
                                    {
                                        handlers.Execute();
                                        Response.Output.Write(handlers.FinalResponseDocument.ToString());
                                    }
                                    catch (Exception ex)
                                    {
                                        Users.SystemLog("响应公众号消息出错：" + ex.Message);
                                        Response.Output.Write("出错：" + ex.Message);
                                    }
                                }
                                else
                                {
                                    Response.Output.Write("验证不通过或信息格式有误！");
                                }
                            }
                        }
                        else
                        {
                            Response.Output.Write("此页面仅供微信调用！<hr /><div style='font-size:12px;color:gray'>看到该消息，说明从您的网络可以访问本系统，请在微信后台回调模式设置处检查设置是否成功。</div>");
                        }
                    }
                }
                else
                {
                    Response.Output.Write("系统尚未设置微信应用！");
                }
            }
            else
            {
                Response.Output.Write("系统已禁用微信功能！");
            }

            // Ending the response here stops anything else from being written after the reply
            // text.
            Response.End();
        }

        /// <summary>
        /// The app is resolved in three stages, and an earlier stage always wins. For example,
        /// ?app=x returns the app stored under key "x" even if the body names a different account.
        /// </summary>
        private QyApp GetWeixinApp()
        {
            QyApp app = null;
            string appId = Request["app"];
            if (!string.IsNullOrEmpty(appId))
            {
                // TryGetValue leaves app null when the key is not present, which lets the lookup
                // fall through to the next stage.
                Sys.Weixin.QyApps.TryGetValue(appId, out app);
            }
            // Only POST bodies carry the XML needed for the second lookup.
            if (app == null && "POST".Equals(Request.HttpMethod, StringComparison.OrdinalIgnoreCase))
            {
                // Load throws on a body that is not well-formed XML, and that exception is not
                // caught here.
                XDocument xdoc = XDocument.Load(Request.InputStream);
                // ToUserName names the receiver, which is either the account ID of a public
                // account or the CorpID of a work app. For that reason both fields are compared.
                var element = xdoc.XPathSelectElement("/xml/ToUserName");
                if (element != null)
                {
                    string accountOrCorpID = element.Value;
                    foreach (var wxApp in Sys.Weixin.QyApps.Values)
                    {
                        if (wxApp.Account == accountOrCorpID || wxApp.CorpID == accountOrCorpID)
                        {
                            // The first match in the dictionary's enumeration order is returned,
                            // and the default is skipped.
                            return wxApp;
                        }
                    }
                }
            }
            // The default app is used only when neither the query key nor the message body
            // matched.
            if (app == null)
            {
                app = Sys.Weixin.getDefaultQyApp();
            }
            return app;
        }
    }
}
