/*
 * Uploads a local file to the Gemini Files API and finds which document input mode an app accepts.
 * UploadGeminiFileAsync makes two requests through the class's http client: one to open a
 * resumable session, one to send the file, and it returns the file URI.
 * DetectDocumentCapabilitiesAsync tries each candidate mode in order with a marker prompt. It
 * returns the first mode whose reply contains the marker, or a joined list of failures.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using velleno.Model;

namespace velleno
{
    public static partial class Ais
    {
        public static async Task<string> UploadGeminiFileAsync(AiApp app, string inputPath, string mime)
        {
            string uploadUrl = BuildGeminiUploadUrl(app.Endpoint, app.ApiKey);
            FileInfo fileInfo = new FileInfo(inputPath);
            var body = new { file = new { display_name = Path.GetFileName(inputPath) } };
            var start = new HttpRequestMessage(HttpMethod.Post, uploadUrl) { Content = new StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json") };
            start.Headers.Add("X-Goog-Upload-Protocol", "resumable");
            start.Headers.Add("X-Goog-Upload-Command", "start");
            // The length and content type given here describe the bytes that the second request
            // sends.
            start.Headers.Add("X-Goog-Upload-Header-Content-Length", fileInfo.Length.ToString());
            start.Headers.Add("X-Goog-Upload-Header-Content-Type", mime);
            var startResp = await http.SendAsync(start);
            string startText = await startResp.Content.ReadAsStringAsync();
            if (!startResp.IsSuccessStatusCode) throw new HttpRequestException(ReportError(startResp, startText));
            // The session URL comes back only in this response header. The response body is used
            // only for error reporting.
            if (!startResp.Headers.TryGetValues("X-Goog-Upload-URL", out var urls)) throw new Exception("Gemini Files API 未返回上传地址。");
            string uploadTargetUrl = urls.FirstOrDefault();
            if (string.IsNullOrWhiteSpace(uploadTargetUrl)) throw new Exception("Gemini Files API 上传地址为空。");
            // The whole file is read into memory. With offset 0 and the "upload, finalize"
            // command, it goes up in one chunk that also closes the session.
            byte[] bytes = File.ReadAllBytes(inputPath);
            var upload = new HttpRequestMessage(HttpMethod.Post, uploadTargetUrl) { Content = new ByteArrayContent(bytes) };
            upload.Headers.Add("X-Goog-Upload-Command", "upload, finalize");
            upload.Headers.Add("X-Goog-Upload-Offset", "0");
            upload.Content.Headers.ContentType = new MediaTypeHeaderValue(mime);
            var uploadResp = await http.SendAsync(upload);
            string uploadText = await uploadResp.Content.ReadAsStringAsync();
            if (!uploadResp.IsSuccessStatusCode) throw new HttpRequestException(ReportError(uploadResp, uploadText));
            var json = JObject.Parse(uploadText);
            // Accepts the URI either nested under "file" or at the top level.
            string fileUri = json.SelectToken("file.uri")?.ToString() ?? json.SelectToken("uri")?.ToString();
            if (string.IsNullOrWhiteSpace(fileUri)) throw new Exception("Gemini Files API 未返回 file_uri。");
            return fileUri;
        }
        private static async Task<ModeProbeResult> DetectDocumentCapabilitiesAsync(AiApp app, string inputPath, IEnumerable<FileInputMode> candidateModes, string marker)
        {
            List<string> failures = new List<string>();
            foreach (FileInputMode mode in candidateModes)
            {
                try
                {
                    var output = await CallProtocolAsync(app, inputPath, GetProbePrompt(marker), mode);
                    // A mode counts as supported only if the reply contains the marker. A reply
                    // without it is recorded as unsupported, and the next mode is tried.
                    if (AiTextContainsMarker(output, marker)) return new ModeProbeResult { Success = true, Mode = mode, Message = $"{GetDocumentInputModeName(mode)} 支持" };
                    failures.Add($"{GetDocumentInputModeName(mode)} 不支持");
                }
                catch (Exception ex) { failures.Add($"{GetDocumentInputModeName(mode)} {SummarizeFileInputError(ex.Message)}"); }
            }
            // On failure Mode is the enum default, so callers must check Success. An empty
            // candidate list gives its own message.
            return new ModeProbeResult { Success = false, Mode = default(FileInputMode), Message = failures.Count == 0 ? "没有可尝试的上传方式" : string.Join("；", failures.ToArray()) };
        }
    }
}
