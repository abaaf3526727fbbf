/*
 * Uploads a local file to the provider's files endpoint as multipart form data and returns the id
 * from the JSON reply. UploadFileAsync first posts with purpose "user_data", and if the error
 * message mentions purpose, user_data or 400, it posts once more with "assistants". PostFileAsync
 * builds the request with a bearer key and raises an exception on a non-success status or a
 * missing id.
 */
using System;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading.Tasks;
using velleno.Model;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace velleno {
    /// <summary>
    /// AI 提供商租户客户端。
    /// </summary>
    public static partial class Ais {

        /// <summary>
        /// 上传 OpenAI Files API。
        /// 说明：
        /// 1. 先以 purpose = user_data 上传；
        /// 2. 如果错误信息涉及 purpose、user_data 或 400，改用 assistants 再尝试一次。
        /// </summary>
        public static async Task<string> UploadFileAsync(AiApp app, string inputPath, string mime) {
            // 为了兼容不同的 purpose 取值，这里做一次受控回退。
            try {
                return await PostFileAsync(app, inputPath, mime, "user_data");
            } catch (Exception ex) when (
                ex.Message.IndexOf("purpose", StringComparison.OrdinalIgnoreCase) >= 0 ||
                ex.Message.IndexOf("user_data", StringComparison.OrdinalIgnoreCase) >= 0 ||
                ex.Message.IndexOf("400", StringComparison.OrdinalIgnoreCase) >= 0) {
                // The exception caught here can be an HttpRequestException from a non-success
                // status, whose message contains one of the three strings in any case. If this
                // second attempt fails, the error goes to the caller unfiltered.
                return await PostFileAsync(app, inputPath, mime, "assistants");
            }
        }

        /// <summary>
        /// 组装 OpenAI Files API 的 multipart/form-data 请求并解析 file_id。
        /// </summary>
        private static async Task<string> PostFileAsync(AiApp app, string inputPath, string mime, string purpose) {
            string url = ResolveProviderEndpoint(app.Endpoint, "files");
            // Both the content and the file stream are disposed only when this block ends, so the
            // stream stays open while SendAsync reads it.
            using (MultipartFormDataContent content = new MultipartFormDataContent())
            using (FileStream fs = File.OpenRead(inputPath)) {
                StreamContent fileContent = new StreamContent(fs);
                fileContent.Headers.ContentType = new MediaTypeHeaderValue(mime);
                content.Add(fileContent, "file", Path.GetFileName(inputPath));

                StringContent purposeContent = new StringContent(purpose);
                content.Add(purposeContent, "purpose");

                HttpRequestMessage req = new HttpRequestMessage(HttpMethod.Post, url);
                req.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
                req.Content = content;

                HttpResponseMessage resp = await http.SendAsync(req);
                // The body is read before the status check so that the error text can be passed to
                // ReportError.
                string json = await resp.Content.ReadAsStringAsync();
                if (!resp.IsSuccessStatusCode)
                    throw new HttpRequestException(ReportError(resp, json));

                var obj = JObject.Parse(json);
                JToken idToken = obj.SelectToken("id");
                // A missing, empty or whitespace "id" throws below instead of returning null.
                string id = idToken != null ? idToken.ToString() : null;
                if (string.IsNullOrWhiteSpace(id))
                    throw new Exception("Files API 未返回 file_id。");
                return id;
            }
        }

    }
}
