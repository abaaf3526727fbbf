using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// WeChat: an official account added as wxadmin adds it answers a text message that the WeChat host posts to
    /// weixin.aspx, signed with the app's token, with the page's answer.
    /// </summary>
    public class WeixinTests
    {
        // WeChat on, as admin.aspx turns it on
        public WeixinTests() { Site.Ready(); Sys.Weixin.Enabled = true; }

        // the host's plain-mode signature: SHA-1 of the token, timestamp and nonce in ordinal order
        static string Sign(params string[] parts)
        {
            Array.Sort(parts, StringComparer.Ordinal);
            using (var sha1 = SHA1.Create())
                return string.Concat(sha1.ComputeHash(Encoding.UTF8.GetBytes(string.Concat(parts))).Select(b => b.ToString("x2")));
        }

        // the WeChat host's POST of a text message to weixin.aspx, signed with the app's token: what the page answers
        static XElement Post(QyApp app, string text)
        {
            string ts = "1797340000", nonce = "42871";
            Site.Body = new MemoryStream(Encoding.UTF8.GetBytes("<xml><ToUserName><![CDATA[" + app.Account + "]]></ToUserName><FromUserName><![CDATA["
                + "o_sender]]></FromUserName><CreateTime>" + ts + "</CreateTime><MsgType><![CDATA[text]]></MsgType><Content><![CDATA["
                + text + "]]></Content><MsgId>1234567890123456</MsgId></xml>"));
            try { return XDocument.Parse(Site.Run("weixin.aspx?signature=" + Sign(app.Token, ts, nonce) + "&timestamp=" + ts + "&nonce=" + nonce)).Root; }
            finally { Site.Body = null; }
        }

        [Fact]
        public void ASignedTextMessageGetsTheAppsAnswerAddressedToItsSender()
        {
            // the system's internet address, set in admin.aspx, and the app added in wxadmin.aspx
            Sys.InternetUrl = "http://velleno.example/";
            string tag = Util.RanCode(6);
            Sys.Weixin.AddQyApp(-1, "gh_" + tag, "服务号 " + tag, "wx" + tag, "secret", "tok" + tag, "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFG", WeixinAppType.Service);
            QyApp app = Sys.Weixin.QyApps.Values.Single(a => a.Account == "gh_" + tag);

            XElement reply = Post(app, "你好");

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
            string Answer(string text) => Post(app, text).Element("Content").Value;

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

        [Fact]
        public void AMessagesTextKeepsItsWordsAndLinksWhenItsFormattingGoes()
        {
            // paragraphs and divisions end in a line break; links stay, without their target
            Assert.Equal("第一段\n第二段 <a href=\"view.aspx?id=1\">详情</a>\n",
                "<p>第一段</p><div>第二段 <a href=\"view.aspx?id=1\" target=\"_blank\">详情</a></div>".RemoveTags());
        }

        [Fact]
        public void AMessagesLinksAndPicturesOnTheSiteGetTheSystemsInternetAddress()
        {
            Sys.InternetUrl = "http://velleno.example/";
            string tag = Util.RanCode(6);
            Sys.Weixin.AddQyApp(-1, "gh_" + tag, "服务号 " + tag, "wx" + tag, "secret", "tok" + tag, "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFG", WeixinAppType.Service);
            QyApp app = Sys.Weixin.QyApps.Values.Single(a => a.Account == "gh_" + tag);
            // the official accounts' token API, on this machine, answers the app's token
            var free = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            free.Start(); int port = ((System.Net.IPEndPoint)free.LocalEndpoint).Port; free.Stop();
            var listener = new System.Net.HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            listener.GetContextAsync().ContinueWith(t =>
            {
                byte[] b = Encoding.UTF8.GetBytes("{\"access_token\":\"token" + tag + "\",\"expires_in\":7200}");
                t.Result.Response.ContentType = "application/json";
                t.Result.Response.OutputStream.Write(b, 0, b.Length);
                t.Result.Response.Close();
            });
            var setting = Senparc.Weixin.Config.SenparcWeixinSetting;
            Senparc.Weixin.Config.SenparcWeixinSetting = new Senparc.Weixin.Entities.SenparcWeixinSetting { ApiMpHost = "http://127.0.0.1:" + port };
            try
            {
                Assert.Equal("<p>见<a href=\"http://velleno.example/view.aspx?id=1\">详情</a></p>", "<p>见<a href=\"view.aspx?id=1\">详情</a></p>".FixImgLocalUrl(app));
                // a picture that is not in the site's folders keeps its place at the full address
                Assert.Equal("<p><img src=\"http://velleno.example/UploadPicts/none.png\" /></p>", "<p><img src=\"UploadPicts/none.png\" /></p>".FixImgLocalUrl(app, "img"));
            }
            finally
            {
                Senparc.Weixin.Config.SenparcWeixinSetting = setting;
                listener.Stop();
            }
        }

        [Fact]
        public void WithoutAnAppAMessagesLinksAndPicturesStillGetTheSystemsInternetAddress()
        {
            // no app: nothing is checked or uploaded
            Sys.InternetUrl = "http://velleno.example/";
            Assert.Equal("<p>见<a href=\"http://velleno.example/view.aspx?id=1\">详情</a></p>", "<p>见<a href=\"view.aspx?id=1\">详情</a></p>".FixImgLocalUrl(null));
            Assert.Equal("<p><img src=\"http://velleno.example/UploadPicts/none.png\" /></p>", "<p><img src=\"UploadPicts/none.png\" /></p>".FixImgLocalUrl(null, "img"));
        }
    }
}
