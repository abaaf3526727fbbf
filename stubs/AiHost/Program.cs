// Stand-in for the AI host that the platform's AI settings point at (an OpenAI-type API; the real one is an outside
// host that is not rebuilt). It listens on 127.0.0.1 (--port, default 8703) and answers:
//   POST .../chat/completions  the last user message answered in the choices[0].message.content the site reads; when
//                              the request asks for JSON (response_format json_object, or a system prompt naming the
//                              reply's "intent") the content is the chat reply object {"intent":"chat","reply":...}
//   POST .../responses         the same reply as output_text
//   POST .../embeddings        a vector counted from the input's characters (hashed into 64 buckets, normalised)
// The reply is made from the question: it repeats it and counts its characters; there is no model behind it.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace AiHostStandIn
{
    public static class Program
    {
        public static void Main(string[] args)
        {
            int port = 8703;
            for (int i = 0; i + 1 < args.Length; i++)
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("AI host stand-in listening on 127.0.0.1:" + port);
            while (true)
            {
                var ctx = listener.GetContext();
                try { Handle(ctx); }
                catch (Exception ex) { Write(ctx.Response, 400, new JObject { ["error"] = new JObject { ["message"] = ex.Message } }); }
            }
        }

        static void Handle(HttpListenerContext ctx)
        {
            string path = ctx.Request.Url.AbsolutePath.TrimEnd('/');
            string text;
            using (var r = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) text = r.ReadToEnd();
            var body = ctx.Request.HttpMethod == "POST" && text.Length > 0 ? JObject.Parse(text) : new JObject();
            Console.WriteLine(ctx.Request.HttpMethod + " " + path);
            if (path.EndsWith("/chat/completions"))
            {
                var messages = (JArray)body["messages"] ?? new JArray();
                string answer = Answer(messages, WantsJson(body, messages));
                Write(ctx.Response, 200, new JObject
                {
                    ["id"] = "chatcmpl-" + Guid.NewGuid().ToString("N"),
                    ["object"] = "chat.completion",
                    ["model"] = (string)body["model"] ?? "",
                    ["choices"] = new JArray(new JObject
                    {
                        ["index"] = 0,
                        ["message"] = new JObject { ["role"] = "assistant", ["content"] = answer },
                        ["finish_reason"] = "stop"
                    })
                });
            }
            else if (path.EndsWith("/responses"))
            {
                var input = body["input"] as JArray ?? new JArray(new JObject { ["role"] = "user", ["content"] = (string)body["input"] ?? "" });
                string answer = Answer(input, WantsJson(body, input));
                Write(ctx.Response, 200, new JObject
                {
                    ["object"] = "response",
                    ["output_text"] = answer,
                    ["output"] = new JArray(new JObject
                    {
                        ["type"] = "message", ["role"] = "assistant",
                        ["content"] = new JArray(new JObject { ["type"] = "output_text", ["text"] = answer })
                    })
                });
            }
            else if (path.EndsWith("/embeddings"))
            {
                var inputs = body["input"] is JArray a ? a.Select(x => (string)x).ToArray() : new[] { (string)body["input"] ?? "" };
                var data = new JArray();
                for (int i = 0; i < inputs.Length; i++)
                    data.Add(new JObject { ["object"] = "embedding", ["index"] = i, ["embedding"] = new JArray(Embed(inputs[i]).Cast<object>().ToArray()) });
                Write(ctx.Response, 200, new JObject { ["object"] = "list", ["data"] = data });
            }
            else Write(ctx.Response, 404, new JObject { ["error"] = new JObject { ["message"] = "no such API: " + path } });
        }

        static string Text(JToken content)
        {
            if (content == null) return "";
            if (content.Type == JTokenType.String) return (string)content;
            // content parts: [{type:"text", text:"..."}]
            return string.Join("\n", content.Select(p => (string)p["text"] ?? "").Where(s => s.Length > 0));
        }

        static bool WantsJson(JObject body, JArray messages)
        {
            if ((string)body.SelectToken("response_format.type") == "json_object" || (string)body.SelectToken("text.format.type") == "json_object")
                return true;
            return messages.Any(m => (string)m["role"] == "system" && Text(m["content"]).Contains("intent"));
        }

        static string Answer(JArray messages, bool json)
        {
            var last = messages.LastOrDefault(m => (string)m["role"] == "user");
            string question = Text(last?["content"]).Trim();
            // the platform sends its chat question inside a context object: {"now":...,"tables":...,"user_prompt":...}
            if (question.StartsWith("{"))
                try { question = (string)JObject.Parse(question)["user_prompt"] ?? question; } catch (JsonException) { }
            string reply = "你的问题是：“" + question + "”（" + question.Length + " 个字）。这里是本机的 AI 服务替身，没有模型可以回答它。";
            if (!json) return reply;
            return JsonConvert.SerializeObject(new { intent = "chat", reply = reply, reply_format = "text" });
        }

        static double[] Embed(string s)
        {
            var v = new double[64];
            foreach (char c in s ?? "") v[(c * 31 + 7) % 64] += 1;
            double n = Math.Sqrt(v.Sum(x => x * x));
            return n == 0 ? v : v.Select(x => x / n).ToArray();
        }

        static void Write(HttpListenerResponse resp, int status, JObject o)
        {
            var bytes = Encoding.UTF8.GetBytes(o.ToString(Formatting.None));
            resp.StatusCode = status;
            resp.ContentType = "application/json; charset=utf-8";
            resp.ContentLength64 = bytes.Length;
            resp.OutputStream.Write(bytes, 0, bytes.Length);
            resp.OutputStream.Close();
        }
    }
}
