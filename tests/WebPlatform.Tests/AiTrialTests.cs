using System;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web.UI;
using System.Web.UI.WebControls;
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

        /// <summary>A question typed into aichat.aspx and sent; what the page answers (its start-up script).</summary>
        static string Ask(string appId, string question)
        {
            var page = new aichat();
            var answer = new StringBuilder();
            Site.Request(page, "aichat.aspx", () =>
            {
                var ais = new DropDownList();
                ais.Items.Add(appId);
                Site.Set(page, "ddlAis", ais);
                foreach (string hidden in new[] { "curUrl", "curContent", "curSelection", "kbAnonId" }) Site.Set(page, hidden, new HiddenField());
                // the page's ScriptManager, as its start makes it the page's current one (System.Web.Extensions, which
                // the test project does not reference: by name)
                Type sm = Type.GetType("System.Web.UI.ScriptManager, System.Web.Extensions, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35", true);
                sm.GetMethod("SetCurrent", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new[] { page, Activator.CreateInstance(sm) });
                Site.Set(page, "tbInput", new System.Web.UI.HtmlControls.HtmlTextArea { Value = question });
                typeof(aichat).GetMethod("btnSend_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(page, new object[] { null, EventArgs.Empty });
                // the scripts registered for the browser (Mono's ClientScriptManager keeps them in a list)
                for (object entry = typeof(ClientScriptManager).GetField("startupScriptBlocks", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(page.ClientScript);
                     entry != null; entry = entry.GetType().GetField("Next").GetValue(entry))
                    answer.Append(entry.GetType().GetField("Script").GetValue(entry));
            });
            return Regex.Unescape(answer.ToString());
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
