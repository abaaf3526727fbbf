/*
 * Sends notices over site messages, email, SMS, WeChat and Feishu. The first Send takes a receiver
 * dictionary from the executor. It then tries each channel that is both turned on in Sys settings
 * and set in the way flags, and appends each outcome to one result text. The second Send checks
 * the channel and loads the records of a template, then hands them to fa.SendAll on a background
 * task. SendAll mails or texts each record with field codes filled in and reports the totals to
 * the sender. ProcessWeixinContent turns HTML content into a plain text string or a news entity,
 * and ff's tag callbacks share the cover media id and news flag with it while the regex runs.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Web;

using MiniExcelLibs;
using MiniSoftware;

using velleno.Model;
using Task = System.Threading.Tasks.Task;
using Action = System.Action;

namespace velleno
{
    public static partial class Reminds//消息通知模块
    {
        /// <summary>
        /// 发送通知-开放接口（默认不记录通知记录）
        /// </summary>
        /// <param name="way">发送方式</param>
        /// <param name="exer">流程执行器</param>
        /// <param name="mails">收信人的邮箱地址</param>
        /// <param name="mobiles">收信人的手机号码</param>
        /// <param name="subject">通知标题</param>
        /// <param name="content">通知内容</param>
        /// <param name="result">各发送方式的发送结果</param>
        /// <returns>是否发送成功</returns>
        public static bool Send(NotifyWay way, Executor exer, StringCollection mails, StringCollection mobiles, string subject, string content, out string result)
        {
            // Empty content is rejected before any channel is tried, so a throw here means nothing
            // was sent anywhere.
            if (string.IsNullOrEmpty(content))
            {
                throw new Exception("发送内容不能为空！");
            }
            // The context carries the current user's first identity as flow creator, and the
            // executor resolves receivers against it. The resulting dictionary's keys feed the
            // mail address lookup, and its values feed the message, SMS, WeChat and Feishu
            // lookups.
            NodeContext context = new NodeContext();
            UserInfo user = Users.getCurrentUser();
            context.FlowCreator = user.Identities[0];
            Dictionary<string, int> receivers = wf.getExerUsers(exer, context);
            // The first three flags start true and turn false only when a channel that was
            // attempted fails. The WeChat and Feishu flags start false and turn true only on a
            // confirmed send.
            bool msgOk = true,
                mailOk = true,
                smsOk = true,
                wxOk = false,
                feishuOk = false;
            result = "";

            //站内消息
            if (Sys.MessageEnabled && (way & NotifyWay.Message) != 0)
            {
                // Site messages go only to resolved receivers; extra mail addresses or phone
                // numbers passed in play no part here.
                if (receivers.Count > 0)
                {
                    Message message = new Message();
                    message.Sender = user.UserName;
                    message.Subject = subject;
                    message.SendTime = DateTime.Now;
                    message.Content = content;
                    try
                    {
                        Messages.SendMsg(message, receivers.Values);
                        result += "消息发送成功！";
                    }
                    catch (Exception ex)
                    {
                        result += "消息发送失败：" + ex.Message;
                        msgOk = false;
                    }
                }
                else
                {
                    result += "消息发送失败：未指定有效的接收者！";
                    msgOk = false;
                }
            }

            //邮件
            if (Sys.SmtpInfo != null && Sys.SmtpInfo.IsValid && (way & NotifyWay.Email) != 0)
            {
                // Addresses looked up for the receivers are appended to the passed collection, so
                // a caller's own StringCollection comes back holding them too.
                ICollection<string> mailAddrs = Users.getMailAddrs(receivers.Keys);
                if (mails == null)
                {
                    mails = new StringCollection();
                }
                foreach (string mail in mailAddrs)
                {
                    mails.Add(mail);
                }
                if (mails.Count > 0)
                {
                    string replyMail = Users.getCurrentUser()?.Email;
                    try
                    {
                        // SendMail reports success through its out argument, and its returned text
                        // is appended as is; an exception instead marks mail as failed.
                        string mailResult = new MailTask(mails, content, subject, user.UserName, replyMail, false, false).SendMail(out mailOk);
                        result += "\n" + mailResult;
                    }
                    catch (Exception ex)
                    {
                        result += "\n邮件发送失败：" + ex.Message;
                        mailOk = false;
                    }
                }
                else
                {
                    result += "\n邮件发送失败：没有有效的邮箱地址！";
                    mailOk = false;
                }
            }

            //短信
            if (Sys.SmsSetting.Enabled && !string.IsNullOrEmpty(Sys.SmsSetting.UserID) && (way & NotifyWay.Sms) != 0)
            {
                // Receiver phones come first, then the caller's numbers, joined by commas; for
                // example receiver phone A plus mobiles B and C gives "A,B,C".
                string phones = Users.getMobPhones(receivers.Values);
                if (mobiles != null && mobiles.Count > 0)
                {
                    if (!string.IsNullOrEmpty(phones))
                    {
                        phones += ",";
                    }
                    phones += Util.Join(mobiles, ",", false);
                }
                if (string.IsNullOrEmpty(phones))
                {
                    result += "\n短信发送失败：没有有效的电话号码！";
                    smsOk = false;
                }
                else
                {
                    // The 200-character limit is checked after HTML is removed, so markup does not
                    // count against it.
                    string smsText = Util.ClearHtml(content, false);
                    if (smsText.Length > 200)
                    {
                        result += "\n短信发送失败：内容长度不允许超过200字！";
                        smsOk = false;
                    }
                    else
                    {
                        try
                        {
                            string smsResult;
                            smsOk = new SmsTask(phones, smsText, user.UserName).SendSms(out smsResult);
                            result += "\n短信发送结果：" + smsResult;
                        }
                        catch (Exception ex)
                        {
                            result += "\n短信发送失败：" + ex.Message;
                            smsOk = false;
                        }
                    }
                }
            }

            //微信
            if (Sys.Weixin.Enabled && (way & NotifyWay.Weixin) != 0)
            {
                // Only the default app is used; a missing app adds a message but leaves wxOk false
                // without throwing.
                QyApp app = Sys.Weixin.getDefaultQyApp();
                if (app == null)
                {
                    result += "\n微信发送失败：未设置有效的微信应用！";
                }
                else if (app.Type == WeixinAppType.Subscribe)
                {
                    // Work-type (Subscribe) apps address users by a '|'-separated user id string
                    // built from the receivers.
                    string userIds = Users.getWeixinUsers(app.CorpID, receivers.Values);
                    if (!string.IsNullOrEmpty(userIds))
                    {
                        try
                        {
                            string token = Senparc.Weixin.Work.Containers.AccessTokenContainer.TryGetToken(app.CorpID, app.Secret, false);
                            // The content is converted once; a string result goes as text, and a
                            // news article goes as mpnews. Any other type throws and is caught
                            // below.
                            object wxMsg = ProcessWeixinContent(token, content, subject, app, Users.getDisplayName(Util.getCurrentUserName()), null, null);
                            string text = wxMsg as string;
                            Senparc.Weixin.Work.AdvancedAPIs.Mass.MassResult massResult;
                            if (text != null)
                            {
                                massResult = Senparc.Weixin.Work.AdvancedAPIs.MassApi.SendText(token, app.AgentID.ToString(), text, userIds, null, null, 0, 0, 1800, 10000);
                            }
                            else
                            {
                                Senparc.NeuChar.Entities.MpNewsArticle article = wxMsg as Senparc.NeuChar.Entities.MpNewsArticle;
                                if (article == null)
                                {
                                    throw new Exception("暂未支持发送该类型的微信消息：" + wxMsg.GetType().ToString());
                                }
                                massResult = Senparc.Weixin.Work.AdvancedAPIs.MassApi.SendMpNews(token, app.AgentID.ToString(), new List<Senparc.NeuChar.Entities.MpNewsArticle> { article }, userIds, null, null, 0, 0, 1800, 10000);
                            }
                            if (massResult.errcode == Senparc.Weixin.ReturnCode_Work.请求成功)
                            {
                                // The account count is the number of '|' separators plus one; for
                                // "a|b|c" it is 5 - 3 + 1 = 3.
                                int userCount = userIds.Length - userIds.Replace("|", "").Length + 1;
                                result += "\n微信发送成功（提交" + userCount.ToString() + "个微信帐号）！";
                                wxOk = true;
                            }
                            else
                            {
                                // On a non-success code, only the code is appended and wxOk stays
                                // false.
                                result += "\n" + massResult.errcode.ToString();
                            }
                        }
                        catch (Exception ex)
                        {
                            result += "\n微信发送失败：" + ex.Message;
                        }
                    }
                    else
                    {
                        result += "\n未发送微信消息：没找到任何有效的微信帐号。";
                    }
                }
                else
                {
                    // Other app types go through the MP API and address users by open ids bound to
                    // this app's ID.
                    string[] openIds = Users.getWeixinOpenIds(app.ID, receivers.Values);
                    int openIdCount = openIds.Length;
                    if (openIdCount <= 0)
                    {
                        result += "\n未发送微信消息：没找到任何绑定的微信用户。";
                    }
                    else
                    {
                        // A single open id is padded with an empty string so the array passed
                        // holds two entries, while the reported count stays at the real one.
                        if (openIdCount == 1)
                        {
                            openIds = openIds.Concat(new string[] { "" }).ToArray();
                        }
                        try
                        {
                            string token = Senparc.Weixin.MP.Containers.AccessTokenContainer.TryGetAccessToken(app.CorpID, app.Secret, false);
                            object wxMsg = ProcessWeixinContent(token, content, subject, app, Users.getDisplayName(Util.getCurrentUserName()), null, null);
                            string text = wxMsg as string;
                            Senparc.Weixin.ReturnCode code;
                            if (text != null)
                            {
                                code = Senparc.Weixin.MP.AdvancedAPIs.GroupMessageApi.SendGroupMessageByOpenId(token, Senparc.Weixin.MP.GroupMessageType.text, text, null, 10000, openIds).errcode;
                            }
                            else
                            {
                                Senparc.Weixin.MP.AdvancedAPIs.GroupMessage.NewsModel news = wxMsg as Senparc.Weixin.MP.AdvancedAPIs.GroupMessage.NewsModel;
                                if (news == null)
                                {
                                    throw new Exception("暂未支持发送该类型的微信消息：" + wxMsg.GetType().ToString());
                                }
                                // News is sent in two steps: the article is uploaded as temporary
                                // news first, and its media id is then sent only if that upload
                                // succeeded.
                                Senparc.Weixin.MP.AdvancedAPIs.Media.UploadTemporaryMediaResult upload = Senparc.Weixin.MP.AdvancedAPIs.MediaApi.UploadTemporaryNews(token, 10000, new Senparc.Weixin.MP.AdvancedAPIs.GroupMessage.NewsModel[] { news });
                                code = upload.errcode;
                                if (code == Senparc.Weixin.ReturnCode.请求成功)
                                {
                                    code = Senparc.Weixin.MP.AdvancedAPIs.GroupMessageApi.SendGroupMessageByOpenId(app.CorpID, Senparc.Weixin.MP.GroupMessageType.mpnews, upload.media_id, null, 10000, openIds).errcode;
                                }
                            }
                            if (code == Senparc.Weixin.ReturnCode.请求成功)
                            {
                                result += "\n微信发送成功（提交" + openIdCount.ToString() + "个微信帐号）！";
                                wxOk = true;
                            }
                            else
                            {
                                result += "\n微信发送失败：" + code.ToString();
                            }
                        }
                        catch (Exception ex)
                        {
                            result += "\n微信发送失败：" + ex.Message;
                        }
                    }
                }
            }

            //飞书
            if (Sys.Feishu.Enabled && (way & NotifyWay.Feishu) != 0)
            {
                FeishuApp feishuApp = Sys.Feishu.getDefaultApp();
                if (feishuApp != null)
                {
                    List<string> feishuUsers = Users.getFeishuUsers(feishuApp.AppID, receivers.Values);
                    if (feishuUsers.Count > 0)
                    {
                        try
                        {
                            // The async call is blocked on with Result. A failure then surfaces as
                            // an AggregateException, whose message is what gets recorded.
                            OperaResult sendResult = Feishus.SendMessage(feishuApp, feishuUsers, subject, content, Users.getDisplayName(user)).Result;
                            feishuOk = sendResult.Success;
                            result += "\n" + sendResult.Message;
                        }
                        catch (Exception ex)
                        {
                            result += "\n飞书消息发送失败：" + ex.Message;
                        }
                    }
                    else
                    {
                        result += "\n未发送飞书消息：没找到任何有效的飞书帐号。";
                    }
                }
            }

            // Each later channel prefixes its text with "\n", so trimming drops the leading
            // newline left when earlier channels were skipped.
            result = result.Trim(new char[] { '\n' });
            // The non-short-circuit & simply combines flags already computed; every channel has
            // run by this point.
            return msgOk & mailOk & smsOk & wxOk & feishuOk;
        }

        /// <summary>
        /// 发送通知
        /// </summary>
        /// <param name="t">触发模板</param>
        /// <param name="reader">数据读取设置</param>
        /// <param name="msg">消息内容</param>
        /// <param name="subject">通知标题</param>
        /// <param name="replyMail">回复邮箱</param>
        /// <param name="sender">发送人</param>
        /// <param name="way">发送方式</param>
        /// <param name="toField">发送目标字段</param>
        public static void Send(Templet t, getData_setting reader, string msg, string subject, string replyMail, UserInfo sender, NotifyWay way, Field toField)
        {
            // All inputs are copied into an fa instance, because the sending itself runs later on
            // a background task through fa.SendAll.
            fa args = new fa();
            args.way = way;
            args.subject = subject;
            args.sender = sender;
            args.replyMail = replyMail;
            args.toField = toField;
            args.msg = msg;
            args.t = t;
            List<Field> fieldTypes;

            // Only an exact Email or Sms value passes; a combination such as Email | Sms falls to
            // the unsupported branch and throws.
            if (args.way == NotifyWay.Email)
            {
                if (Sys.SmtpInfo == null || !Sys.SmtpInfo.IsValid)
                {
                    throw new Exception("当前的邮件发送设置无效！");
                }
                // The cast to SpecialTexts is reached only after the data type check succeeds,
                // because || short-circuits.
                if (args.toField.DataType != DataType.SpecialText || ((SpecialTexts)args.toField.Argument).Type != SpecialText.EMail)
                {
                    throw new Exception("发送目标字段不是邮箱类型！");
                }
            }
            else if (args.way == NotifyWay.Sms)
            {
                if (!Sys.SmsSetting.Enabled)
                {
                    throw new Exception("当前未启用短信功能！");
                }
                if (string.IsNullOrEmpty(Sys.SmsSetting.UserID))
                {
                    throw new Exception("当前的短信设置无效！");
                }
                if (args.toField.DataType != DataType.SpecialText || ((SpecialTexts)args.toField.Argument).Type != SpecialText.MobilePhone)
                {
                    throw new Exception("发送目标字段不是电话号码类型！");
                }
            }
            else
            {
                throw new Exception("暂未支持的发送方式！");
            }

            args.now = DateTime.Now;
            // The target field is always read; fields named in the message are added once each,
            // and unknown or photo fields are skipped.
            fieldTypes = new List<Field> { args.toField };
            // The bracket characters are trimmed from each matched code to get the field name, so
            // "[Phone]" looks up "Phone"; SendAll reuses the same array.
            args.chars = "[]".ToArray();
            foreach (Match match in Regs.HasFieldCode.Matches(args.msg))
            {
                args.f = Fields.getField(args.t.ID, match.Value.Trim(args.chars));
                if (args.f == null)
                {
                    continue;
                }
                if (args.f.DataType == DataType.Photo)
                {
                    continue;
                }
                if (!fieldTypes.Contains(args.f))
                {
                    fieldTypes.Add(args.f);
                }
            }
            reader.GetAll = true;
            // Records are loaded synchronously here with only the collected fields, so errors in
            // reading data reach the caller. Errors in sending do not.
            args.objs = Data.getObjItems(args.t, reader, fieldTypes, false, false, out args.totla, false);
            args.sendType = args.way == NotifyWay.Email ? "邮件" : "短信";
            // The method returns as soon as the task is queued; the per-record outcomes reach the
            // sender only through the summary message.
            Task.Run(new Action(args.SendAll));
        }

        /// <summary>
        /// 发送微信通知
        /// </summary>
        /// <param name="accessToken">访问令牌</param>
        /// <param name="content">通知内容</param>
        /// <param name="subject">通知标题</param>
        /// <param name="app">微信企业应用</param>
        /// <param name="sender">发送人</param>
        /// <param name="srcUrl">图文消息的数据来源</param>
        /// <param name="msgType">消息类型</param>
        /// <returns>消息或实体</returns>
        public static object ProcessWeixinContent(string accessToken, string content, string subject, QyApp app, string sender = null, string srcUrl = null, Senparc.NeuChar.ResponseMsgType? msgType = null)
        {
            ff args = new ff();
            args.app = app;
            args.accessToken = accessToken;
            args.mediaid = null;
            args.asNews = false;
            // Entities are decoded first so the tag regex sees real angle brackets. SendWx then
            // visits every tag, leaves it unchanged, flags images and uploads the first usable one
            // as the cover.
            content = HttpUtility.HtmlDecode(content);
            content = new Regex("<(.[^>]*)>").Replace(content, new MatchEvaluator(args.SendWx));
            bool sendAsNews;
            if (msgType.HasValue)
            {
                // An explicit message type overrides detection, so Text forces a text message even
                // when the content holds images.
                sendAsNews = (msgType.Value != Senparc.NeuChar.ResponseMsgType.Text);
            }
            else
            {
                // Without a type, news is chosen when an image tag was seen or the content exceeds
                // 1975 UTF-8 bytes; for example 700 Chinese characters at 3 bytes each is 2100
                // bytes and goes as news.
                sendAsNews = (args.asNews || (Encoding.UTF8.GetByteCount(content) > 1975));
            }
            object sdkargs;
            if (sendAsNews)
            {
                Senparc.NeuChar.Entities.MpNewsArticle article;
                if (args.app.Type == WeixinAppType.Subscribe)
                {
                    article = new Senparc.NeuChar.Entities.MpNewsArticle();
                    // The article keeps the HTML content with CSS inlined. The later stripping
                    // changes only the local copy used for the digest.
                    article.content = Comm.CssInline(content);
                    if (!string.IsNullOrEmpty(srcUrl))
                    {
                        // A source URL is wrapped in an OAuth2 code URL built from this app's corp
                        // id, id and agent id.
                        article.content_source_url = Senparc.Weixin.Work.AdvancedAPIs.OAuth2Api.GetCode(args.app.CorpID, srcUrl, args.app.ID,
                            args.app.AgentID.ToString(), "code", "snsapi_base");
                    }
                    article.author = Util.NoneAs(sender, Sys.FullName);
                    string digest;
                    // Tags and newlines are removed and whitespace runs are collapsed to one space
                    // before the digest is cut with a limit of 50.
                    content = new Regex("<(.[^>]*)>|\\n").Replace(content, "");
                    content = new Regex("\\s{2,}").Replace(content, " ");
                    if (string.IsNullOrEmpty(content))
                    {
                        // Content that is empty after stripping gets a digest naming the author
                        // and today's date instead.
                        digest = article.author + " " + DateTime.Now.ToString(Time.CN_Date) + " 发送的消息";
                    }
                    else
                    {
                        digest = Util.TrimStr(content, 50);
                    }
                    article.digest = digest;
                    article.show_cover_pic = "0";
                    // With no cover uploaded from the content, a default image under the app path
                    // is uploaded. A source URL containing "info.aspx?id=" selects a different
                    // image file.
                    if (string.IsNullOrEmpty(args.mediaid))
                    {
                        string imageurl;
                        if (!string.IsNullOrEmpty(srcUrl))
                        {
                            if (srcUrl.Contains("info.aspx?id="))
                            {
                                imageurl = "images\\infocover.jpg";
                            }
                            else
                            {
                                imageurl = "images\\wxcover.jpg";
                            }
                        }
                        else
                        {
                            imageurl = "images\\wxcover.jpg";
                        }
                        Senparc.Weixin.Work.AdvancedAPIs.Media.UploadTemporaryResultJson uploadJson = Senparc.Weixin.Work.AdvancedAPIs.MediaApi.Upload(args.accessToken, Senparc.Weixin.Work.UploadMediaFileType.image, Sys.AppPath + imageurl, 10000);
                        // A failed default upload leaves mediaid null, and the article is still
                        // returned with no thumb media id.
                        if (uploadJson.errcode == Senparc.Weixin.ReturnCode_Work.请求成功)
                        {
                            args.mediaid = uploadJson.media_id;
                        }
                    }
                    article.thumb_media_id = args.mediaid;
                    article.title = subject;
                    sdkargs = article;
                }
                else
                {
                    // Non-Subscribe apps get an MP NewsModel that is filled the same way, except
                    // that the default cover is always the same file.
                    Senparc.Weixin.MP.AdvancedAPIs.GroupMessage.NewsModel model = new Senparc.Weixin.MP.AdvancedAPIs.GroupMessage.NewsModel();
                    model.content = Comm.CssInline(content);
                    if (!string.IsNullOrEmpty(srcUrl))
                    {
                        model.content_source_url = Senparc.Weixin.Work.AdvancedAPIs.OAuth2Api.GetCode(args.app.CorpID, srcUrl, args.app.ID,
                            args.app.AgentID.ToString(), "code", "snsapi_base");
                    }
                    model.author = Util.NoneAs(sender, Sys.FullName);
                    string digest;
                    content = new Regex("<(.[^>]*)>|\\n").Replace(content, "");
                    content = new Regex("\\s{2,}").Replace(content, " ");
                    if (string.IsNullOrEmpty(content))
                    {
                        digest = model.author + " " + DateTime.Now.ToString(Time.CN_Date) + " 发送的消息";
                    }
                    else
                    {
                        digest = Util.TrimStr(content, 50);
                    }
                    model.digest = digest;
                    model.show_cover_pic = "0";
                    if (string.IsNullOrEmpty(args.mediaid))
                    {
                        Senparc.Weixin.MP.AdvancedAPIs.Media.UploadTemporaryMediaResult uploadJson = Senparc.Weixin.MP.AdvancedAPIs.MediaApi.UploadTemporaryMedia(args.accessToken, Senparc.Weixin.MP.UploadMediaFileType.image, Sys.AppPath + "images\\wxcover.jpg", 10000);
                        if (uploadJson.errcode == Senparc.Weixin.ReturnCode.请求成功)
                        {
                            args.mediaid = uploadJson.media_id;
                        }
                    }
                    model.thumb_media_id = args.mediaid;
                    model.title = subject;
                    sdkargs = model;
                }

                return sdkargs;
            }
            // Text messages read "[sender]subject：", then a divider line, then the content passed
            // through SendWx2; the sender prefix is omitted when no sender is given.
            sdkargs = ((!string.IsNullOrEmpty(sender)) ? ("[" + sender + "]") : "") + subject
                    + "：\n-----------------------------\n" + new Regex("<(.[^>]*)>").Replace(content, new MatchEvaluator(args.SendWx2));

            return sdkargs;
        }

        /// <summary>
        /// Send 的参数：逐条记录发送邮件或短信，发送完后把结果通知发送人
        /// </summary>
        sealed class fa
        {
            internal NotifyWay way;
            internal string subject, replyMail, msg, sendType;
            internal UserInfo sender;
            /// <summary>
            /// f is scratch space for the field lookup while the message is parsed in Send; toField
            /// is the field that holds each record's address or number.
            /// </summary>
            internal Field toField, f;
            internal Templet t;
            internal DateTime now;
            internal char[] chars;
            internal List<ObjItem> objs;
            internal int totla;

            internal void SendAll()
            {
                int sent = 0, failed = 0;
                string senderName = sender?.UserName;
                foreach (ObjItem obj in objs)
                {
                    // The target field of the record gives the address or number; a record without
                    // one counts as failed.
                    object to;
                    // A record counts as failed when its target value is absent, DBNull, null or
                    // whitespace.
                    if (!obj.Data.TryGetValue(toField, out to) || Util.IsDbNullOrNull(to) || string.IsNullOrWhiteSpace(to.ToString()))
                    {
                        failed++;
                        continue;
                    }
                    // The field codes of the message take the record's values.
                    string text = Regs.HasFieldCode.Replace(msg, m =>
                    {
                        Field fld = Fields.getField(t.ID, m.Value.Trim(chars));
                        object v;
                        return fld != null && obj.Data.TryGetValue(fld, out v) ? Data.getValueString(fld, v) : m.Value;
                    });
                    try
                    {
                        bool ok;
                        if (way == NotifyWay.Email)
                        {
                            // Each mail goes to one address, with the filled text as body and the
                            // shared subject and reply address.
                            new MailTask(to.ToString(), text, subject, senderName, replyMail, true, false).SendMail(out ok);
                        }
                        else
                        {
                            string result;
                            // SMS text has HTML removed first; SendSms's returned text is not used
                            // here.
                            ok = new SmsTask(to.ToString(), Util.ClearHtml(text, false), senderName).SendSms(out result);
                        }
                        if (ok) sent++; else failed++;
                    }
                    catch (Exception ex)
                    {
                        // Exceptions are logged with the sender, channel and target, and the loop
                        // continues with the next record.
                        failed++;
                        Users.SystemLog(senderName + " 发送" + sendType + "到 " + to + " 失败：" + ex.Message);
                    }
                }
                // Without a sender there is no one to notify, so the counts are dropped.
                if (sender == null)
                {
                    return;
                }
                string info = "你 " + now.ToString(Time.CN) + " 发送" + sendType + "的结果：成功 " + sent + " 条，失败 " + failed + " 条。";
                RemindContent content = new RemindContent();
                content.MsgContent = info;
                // The summary goes as a site message to the sender alone, keyed by user name and
                // ID.
                Notify(NotifyWay.Message, new RemindTo(new Dictionary<string, int> { { sender.UserName, sender.ID } }), sendType + "发送结果", content, null, sender.UserName);
            }
        }

        /// <summary>
        /// ProcessWeixinContent 的参数：逐个处理内容中的 HTML 标签
        /// </summary>
        sealed class ff
        {
            internal QyApp app;
            internal string accessToken, mediaid;
            internal bool asNews;

            /// <summary>
            /// 图文消息：第一张本站图片上传为封面，含图片的内容按图文发送；标签保持原样
            /// </summary>
            internal string SendWx(Match m)
            {
                // Group 1 captures the src value, quoted or not, of a tag that starts with img;
                // any other tag is returned untouched.
                Match img = Regex.Match(m.Value, "^<img\\b[^>]*?\\ssrc\\s*=\\s*[\"']?([^\"' >]+)", RegexOptions.IgnoreCase);
                if (!img.Success)
                {
                    return m.Value;
                }
                asNews = true;
                // Only the first successful upload sets mediaid. If an upload fails or its file is
                // missing, mediaid stays null and the next image tag is tried.
                if (mediaid == null)
                {
                    // The src is URL-decoded, stripped of leading slashes and given backslashes
                    // under the app path; "/upload/a%20b.jpg" becomes AppPath + "upload\a b.jpg".
                    string file = Sys.AppPath + HttpUtility.UrlDecode(img.Groups[1].Value).TrimStart('/', '\\').Replace('/', '\\');
                    if (System.IO.File.Exists(file))
                    {
                        // Subscribe apps upload through the Work media API, and other types use MP
                        // temporary media, matching the API each app type sends with.
                        if (app.Type == WeixinAppType.Subscribe)
                        {
                            var r = Senparc.Weixin.Work.AdvancedAPIs.MediaApi.Upload(accessToken, Senparc.Weixin.Work.UploadMediaFileType.image, file, 10000);
                            if (r.errcode == Senparc.Weixin.ReturnCode_Work.请求成功) mediaid = r.media_id;
                        }
                        else
                        {
                            var r = Senparc.Weixin.MP.AdvancedAPIs.MediaApi.UploadTemporaryMedia(accessToken, Senparc.Weixin.MP.UploadMediaFileType.image, file, 10000);
                            if (r.errcode == Senparc.Weixin.ReturnCode.请求成功) mediaid = r.media_id;
                        }
                    }
                }
                return m.Value;
            }

            /// <summary>
            /// 文本消息：链接保留，换行和段落变为换行，其他标签去掉
            /// </summary>
            internal string SendWx2(Match m)
            {
                // Group 1 of the tag regex is the text inside the angle brackets, trimmed. For
                // example, "<p>Hi</p><b>x</b>" comes out as "Hi\nx".
                string tag = m.Groups[1].Value.Trim();
                // Opening anchors with attributes and closing anchors are kept, so links stay in
                // the text message.
                if (Regex.IsMatch(tag, "^(a\\s|/a$)", RegexOptions.IgnoreCase))
                {
                    return m.Value;
                }
                // A br tag or a closing p, div, li, tr or heading becomes a newline; every other
                // tag is removed.
                if (Regex.IsMatch(tag, "^(br\\b|/p$|/div$|/li$|/tr$|/h\\d$)", RegexOptions.IgnoreCase))
                {
                    return "\n";
                }
                return "";
            }
        }
    }
}
