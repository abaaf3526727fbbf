/*
 * Routes an AI request by the app's model type and posts PDF or image files to a PaddleOCR
 * endpoint. ExecuteWithRetryForType checks its arguments and then picks one call for the model
 * type. ParseFileWithPaddleOcr sends the file as base64 JSON with a bearer key through the shared
 * http client, and returns text taken from the reply.
 */
using velleno.Model;
using Newtonsoft.Json;
using System;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;

namespace velleno
{
    public static partial class Ais
    {
        private static async Task<string> ExecuteWithRetryForType(AiApp app, AiContext context, string format)
        {
            if (app == null)
                throw new ArgumentNullException(nameof(app));
            if (context == null)
                throw new ArgumentNullException(nameof(context));

            string response;
            // Both Ocr and PaddleOcr go to the same call, and only 火山方舟 has its own branch. Every
            // other type, including any new enum value, falls through to OllamaChatAsync.
            switch (app.ModelType)
            {
                case AiType.Ocr:
                    response = await CallBaiduOcrInputAsync(app, context);
                    break;
                case AiType.PaddleOcr:
                    response = await CallBaiduOcrInputAsync(app, context);
                    break;
                case AiType.火山方舟:
                    response = await CallChatCompletionsAsync(app, context, format);
                    break;
                default:
                    response = await OllamaChatAsync(app, context, format);
                    break;
            }

            return response;
        }

        // 调用百度 PaddleOCR 解析 PDF 或图片文件
        private static async Task<string> ParseFileWithPaddleOcr(AiApp app, string inputPath, string mime)
        {
            // The MIME check runs before the file is read, so an unsupported file costs no I/O.
            if (!string.Equals(mime, "application/pdf", StringComparison.OrdinalIgnoreCase) && !IsImageMimeType(mime))
                throw new NotSupportedException("百度 PaddleOCR 仅支持 PDF 和图片文件。");

            // The whole file is loaded into memory and base64-encoded, so the JSON body grows by
            // about a third over the file size.
            var fileData = Convert.ToBase64String(File.ReadAllBytes(inputPath));
            var fileType = string.Equals(mime, "application/pdf", StringComparison.OrdinalIgnoreCase) ? 0 : 1;

            var requestData = new
            {
                model = app.Model,
                file = fileData,
                fileType = fileType
            };

            var jsonRequest = JsonConvert.SerializeObject(requestData);

            var request = new HttpRequestMessage(HttpMethod.Post, ResolvePaddleOcrEndpoint(app.Endpoint))
            {
                Content = new StringContent(jsonRequest, Encoding.UTF8, "application/json")
            };

            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);

            var response = await http.SendAsync(request);
            var responseData = await response.Content.ReadAsStringAsync();
            // On a non-success status, the body goes only into the exception message and is never
            // parsed as OCR output.
            if (!response.IsSuccessStatusCode)
                throw new HttpRequestException(ReportError(response, responseData));

            return ExtractBaiduOcrText(responseData);
        }
    }
}
