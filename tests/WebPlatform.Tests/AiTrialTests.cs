using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Newtonsoft.Json;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The AI chat on its trial: aichat.aspx's send button spends a trial use a question, and refuses once none is
    /// left.
    /// </summary>
    public class AiTrialTests
    {
        public AiTrialTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        /// <summary>aichat.aspx opened, a question typed and sent with the AI app chosen: what the page answers (its start-up scripts).</summary>
        static string Ask(string appId, string question)
        {
            string page = Site.Run("aichat.aspx");
            return Regex.Unescape(Site.Run("aichat.aspx", "__VIEWSTATE", Site.ViewState(page), "ddlAis", appId, "tbInput", question, "__EVENTTARGET", "btnSend", "sm", "msgzone|btnSend"));
        }

        [Fact]
        public void TwoTrialUsesAnswerTwoQuestionsAndTheThirdIsRefused()
        {
            // An OpenAI-style chat completions service on this machine that answers each question.
            var free = new TcpListener(IPAddress.Loopback, 0);
            free.Start();
            int port = ((IPEndPoint)free.LocalEndpoint).Port;
            free.Stop();
            int asked = 0;
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        HttpListenerContext c = listener.GetContext();
                        Interlocked.Increment(ref asked);
                        string content = JsonConvert.SerializeObject(new { intent = "chat", reply = "答复" + asked });
                        byte[] b = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(new { choices = new[] { new { message = new { role = "assistant", content } } } }));
                        c.Response.ContentType = "application/json";
                        c.Response.OutputStream.Write(b, 0, b.Length);
                        c.Response.Close();
                    }
                }
                catch (HttpListenerException) { }
                catch (ObjectDisposedException) { }
            }) { IsBackground = true }.Start();
            try
            {
                // The AI turned on in admin.aspx with a chat app; two trial uses given.
                Sys.Ai.Enabled = true;
                Sys.Ai.Apps["trial"] = new AiApp { ID = "trial", Name = "trial", Endpoint = "http://127.0.0.1:" + port + "/v1/chat/completions", ApiKey = "k", Model = "m", ModelType = AiType.Ollama };
                Sys.Ai.TryTimes = 2;

                string first = Ask("trial", "你好"); Assert.True(first.Contains("答复1"), first);
                Assert.Equal(1, Sys.Ai.TryTimes);
                Assert.Contains("答复2", Ask("trial", "再问一次"));
                Assert.Equal(0, Sys.Ai.TryTimes);
                string refused = Ask("trial", "第三次");
                Assert.Contains("AI 功能试用额度已用完！", refused);
                Assert.Equal(2, asked);
            }
            finally
            {
                listener.Stop();
                Sys.Ai.Enabled = false;
            }
        }
    }
}
