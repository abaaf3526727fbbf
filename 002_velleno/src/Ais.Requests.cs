/*
 * Part of the static Ais class: it turns a prompt context or a file into a request for one of
 * several AI protocols (Responses, chat completions, Gemini, PaddleOCR), sends it through the
 * shared http client, and returns the reply text. Every HTTP path goes through Respond, which
 * throws with a ReportError message on a non-success status before any reply parsing runs.
 * Document paths pick the file's MIME type from its extension, then either upload the file for an
 * id or inline it as base64. Capability probing builds marker-bearing sample files in a fresh temp
 * folder and tries input modes in order until a reply echoes the marker. JsonAiFixer pulls JSON
 * out of free-form model replies.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using velleno.Model;
using Task = System.Threading.Tasks.Task;

namespace velleno
{
    public static partial class Ais
    {
        #region 状态

        /// <summary>
        /// 最近写作的文章标题，提示AI不要重复
        /// </summary>
        private static readonly FixedSizeQueue<string> LastTitles = new FixedSizeQueue<string>(20);

        /// <summary>
        /// 已报告过错误的AI任务，同一任务的错误只报告一次
        /// </summary>
        private static readonly HashSet<string> reportErrors = new HashSet<string>();

        /// <summary>
        /// AI文章的来源标识格式
        /// </summary>
        internal static readonly string SourceMarkFormat = "<span class='gray'>{0}</span>";

        #endregion

        #region 请求

        /// <summary>
        /// 以AI应用回答上下文中的提示
        /// </summary>
        public static Task<string> PostAsync(this AiApp app, AiContext context, string format = null)
        {
            // Delegates straight to CallAsync; passing "json" in any case makes the builders below
            // ask the provider for JSON output.
            return CallAsync(app, context, format);
        }

        /// <summary>
        /// 读取回复；失败时以状态和回复内容抛出异常
        /// </summary>
        private static async Task<string> Respond(HttpResponseMessage response)
        {
            // The body is read before the status check so that a failure message can include the
            // provider's own error text.
            string body = await response.Content.ReadAsStringAsync();
            if (!response.IsSuccessStatusCode)
                throw new HttpRequestException(ReportError(response, body));
            return body;
        }

        /// <summary>
        /// 接口地址：Gemini 为模型的方法地址（带key），其他为 OpenAI 兼容接口的相应地址
        /// </summary>
        private static string GetRequestUri(AiApp app, string method)
        {
            // The Gemini URL is built for generateContent and its suffix is swapped, so method "x"
            // yields ":x"; if the built URL has no ":generateContent", Replace leaves it as it is.
            if (GetProtocol(app) == AiApiProtocol.Gemini)
                return BuildGeminiGenerateUrl(app.Endpoint, app.Model, app.ApiKey).Replace(":generateContent", ":" + method);
            return ResolveProviderEndpoint(app.Endpoint, method);
        }

        /// <summary>
        /// 通义（Static 协议）使用的模型名称
        /// </summary>
        private static string GetStaticModel(AiApp app)
        {
            return app.Model;
        }

        /// <summary>
        /// Returns null unless format equals "json" ignoring case, so a null or other format asks
        /// for no JSON mode.
        /// </summary>
        private static object JsonFormat(string format, bool responses)
        {
            if (!string.Equals(format, "json", StringComparison.OrdinalIgnoreCase))
                return null;
            // Responses nests the setting as {format:{type:json_object}} under "text", while chat
            // completions takes {type:json_object} as response_format; the cast gives both
            // branches one type.
            return responses ? (object)new { format = new { type = "json_object" } } : new { type = "json_object" };
        }

        /// <summary>
        /// Responses 协议；isStatic 为 OpenAI 官方地址（由接口根地址推出 /responses），否则地址已是 responses 接口
        /// </summary>
        private static async Task<string> CallResponsesAsync(AiApp app, AiContext context, string format, bool isStatic)
        {
            // The official root is expanded to its responses address; any other endpoint is taken
            // to already be the responses URL and is used unchanged.
            string url = isStatic ? ResolveProviderEndpoint(app.Endpoint, "responses") : app.Endpoint;
            var body = new { model = app.Model, input = BuildMessages(context), text = JsonFormat(format, true), max_output_tokens = context.MaxOutputTokens };
            // NullValueHandling.Ignore drops null members, such as text when no JSON format was
            // requested.
            var request = new HttpRequestMessage(HttpMethod.Post, url) { Content = new StringContent(JsonConvert.SerializeObject(body, new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore }), Encoding.UTF8, "application/json") };
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
            // Respond throws on a failed status, so ParseResponsesText only ever sees a successful
            // body.
            return ParseResponsesText(await Respond(await http.SendAsync(request)));
        }

        private static Task<string> CallStaticChatCompletionsAsync(AiApp app, AiContext context, string format)
        {
            // Same body shape as the chat path, except that the model comes from GetStaticModel.
            var body = new { model = GetStaticModel(app), messages = BuildMessages(context), response_format = JsonFormat(format, false), max_tokens = context.MaxOutputTokens };
            return CallOpenAiAsync(app, body, ResolveProviderEndpoint(app.Endpoint, "chat"));
        }

        private static Task<string> CallChatCompletionsAsync(AiApp app, AiContext context, string format)
        {
            // response_format is null unless JSON was requested; the body is handed to
            // CallOpenAiAsync against the endpoint resolved for "chat".
            var body = new { model = app.Model, messages = BuildMessages(context), response_format = JsonFormat(format, false), max_tokens = context.MaxOutputTokens };
            return CallOpenAiAsync(app, body, ResolveProviderEndpoint(app.Endpoint, "chat"));
        }

        private static Task<string> CallGeminiAsync(AiApp app, AiContext context, string format)
        {
            // Gemini knows only "user" and "model" roles: "assistant" becomes "model" and every
            // other role, including system, becomes "user".
            var contents = new List<object>();
            if (context.History != null)
                foreach (AiMessage m in context.History)
                    contents.Add(new { role = m.Role == "assistant" ? "model" : "user", parts = new[] { new { text = m.Content } } });
            // The current prompt is always the last user turn, after any history.
            contents.Add(new { role = "user", parts = new[] { new { text = context.Prompt } } });
            var body = new
            {
                systemInstruction = string.IsNullOrWhiteSpace(context.SystemPrompt) ? null : new { parts = new[] { new { text = context.SystemPrompt } } },
                contents,
                generationConfig = new
                {
                    responseMimeType = string.Equals(format, "json", StringComparison.OrdinalIgnoreCase) ? "application/json" : null,
                    maxOutputTokens = context.MaxOutputTokens
                }
            };
            // Serializing to a JObject with NullValueHandling.Ignore removes the null
            // systemInstruction and responseMimeType; the object cast selects the overload that
            // takes a ready-made body.
            return CallGeminiAsync(app, (object)JObject.FromObject(body, JsonSerializer.Create(new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore })));
        }

        /// <summary>
        /// 以 PaddleOCR 识别上下文提示所指的文件（本地路径或网址）
        /// </summary>
        private static Task<string> CallBaiduOcrInputAsync(AiApp app, AiContext context)
        {
            // A null prompt becomes an empty string, which then fails both checks below and
            // throws.
            string input = (context.Prompt ?? "").Trim();
            if (Regex.IsMatch(input, "^https?://", RegexOptions.IgnoreCase))
                return CallBaiduOcrAsync(app, null, input, null);
            // Anything else must name an existing local file; otherwise this throws before any
            // request is made.
            if (!File.Exists(input))
                throw new Exception("百度 PaddleOCR 需要一个文件路径或网址");
            return CallBaiduOcrAsync(app, input, null, GetMimeTypeForDocumentConversion(input));
        }

        #endregion

        #region 文件输入

        private static bool IsImageMimeType(string mime)
        {
            // Null-safe, case-insensitive prefix test, so "IMAGE/PNG" counts as an image.
            return mime != null && mime.StartsWith("image/", StringComparison.OrdinalIgnoreCase);
        }

        private static string ToDataUrl(string mime, string base64)
        {
            // Example: "image/png" and "AAAA" give "data:image/png;base64,AAAA".
            return "data:" + mime + ";base64," + base64;
        }

        /// <summary>
        /// 文件的 data:URL
        /// </summary>
        private static string Convert2Base64(string path, string mime)
        {
            // Reads the whole file into memory before encoding.
            return ToDataUrl(mime, Convert.ToBase64String(File.ReadAllBytes(path)));
        }

        private static string GetMimeTypeForDocumentConversion(string path)
        {
            // The extension is lowercased, so ".PDF" matches; a path with no extension yields ""
            // and falls through to MimeTypes.
            switch (Path.GetExtension(path).ToLowerInvariant())
            {
                case ".pdf": return "application/pdf";
                case ".docx": return "application/vnd.openxmlformats-officedocument.wordprocessingml.document";
                case ".doc": return "application/msword";
                case ".md": return "text/markdown";
                case ".txt": return "text/plain";
                default: return MimeTypes.GetMimeType(path);
            }
        }

        private static bool IsDocumentConversionMimeType(string mime)
        {
            if (string.IsNullOrEmpty(mime))
                return false;
            return IsImageMimeType(mime) || mime.StartsWith("text/", StringComparison.OrdinalIgnoreCase)
                || mime == "application/pdf" || mime == "application/msword"
                || mime == "application/vnd.openxmlformats-officedocument.wordprocessingml.document";
        }

        /// <summary>
        /// AI应用已通过文档转换能力检测（PaddleOCR 本身即可识别文档）
        /// </summary>
        private static bool IsDocumentConversionCapability(AiApp app)
        {
            // PaddleOCR is treated as capable whatever the probe results say.
            if (GetProtocol(app) == AiApiProtocol.BaiduPaddleOcr)
                return true;
            var caps = app.DocumentCapabilities;
            // Apps without probe results (null caps) are not capable.
            return caps != null && (caps.SupportsDocumentToMarkdown || caps.HasUsableDocumentConversion());
        }

        /// <summary>
        /// PaddleOCR 的文件类型：PDF 为0，图片为1
        /// </summary>
        private static int? GetBaiduFileTypeFromMime(string mime)
        {
            // The PDF match ignores case; types other than PDF and images give null.
            if (string.Equals(mime, "application/pdf", StringComparison.OrdinalIgnoreCase))
                return 0;
            if (IsImageMimeType(mime))
                return 1;
            return null;
        }

        /// <summary>
        /// 把文件上传到AI服务商，返回其文件标识（Gemini 为 file_uri，OpenAI 为 file_id）
        /// </summary>
        private static Task<string> UploadProviderFileAsync(AiApp app, string path)
        {
            string mime = GetMimeTypeForDocumentConversion(path);
            // Gemini has its own upload call; every other protocol uses the OpenAI-style
            // UploadFileAsync.
            if (GetProtocol(app) == AiApiProtocol.Gemini)
                return UploadGeminiFileAsync(app, path, mime);
            return UploadFileAsync(app, path, mime);
        }

        private static async Task<string> CallResponsesDocumentAsync(AiApp app, string path, string prompt, FileInputMode mode, bool isStatic)
        {
            string mime = GetMimeTypeForDocumentConversion(path);
            List<object> content;
            // FileId mode uploads first and sends only the returned id; any other mode inlines the
            // file as base64.
            if (mode == FileInputMode.FileId)
                content = new List<object> { new { type = "input_text", text = prompt }, new { type = "input_file", file_id = await UploadFileAsync(app, path, mime) } };
            else
                content = GetResponsesDocumentInput(prompt, mime, Convert.ToBase64String(File.ReadAllBytes(path)), Path.GetFileName(path));
            string url = isStatic ? ResolveProviderEndpoint(app.Endpoint, "responses") : app.Endpoint;
            // The prompt and the file travel together in a single user message.
            var body = new { model = app.Model, input = new[] { new { role = "user", content } } };
            var request = new HttpRequestMessage(HttpMethod.Post, url) { Content = new StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json") };
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
            return ParseResponsesText(await Respond(await http.SendAsync(request)));
        }

        /// <summary>
        /// 通义：文件上传后以“fileid://”系统消息引用，或以 base64 内嵌
        /// </summary>
        private static async Task<string> CallStaticChatCompletionsDocumentAsync(AiApp app, string path, string prompt, FileInputMode mode)
        {
            // Only FileId mode differs here; every other mode takes the generic chat path with
            // inline base64.
            if (mode != FileInputMode.FileId)
                return await CallChatCompletionsDocumentAsync(app, path, prompt, mode);
            string id = await UploadFileAsync(app, path, GetMimeTypeForDocumentConversion(path));
            var body = new
            {
                model = GetStaticModel(app),
                messages = new object[] { new { role = "system", content = "fileid://" + id }, new { role = "user", content = prompt } }
            };
            return await CallOpenAiAsync(app, body, ResolveProviderEndpoint(app.Endpoint, "chat"));
        }

        private static Task<string> CallChatCompletionsDocumentAsync(AiApp app, string path, string prompt, FileInputMode mode)
        {
            string mime = GetMimeTypeForDocumentConversion(path);
            var body = new
            {
                model = app.Model,
                messages = new[] { new { role = "user", content = GetSseSsrDocumentMessages(prompt, mime, Convert.ToBase64String(File.ReadAllBytes(path)), Path.GetFileName(path)) } }
            };
            return CallOpenAiAsync(app, body, ResolveProviderEndpoint(app.Endpoint, "chat"));
        }

        /// <summary>
        /// 以第一个可用的输入方式把文档转成 Markdown，写入 markdownPath 并读回核对
        /// </summary>
        private static async Task<string> ConvertDocumentToMarkdownWithVerificationAsync(AiApp app, string path, string markdownPath, string prompt, List<FileInputMode> modes)
        {
            // Only the first mode is used, with no fallback to later ones; a null or empty list
            // means InlineBase64.
            FileInputMode mode = modes != null && modes.Count > 0 ? modes[0] : FileInputMode.InlineBase64;
            // The code fence is stripped before the blank check, so a reply that is only an empty
            // fence counts as empty.
            string markdown = CleanResult(await CallProtocolAsync(app, path, prompt, mode));
            if (string.IsNullOrWhiteSpace(markdown))
                throw new Exception("AI 没有返回 Markdown 内容");
            // Creates the parent folder so that the write does not fail for a new output location.
            Directory.CreateDirectory(Path.GetDirectoryName(markdownPath));
            File.WriteAllText(markdownPath, markdown, Encoding.UTF8);
            // Reading the file back confirms that non-blank text actually reached the disk, not
            // just that the write returned.
            if (string.IsNullOrWhiteSpace(File.ReadAllText(markdownPath, Encoding.UTF8)))
                throw new Exception("Markdown 文件写入后为空");
            return markdown;
        }

        /// <summary>
        /// Mistral OCR 的结果：各页的 Markdown
        /// </summary>
        private static string ParseOcrResult(string json)
        {
            JObject root = JObject.Parse(json);
            // With a pages array, blank pages are skipped and the rest are joined by a blank line:
            // pages "# A", "", "B" give "# A\n\nB".
            if (root["pages"] is JArray pages)
                return string.Join("\n\n", pages.Select(p => (string)p["markdown"]).Where(s => !string.IsNullOrWhiteSpace(s)).ToArray());
            // Without pages, the top-level text, then markdown, is tried, and finally the raw JSON
            // is returned.
            return (string)root.SelectToken("text") ?? (string)root.SelectToken("markdown") ?? json;
        }

        /// <summary>
        /// 检测结果是否表明AI应用支持该类文件
        /// </summary>
        private static bool SupportsMime(AiApp app, string mime)
        {
            var caps = app.DocumentCapabilities;
            // Null caps or an empty MIME type are unsupported.
            if (caps == null || string.IsNullOrEmpty(mime))
                return false;
            if (string.Equals(mime, "application/pdf", StringComparison.OrdinalIgnoreCase))
                return caps.Pdf == CapabilityStatus.Supported;
            if (IsImageMimeType(mime))
                return caps.Image == CapabilityStatus.Supported;
            // Only PDF, images and types containing "wordprocessingml" (.docx) can be true; .doc
            // and text types always return false here.
            if (mime.IndexOf("wordprocessingml", StringComparison.OrdinalIgnoreCase) >= 0)
                return caps.Docx == CapabilityStatus.Supported;
            return false;
        }

        /// <summary>
        /// 去掉AI回复外层的代码块围栏
        /// </summary>
        private static string CleanResult(string text)
        {
            // Null or empty text is returned as it is.
            if (string.IsNullOrEmpty(text))
                return text;
            text = text.Trim();
            // Matches only when the whole trimmed reply is one fence with an optional language
            // tag: "```json\n{\"a\":1}\n```" gives {"a":1}, while prose before the fence means no
            // match and the trimmed text is returned.
            Match m = Regex.Match(text, @"^```[\w-]*\s*\n(?<body>[\s\S]*?)\n?```$");
            return m.Success ? m.Groups["body"].Value.Trim() : text;
        }

        private static string SafeFileName(string name)
        {
            return Util.FilterFileName(name);
        }

        /// <summary>
        /// 按检测得到的输入方式请求文档转换
        /// </summary>
        private static Task<string> RunDocumentAsync(AiApp app, string path, string fileName, FileInputMode mode)
        {
            // Surrounding spaces and trailing slashes are removed, so an endpoint ending in
            // "/responses/" still counts as a responses endpoint.
            string prompt = GetConversionPrompt(fileName);
            string endpoint = (app.Endpoint ?? "").Trim().TrimEnd('/');
            // FileId mode, or any responses endpoint, takes the Responses path; the rest go to
            // chat, with the MIME type taken from MimeTypes.GetMimeType directly instead of
            // GetMimeTypeForDocumentConversion.
            if (mode == FileInputMode.FileId || endpoint.EndsWith("/responses", StringComparison.OrdinalIgnoreCase))
                return CallResponsesAsync(app, path, prompt);
            return CallChatAsync(app, path, prompt, MimeTypes.GetMimeType(path));
        }

        /// <summary>
        /// 文件内容（data:URL）
        /// </summary>
        private static Task<string> FileDataAsync(AiApp app, string path, string mime)
        {
            // The file read happens synchronously on the calling thread; only the result is
            // wrapped in a completed Task.
            return Task.FromResult(Convert2Base64(path, mime));
        }

        /// <summary>
        /// 非云端应用的附件请求：以 base64 内嵌文件
        /// </summary>
        private static Task<string> AttachAsyncContinue(AiApp app, string path, string prompt)
        {
            return AnalyzeLocalFileWithInlineBase64Async(path, app, prompt);
        }

        /// <summary>
        /// 推理：先把文件转成文本，再连同提示请求回答
        /// </summary>
        private static async Task<string> GenerateCompletion(AiApp app, string path, string prompt)
        {
            // Makes two requests: the file is first turned into text, then the prompt, a newline
            // and that text are sent as one prompt, with no system prompt or history.
            string text = await DocumentAsync(app, path);
            return await CallAsync(app, new AiContext { Prompt = prompt + Environment.NewLine + text });
        }

        private static bool LaxContains(this string s, string value)
        {
            // Case-insensitive substring test that returns false if either side is null.
            return s != null && value != null && s.IndexOf(value, StringComparison.OrdinalIgnoreCase) >= 0;
        }

        #endregion

        #region 能力探测

        /// <summary>
        /// 一次探测用的样本文件（图片、PDF、DOCX），各含一个随机标记，文件名即标记
        /// </summary>
        private sealed class ProbeSamples
        {
            /// <summary>
            /// A per-instance folder under Sys.AppPath/temp, named after the marker, so concurrent
            /// probes do not share files.
            /// </summary>
            private readonly string dir;
            private readonly string marker;

            public ProbeSamples()
            {
                // "P" plus eight random characters, uppercased; the marker is both the text inside
                // each sample and its file name, which lets ProbeFileAsync recover it from the
                // path.
                marker = "P" + Util.RanCode(8).ToUpperInvariant();
                dir = Sys.AppPath + "temp/ai-probe-" + marker + "/";
                Directory.CreateDirectory(dir);
            }

            /// <summary>
            /// Each prompt asks for only the text found, so a working mode should echo the marker
            /// verbatim.
            /// </summary>
            public string ImagePrompt() { return "请识别图片中的文字，只返回识别到的文字。"; }

            public string PdfPrompt() { return "请读取这个 PDF 文件，只返回其中出现的文字。"; }

            public string BaiduPdfPrompt() { return "识别 PDF 中的文字"; }

            public string DocxPrompt() { return "请读取这个 Word 文档，只返回其中出现的文字。"; }

            public string ImageSample()
            {
                // Created at most once per instance; PdfSample reuses this same image.
                string path = dir + marker + ".jpg";
                if (!File.Exists(path))
                {
                    // A 520×120 white canvas with the marker drawn in bold 36pt black at (20,30),
                    // saved as JPEG.
                    using (var bmp = new System.Drawing.Bitmap(520, 120))
                    using (var g = System.Drawing.Graphics.FromImage(bmp))
                    using (var font = new System.Drawing.Font("DejaVu Sans Mono", 36f, System.Drawing.FontStyle.Bold))
                    {
                        g.Clear(System.Drawing.Color.White);
                        g.DrawString(marker, font, System.Drawing.Brushes.Black, 20, 30);
                        bmp.Save(path, System.Drawing.Imaging.ImageFormat.Jpeg);
                    }
                }
                return path;
            }

            public string PdfSample()
            {
                string path = dir + marker + ".pdf";
                // Built from the image sample, which is created first if it does not yet exist.
                if (!File.Exists(path))
                    File.WriteAllBytes(path, BuildImagePdf(ImageSample()));
                return path;
            }

            public string DocxSample()
            {
                string path = dir + marker + ".docx";
                // Built only once per instance.
                if (File.Exists(path))
                    return path;
                // The smallest WordprocessingML package: content types, the package relation and
                // one paragraph holding the marker.
                using (var zip = ZipFile.Open(path, ZipArchiveMode.Create))
                {
                    // Declares the rels and xml defaults and gives the main document part its
                    // WordprocessingML type.
                    Write(zip, "[Content_Types].xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/word/document.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml\"/></Types>");
                    // The package relationship rId1 points Word at word/document.xml.
                    Write(zip, "_rels/.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"word/document.xml\"/></Relationships>");
                    // The marker is the only text: one run in one paragraph.
                    Write(zip, "word/document.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\"?><w:document xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"><w:body><w:p><w:r><w:t>" + marker + "</w:t></w:r></w:p></w:body></w:document>");
                }
                return path;
            }

            private static void Write(ZipArchive zip, string name, string text)
            {
                // UTF8Encoding(false) writes no BOM; disposing the writer also closes the entry
                // stream.
                using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false)))
                    w.Write(text);
            }
        }

        /// <summary>
        /// 一种文件的探测结果
        /// </summary>
        private sealed class ProbeResult
        {
            /// <summary>
            /// Mode is meaningful only when Success is true, and Error is set only when it is
            /// false.
            /// </summary>
            public bool Success;
            public FileInputMode Mode;
            public string Error;

            public bool IsSuccess() { return Success; }

            public FileInputMode GetInputMode() { return Mode; }

            public string GetError() { return Error; }
        }

        private static ProbeSamples GetProbeSamples()
        {
            // Each call gets a new marker and folder, so earlier replies cannot match a later
            // probe.
            return new ProbeSamples();
        }

        /// <summary>
        /// 依次以各输入方式发送样本文件，回复中含有样本的标记（即文件名）时即为可用
        /// </summary>
        private static async Task<ProbeResult> ProbeFileAsync(AiApp app, string prompt, string samplePath, List<FileInputMode> candidates)
        {
            // The sample's file name is its marker, e.g. "PABC12345.pdf" gives "PABC12345".
            string marker = Path.GetFileNameWithoutExtension(samplePath);
            List<string> failures = new List<string>();
            // Modes are tried in list order, and the first one whose reply contains the marker
            // wins; later modes are not tried.
            foreach (FileInputMode mode in candidates)
            {
                try
                {
                    string output = await CallProtocolAsync(app, samplePath, prompt, mode);
                    if (AiTextContainsMarker(output, marker))
                        return new ProbeResult { Success = true, Mode = mode };
                    // A reply without the marker is recorded as a failure, and the next mode is
                    // tried.
                    failures.Add(GetDocumentInputModeName(mode) + " 没有返回样本中的文字");
                }
                catch (Exception ex)
                {
                    // Exceptions are caught per mode so that one failing mode does not stop the
                    // others from being tried.
                    failures.Add(GetDocumentInputModeName(mode) + " " + SummarizeFileInputError(ex.Message));
                }
            }
            // An empty candidate list gives a fixed message; otherwise each failure is listed,
            // joined by a full-width semicolon.
            return new ProbeResult { Success = false, Error = failures.Count == 0 ? "没有可尝试的上传方式" : string.Join("；", failures.ToArray()) };
        }

        private static bool AiTextContainsMarker(string text, string marker)
        {
            // Matching ignores case, and an empty marker never matches.
            return text != null && !string.IsNullOrEmpty(marker) && text.IndexOf(marker, StringComparison.OrdinalIgnoreCase) >= 0;
        }

        private static void ApplyDocxInputMode(AiDocumentCapabilities caps, FileInputMode mode)
        {
            // Records the docx mode and also adds it to the shared list of modes through
            // AddDocumentInputMode; the PDF and image versions below follow the same pattern.
            caps.DocxInputMode = mode;
            AddDocumentInputMode(caps, mode);
        }

        private static void ApplyPdfInputMode(AiDocumentCapabilities caps, FileInputMode mode)
        {
            caps.PdfInputMode = mode;
            AddDocumentInputMode(caps, mode);
        }

        private static void ApplyImageInputMode(AiDocumentCapabilities caps, FileInputMode mode)
        {
            caps.ImageInputMode = mode;
            AddDocumentInputMode(caps, mode);
        }

        private static void ApplyPreferredInputMode(AiDocumentCapabilities caps, FileInputMode mode)
        {
            // Unlike the per-type setters, this one does not add the mode to the shared list.
            caps.PreferredInputMode = mode;
        }

        /// <summary>
        /// 样本图片的 JPEG 内容（不是 JPEG 的图片先转换）
        /// </summary>
        private static byte[] LoadImageBytes(string source)
        {
            byte[] bytes = File.ReadAllBytes(source);
            // A file starting with the JPEG bytes FF D8 is returned unchanged; files of two bytes
            // or fewer always go through decoding.
            if (bytes.Length > 2 && bytes[0] == 0xFF && bytes[1] == 0xD8)
                return bytes;
            using (var img = System.Drawing.Image.FromStream(new MemoryStream(bytes)))
            using (var ms = new MemoryStream())
            {
                // Any other image format is decoded and re-encoded as JPEG in memory.
                img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg);
                return ms.ToArray();
            }
        }

        #endregion

        #region AI回复的JSON

        /// <summary>
        /// 解析AI回复中的JSON：可去掉代码块围栏和前后的说明文字
        /// </summary>
        private static class JsonAiFixer
        {
            /// <param name="repair">从回复中找出JSON再解析；否则按原文解析</param>
            /// <param name="json">实际解析的JSON</param>
            /// <returns>解析失败时为默认值</returns>
            public static T Deserialize<T>(string text, bool repair, out string json)
            {
                // json starts as the raw text, so callers see what was actually parsed even when
                // no repair runs.
                json = text;
                if (string.IsNullOrWhiteSpace(text))
                    return default(T);
                if (repair)
                {
                    // After the fence is stripped, the text is cut from the first { or [ to the
                    // last } or ]: "Here: {\"a\":1,} ok" becomes "{\"a\":1,}", and the comma
                    // removal below then gives "{\"a\":1}".
                    json = CleanResult(text);
                    int start = json.IndexOfAny(new[] { '{', '[' });
                    int end = Math.Max(json.LastIndexOf('}'), json.LastIndexOf(']'));
                    if (start >= 0 && end > start)
                        json = json.Substring(start, end - start + 1);
                    // Trailing commas before a closing bracket are a frequent slip in model output.
                    json = Regex.Replace(json, @",\s*([}\]])", "$1");
                }
                try
                {
                    // A parse failure is swallowed and returns default(T), while json keeps the
                    // text that was tried.
                    return JsonConvert.DeserializeObject<T>(json);
                }
                catch
                {
                    return default(T);
                }
            }
        }

        #endregion
    }
}
