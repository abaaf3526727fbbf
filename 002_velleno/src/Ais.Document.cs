/*
 * Turns a local file into text by sending it to the AI model configured on an AiApp. DocumentAsync
 * validates the path and the app's document capabilities, using a default capability set when none
 * is configured. It then picks an input mode, passes the work to RunDocumentAsync, cleans the
 * result and rejects empty output. CallChatAsync and CallResponsesAsync build the actual requests.
 * Both authorize with app.ApiKey as a Bearer token through the class's http client, and both throw
 * HttpRequestException with ReportError's message on a non-success status.
 */
using System;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using velleno.Model;
using Newtonsoft.Json;

namespace velleno
{
    public static partial class Ais
    {
        public static async Task<string> DocumentAsync(AiApp app, string inputPath)
        {
            if (app == null) throw new ArgumentNullException("app");
            if (string.IsNullOrWhiteSpace(inputPath)) throw new ArgumentException("文件路径不能为空。");
            if (!File.Exists(inputPath)) throw new FileNotFoundException("待转换文件不存在。", inputPath);
            AiDocumentCapabilities capabilities = app.DocumentCapabilities;
            if (capabilities == null)
            {
                capabilities = new AiDocumentCapabilities();
            }
            // Capabilities are normalized before any check, so the checks below read normalized
            // values.
            capabilities.Normalize();
            if (!capabilities.HasUsableDocumentConversion())
            {
                throw new Exception("该模型尚未通过文档转换能力检测。");
            }
            string mime = MimeTypes.GetMimeType(inputPath);
            // The file is rejected only when both its extension and its MIME type are unsupported;
            // either one alone is enough to continue.
            if (!capabilities.SupportsExtension(inputPath) && !SupportsMime(app, mime))
            {
                throw new Exception("该模型检测结果不支持当前文件类型，请重新检测或更换文档转换模型。");
            }
            // Input mode falls back in order: the preference for this file's extension, then the
            // capabilities' general preference, then DataUrl if the app supports the MIME type. It
            // can still end up as None.
            FileInputMode inputMode = capabilities.GetPreferredInputMode(inputPath);
            if (inputMode == FileInputMode.None) inputMode = capabilities.PreferredInputMode;
            if (inputMode == FileInputMode.None && SupportsMime(app, mime)) inputMode = FileInputMode.DataUrl;
            // Only the sanitized file name is passed on. Whitespace-only results count as empty
            // after cleaning.
            string result = CleanResult(await RunDocumentAsync(app, inputPath, SafeFileName(Path.GetFileName(inputPath)), inputMode));
            if (string.IsNullOrWhiteSpace(result)) throw new Exception("AI 文档转换结果为空。");
            return result;
        }

        private static async Task<string> CallChatAsync(AiApp app, string inputPath, string prompt, string mime)
        {
            string url = ResolveProviderEndpoint(app.Endpoint, "chat");
            bool responses = url != null && url.TrimEnd('/').EndsWith("/responses", StringComparison.OrdinalIgnoreCase);
            // The whole file is read into memory and base64-encoded, which makes the payload about
            // a third larger than the file.
            string data = Convert.ToBase64String(File.ReadAllBytes(inputPath));
            string fileName = Path.GetFileName(inputPath);
            object body;
            if (responses)
            {
                body = new
                {
                    model = app.Model,
                    input = new[]
                    {
                        new
                        {
                            role = "user",
                            content = GetResponsesDocumentInput(prompt, mime, data, fileName)
                        }
                    }
                };
                // The Responses branch sends its request directly and parses it with
                // ParseResponsesText instead of going through RequestAsync.
                HttpRequestMessage request = new HttpRequestMessage(HttpMethod.Post, url) { Content = new StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json") };
                request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
                var response = await http.SendAsync(request);
                var content = await response.Content.ReadAsStringAsync();
                if (!response.IsSuccessStatusCode) throw new HttpRequestException(ReportError(response, content));
                return ParseResponsesText(content);
            }

            body = new
            {
                model = app.Model,
                messages = new[]
                {
                    new
                    {
                        role = "user",
                        content = GetSseSsrDocumentMessages(prompt, mime, data, fileName)
                    }
                }
            };

            // The chat branch extracts the first choice's message content through RequestAsync.
            return await RequestAsync(app, body, "choices[0].message.content", url);
        }

        private static async Task<string> CallResponsesAsync(AiApp app, string inputPath, string prompt)
        {
            string mime = MimeTypes.GetMimeType(inputPath);
            // The file payload comes from FileDataAsync rather than from raw base64. This method
            // always targets the resolved "responses" endpoint, whatever the app's endpoint path
            // is.
            string data = await FileDataAsync(app, inputPath, mime);
            string url = ResolveProviderEndpoint(app.Endpoint, "responses");
            object file;
            // Image MIME types go as input_image with automatic detail; every other type goes as
            // input_file.
            if (!IsImageMimeType(mime))
            {
                file = new { type = "input_file", file_data = data };
            }
            else
            {
                file = new { type = "input_image", image_url = data, detail = "auto" };
            }
            string json = JsonConvert.SerializeObject(new
            {
                model = app.Model,
                input = new[]
                {
                    new
                    {
                        role = "user",
                        content = new object[]
                        {
                            new { type = "input_text", text = prompt },
                            file
                        }
                    }
                }
            });
            HttpRequestMessage request = new HttpRequestMessage(HttpMethod.Post, url);
            request.Content = new StringContent(json, Encoding.UTF8, "application/json");
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
            var response = await http.SendAsync(request);
            var content = await response.Content.ReadAsStringAsync();
            if (!response.IsSuccessStatusCode) throw new HttpRequestException(ReportError(response, content));
            return ParseResponsesText(content);
        }
    }
}
