/*
 * Handles messages sent to an enterprise WeChat app. Text commands that start with Q can list the
 * templates a user may query, list a template's readable fields, turn a full query into an
 * OAuth2-wrapped link to view.aspx, or show query help. Any other text gets a link to
 * default.aspx. Image, video, short video and voice messages all go through ProcessFile, which
 * downloads the media with the app's access token, saves it on disk and records it as a
 * SharedFile. Users.getUserNameByWeixin maps the sender to a system user, and Sys.Weixin.getQyApp
 * finds the app from the message's ToUserName and AgentID.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Xml.Linq;
using System.Net;
using System.Text;
using System.IO;
using System.Drawing;
using System.Text.RegularExpressions;

using Senparc.Weixin.Context;
using Senparc.Weixin.QY.Entities;
using Senparc.Weixin.QY.MessageHandlers;
using Senparc.Weixin.QY.CommonAPIs;
using Senparc.Weixin.QY.AdvancedAPIs;
using Senparc.Weixin.Entities;
using Senparc.Weixin.HttpUtility;
using Senparc.Weixin.QY.Containers;
using velleno.Model;

namespace velleno.WeixinHandler
{
    /// <summary>
    /// 企业微信的消息处理
    /// </summary>
    public class QyHandlers : QyMessageHandler<MessageContext<IRequestMessageBase, IResponseMessageBase>>
    {
        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="requestDoc"></param>
        /// <param name="postModel"></param>
        /// <param name="maxRecordCount">最大的记录数量，防止内存不够用。0为不限制，默认不限制。</param>
        public QyHandlers(XDocument requestDoc, PostModel postModel, int maxRecordCount = 0)
            : base(requestDoc, postModel, maxRecordCount)
        {
        }

        //文本（数字）消息
        public override IResponseMessageBase OnTextRequest(RequestMessageText requestMessage)
        {
            // CreateFromRequestMessage sets up the reply addressed back to the sender; only
            // Content is filled in below.
            ResponseMessageText req = ResponseMessageText.CreateFromRequestMessage<ResponseMessageText>(requestMessage);
            // Three license types are refused here, while ProcessFile refuses only the first two,
            // so a trial license can still store files but cannot query.
            if (Sys.LicenseType == LicenseType.违规使用 || Sys.LicenseType == LicenseType.非LED ||
                Sys.LicenseType == LicenseType.试用版)
                req.Content = "系统当前的授权类型不支持微信高级功能，请联系管理员升级授权！";
            else req.Content = ResponseText(requestMessage);
            return req;
        }

        public string ResponseText(RequestMessageText req)
        {
            // Trimmed so that input padded with spaces still matches; the branches below are tried
            // in order: plain Q, Q plus digits, full query patterns, help, then the fallback.
            string cmd = req.Content.Trim();
            string userName = Users.getUserNameByWeixin(req.FromUserName);
            // Every command needs a mapped system user, so an unmapped sender gets this refusal
            // whatever they type.
            if(string.IsNullOrEmpty(userName)) return "您不是系统的用户，请联系管理员核实或添加帐户！";

            if (cmd.Equals("Q", StringComparison.OrdinalIgnoreCase))
            {
                //列出有权限的模板
                List<Templet> ts = getReadableTemplets(userName);
                if(ts.Count == 0) return "您没有权限查询任何数据！";
                StringBuilder sb = new StringBuilder("请输入查询代码：" + Environment.NewLine
                        + "--------------------------" + Environment.NewLine);
                foreach (Templet t in ts)
                {
                    // Each line pairs a template name with its code, e.g. a template with ID 3
                    // shows as "Name：Q3", which the next branch accepts.
                    sb.AppendLine(t.Name + "：Q" + t.ID.ToString());
                }
                return sb.ToString();
            }
            else if (Regex.IsMatch(cmd, @"^Q\d+$", RegexOptions.IgnoreCase))
            {
                int tid;
                // The regex allows any number of digits, so TryParse still guards against a value
                // too large for int.
                if (!int.TryParse(cmd.Substring(1), out tid)) return "指定的模板不存在！";
                Templet t = Templets.getTempletById(tid);
                if(t == null) return "指定的模板不存在！";
                // The user's current permissions on this template decide which fields are offered.
                TempletPower tp = Power.getFreshTempletPower(tid, userName);
                // head repeats the user's prefix in upper case, so typing "q3" yields examples
                // such as "Q3.5=关键字".
                string head = cmd.ToUpper();
                List<Field> fs = Fields.getFields(tid, false, true);
                StringBuilder sb = new StringBuilder("请输入查询命令：" + Environment.NewLine
                        + "---------------------------------------" + Environment.NewLine);
                // File or photo fields and unreadable fields are removed, so fs[0] used in the
                // fuzzy-search example is a readable, queryable field.
                fs.RemoveAll(f => f.IsFilePhoto || !Power.FieldReadable(f,tp));
                if (fs.Count == 0) return "《" + t.Name + "》中没有可供查询的字段！";
                foreach (Field f in fs)
                    if (Power.FieldReadable(f, tp)) 
                        sb.AppendLine(f.Name + "：" + head + "." + f.ID.ToString() + "=关键字");
                sb.AppendLine("---------------------------------------");
                sb.AppendLine("模糊查询示例：" + head + "." + fs[0].ID.ToString() + ":关键字");
                sb.AppendLine("全文搜索示例：" + head + ":关键字");
                sb.AppendLine("更多用法说明：Q?");
                return sb.ToString();
            }
            else if (Regexes.regQt.IsMatch(cmd) || Regexes.regQf.IsMatch(cmd))
            {
                // A full query is passed unchanged, URL-encoded, to view.aspx as the q parameter.
                string url = Comm.getFullUrl("view.aspx?q=" + HttpUtility.UrlEncode(cmd), true);
                // A loopback address cannot be opened from the user's phone, so no link is
                // returned when only a local address is known.
                if(new Uri(url).IsLoopback) return "系统未搜寻到远程访问地址！";
                QyApp app = Sys.Weixin.getQyApp(req.ToUserName, req.AgentID);
                if (app == null) return "系统未找到对应的微信应用！";
                // GetCode wraps the target in an OAuth2 authorize URL with the snsapi_base scope,
                // so the page receives a code that identifies the WeChat user.
                url = OAuth2Api.GetCode(app.CorpID, url, app.ID, "code", "snsapi_base");                
                return "<a href=\"" + url + "\">查看查询结果</a>";
            }
            else if (Regex.IsMatch(cmd, @"^Q[?？]$", RegexOptions.IgnoreCase))
            {
                // Reached for "Q?" with either an ASCII or a full-width question mark; it lists
                // the operators that can replace "=" in a query.
                StringBuilder sb = new StringBuilder("例：Q2.5=北京，查询表2中字段5为北京的记录。\"=\"可改为:" + Environment.NewLine);
                sb.AppendLine("----------------------------------------");
                sb.AppendLine(": 包含");
                sb.AppendLine("> 大于");
                sb.AppendLine(">= 大于等于");
                sb.AppendLine("< 小于");
                sb.AppendLine("<= 小于等于");
                sb.AppendLine("- 介于,后跟起止值,空格分隔");
                sb.AppendLine("!= 不等于");
                sb.AppendLine("!: 不包含");
                sb.AppendLine("max 最大的N条记录,后跟数字");
                sb.AppendLine("min 最小的N条记录,后跟数字");
                sb.AppendLine("----------------------------------------");
                sb.AppendLine("Q1.1-6 10 查6到10岁的学生");
                sb.AppendLine("Q1.1=2016 查2016年的合同");
                sb.AppendLine("Q1.1= 查没填电话的人员");
                sb.AppendLine("Q1.1:A B 查号码含A或B的票");
                sb.AppendLine("Q1.1=Yes 查已审核的文件");
                sb.AppendLine("注：命令不分大小写");
                return sb.ToString();
            }
            else
            {
                // Fallback for unrecognized text: a usage hint plus an OAuth2 link to the home
                // page, built the same way as the query link.
                String url = Comm.getFullUrl("default.aspx", true);
                if (new Uri(url).IsLoopback) return "系统未搜寻到远程访问地址！";
                QyApp app = Sys.Weixin.getQyApp(req.ToUserName, req.AgentID);
                if (app == null) return "系统未找到对应的微信应用！";
                url = OAuth2Api.GetCode(app.CorpID, url, app.ID, "code", "snsapi_base");
                return "请输入字母Q，获取查询命令提示，或直接输入查询命令如“Q1.2=abc”查询数据。<a href=\"" + url + "\">进入" + Sys.OrgName + Sys.SysName + "</a>。";
            }
        }

        /// <summary>
        /// 获取用户可查询的模板
        /// </summary>
        /// <param name="userName"></param>
        /// <returns></returns>
        private List<Templet> getReadableTemplets(string userName)
        {
            //列出用户全部有权限的模板
            SortedDictionary<string, Templet> sd = new SortedDictionary<string, Templet>();
            // Templates readable through any of the user's ASP.NET roles are collected first.
            string[] roles = System.Web.Security.Roles.GetRolesForUser(userName);
            foreach (string role in roles)
            {
                List<Templet> ts = Templets.getTemplets(role, OperatePower.Read); //获取所有在模板权限表里有记录的模板
                foreach (Templet t in ts)
                {
                    // Keyed by name, so a template reached through several roles appears once and
                    // the result is sorted by name; two templates sharing a name keep only the
                    // last one seen.
                    sd[t.Name] = t;
                }
            }
            // Templates the user can see directly, including as data administrator, are merged
            // into the same dictionary.
            List<Templet> ts2 = Templets.getNewTemplets(userName);//获取所有用户可查看的模板（含数据管理员权限）
            foreach (Templet t in ts2)
            {
                sd[t.Name] = t;
            }
            List<Templet> ts3 = new List<Templet>(sd.Values);
            // Drops templates that have an enabled workflow, that are protected against editing,
            // or whose PowerAs target has no PowerAs of its own and an enabled workflow.
            ts3.RemoveAll(t =>
            {
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Enable)
                    return true;
                if (Power.Protected(t, Operate.Edit)) return true;
                int? pid = Templets.PowerAs(t);
                if (pid != null)
                {
                    Templet pt = Templets.getTempletById(pid.Value);
                    if(pt != null)
                        if(pt.PowerAs == null && pt.WorkFlow != null && pt.WorkFlow.DataOpera == DataOpera.Enable) return true;
                }
                return false;
            });
            return ts3;
        }

        //图片消息
        public override IResponseMessageBase OnImageRequest(RequestMessageImage req)
        {
            // All four media handlers reply with the text from ProcessFile; ToUserName is passed
            // as the corp ID used to find the app.
            ResponseMessageText responseMessage = ResponseMessageText.CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName, req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }
        public override IResponseMessageBase OnShortVideoRequest(RequestMessageShortVideo req)
        {
            ResponseMessageText responseMessage = ResponseMessageText.CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName, req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }
        public override IResponseMessageBase OnVideoRequest(RequestMessageVideo req)
        {
            ResponseMessageText responseMessage = ResponseMessageText.CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName, req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }
        public override IResponseMessageBase OnVoiceRequest(RequestMessageVoice req)
        {
            ResponseMessageText responseMessage = ResponseMessageText.CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName, req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }

        /// <summary>
        /// 菜单点击，完成菜单换转URL方式的请求
        /// </summary>
        /// <param name="requestMessage"></param>
        /// <returns></returns>
        public override IResponseMessageBase OnEvent_ViewRequest(RequestMessageEvent_View requestMessage)
        {
            var responseMessage = CreateResponseMessage<ResponseMessageText>();
            // No reply text is set for menu link clicks.
            responseMessage.Content = null;
            return responseMessage;
        }

        /// <summary>
        /// 默认消息回复
        /// </summary>
        /// <param name="requestMessage"></param>
        /// <returns></returns>
        public override IResponseMessageBase DefaultResponseMessage(IRequestMessageBase requestMessage)
        {
            var responseMessage = CreateResponseMessage<ResponseMessageText>();
            // License failures take priority; events then get null content, and any other
            // unhandled message type gets an unsupported-operation notice.
            if (Sys.LicenseType == LicenseType.违规使用 || Sys.LicenseType == LicenseType.非LED ||
                Sys.LicenseType == LicenseType.试用版)
                responseMessage.Content = "系统当前的授权类型不支持微信高级功能，请联系管理员升级授权！";
            else if(requestMessage is IRequestMessageEventBase)
                responseMessage.Content = null; //忽略事件信息
            else
                responseMessage.Content = "当前操作暂未支持！";
            return responseMessage;
        }

        /// <summary>
        /// 处理文件
        /// </summary>
        /// <param name="corpid"></param>
        /// <param name="agentid"></param>
        /// <param name="from"></param>
        /// <param name="mediaid"></param>
        /// <returns></returns>
        private string ProcessFile(string corpid, int agentid, string from, string mediaid)
        {
            if (Sys.LicenseType == LicenseType.违规使用 || Sys.LicenseType == LicenseType.非LED)
                return "系统当前的授权类型不支持微信高级功能，请联系管理员升级授权！";
            // Storing incoming files can be switched off in the WeChat settings.
            if (!Sys.Weixin.AcceptFiles) return "系统被设置为不接收微信文件";
            QyApp app = Sys.Weixin.getQyApp(corpid, agentid);
            if (app == null)
                return "错误：系统未找到您使用的企业微信应用！";
            try
            {
                // Passing false reuses the cached token instead of forcing a refresh.
                string token = AccessTokenContainer.TryGetToken(app.CorpID, app.Secret, false);
                string url = string.Format("https://qyapi.weixin.qq.com/cgi-bin/media/get?access_token={0}&media_id={1}",
                    token.AsUrlData(), mediaid.AsUrlData());
                WebClient wc = new WebClient();
                // The whole file is loaded into memory before it is written to disk.
                byte[] ss = wc.DownloadData(url);
                WebHeaderCollection whc = wc.ResponseHeaders;
                String len = whc["Content-Length"];
                string cd = whc["Content-disposition"];
                // The extension comes from the Content-disposition header: trailing quotes are
                // trimmed and everything from the last dot onward is kept, e.g. filename="abc.jpg"
                // gives ".jpg".
                string ext = cd.TrimEnd(new[] { '"', '\'' });
                ext = ext.Substring(ext.LastIndexOf('.'));
                string user = Users.getUserNameByWeixin(from);
                string name;
                // Senders with no system account can still store files; the creator becomes "wx_"
                // plus their WeChat ID.
                if (string.IsNullOrEmpty(user))
                {
                    user = "wx_" + from;
                    name = from + "_" + DateTime.Now.ToString("yyMMdd");
                }
                else
                {
                    // The display name is the user's name plus the date, e.g. a file sent by Li on
                    // a given day is named "Li_yyMMdd" with that day's digits.
                    name = Users.getDisplayName(user) + "_" + DateTime.Now.ToString("yyMMdd");
                }
                // The name on disk combines a four-character random code with the original
                // extension, under a folder per database type.
                string wfn = "wx_" + Util.RanCode(4) + ext;
                string phyName = Sys.AppPath + "Files\\"+Sys.DatabaseType.ToString()+"\\" + wfn;
                using (FileStream fileStream = new FileStream(phyName, FileMode.Create))
                {
                    foreach (Byte b in ss)
                    {
                        fileStream.WriteByte(b);
                    }
                    fileStream.Flush();
                }
                SharedFile sf = new SharedFile(name,wfn);
                sf.Creator = user;
                sf.CreateTime = DateTime.Now;
                // Size is taken from the Content-Length header rather than from the downloaded
                // byte count.
                sf.Size = int.Parse(len);
                // Falls back to directory 0 when the configured directory no longer exists.
                sf.Dir = Dirs.getDirById(Sys.Weixin.FileDirID) == null ? 0 : Sys.Weixin.FileDirID;
                // A failed insert throws into the catch below, so the user sees the error text;
                // the file already written to disk is not removed.
                if (!SharedFiles.AddFile(sf)) throw new Exception("保存文件失败！");
                string r = "已存入" + Sys.OrgName + Sys.SysName + "！";
                // JPEGs under 200000 bytes get a hint to send the original image instead of the
                // compressed one.
                if (ext.Equals(".jpg", StringComparison.OrdinalIgnoreCase) && sf.Size < 200000)
                    r += "建议：发送照片时选中后请点'预览'选择'原图'。";
                return r;
            }
            catch (Exception exp)
            {
                // Any error, whether network, header parsing or disk, is returned to the user as
                // the reply instead of being thrown.
                return "错误：" + exp.Message;
            }
        }
    }
}
