/*
 * Sends chat and OCR requests to AI providers over HTTP and returns the text of the reply.
 * ChatAsync builds one of two payload shapes: a chat-completions shape handed to RequestAsync, or
 * a responses shape it posts itself when the resolved URL ends in "/responses". The Ollama methods
 * also go through RequestAsync, with the reply path "message.content" and a null URL. OcrAsync
 * checks the MIME type, wraps the file as a base64 data URL and posts it to the OCR endpoint. The
 * direct posts share the static http client and throw HttpRequestException on a non-success
 * status.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace velleno
{
    public static partial class Ais
    {
        public static async Task<string> ChatAsync(AiApp app, AiContext context, string format)
        {
            IReadOnlyList<object> messages = BuildMessages(context);
            string url = ResolveProviderEndpoint(app.Endpoint, "chat");
            // The trailing slash is trimmed first, so ".../responses/" also matches. A null URL
            // counts as not responses and takes the chat route.
            bool isResponses = url != null && url.TrimEnd('/').EndsWith("/responses", StringComparison.OrdinalIgnoreCase);
            // The comparison ignores case, so "JSON" also asks for a JSON-object reply. Any other
            // format, including null, leaves the reply as plain text.
            bool isJson = string.Equals(format, "json", StringComparison.OrdinalIgnoreCase);
            if (!isResponses)
            {
                object chatPayload = new
                {
                    model = app.Model,
                    messages = messages,
                    response_format = isJson ? new { type = "json_object" } : null
                };
                // The string is a path into the reply JSON that names where RequestAsync takes the
                // text from. The resolved url is passed along.
                return await RequestAsync(app, chatPayload, "choices[0].message.content", url);
            }

            // In the responses shape the messages go under input, and the JSON switch nests as
            // text.format instead of response_format.
            object payload = new
            {
                model = app.Model,
                input = messages,
                text = isJson ? new { format = new { type = "json_object" } } : null
            };
            var request = new HttpRequestMessage(HttpMethod.Post, url);
            request.Content = new StringContent(JsonConvert.SerializeObject(payload), Encoding.UTF8, "application/json");
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
            HttpResponseMessage response = await http.SendAsync(request);
            string json = await response.Content.ReadAsStringAsync();
            // The body is read before the status check so that ReportError can put it into the
            // exception message.
            if (!response.IsSuccessStatusCode) throw new HttpRequestException(ReportError(response, json));
            return ParseResponsesText(json);
        }

        private static async Task<string> OllamaChatAsync(AiApp app, AiContext context, string format)
        {
            return await RequestAsync(
                app,
                new { model = app.Model, messages = BuildMessages(context), format = format, stream = false },
                "message.content",
                null);
        }

        private static async Task<string> OllamaMultimodalChatAsync(AiApp app, string prompt, string inputPath)
        {
            // The whole image is read into memory and sent inline as base64 in a single user
            // message next to the prompt.
            string base64Data = Convert.ToBase64String(File.ReadAllBytes(inputPath));
            return await RequestAsync(
                app,
                new
                {
                    model = app.Model,
                    messages = new[] { new { role = "user", content = prompt, images = new[] { base64Data } } },
                    stream = false
                },
                "message.content",
                null);
        }

        public static async Task<string> OcrAsync(AiApp app, string inputPath, string mime)
        {
            // Only PDF, DOCX and the types that IsImageMimeType accepts get past this check. Any
            // other type throws before the file is read.
            if (!string.Equals(mime, "application/pdf", StringComparison.OrdinalIgnoreCase)
                && !IsImageMimeType(mime)
                && !string.Equals(mime, "application/vnd.openxmlformats-officedocument.wordprocessingml.document", StringComparison.OrdinalIgnoreCase))
            {
                throw new NotSupportedException("Mistral OCR 当前仅支持 PDF、图片和 DOCX 文件。");
            }

            string base64Data = Convert.ToBase64String(File.ReadAllBytes(inputPath));
            // Exactly one of the two data URLs is set. For example, an image/png file fills
            // imageUrl and leaves documentUrl null, so its payload type becomes "image_url".
            string documentUrl = !IsImageMimeType(mime) ? ToDataUrl(mime, base64Data) : null;
            string imageUrl = IsImageMimeType(mime) ? ToDataUrl(mime, base64Data) : null;
            string payloadType = IsImageMimeType(mime) ? "image_url" : "document_url";
            object filePayload;
            if (IsImageMimeType(mime))
            {
                filePayload = new { type = payloadType, image_url = imageUrl };
            }
            else
            {
                filePayload = new { type = payloadType, document_url = documentUrl };
            }
            string url = ResolveMistralOcrEndpoint(app.Endpoint);
            var request = new HttpRequestMessage(HttpMethod.Post, url);
            // The model is asked for markdown output, and ParseOcrResult pulls the text from the
            // reply.
            request.Content = new StringContent(JsonConvert.SerializeObject(new
            {
                model = app.Model,
                file = filePayload,
                output_format = "markdown"
            }), Encoding.UTF8, "application/json");
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
            HttpResponseMessage response = await http.SendAsync(request);
            string json = await response.Content.ReadAsStringAsync();
            if (!response.IsSuccessStatusCode) throw new HttpRequestException(ReportError(response, json));
            return ParseOcrResult(json);
        }
    }
}
