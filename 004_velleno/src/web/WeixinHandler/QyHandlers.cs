/*
 * Handles WeChat enterprise-account (QY) messages through the Senparc QyMessageHandler base, whose
 * overridden On…Request methods each return a reply. Text replies are built by ResponseText: it
 * lists query codes for the templates the user may read, lists a template's readable fields, wraps
 * query commands in an OAuth2 link to view.aspx, or shows usage help. Image, video and voice
 * messages all go to ProcessFile. It downloads the media, saves it under the app's Files folder
 * and registers it as a shared file. Certain license types get a refusal text instead of these
 * features.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Linq;
using System.Text.RegularExpressions;
using System.Web.Security;
using velleno.Model;
using velleno.Utility;
using Senparc.Weixin;
using Senparc.Weixin.Exceptions;
using Senparc.Weixin.QY;
using Senparc.Weixin.QY.MessageHandlers;
using Senparc.Weixin.QY.Entities;
using Senparc.Weixin.QY.Entities.Request;
using Senparc.Weixin.QY.AdvancedAPIs;
using Senparc.Weixin.QY.CommonAPIs;
using Senparc.Weixin.Context;
using Senparc.Weixin.Helpers;
using Senparc.Weixin.HttpUtility;


namespace velleno.web.WeixinHandler
{
    /// <summary>
    /// QyHandlers 的摘要说明
    /// </summary>
    public class QyHandlers
        : QyMessageHandler<MessageContext<IRequestMessageBase, IResponseMessageBase>>
    {

        /// <summary>
        /// Everything is passed to the base handler, which parses the request document.
        /// </summary>
        public QyHandlers(XDocument requestDoc, PostModel postModel, int maxRecordCount = 0)
            : base(requestDoc, postModel, maxRecordCount)
        { }

        public override IResponseMessageBase OnTextRequest(RequestMessageText requestMessage)
        {
            ResponseMessageText textResponseMessage = CreateFromRequestMessage<ResponseMessageText>(requestMessage);
            // These three license types get a refusal text instead of query handling.
            if (Sys.LicenseType == LicenseType.永久个人注册 || Sys.LicenseType == LicenseType.免费 || Sys.LicenseType == LicenseType.标准版注册)
            {
                textResponseMessage.Content = "系统当前的授权类型不支持微信高级功能，请联系管理员升级授权！";
            }
            else
            {
                textResponseMessage.Content = ResponseText(requestMessage);
            }
            return textResponseMessage;
        }

        /// <summary>
        /// The checks run in a fixed order, and the first match returns: unregistered sender, "Q"
        /// alone, "Q" plus digits, a query command matching regQt or regQf, "Q?" help, and finally
        /// a default link to the home page.
        /// </summary>
        public string ResponseText(RequestMessageText req)
        {
            string text = req.Content.Trim();
            // The WeChat sender id is mapped to a system user name. An empty result means the
            // sender has no account.
            string userName = Users.getUserNameByWeixin(req.FromUserName);
            if (string.IsNullOrEmpty(userName))
            {
                return "您不是系统的用户，请联系管理员核实或添加帐户！";
            }

            if (text.Equals("Q", StringComparison.OrdinalIgnoreCase))
            {
                // Each readable template is listed as its name plus its code, e.g. "Contracts：Q12"
                // for template ID 12.
                List<Templet> tlist = getReadableTemplets(userName);
                if (tlist.Count == 0)
                    return "您没有权限查询任何数据！";
                StringBuilder sb = new StringBuilder("请输入查询代码：" + Environment.NewLine + "--------------------------" + Environment.NewLine);
                foreach (Templet tlp in tlist)
                    sb.AppendLine(tlp.Name + "：Q" + tlp.ID);
               return sb.ToString();
            }

            if (Regex.IsMatch(text, @"^Q\d+$", RegexOptions.IgnoreCase))
            {
                int tid;
                // Substring(1) drops the leading Q. A digit string too long for int fails TryParse
                // and is reported as a missing template.
                if (!int.TryParse(text.Substring(1), out tid))
                    return "指定的模板不存在！";
                Templet templet = Templets.getTempletById(tid);
                if (templet == null)
                    return "指定的模板不存在！";
                TempletPower tp = Power.getFreshTempletPower(tid, userName);

                string code = text.ToUpper();
                List<Field> fields = Fields.getFields(tid, false, true);
                StringBuilder sb = new StringBuilder("请输入查询命令：" + Environment.NewLine + "---------------------------------------" + Environment.NewLine);
                // File/photo fields and fields this user cannot read are removed, so only
                // searchable fields are listed.
                fields.RemoveAll(f => f.IsFilePhoto || !Power.FieldReadable(f, tp));
                if (fields.Count == 0)
                    return "《" + templet.Name + "》中没有可供查询的字段！";
                foreach (Field f in fields)
                {
                    if (Power.FieldReadable(f, tp))
                        sb.AppendLine(f.Name + "：" + code + "." + f.ID + "=关键字");
                }
                sb.AppendLine("---------------------------------------");
                // The fuzzy-search example uses the first remaining field, e.g. "Q3.7:关键字" for
                // template 3 and field 7.
                sb.AppendLine("模糊查询示例：" + code + "." + fields[0].ID + ":关键字");
                sb.AppendLine("全文搜索示例：" + code + ":关键字");
                sb.AppendLine("更多用法说明：Q?");
                return sb.ToString();
            }

            if (Regexes.regQt.IsMatch(text) || Regexes.regQf.IsMatch(text))
            {
                // The command is URL-encoded into a view.aspx query string. A loopback host means
                // no remote address was found, so a link would not open from WeChat.
                string url = Comm.getFullUrl("view.aspx?q=" + System.Web.HttpUtility.UrlEncode(text),true);
                if (new Uri(url).IsLoopback)
                    return "系统未搜寻到远程访问地址！";
                QyApp app = Sys.Weixin.getQyApp(req.ToUserName,req.AgentID);
                if (app == null)
                    return "系统未找到对应的微信应用！";
                // The page URL is wrapped in an OAuth2 authorize URL with scope snsapi_base, so
                // opening it passes a code that identifies the WeChat user.
                url = OAuth2Api.GetCode(app.CorpID, url, app.ID, "code", "snsapi_base");
                return "<a href=\"" + url + "\">查看查询结果</a>";
            }

            // Both the ASCII and the full-width question mark are accepted.
            if (Regex.IsMatch(text, @"^Q[?？]$", RegexOptions.IgnoreCase))
            {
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

            // Any other text gets a usage hint plus an OAuth2 link to default.aspx. The same
            // loopback and app checks apply as for queries.
            string url1 = Comm.getFullUrl("default.aspx", true);
            if (new Uri(url1).IsLoopback)
                return "系统未搜寻到远程访问地址！";
            QyApp app1 = Sys.Weixin.getQyApp(req.ToUserName,req.AgentID);
            if (app1 == null)
                return "系统未找到对应的微信应用！";
            url1 = OAuth2Api.GetCode(app1.CorpID, url1, app1.ID, "code", "snsapi_base");
            return "请输入字母Q，获取查询命令提示，或直接输入查询命令如“Q1.2=abc”查询数据。<a href=\"" + url1 + "\">进入" + Sys.OrgName + Sys.SysName + "</a>。";
        }

        /// <summary>
        /// Templates readable through any of the user's roles are merged with the user's new
        /// templates. The SortedDictionary is keyed by name, so templates sharing a name collapse
        /// to the last one seen, and the list comes out sorted by name.
        /// </summary>
        private List<Templet> getReadableTemplets(string userName)
        {
            SortedDictionary<string, Templet> dic = new SortedDictionary<string, Templet>();
            string[] roles = Roles.GetRolesForUser(userName);
            foreach (string r in roles)
            {
                foreach (Templet t in Templets.getTemplets(r, OperatePower.Readonly))
                    dic[t.Name] = t;
            }
            foreach (Templet t in Templets.getNewTemplets(userName))
                dic[t.Name] = t;
            List<Templet> list = new List<Templet>(dic.Values);
            list.RemoveAll(t =>
            {
                // Because && binds tighter than ||, this drops templates whose workflow uses
                // SelfDefined data operation, as well as any template protected from Export.
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.SelfDefined || Power.Protected(t, Operate.Export))
                    return true;
                // A template with a PowerAs target is also dropped when that target has no PowerAs
                // of its own and a SelfDefined workflow.
                int? ptid = Templets.PowerAs(t);
                if (ptid.HasValue)
                {
                    Templet pt = Templets.getTempletById(ptid.Value);
                    if (pt != null && pt.PowerAs == null && pt.WorkFlow != null && pt.WorkFlow.DataOpera == DataOpera.SelfDefined)
                        return true;
                }
                return false;
            });
            return list;
        }

        /// <summary>
        /// Image, short video, video and voice requests all reply with the text returned by
        /// ProcessFile.
        /// </summary>
        public override IResponseMessageBase OnImageRequest(RequestMessageImage req)
        {
            ResponseMessageText responseMessage = CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName,req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }

        public override IResponseMessageBase OnShortVideoRequest(RequestMessageShortVideo req)
        {
            ResponseMessageText responseMessage = CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName,req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }

        public override IResponseMessageBase OnVideoRequest(RequestMessageVideo req)
        {
            ResponseMessageText responseMessage = CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName,req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }

        public override IResponseMessageBase OnVoiceRequest(RequestMessageVoice req)
        {
            ResponseMessageText responseMessage = CreateFromRequestMessage<ResponseMessageText>(req);
            responseMessage.Content = ProcessFile(req.ToUserName,req.AgentID, req.FromUserName, req.MediaId);
            return responseMessage;
        }

        public override IResponseMessageBase OnEvent_ViewRequest(RequestMessageEvent_View requestMessage)
        {
            var responseMessage = CreateResponseMessage<ResponseMessageText>();
            responseMessage.Content = null;// 点击菜单链接，不做任何操作，因为有些菜单选项确实不需要回复什么
            return responseMessage;
        } // OnEvent_ViewRequest

        /// <summary>
        /// Here the base handler replies to any request type not overridden. Event messages get
        /// null content; other types get a not-supported text, unless the license check applies
        /// first.
        /// </summary>
        public override IResponseMessageBase DefaultResponseMessage(IRequestMessageBase requestMessage)
        {
            var responseMessage = CreateResponseMessage<ResponseMessageText>();
            if (Sys.LicenseType == LicenseType.永久个人注册 || Sys.LicenseType == LicenseType.免费 || Sys.LicenseType == LicenseType.标准版注册)
            {
                responseMessage.Content = "系统当前的授权类型不支持微信高级功能，请联系管理员升级授权！";
            }
            else if (requestMessage is IRequestMessageEventBase)
            {
                responseMessage.Content = null;
            }
            else
            {
                responseMessage.Content = "当前操作暂未支持！";
            }
            return responseMessage;
        }

        /// <summary>
        /// Only two license types are refused here, unlike text handling, which refuses three.
        /// Every exception after the app lookup becomes an error text reply instead of propagating.
        /// </summary>
        private string ProcessFile(string corpid, int agentid, string from, string mediaid)
        {
            if (Sys.LicenseType == LicenseType.永久个人注册 || Sys.LicenseType == LicenseType.免费)
            {
                return "系统当前的授权类型不支持微信高级功能，请联系管理员升级授权！";
            }

            if (!Sys.Weixin.AcceptFiles)
            {
                return "系统被设置为不接收微信文件";
            }
            QyApp app = Sys.Weixin.getQyApp(corpid,agentid);
            if (app == null)
                return "错误：系统未找到您使用的企业号应用！";
            try
            {
                string accessToken = AccessTokenContainer.TryGetToken(app.CorpID, app.Secret);
                // The file is fetched from the QY media/get endpoint, with the token and media id
                // URL-encoded.
                string url = string.Format("https://qyapi.weixin.qq.com/cgi-bin/media/get?access_token={0}&media_id={1}", accessToken.AsUrlData(), mediaid.AsUrlData());
                byte[] buffer;
                System.Net.WebHeaderCollection headers;
                using (System.Net.WebClient wc = new System.Net.WebClient())
                {
                    buffer = wc.DownloadData(url);
                    headers = wc.ResponseHeaders;
                }
                string contentLength = headers["Content-Length"];
                string contentDisposition = headers["Content-disposition"];
                // The extension is taken from the Content-disposition header: trailing quotes are
                // trimmed and the text from the last dot is kept, e.g. attachment;
                // filename="a.jpg" gives ".jpg". A missing header throws, and the catch below
                // turns it into the reply.
                string fileExt = contentDisposition.TrimEnd('"', '\'');
                fileExt = fileExt.Substring(fileExt.LastIndexOf('.'));


                string userName = Users.getUserNameByWeixin(from);
                string label;
                // Senders without an account are recorded as "wx_" plus their WeChat id. The label
                // is the sender id or display name plus a yyMMdd date.
                if (string.IsNullOrEmpty(userName))
                {
                    userName = "wx_" + from;
                    label = from + "_" + DateTime.Now.ToString("yyMMdd");
                }
                else
                    label = Users.getDisplayName(userName) + "_" + DateTime.Now.ToString("yyMMdd");
                // New random four-character names are drawn until the path under
                // Files\<DatabaseType>\ is unused.
                string filename = "wx_" + Util.RanCode(4) + fileExt;
                string path = Sys.AppPath + "Files\\" + Sys.DatabaseType + "\\" + filename;
                while (System.IO.File.Exists(path))
                {
                    filename = "wx_" + Util.RanCode(4) + fileExt;
                    path = Sys.AppPath + "Files\\" + Sys.DatabaseType + "\\" + filename;
                }
                using (System.IO.FileStream fs = new System.IO.FileStream(path,System.IO.FileMode.Create))
                {
                    foreach (byte bt in buffer)
                        fs.WriteByte(bt);
                    fs.Flush();
                }

                SharedFile sf = new SharedFile(label,filename);
                sf.Creator = userName;
                sf.CreateTime = DateTime.Now;
                // Size comes from the Content-Length header. A missing or non-integer value throws
                // and ends up as an error reply.
                sf.Size = int.Parse(contentLength);
                // If the configured WeChat directory no longer exists, the file goes to directory
                // 0.
                sf.Dir = Dirs.getDirById(Sys.Weixin.FileDirID) != null ? Sys.Weixin.FileDirID : 0;
                if (!SharedFiles.AddFile(sf))
                    throw new Exception("保存文件失败！");

                string message = "已存入" + Sys.OrgName + Sys.SysName + "！";
                // JPEGs under 200000 bytes get an extra hint about sending the photo at full size.
                if (fileExt.Equals(".jpg", StringComparison.OrdinalIgnoreCase) && sf.Size < 200000)
                    message += "建议：发送照片时选中后请点'预览'选择'原图'。";
                return message;
            }
            catch (Exception err)
            {
                return "错误：" + err.Message;
            }
        }
    }
}
