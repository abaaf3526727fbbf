/*
 * Sends a local file with a prompt to an AI service and returns the model's reply text.
 * AnalyzeLocalFileWithInlineBase64Async rejects files over 20 MiB, then picks a handler by model
 * type or protocol. Ollama accepts only image MIME types, OpenAI and AzureFileUri use the
 * Responses call, Claude uses an attachment, Gemini uses inline base64, and anything else uses a
 * chat call. The two Gemini helpers build one user message with the prompt first and the file
 * second, referencing the file by uploaded URI or by embedded base64.
 */
using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Collections.Concurrent;
using System.Drawing.Imaging;
using System.IO;
using System.IO.Compression;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Web;
using velleno.Model;
using velleno.Utility;
using static velleno.Utility.HttpHelper;

namespace velleno
{
    public static partial class Ais
    {
        /// <summary>
        /// Gemini：先上传文件，再用 file_uri 生成内容
        /// </summary>
        private static async Task<string> GeminiAnalyzeLocalFileAsync(string inputPath, AiApp app, string prompt)
        {
            var mime = MimeTypes.GetMimeType(inputPath);
            // The upload must finish first because its returned URI goes into file_data, and both
            // steps use the same MIME type.
            var fileUri = await UploadGeminiFileAsync(app, inputPath, mime);

            var body = new
            {
                contents = new[]
                {
                    new { role = "user", parts = new object[]
                        {
                            new { text = prompt },
                            new { file_data = new { mime_type = mime, file_uri = fileUri } }
                        }
                    }
                }
            };

            return await CallGeminiAsync(app, body);
        }

        /// <summary>
        /// Gemini：文件以 inline_data 的 base64 传入
        /// </summary>
        private static async Task<string> GeminiAnalyzeWithInlineBase64Async(AiApp app, string inputPath, string prompt, string mime)
        {
            // The whole file is read into memory and base64 grows it by about a third, so the 20
            // MiB check in the public entry is the only size guard.
            var b64 = Convert.ToBase64String(File.ReadAllBytes(inputPath));

            var body = new
            {
                contents = new[]
                {
                    new { role = "user", parts = new object[]
                        {
                            new { text = prompt },
                            new { inline_data = new { mime_type = mime, data = b64 } }
                        }
                    }
                }
            };

            return await CallGeminiAsync(app, body);
        }

        public static async Task<string> AnalyzeLocalFileWithFormatAsync(AiApp app, AiContext context, string format)
        {
            // Sends a non-streamed request with thinking off, passing format through and reading
            // the reply from choices[0].message.content.
            return await RequestAsync(app,
                new
                {
                    model = app.Model,
                    messages = BuildMessages(context),
                    format,
                    stream = false,
                    think = false
                }, "choices[0].message.content", KVal(app.Endpoint, "chat"));
        }

        public static async Task<string> AnalyzeLocalFileWithInlineBase64Async(string inputPath, AiApp app, string prompt)
        {
            string mime = MimeTypes.GetMimeType(inputPath);

            FileInfo fi = new FileInfo(inputPath);
            // The limit is 20,971,520 bytes, and a file of exactly that size still passes.
            if (fi.Length > 20 * 1024 * 1024)
                throw new Exception("文件过大，当前 AI InlineBase64 转换最多支持 " + Util.FormatSize(20 * 1024 * 1024) + "。");

            if (app.ModelType == AiType.Ollama)
            {
                if (!IsImageMimeType(mime))
                    throw new NotSupportedException("Ollama 当前仅支持图片 InlineBase64 测试。");

                return await OllamaMultimodalChatAsync(app, prompt, inputPath);
            }

            if (app.ModelType == AiType.AzureFileUri)
                return await CallResponsesAsync(app, inputPath, prompt);

            if (app.ModelType == AiType.OpenAI)
                return await CallResponsesAsync(app, inputPath, prompt);

            // Type checks run in this order, so Ollama, Azure and OpenAI apps return before any
            // protocol is consulted.
            if (app.ModelType == AiType.Claude || GetProtocol(app) == AiApiProtocol.Claude)
                return await AttachAsync(app, inputPath, mime, prompt);

            if (app.ModelType == AiType.Gemini || GetProtocol(app) == AiApiProtocol.Gemini)
                return await GeminiAnalyzeWithInlineBase64Async(app, inputPath, prompt, mime);

            // Any app not matched above falls through to the generic chat call.
            return await CallChatAsync(app, inputPath, prompt, mime);
        }
    }
}
