using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using velleno;
using velleno.Model;
using velleno.Utility;
using velleno.WeixinHandler;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// WeChat: an official account added as wxadmin adds it answers a text message that the WeChat host posts to
    /// weixin.aspx, signed with the app's token, as the page hands it to the account's message handler.
    /// </summary>
    public class WeixinTests
    {
        public WeixinTests() { Site.Ready(); }

        // the host's plain-mode signature: SHA-1 of the token, timestamp and nonce in ordinal order
        static string Sign(params string[] parts)
        {
            Array.Sort(parts, StringComparer.Ordinal);
            using (var sha1 = SHA1.Create())
                return string.Concat(sha1.ComputeHash(Encoding.UTF8.GetBytes(string.Concat(parts))).Select(b => b.ToString("x2")));
        }

        static MpHandlers Post(QyApp app, string signature, string timestamp, string nonce, string from, string text)
        {
            var body = new MemoryStream(Encoding.UTF8.GetBytes("<xml><ToUserName><![CDATA[" + app.Account + "]]></ToUserName><FromUserName><![CDATA["
                + from + "]]></FromUserName><CreateTime>" + timestamp + "</CreateTime><MsgType><![CDATA[text]]></MsgType><Content><![CDATA["
                + text + "]]></Content><MsgId>1234567890123456</MsgId></xml>"));
            // weixin.aspx reads the body first to find the app by ToUserName, then hands the same stream on
            Assert.Equal(app.Account, XDocument.Load(body).Root.Element("ToUserName").Value);
            var postModel = new Senparc.Weixin.MP.Entities.Request.PostModel
            {
                Signature = signature, Timestamp = timestamp, Nonce = nonce,
                Token = app.Token, EncodingAESKey = app.EncodingAESKey, AppId = app.CorpID,
            };
            return new MpHandlers(body, postModel, 4);
        }

        [Fact]
        public void ASignedTextMessageGetsTheAppsAnswerAddressedToItsSender()
        {
            // the system's internet address, set in admin.aspx, and the app added in wxadmin.aspx
            Sys.InternetUrl = "http://velleno.example/";
            string tag = Util.RanCode(6);
            Sys.Weixin.AddQyApp(-1, "gh_" + tag, "服务号 " + tag, "wx" + tag, "secret", "tok" + tag, "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFG", WeixinAppType.Service);
            QyApp app = Sys.Weixin.QyApps.Values.Single(a => a.Account == "gh_" + tag);

            string ts = "1797340000", nonce = "42871";
            MpHandlers handlers = Post(app, Sign(app.Token, ts, nonce), ts, nonce, "o_sender", "你好");
            Assert.NotNull(handlers.RequestMessage);
            handlers.Execute();
            XElement reply = handlers.FinalResponseDocument.Root;

            Assert.Equal("o_sender", reply.Element("ToUserName").Value);
            Assert.Equal(app.Account, reply.Element("FromUserName").Value);
            Assert.Equal("text", reply.Element("MsgType").Value);
            // an unbound sender is offered the bind page on the system's internet address
            Assert.Contains("http://velleno.example/userbind.aspx?app=" + app.Account + "&appuser=o_sender", reply.Element("Content").Value);
        }

        [Fact]
        public void AKeywordReplyAnswersItsKeywordBehindTheLicence()
        {
            string tag = Util.RanCode(6);
            Sys.Weixin.AddQyApp(-1, "gh_" + tag, "服务号 " + tag, "wx" + tag, "secret", "tok" + tag, "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFG", WeixinAppType.Service);
            QyApp app = Sys.Weixin.QyApps.Values.Single(a => a.Account == "gh_" + tag);
            // as wxadmin's OperaReplies saves a reply of each match
            Sys.Weixin.StrictReplies = new System.Collections.Generic.Dictionary<string, string>(StringComparer.OrdinalIgnoreCase) { ["营业时间" + tag] = "每天9点到18点" };
            Sys.Weixin.FuzzyReplies = new System.Collections.Generic.Dictionary<string, string>(StringComparer.OrdinalIgnoreCase) { ["停车" + tag] = "可免费停车" };
            Sys.Save();
            string Answer(string text)
            {
                MpHandlers handlers = Post(app, Sign(app.Token, "1797340000", "7"), "1797340000", "7", "o_sender", text);
                handlers.Execute();
                return handlers.FinalResponseDocument.Root.Element("Content").Value;
            }

            RightType edition = Sys.LicenseType;
            try
            {
                // the free edition answers WeChat's advanced functions, keyword replies among them, with its licence note
                Sys.LicenseType = RightType.Base;
                Assert.StartsWith("系统当前的授权不支持微信高级功能", Answer("营业时间" + tag));
                // behind the licence: the whole keyword, and a message holding a fuzzy one
                Sys.LicenseType = RightType.Best;
                Assert.StartsWith("每天9点到18点", Answer("营业时间" + tag));
                Assert.StartsWith("可免费停车", Answer("请问哪里停车" + tag + "？"));
            }
            finally { Sys.LicenseType = edition; }
        }
    }
}
