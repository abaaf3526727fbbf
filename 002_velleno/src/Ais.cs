/*
 * Sends requests to the large-model service chosen by an application's AI settings, and converts
 * documents to Markdown through that service. GetProtocol picks a protocol from the endpoint
 * suffix, the model type and OCR path fragments. Chat calls, embedding calls and document
 * conversion each branch on that protocol. Before a real conversion, a probe checks which file
 * input mode works: it writes a temporary file holding a random marker, sends it through each
 * candidate mode, and accepts the first reply that echoes the marker. Prompt templates and the
 * write-time map are loaded when the type is first used, so their files and database row must be
 * reachable then.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Task = System.Threading.Tasks.Task;
using System.Web;

namespace velleno {
    // 征询大模型
    public static partial class Ais {

        // 静态单例
        private static readonly HttpClient http = new HttpClient();

        // 默认提示词（缓存）
        internal static readonly velleno.Model.Prompts Prompts = InitPrompts();

        // 文件最后写入时间
        private static readonly Dictionary<string, DateTime> lastWrites = GetWrites();

        private static readonly Random random = new Random();

        private static readonly UniqueQueue<string> queue = new UniqueQueue<string>();

        private static readonly HashSet<string> running = new HashSet<string>();

        internal static bool AutoRunning;

        private static readonly string workKey;

        /// <summary>
        /// Reads six template files from App_Data\AI and fills their placeholders. basic.css and
        /// artJson.ai are read first because their text is inserted into the article and layout
        /// templates. Each file is read inside a static field initializer, so a missing file throws
        /// during type initialization, and every later use of Ais then fails with
        /// TypeInitializationException.
        /// </summary>
        private static velleno.Model.Prompts InitPrompts() {
            string css = File.ReadAllText(Sys.AppPath + "App_Data\\AI\\" + "basic.css");
            string rule = File.ReadAllText(Sys.AppPath + "App_Data\\AI\\" + "artJson.ai");
            string lv = File.ReadAllText(Sys.AppPath + "App_Data\\AI\\" + "design.ai");
            string cr = File.ReadAllText(Sys.AppPath + "App_Data\\AI\\" + "article.ai").Replace("{{basic.css}}", css).Replace("{{artJson}}", rule);
            string ly = File.ReadAllText(Sys.AppPath + "App_Data\\AI\\" + "layoutEdit.ai").Replace("{{basic.css}}", css);
            // When Sys.HideCopyright is true, the brief and help-link placeholders become empty
            // strings, so the chat prompt names only the system.
            string at = File.ReadAllText(Sys.AppPath + "App_Data\\AI\\" + "chat.ai").Replace("{{SysName}}", Sys.FullName).Replace("{{SysBrief}}", Sys.HideCopyright ? "" : "- 本系统是" + Sys.FullName + "，通过自定义模板（即表结构）和流程实现各种数据管理和流程管理等应用。\n").Replace("{{HelpLink}}", Sys.HideCopyright ? "" : "- 如有必要，你可以访问系统的在线教程：https://docs.example/book.aspx");
            string kb = File.ReadAllText(Sys.AppPath + "App_Data\\AI\\" + "kb.ai");
            // The six strings are passed by position, so their order must match the order of the
            // Prompts constructor's parameters: rule, design, article, layout, chat, kb.
            return new velleno.Model.Prompts(rule, lv, cr, ly, at, kb);
        }

        // 收集文件监控信息
        private static Dictionary<string, DateTime> GetWrites() {
            // The map is kept as JSON in the Remark column of the Vars row whose Key is
            // 'LastWrite'.
            string json = Sys.db.ExecuteScalar(CommandType.Text, @"select Remark from Vars where [Key] = 'LastWrite'") as string;
            Dictionary<string, DateTime> writes = null;
            if (!string.IsNullOrEmpty(json)) {
                // A parse failure is swallowed and leaves writes null, so corrupt JSON is handled
                // the same way as a missing row.
                try {
                    writes = Util.ParseJson<Dictionary<string, DateTime>>(json, false);
                } catch { }
            }
            // With no usable stored map, an empty one is written back so that the row exists for
            // later reads.
            if (writes == null) {
                writes = new Dictionary<string, DateTime>();
                json = Util.ToJson(writes, false);
                // The code tries an update first and inserts only when no row was affected, so it
                // works whether or not the row already exists.
                if (Sys.db.ExecuteNonQuery(CommandType.Text, @"update Vars set Remark = '" + json + "' where [Key] = 'LastWrite'") < 1) {
                    Sys.db.ExecuteNonQuery(CommandType.Text, @"insert into Vars ([Key], Remark) values ('LastWrite', '" + json + "')");
                }
            }
            return writes;
        }

        // 请求大模型
        public static async Task<string> CallAsync(velleno.Model.AiApp app, velleno.Model.AiContext context, string format = null) {
            // 取接口对象
            if (app == null) {
                throw new Exception("没有启用AI应用");
            }

            // 协议路由
            switch (GetProtocol(app)) {
                case velleno.Model.AiApiProtocol.ResponsesStatic: return await CallResponsesAsync(app, context, format, true);
                case velleno.Model.AiApiProtocol.Responses: return await CallResponsesAsync(app, context, format, false);
                case velleno.Model.AiApiProtocol.Static: return await CallStaticChatCompletionsAsync(app, context, format);
                case velleno.Model.AiApiProtocol.ChatCompletions: return await CallChatCompletionsAsync(app, context, format);
                case velleno.Model.AiApiProtocol.Gemini: return await CallGeminiAsync(app, context, format);
                // With a null context, OCR is called with no path and no URL, so the payload
                // carries no content field. Otherwise the context's input is handled by
                // CallBaiduOcrInputAsync.
                case velleno.Model.AiApiProtocol.BaiduPaddleOcr: return await (context == null ? CallBaiduOcrAsync(app, null, null, "image/jpeg") : CallBaiduOcrInputAsync(app, context));
                default: throw new Exception("不支持的API");
            }
        }

        // 请求向量化接口
        public static async Task<double[]> CallEmbeddingAsync(velleno.Model.AiApp app, string input) {
            // 取接口对象
            if (app == null) {
                throw new Exception("没有启用AI应用");
            }

            // 准备请求数据
            string[] re;
            // A new client is created for each call and disposed at the end of the block. The
            // Authorization header is therefore set on this client only, and the shared static
            // client's headers stay unchanged.
            using (var http = new HttpClient()) {
            switch (GetProtocol(app)) {
                case velleno.Model.AiApiProtocol.Responses:
                case velleno.Model.AiApiProtocol.ResponsesStatic:
                    // The model comes from the embedding.model value in ApiType. If ApiType is
                    // null or not a JObject, the as-cast yields null. That null, or a missing
                    // embedding key, makes the code fall back to a fixed model name.
                    var t = ((app.ApiType ?? Newtonsoft.Json.Linq.JToken.Parse("{}")) as Newtonsoft.Json.Linq.JObject)?["embedding"];
                    http.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
                    var resp1 = await http.PostAsync(GetRequestUri(app, "embeddings"), new StringContent(JsonConvert.SerializeObject(new { model = t == null ? "text" + "-" + "embedding-3-large" : (string)t["model"], input = input }), Encoding.UTF8, "application/json"));
                    re = JObject.Parse(await Respond(resp1)).SelectToken("data[0].embedding").Select(x => x.ToString()).ToArray();
                    break;
                case velleno.Model.AiApiProtocol.Static:
                case velleno.Model.AiApiProtocol.ChatCompletions:
                    http.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);
                    var resp2 = await http.PostAsync(GetRequestUri(app, "embeddings"), new StringContent(JsonConvert.SerializeObject(new { model = GetStaticModel(app), input = input }), Encoding.UTF8, "application/json"));
                    re = JObject.Parse(await Respond(resp2)).SelectToken("data[0].embedding").Select(x => x.ToString()).ToArray();
                    break;
                case velleno.Model.AiApiProtocol.Gemini:
                    // The Gemini branch sets no Authorization header. It depends only on what
                    // GetRequestUri builds for the embedContent call.
                    var resp4 = await http.PostAsync(GetRequestUri(app, "embedContent"), new StringContent(JsonConvert.SerializeObject(new { content = new { parts = new[] { new { text = input } } }, taskType = "SEMANTIC_SIMILARITY" }), Encoding.UTF8, "application/x-www-form-urlencoded"));
                    re = JObject.Parse(await Respond(resp4)).SelectToken("embedding.values").Select(x => x.ToString()).ToArray();
                    break;
                default: throw new Exception("不支持的API");
            }
            }
            var re1 = new double[re.Length];
            for (var i = 0; i < re.Length; i++) {
                re1[i] = Util.ToDouble(re[i]);
            }
            return re1;
        }

        // 请求向量化接口（同步版本）
        public static double[] CallEmbedding(velleno.Model.AiApp app, string input) {
            // Task.Run moves the async work to a thread-pool thread. Blocking on the result
            // therefore does not wait on a captured synchronization context.
            // GetAwaiter().GetResult() rethrows the original exception instead of an
            // AggregateException.
            return Task.Run(() => CallEmbeddingAsync(app, input)).GetAwaiter().GetResult();
        }

        // 探测文档转换是否可用，比如大模型是否支持PDF
        public static velleno.Model.AiDocumentCapabilities ProbeDocumentConversionCapability(velleno.Model.AiApp app, out string message) {
            // Uses the same blocking pattern as CallEmbedding. The message out-parameter is built
            // from the probe result, so it is set even when the probe failed.
            var re = Task.Run(() => ProbeDocumentConversionCapabilityAsync(app)).GetAwaiter().GetResult();
            message = DescribeCapabilities(re);
            return re;
        }

        // 探测文档转换能力
        public async static Task<velleno.Model.AiDocumentCapabilities> ProbeDocumentConversionCapabilityAsync(velleno.Model.AiApp app) {
            if (app == null) {
                throw new Exception("没有启用AI应用");
            }

            // The GUID "N" format gives 32 hex digits with no dashes. This makes the marker unique
            // per probe, so an echo in the reply cannot come from earlier text.
            var marker = "AI_DOC_PROBE_" + Guid.NewGuid().ToString("N");
            var capabilities = new velleno.Model.AiDocumentCapabilities();
            // The marker file and the probe directory live under Sys.AppPath/temp and are named
            // after the marker. This lets concurrent probes work without clashing.
            var path = Sys.AppPath + "temp/" + marker + ".txt";
            var tempRoot = Sys.AppPath + "temp/ai-doc-probe-" + marker + "/";
            var markdownPath = tempRoot + "probe.md";
            var prompt = GetProbePrompt(marker);
            try {
                Directory.CreateDirectory(Sys.AppPath + "temp/");
                Directory.CreateDirectory(tempRoot);
                File.WriteAllText(path, marker + "\r\n", Encoding.UTF8);
                var candidateModes = GetDocumentConversionInputModeCandidates(app);

                // 中文：
                // “逆向试探”，比如事先知道一个值，通过试探知道这个API是否是这个值
                // 英文：
                // “reverse probing /reverse discovery”
                if (candidateModes.Count > 0) {
                    // Passing the marker makes FindWorkingDocumentInputModeAsync actually call the
                    // model once per mode. A null marker would skip those calls.
                    var result = await FindWorkingDocumentInputModeAsync(app, path, marker, candidateModes);
                    if (result.Success) {
                        capabilities.SupportsDocumentToMarkdown = true;
                        // The single working mode becomes both the supported mode and the default
                        // mode. For FileId, MultipartUpload is added as well.
                        AddDocumentInputMode(capabilities, result.Mode);
                        capabilities.RecommendedModes = new List<velleno.Model.FileInputMode> { result.Mode };
                        capabilities.ValidationMessage = "当前AI应用支持把文档转成文本化结果";
                    } else {
                        capabilities.ValidationMessage = result.Error;
                    }
                } else {
                    capabilities.ValidationMessage = "当前接口地址、模型或协议配置无法推导出文件接口能力";
                }

                // Stage two runs only after a mode passed. Any exception from the full conversion
                // sets the support flag back to false and keeps the message.
                if (capabilities.SupportsDocumentToMarkdown) {
                    try {
                        await ConvertDocumentToMarkdownWithVerificationAsync(app, path, markdownPath, prompt, capabilities.RecommendedModes);
                        capabilities.SupportsDocumentToMarkdown = true;
                        capabilities.ValidationMessage = "当前AI应用支持把文档转成文本化结果";
                    } catch (Exception ex) {
                        capabilities.SupportsDocumentToMarkdown = false;
                        capabilities.ValidationMessage = "文件输入可用，但 Markdown 输出验证失败：" + ex.Message;
                    }
                }
            } catch (Exception ex) {
                // This catches failures outside the inner conversion check, such as creating the
                // temp directory or writing the marker file, and stores them with a prefix.
                capabilities.ValidationMessage = "文档转换能力探测失败：" + ex.Message;
            } finally {
                // Cleanup errors are swallowed, so a locked temp file cannot replace the
                // capability result that has been built.
                try {
                    if (System.IO.File.Exists(path)) {
                        System.IO.File.Delete(path);
                    }
                    if (System.IO.File.Exists(markdownPath)) {
                        System.IO.File.Delete(markdownPath);
                    }
                    if (System.IO.Directory.Exists(tempRoot)) {
                        System.IO.Directory.Delete(tempRoot, true);
                    }
                } catch { }
            }
            return capabilities;
        }

        public static string ConvertDocumentToMarkdown(velleno.Model.AiApp app, string inputPath) {
            return Task.Run(() => ConvertDocumentToMarkdownAsync(app, inputPath)).GetAwaiter().GetResult();
        }

        // 把 PDF/Word 等文档交给大模型接口，得到 Markdown 文本
        public async static Task<string> ConvertDocumentToMarkdownAsync(velleno.Model.AiApp app, string inputPath) {
            if (app == null) {
                throw new Exception("没有启用AI应用");
            }
            // A blank path and a path to a missing file are rejected with the same message.
            if (string.IsNullOrWhiteSpace(inputPath) || !System.IO.File.Exists(inputPath)) {
                throw new Exception("源文件不存在");
            }
            if (!IsDocumentConversionCapability(app)) {
                throw new Exception("当前AI应用不支持把文档转成文本化结果");
            }

            var prompt = GetConversionPrompt(Path.GetFileName(inputPath));
            // PaddleOCR accepts the file directly, so it skips the input-mode search and the
            // conversion prompt.
            if (GetProtocol(app) == velleno.Model.AiApiProtocol.BaiduPaddleOcr) {
                return await CallBaiduOcrAsync(app, inputPath, null, GetMimeTypeForDocumentConversion(inputPath));
            }

            var mime = GetMimeTypeForDocumentConversion(inputPath);
            var candidateModes = GetDocumentConversionInputModeCandidates(app);

            if (candidateModes.Count == 0) {
                throw new Exception("当前接口地址、模型或协议配置无法推导出文件接口能力");
            }
            // With a null marker no probe calls are made. For an accepted MIME type the result is
            // InlineBase64, so the candidate list is used here only for the emptiness check.
            var capability = await FindWorkingDocumentInputModeAsync(app, inputPath, null, candidateModes);

            if (!capability.Success) {
                throw new Exception(capability.Error);
            }

            return await CallProtocolAsync(app, inputPath, prompt, capability.Mode);
        }

        // 百度 PaddleOCR 可直接识别 PDF 和图片
        private static bool IsBaiduOcrInput(velleno.Model.AiApp app, string mime) {
            // This lets PDFs and images through the MIME filter in
            // FindWorkingDocumentInputModeAsync even when IsDocumentConversionMimeType rejects
            // them.
            return GetProtocol(app) == velleno.Model.AiApiProtocol.BaiduPaddleOcr && (string.Equals(mime, "application/pdf", StringComparison.OrdinalIgnoreCase) || IsImageMimeType(mime));
        }

        /// <summary>
        /// Lists the input modes to try, in order. Probing takes the first mode whose reply echoes
        /// the marker, so order matters: Responses and Gemini try FileId before InlineBase64.
        /// ResponsesStatic, ChatCompletions and Claude reach the default branch and get only
        /// InlineBase64.
        /// </summary>
        private static List<velleno.Model.FileInputMode> GetDocumentConversionInputModeCandidates(velleno.Model.AiApp app) {
            var candidates = new List<velleno.Model.FileInputMode>();
            switch (GetProtocol(app)) {
                case velleno.Model.AiApiProtocol.Responses:
                    candidates.Add(velleno.Model.FileInputMode.FileId);
                    candidates.Add(velleno.Model.FileInputMode.InlineBase64);
                    break;
                case velleno.Model.AiApiProtocol.Static:
                    // Only Qwen models under the Static protocol get FileId, and it is tried
                    // before inline data.
                    if (app.ModelType == velleno.Model.AiType.Qwen) {
                        candidates.Add(velleno.Model.FileInputMode.FileId);
                    }
                    candidates.Add(velleno.Model.FileInputMode.InlineBase64);
                    break;
                case velleno.Model.AiApiProtocol.Gemini:
                    candidates.Add(velleno.Model.FileInputMode.FileId);
                    candidates.Add(velleno.Model.FileInputMode.InlineBase64);
                    break;
                case velleno.Model.AiApiProtocol.BaiduPaddleOcr:
                    candidates.Add(velleno.Model.FileInputMode.InlineBase64);
                    break;
                case velleno.Model.AiApiProtocol.Ocr:
                    candidates.Add(velleno.Model.FileInputMode.InlineBase64);
                    break;
                default:
                    candidates.Add(velleno.Model.FileInputMode.InlineBase64);
                    break;
            }
            return candidates.Distinct().ToList();
        }

        /// <summary>
        /// Chooses the input mode for a file. It first rejects MIME types that neither the document
        /// check nor the Baidu OCR check accepts. With a marker, it calls the model once per
        /// candidate until a reply contains the marker, using a case-insensitive substring match.
        /// On failure the returned Mode is still InlineBase64, so callers must check Success first.
        /// </summary>
        private async static Task<DocumentModeResult> FindWorkingDocumentInputModeAsync(velleno.Model.AiApp app, string inputPath, string marker, IEnumerable<velleno.Model.FileInputMode> candidateModes) {
            var mime = GetMimeTypeForDocumentConversion(inputPath);
            if (!IsDocumentConversionMimeType(mime) && !IsBaiduOcrInput(app, mime)) {
                return new DocumentModeResult { Success = false, Mode = velleno.Model.FileInputMode.InlineBase64, Error = "当前文件类型暂不支持以文档附件形式解析" };
            }
            if (!string.IsNullOrEmpty(marker)) {
                var prompt = GetProbePrompt(marker);
                var throwback = "";
                foreach (var mode in candidateModes) {
                    try {
                        var response = await CallProtocolAsync(app, inputPath, prompt, mode);
                        if (response != null && response.IndexOf(marker, StringComparison.OrdinalIgnoreCase) >= 0) {
                            return new DocumentModeResult { Success = true, Mode = mode, Error = "" };
                        }
                        // The message for each failed mode is joined with a full-width semicolon.
                        // For example, two failures give "FileId失败：…；InlineBase64没有返回有效结果".
                        throwback += (throwback.Length == 0 ? "" : "；") + GetDocumentInputModeName(mode) + "没有返回有效结果";
                    } catch (Exception ex) {
                        throwback += (throwback.Length == 0 ? "" : "；") + GetDocumentInputModeName(mode) + "失败：" + ex.Message;
                    }
                }
                return new DocumentModeResult { Success = false, Mode = velleno.Model.FileInputMode.InlineBase64, Error = string.IsNullOrWhiteSpace(throwback) ? "当前接口未通过文件输入验证" : throwback };
            }
            return new DocumentModeResult { Success = true, Mode = velleno.Model.FileInputMode.InlineBase64, Error = "" };
        }

        /// <summary>
        /// Merges a working mode into the capability flags. None is ignored, and only the first
        /// mode added becomes the default. For example, adding FileId to empty capabilities gives
        /// SupportedInputModes = FileId | MultipartUpload and DefaultInputMode = FileId.
        /// </summary>
        private static void AddDocumentInputMode(velleno.Model.AiDocumentCapabilities capabilities, velleno.Model.FileInputMode mode) {
            if (mode == velleno.Model.FileInputMode.None) {
                return;
            }
            capabilities.SupportedInputModes |= mode;
            if (mode == velleno.Model.FileInputMode.FileId) {
                capabilities.SupportedInputModes |= velleno.Model.FileInputMode.MultipartUpload;
            }
            if (capabilities.DefaultInputMode == velleno.Model.FileInputMode.None) {
                capabilities.DefaultInputMode = mode;
            }
        }

        /// <summary>
        /// These names appear in the probe's error messages. Any other value falls back to the
        /// enum's own ToString.
        /// </summary>
        private static string GetDocumentInputModeName(velleno.Model.FileInputMode mode) {
            switch (mode) {
                case velleno.Model.FileInputMode.InlineBase64: return "InlineBase64";
                case velleno.Model.FileInputMode.FileId: return "FileId";
                case velleno.Model.FileInputMode.ExternalUrl: return "ExternalUrl";
                case velleno.Model.FileInputMode.ImageUrl: return "ImageUrl";
                case velleno.Model.FileInputMode.MultipartUpload: return "MultipartUpload";
                case velleno.Model.FileInputMode.PdfPagesAsImages: return "PdfPagesAsImages";
                default: return mode.ToString();
            }
        }

        /// <summary>
        /// Resolves the protocol in a fixed order of precedence. An endpoint ending in /responses
        /// wins first; it is checked after trimming spaces and trailing slashes, so
        /// "…/v1/responses/ " counts. The model type comes next, then the OCR path fragments, and
        /// ChatCompletions is the fallback. For example, a Qwen app with a /responses endpoint gets
        /// Responses, not Static. The app must not be null.
        /// </summary>
        private static velleno.Model.AiApiProtocol GetProtocol(velleno.Model.AiApp app) {
            var endpoint = (app.Endpoint ?? string.Empty).Trim().TrimEnd('/');
            if (endpoint.EndsWith("/responses", StringComparison.OrdinalIgnoreCase)) {
                return velleno.Model.AiApiProtocol.Responses;
            }
            switch (app.ModelType) {
                case velleno.Model.AiType.Qwen: return velleno.Model.AiApiProtocol.Static;
                case velleno.Model.AiType.OpenAI: return velleno.Model.AiApiProtocol.ResponsesStatic;
                case velleno.Model.AiType.Gemini: return velleno.Model.AiApiProtocol.Gemini;
                case velleno.Model.AiType.Claude: return velleno.Model.AiApiProtocol.Claude;
                case velleno.Model.AiType.PaddleOcr: return velleno.Model.AiApiProtocol.BaiduPaddleOcr;
                case velleno.Model.AiType.Ocr: return velleno.Model.AiApiProtocol.Ocr;
            }
            // The more specific PaddleOCR path is checked before the generic /v1/ocr fragment. The
            // URL-path checks run only when ModelType matched none of the listed types.
            if (endpoint.IndexOf("/v2/ocr/paddleocr", StringComparison.OrdinalIgnoreCase) >= 0) {
                return velleno.Model.AiApiProtocol.BaiduPaddleOcr;
            }
            if (endpoint.IndexOf("/v1/ocr", StringComparison.OrdinalIgnoreCase) >= 0) {
                return velleno.Model.AiApiProtocol.Ocr;
            }
            return velleno.Model.AiApiProtocol.ChatCompletions;
        }

        // 探测用的提示词
        private static string GetProbePrompt(string marker) {
            // The prompt text itself is fixed. The marker reaches the model only through the probe
            // file, and the caller looks for it in the reply.
            return "请读取这个测试文件，只返回其中出现的标记字符串。如果没有识别到，请返回空字符串。";
        }

        // 文档转 Markdown 的提示词
        private static string GetConversionPrompt(string fileName) {
            // The file name is added to the end of the prompt so the model can see the document's
            // name.
            return "请将附件文档转换为完整、干净的 Markdown。要求：保留标题层级、段落、列表和表格；图片或图表请用简短文字说明；不要输出解释、寒暄或代码块围栏。文件名：" + fileName;
        }

        /// <summary>
        /// Sends one file and prompt through the app's protocol using the given mode. Gemini
        /// receives the MIME type instead of the mode, and Baidu OCR uses neither the mode nor the
        /// prompt. Claude and Ocr throw.
        /// </summary>
        private async static Task<string> CallProtocolAsync(velleno.Model.AiApp app, string inputPath, string prompt, velleno.Model.FileInputMode mode) {
            var mime = GetMimeTypeForDocumentConversion(inputPath);
            switch (GetProtocol(app)) {
                case velleno.Model.AiApiProtocol.ResponsesStatic: return await CallResponsesDocumentAsync(app, inputPath, prompt, mode, true);
                case velleno.Model.AiApiProtocol.Responses: return await CallResponsesDocumentAsync(app, inputPath, prompt, mode, false);
                case velleno.Model.AiApiProtocol.Static: return await CallStaticChatCompletionsDocumentAsync(app, inputPath, prompt, mode);
                case velleno.Model.AiApiProtocol.ChatCompletions: return await CallChatCompletionsDocumentAsync(app, inputPath, prompt, mode);
                case velleno.Model.AiApiProtocol.Gemini: return await CallGeminiDocumentAsync(app, inputPath, prompt, mime);
                case velleno.Model.AiApiProtocol.BaiduPaddleOcr: return await CallBaiduOcrAsync(app, inputPath, null, mime);
                default: throw new Exception("不支持的API");
            }
        }

        private async static Task<string> CallGeminiDocumentAsync(velleno.Model.AiApp app, string inputPath, string prompt, string mime) {
            if (app == null) {
                throw new Exception("没有启用AI应用");
            }

            // Images are converted inline with Convert2Base64. Other types are first uploaded
            // through UploadProviderFileAsync, and the value returned by that upload is passed on
            // as the file data.
            var fileUri = IsImageMimeType(mime) ? Convert2Base64(inputPath, mime) : await UploadProviderFileAsync(app, inputPath);
            // A system instruction is added only when app.Other is a JObject with an "attach" key.
            // Otherwise it stays null and is dropped by NullValueHandling.Ignore. The
            // google_search tool is always included.
            var body = new {
                systemInstruction = (app.Other as JObject)?.ContainsKey("attach") == true ? new {
                    role = "system",
                    parts = new[]{new {
                        text = prompt
                    }}
                } : null,
                contents = new[] { new {
                    role = "user",
                    parts = GetSseSsrDocumentMessages(prompt, mime, fileUri, Path.GetFileName(inputPath)).ToArray()
                }},
                tools = new[] { new {
                    google_search = new {}
                }}
            };

            var content = JsonConvert.SerializeObject(body, new JsonSerializerSettings {
                NullValueHandling = NullValueHandling.Ignore
            });
            HttpResponseMessage response;
            string json;
            using (var http = new HttpClient()) {
                // The whole streamed body is read into one string before parsing starts.
                response = await http.PostAsync(GetRequestUri(app, "streamGenerateContent"), new StringContent(content, Encoding.UTF8, "application/x-www-form-urlencoded"));
                json = await Respond(response);
            }

            response.EnsureSuccessStatusCode();
            var msg = "";
            string re = "";
            // Each non-empty line must be a complete JSON object, or JObject.Parse throws. NUL
            // characters are removed first. Text parts from every candidate and chunk are joined
            // in the order they arrive, so chunks "Hel" and "lo" give "Hello". A line with an
            // error field throws that error's message.
            foreach (var line in json.Replace("\0", "").Split(new[] { "\r\n", "\r", "\n" }, System.StringSplitOptions.RemoveEmptyEntries)) {
                var reply = JObject.Parse(line);
                if (reply["error"] != null) {
                    throw new Exception(reply["error"]["message"] + "");
                }

                foreach (var candidate in reply["candidates"] as JArray ?? new JArray()) {
                    foreach (var part in candidate["content"]["parts"] as JArray ?? new JArray()) {
                        var jt = part["text"] as JValue;
                        if (jt != null) {
                            msg += (string)jt;
                            re = msg;
                        }
                    }
                }
            }
            return re;
        }

        // 组装 Responses 协议的文档输入
        private static List<object> GetResponsesDocumentInput(string prompt, string mime, string data, string fileName) {
            var input = new List<object> {
                new {
                    type = "input_text",
                    text = prompt
                }
            };

            if (IsImageMimeType(mime)) {
                input.Add(new {
                    type = "input_image",
                    image_url = ToDataUrl(mime, data),
                    detail = "auto"
                });
            } else {
                input.Add(new {
                    type = "input_file",
                    filename = fileName,
                    file_url = ToDataUrl(mime, data)
                });
            }

            return input;
        }

        // 组装对话协议的文档消息
        private static List<object> GetSseSsrDocumentMessages(string prompt, string mime, string data, string fileName) {
            var content = new List<object> {
                new {
                    type = "text",
                    text = prompt
                }
            };

            if (IsImageMimeType(mime)) {
                content.Add(new {
                    type = "image_url",
                    image_url = new {
                        url = ToDataUrl(mime, data)
                    }
                });
            } else {
                content.Add(new {
                    type = "file",
                    file = new {
                        filename = fileName,
                        file_data = ToDataUrl(mime, data)
                    }
                });
            }

            return content;
        }

        /// <summary>
        /// Pulls Markdown text out of a PaddleOCR reply. A blank reply gives an empty string. The
        /// layoutParsingResults node may be an array or a single object, with or without the result
        /// wrapper. The flatter fallback paths are tried only when nothing was found there.
        /// </summary>
        private static string ExtractBaiduOcrText(string json) {
            if (string.IsNullOrWhiteSpace(json)) {
                return string.Empty;
            }
            var root = JObject.Parse(json);

            var errorNode = root.SelectToken("error") ?? root.SelectToken("error_msg") ?? root.SelectToken("message");
            // An error, error_msg or message node throws only when there is no result node. A
            // reply that carries both is treated as success.
            if (errorNode != null && root.SelectToken("result") == null) {
                throw new Exception("百度 PaddleOCR 返回错误：" + errorNode.ToString(Formatting.None));
            }

            var results = new List<string>();
            var layoutRoot = root.SelectToken("result.layoutParsingResults") ?? root.SelectToken("layoutParsingResults");
            if (layoutRoot is JArray layoutArray) {
                foreach (var item in layoutArray) {
                    AddText(results, item.SelectToken("markdown.text"));
                }
            } else if (layoutRoot != null) {
                AddText(results, layoutRoot.SelectToken("markdown.text"));
            }

            // 其他格式的返回结果也补查下
            if (results.Count == 0) {
                AddText(results, root.SelectToken("result.markdown.text"));
                AddText(results, root.SelectToken("markdown.text"));
                AddText(results, root.SelectToken("result.text"));
                AddText(results, root.SelectToken("text"));
            }

            // Texts are joined with a blank line between them, so two pages reading "A" and "B"
            // give "A\n\nB".
            return string.Join("\n\n", results.ToArray());
        }

        private static void AddText(List<string> results, JToken item) {
            // A missing token becomes null here. Null, empty and whitespace-only values are
            // skipped, and kept values are trimmed.
            var value = item?.ToString();
            if (!string.IsNullOrWhiteSpace(value)) {
                results.Add(value.Trim());
            }
        }

        /// <summary>
        /// Posts to the configured PaddleOCR endpoint with a bearer key and returns the extracted
        /// text. The payload starts with a model, which defaults when app.Model is blank. Settings
        /// from ApiType are then merged in, and the file content is added last.
        /// </summary>
        private async static Task<string> CallBaiduOcrAsync(velleno.Model.AiApp app, string inputPath, string inputUrl, string mime) {
            if (app == null) {
                throw new Exception("没有启用AI应用");
            }
            var endpoint = app.Endpoint;
            if (string.IsNullOrWhiteSpace(endpoint)) {
                throw new Exception("百度 PaddleOCR 的接口地址不能为空");
            }

            var http = new HttpClient();
            http.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", app.ApiKey);

            var payload = new Dictionary<string, object> {
                { "model", string.IsNullOrWhiteSpace(app.Model) ? "PaddleOCR-VL-1.5" : app.Model }
            };

            Dictionary<string, object> extra = null;
            if (app.ApiType != null) {
                var raw = app.ApiType as JObject;
                if (raw != null) {
                    extra = raw.ToObject<Dictionary<string, object>>();
                } else if (app.ApiType is string str && !string.IsNullOrWhiteSpace(str)) {
                    // A string ApiType must hold JSON object text, or JObject.Parse throws.
                    extra = (JObject.Parse(str)).ToObject<Dictionary<string, object>>();
                }
            }
            if (extra != null) {
                foreach (var item in extra) {
                    // The keys content, input and message are skipped, ignoring case, because the
                    // file data uses the content field. Every other ApiType key may override
                    // model.
                    if (!string.Equals(item.Key, "content", StringComparison.OrdinalIgnoreCase) &&
                    !string.Equals(item.Key, "input", StringComparison.OrdinalIgnoreCase) &&
                    !string.Equals(item.Key, "message", StringComparison.OrdinalIgnoreCase)) {
                        payload[item.Key] = item.Value;
                    }
                }
            }
            if (!string.IsNullOrWhiteSpace(inputPath)) {
                // The whole file is read into memory and encoded as base64, which adds about a
                // third. For example, a 3 MB file becomes about 4 MB of text.
                payload["content"] = Convert.ToBase64String(File.ReadAllBytes(inputPath));
                // A fileType already set from ApiType takes priority. Otherwise the MIME type
                // passed in is used first, falling back to one detected from the path, and the key
                // is omitted when the type has no Baidu code.
                if (!payload.ContainsKey("fileType")) {
                    var kind = GetBaiduFileTypeFromMime(mime ?? MimeTypes.GetMimeType(inputPath));
                    if (kind.HasValue) {
                        payload["fileType"] = kind.Value;
                    }
                }
            }
            // The endpoint is trimmed of surrounding spaces and receives the payload as a JSON
            // body.
            var response = await http.PostAsync(endpoint.Trim(), new StringContent(JsonConvert.SerializeObject(payload), Encoding.UTF8, "application/json"));
            var json = await Respond(response);
            return ExtractBaiduOcrText(json);
        }
    }
}
