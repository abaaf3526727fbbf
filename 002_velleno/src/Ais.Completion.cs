/*
 * Sends model requests over HTTP: plain completions, prompts that carry a file, and text
 * embeddings. Completion builds a non-streaming message body from the context and passes it to
 * RequestAsync. InputFiles chooses one of three file routes based on the input mode and the
 * provider type. GetEmbedding and AttachAsync each build their own request on the shared http
 * client, and throw HttpRequestException with ReportError's text on any non-success status before
 * they parse the reply.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using velleno.Model;

namespace velleno
{
    public static partial class Ais
    {
        // 对一段输入文本请求AI回答（供推理/翻译/总结等使用）
        public static async Task<string> Completion(AiApp app, AiContext context, string format = "")
        {
            // stream = false asks for one whole reply rather than chunks; format is sent as given,
            // an empty string by default.
            var buildinjson = new { model = app.Model, messages = BuildMessages(context), format = format, stream = false };
            return await RequestAsync(app, buildinjson, "completion", null);
        }

        public static async Task<string> InputFiles(FileInputMode mode, AiApp app, string inputPath, string prompt = "")
        {
            switch (mode)
            {
                case FileInputMode.DataUrl:
                case FileInputMode.ExtractedText:
                    // DataUrl and ExtractedText share this branch. OpenAI-type apps go to
                    // AttachAsync with a MIME type looked up from the file path; every other type
                    // goes to AttachAsyncContinue, which gets no MIME type.
                    return app.ModelType == AiType.OpenAI ? await AttachAsync(app, inputPath, MimeTypes.GetMimeType(inputPath), prompt) : await AttachAsyncContinue(app, inputPath, prompt);
                case FileInputMode.Native:
                    return await GenerateCompletion(app, inputPath, prompt);
                default:
                    // Any mode other than the three above throws, naming the mode through
                    // GetDocumentInputModeName.
                    throw new NotSupportedException("暂不支持上传方式：" + GetDocumentInputModeName(mode));
            }
        }

        public static async Task<double[]> GetEmbedding(AiApp app, string input)
        {
            if (app == null) throw new ArgumentNullException(nameof(app));
            // Null, empty and whitespace-only input is rejected before any network call.
            if (string.IsNullOrWhiteSpace(input)) throw new ArgumentException("向量化文本不能为空！");

            object payload;
            // 1) 按类型构造请求体
            if (app.ModelType == AiType.Ollama)
            {
                payload = new { model = app.Model, input = input };
            }
            else
            {
                payload = new { model = app.Model, input = input };
            }

            var json = JsonConvert.SerializeObject(payload);
            // The endpoint is resolved with the "embeddings" key, unlike AttachAsync, which posts
            // to app.Endpoint unchanged.
            var path = ResolveProviderEndpoint(app.Endpoint, "embeddings");

            var req = new HttpRequestMessage(HttpMethod.Post, path);
            req.Content = new StringContent(json, Encoding.UTF8, "application/json");
            // Embeddings authenticate with a Bearer token, while AttachAsync sends the key in an
            // x-api-key header.
            req.Headers.Authorization = new System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", app.ApiKey);

            var resp = await http.SendAsync(req);
            // The body is read before the status check so the error message can include the
            // server's reply.
            var body = await resp.Content.ReadAsStringAsync();
            if (!resp.IsSuccessStatusCode)
                throw new HttpRequestException(ReportError(resp, body));

            return ParseEmbedding(body);
        }

        /// <summary>
        /// 把文件作为统一的附件（base64）发给 Claude
        /// 图片走 image 类型；其余文件走 document 类型
        /// </summary>
        public static async Task<string> AttachAsync(AiApp app, string inputPath, string mime, string prompt)
        {
            // The whole file is loaded into memory; base64 grows it by about a third, so a 3 MB
            // file becomes about 4 MB of JSON text.
            var bytes = File.ReadAllBytes(inputPath);
            // One user message whose content is the prompt text followed by a single file block;
            // IsImageMimeType picks the "image" or "document" block type, with the same base64
            // source shape in both.
            var payload = new Dictionary<string, object>
            {
                { "model", app.Model },
                { "max_tokens", 4096}, // 稍微加大，避免摘要被截断
                { "messages", new object[]
                        {
                            new
                            {
                                role = "user",
                                content = new object[]
                                {
                                    new { type = "text", text = prompt },
                                    IsImageMimeType(mime)
                                        ? new { type = "image", source = new { type = "base64", media_type = mime, data = Convert.ToBase64String(bytes) } }
                                        : new { type = "document", source = new { type = "base64", media_type = mime, data = Convert.ToBase64String(bytes) } }
                                }
                            }
                        }
                    }
            };
            var json = JsonConvert.SerializeObject(payload);
            // No path is appended here, so app.Endpoint must already be the full request URL.
            var path = app.Endpoint;
            var req = new HttpRequestMessage(HttpMethod.Post, path);
            req.Content = new StringContent(json, Encoding.UTF8, "application/json");
            req.Headers.Add("x-api-key", app.ApiKey); // 或用 Authorization: Bearer，按你的代理配置来
            // 加上版本头，防止个别代理拒绝
            req.Headers.Add("anthropic-version", "2023-06-01");

            var resp = await http.SendAsync(req);
            var body = await resp.Content.ReadAsStringAsync();
            if (!resp.IsSuccessStatusCode)
                throw new HttpRequestException(ReportError(resp, body));

            // Parse throws if the body is not a JSON object, even on a success status.
            var obj = JObject.Parse(body);

            // 1) 尝试官方 messages 格式：content[0].text
            var text =
                obj.SelectToken("content[0].text")?.ToString()
                // 2) 一些兼容实现可能在 completion 里返回
                ?? obj.SelectToken("completion")?.ToString()
                // 3) 最后兜底：返回原始 body，至少别丢内容
                ?? body;

            // Falls back from content[0].text to completion and then to the raw body, so a parsed
            // reply never yields null.
            return text;
        }
    }
}
