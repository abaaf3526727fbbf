/*
 * Sends generation requests to Google AI and OpenAI-compatible endpoints, pulls the reply text out
 * of their JSON, and probes which document kinds an app can convert. Both callers serialize the
 * body, post it through the shared Ais.http client and throw HttpRequestException on any
 * non-success status before parsing. The probe runs the DOCX, PDF and image checks one after
 * another. All three use the same candidate input modes. Each result feeds one
 * AiDocumentCapabilities object, whose detail messages end up in ProbeError before the object is
 * normalized and returned.
 */
using velleno.Model;
using Markdig;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading.Tasks;

namespace velleno
{
    public static partial class Ais
    {
        /// <summary>
        /// 调用 Google AI（Gemini API 或 Vertex）
        /// </summary>
        public static async Task<string> CallGeminiAsync(AiApp app, object body)
        {
            // The API key goes to the URL builder, and no Authorization header is set on this
            // request, unlike the OpenAI path.
            string url = Ais.BuildGeminiGenerateUrl(app.Endpoint, app.Model, app.ApiKey);
            string content = JsonConvert.SerializeObject(body);
            HttpRequestMessage request = new HttpRequestMessage(HttpMethod.Post, url) { Content = new StringContent(content, Encoding.UTF8, "application/json") };
            HttpResponseMessage response = await Ais.http.SendAsync(request);
            string text = await response.Content.ReadAsStringAsync();
            if (!response.IsSuccessStatusCode)
            {
                // The thrown message comes from ReportError, which is given both the response and
                // its raw body text.
                throw new HttpRequestException(Ais.ReportError(response, text));
            }
            // There is no catch here, so a success body that is not a JSON object makes Parse
            // throw to the caller.
            JObject jsonObject = JObject.Parse(text);
            // This is the fast path, the first candidate's first part. The null-conditional
            // operator turns a missing path into null instead of throwing.
            string firstText = jsonObject.SelectToken("candidates[0].content.parts[0].text")?.ToString();
            if (!string.IsNullOrEmpty(firstText))
            {
                return firstText;
            }
            // This is reached when the first part is absent or has empty text. Every part of the
            // first candidate is then scanned, and parts without text are skipped.
            if (jsonObject.SelectToken("candidates[0].content.parts") is JArray arrayObject)
            {
                StringBuilder sb = new StringBuilder();
                foreach (JToken token in arrayObject)
                {
                    string partText = token.SelectToken("text")?.ToString();
                    if (string.IsNullOrEmpty(partText))
                    {
                        continue;
                    }
                    // AppendLine separates the parts with newlines and leaves a trailing newline.
                    // For example, parts with texts "", "a" and "b" yield "a", newline, "b",
                    // newline.
                    sb.AppendLine(partText);
                }
                if (sb.Length > 0)
                {
                    return sb.ToString();
                }
            }
            // When no text is found, the raw JSON body is returned instead of an error.
            return text;
        }

        /// <summary>
        /// 调用 OpenAI（或兼容）Chat Completions API / Responses API
        /// </summary>
        public static async Task<string> CallOpenAiAsync(AiApp app, object body, string endpoint = null, string jsonPath = "$.choices[0].message.content")
        {
            string content = JsonConvert.SerializeObject(body);
            // A non-null endpoint overrides app.Endpoint, so the same key can target another URL.
            HttpRequestMessage request = new HttpRequestMessage(HttpMethod.Post, endpoint ?? app.Endpoint)
            {
                Content = new StringContent(content, Encoding.UTF8, "application/json")
            };
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
            HttpResponseMessage response = await Ais.http.SendAsync(request);
            string text = await response.Content.ReadAsStringAsync();
            if (!response.IsSuccessStatusCode)
            {
                throw new HttpRequestException(Ais.ReportError(response, text));
            }
            JObject jsonObject;
            try
            {
                jsonObject = JObject.Parse(text);
            }
            catch
            {
                // A success body that is not valid JSON is returned unchanged.
                return text;
            }
            // The default path matches the Chat Completions response shape. Callers can pass
            // another JSONPath for other response formats.
            string result = jsonObject.SelectToken(jsonPath)?.ToString();
            if (string.IsNullOrEmpty(result))
            {
                // If the path gives null or an empty string, the top-level "response" field is
                // tried next.
                result = jsonObject.SelectToken("response")?.ToString();
            }
            // When both lookups come back null, the raw body text is returned.
            return result ?? text ?? "(未能获取回复)";
        }

        /// <summary>
        /// 探测资料处理能力：路由到 Gemini / OpenAI 兼容。
        /// </summary>
        public static async Task<AiDocumentCapabilities> ProbeDocumentCapabilitiesAsync(AiApp app)
        {
            if (app == null)
            {
                throw new ArgumentNullException("app");
            }
            AiDocumentCapabilities newObject = new AiDocumentCapabilities();
            newObject.ApiProtocol = Ais.GetProtocol(app);
            // LastProbeAt is recorded in local time, not UTC.
            newObject.LastProbeAt = DateTime.Now;
            AiDocumentCapabilities aiDocumentCapabilities = newObject;
            List<string> details = new List<string>();
            ProbeSamples options = Ais.GetProbeSamples();
            string imagePrompt = options.ImagePrompt();
            string docxPrompt = options.DocxPrompt();
            string docxSample = options.DocxSample();
            string pdfSample = options.PdfSample();
            string imageSample = options.ImageSample();
            // This one candidate list is passed to every probe. Each ProbeResult reports through
            // GetInputMode the mode that worked.
            List<FileInputMode> candidates = Ais.GetDocumentConversionInputModeCandidates(app);
            // For Baidu PaddleOCR the DOCX probe is skipped and the PDF probe uses a separate
            // prompt.
            bool isBaidu = aiDocumentCapabilities.ApiProtocol == AiApiProtocol.BaiduPaddleOcr;
            string pdfPrompt = isBaidu ? options.BaiduPdfPrompt() : options.PdfPrompt();
            if (isBaidu)
            {
                aiDocumentCapabilities.Docx = CapabilityStatus.Unsupported;
                details.Add("DOCX：百度 PaddleOCR 不支持");
            }
            else
            {
                ProbeResult docxResult = await Ais.ProbeFileAsync(app, docxPrompt, docxSample, candidates);
                if (docxResult.IsSuccess())
                {
                    aiDocumentCapabilities.Docx = CapabilityStatus.Supported;
                    aiDocumentCapabilities.MarkdownOutput = CapabilityStatus.Supported;
                    aiDocumentCapabilities.DocxInputMode = docxResult.GetInputMode();
                    // The DOCX mode is stored directly and through ApplyDocxInputMode. Unlike PDF
                    // and image, it is never passed to ApplyPreferredInputMode.
                    Ais.ApplyDocxInputMode(aiDocumentCapabilities, docxResult.GetInputMode());
                    details.Add("DOCX 支持（" + Ais.GetDocumentInputModeName(docxResult.GetInputMode()) + "）");
                }
                else
                {
                    aiDocumentCapabilities.Docx = CapabilityStatus.Unsupported;
                    details.Add("DOCX：" + docxResult.GetError());
                }
            }
            // The probes are awaited one at a time. When both PDF and image succeed, the image
            // result's ApplyPreferredInputMode call runs last.
            ProbeResult pdfResult = await Ais.ProbeFileAsync(app, pdfPrompt, pdfSample, candidates);
            if (pdfResult.IsSuccess())
            {
                aiDocumentCapabilities.Pdf = CapabilityStatus.Supported;
                aiDocumentCapabilities.PdfText = CapabilityStatus.Supported;
                aiDocumentCapabilities.MarkdownOutput = CapabilityStatus.Supported;
                Ais.ApplyPdfInputMode(aiDocumentCapabilities, pdfResult.GetInputMode());
                Ais.ApplyPreferredInputMode(aiDocumentCapabilities, pdfResult.GetInputMode());
                details.Add($"PDF 支持（{Ais.GetDocumentInputModeName(pdfResult.GetInputMode())}）");
            }
            else
            {
                aiDocumentCapabilities.Pdf = CapabilityStatus.Unsupported;
                aiDocumentCapabilities.PdfText = CapabilityStatus.Unsupported;
                details.Add("PDF：" + pdfResult.GetError());
            }
            ProbeResult imageResult = await Ais.ProbeFileAsync(app, imagePrompt, imageSample, candidates);
            if (imageResult.IsSuccess())
            {
                aiDocumentCapabilities.Image = CapabilityStatus.Supported;
                aiDocumentCapabilities.ImageOcr = CapabilityStatus.Supported;
                aiDocumentCapabilities.MarkdownOutput = CapabilityStatus.Supported;
                Ais.ApplyImageInputMode(aiDocumentCapabilities, imageResult.GetInputMode());
                Ais.ApplyPreferredInputMode(aiDocumentCapabilities, imageResult.GetInputMode());
                details.Add("图片支持（" + Ais.GetDocumentInputModeName(imageResult.GetInputMode()) + "）");
            }
            else
            {
                aiDocumentCapabilities.Image = CapabilityStatus.Unsupported;
                aiDocumentCapabilities.ImageOcr = CapabilityStatus.Unsupported;
                details.Add("图片：" + imageResult.GetError());
            }
            // Any successful probe marks MarkdownOutput as Supported. A value still Unknown here
            // means no probe succeeded, so it is settled to Unsupported.
            if (aiDocumentCapabilities.MarkdownOutput == CapabilityStatus.Unknown)
            {
                aiDocumentCapabilities.MarkdownOutput = CapabilityStatus.Unsupported;
            }
            // The details list always holds three entries, because the Baidu branch still adds a
            // fixed DOCX note. They are joined with a full-width semicolon.
            aiDocumentCapabilities.ProbeError = string.Join("；", details.ToArray());
            if (!aiDocumentCapabilities.HasUsableDocumentConversion())
            {
                // When no usable conversion exists, the joined probe details are discarded and
                // replaced by this description.
                aiDocumentCapabilities.ProbeError = Ais.DescribeMissingCapabilities(app, aiDocumentCapabilities);
            }
            // Normalize runs only after every capability field and ProbeError has been set.
            aiDocumentCapabilities.Normalize();
            return aiDocumentCapabilities;
        }
    }
}
