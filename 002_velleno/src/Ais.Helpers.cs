/*
 * Helpers for the partial class Ais. The code builds a one-page PDF that wraps JPEG image bytes
 * and turns provider error text and capability probe results into short Chinese messages for the
 * user. It also reads embedding vectors out of JSON responses of several shapes and normalizes
 * endpoint URLs for chat, responses, files, embeddings, PaddleOCR, Mistral OCR and Gemini calls.
 * BuildImagePdf relies on CombineBytes and WriteAscii, and DescribeCapabilities calls
 * AddCapability once per format. The helpers share no state.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using velleno.Model;
using Newtonsoft.Json.Linq;
namespace velleno
{
    public static partial class Ais
    {
        /// <summary>
        /// Writes five objects in number order: catalog, page tree, page, content stream and image
        /// XObject. Then it writes an xref table built from their recorded byte offsets and a
        /// trailer pointing at object 1. The image is declared as 520x120 RGB with DCTDecode, so a
        /// reader decodes the embedded bytes as JPEG.
        /// </summary>
        private static byte[] BuildImagePdf(string source)
        {
            byte[] imageBytes = LoadImageBytes(source);
            // The cm matrix scales the unit image square to 480 by 110 points and puts its
            // lower-left corner at x=60, y=650 on the 612x792 page, near the top. This string is
            // 33 ASCII bytes.
            string content = "q\n480 0 0 110 60 650 cm\n/Im1 Do\nQ";
            List<byte[]> objects = new List<byte[]>();
            objects.Add(Encoding.ASCII.GetBytes("1 0 obj\n<< /Type /Catalog /Pages 2 0 R >>\nendobj\n"));
            objects.Add(Encoding.ASCII.GetBytes("2 0 obj\n<< /Type /Pages /Kids [3 0 R] /Count 1 >>\nendobj\n"));
            objects.Add(Encoding.ASCII.GetBytes("3 0 obj\n<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /XObject << /Im1 5 0 R >> >> /Contents 4 0 R >>\nendobj\n"));
            // Length must equal the content's byte count exactly (33 here), because it tells the
            // reader where the stream data ends.
            objects.Add(Encoding.ASCII.GetBytes("4 0 obj\n<< /Length " + Encoding.ASCII.GetByteCount(content) + " >>\nstream\n" + content + "\nendstream\nendobj\n"));
            // The image stream is assembled as raw bytes with CombineBytes because the image data
            // is binary and must not pass through ASCII encoding.
            objects.Add(CombineBytes(
                Encoding.ASCII.GetBytes("5 0 obj\n<< /Type /XObject /Subtype /Image /Width 520 /Height 120 /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " + imageBytes.Length + " >>\nstream\n"),
                imageBytes,
                Encoding.ASCII.GetBytes("\nendstream\nendobj\n")));
            // Holds the byte position where each object starts. Entry i belongs to object i+1
            // because the list is in object-number order.
            List<int> offsets = new List<int>();
            using (MemoryStream memoryStream = new MemoryStream())
            {
                // The header is 9 bytes, so object 1 always starts at offset 9.
                WriteAscii(memoryStream, "%PDF-1.4\n");
                foreach (byte[] item in objects)
                {
                    offsets.Add((int)memoryStream.Position);
                    memoryStream.Write(item, 0, item.Length);
                }
                int xrefPosition = (int)memoryStream.Position;
                // The subsection starts at object 0 and counts six entries: the five objects plus
                // the free entry for object 0.
                WriteAscii(memoryStream, "xref\n0 " + (objects.Count + 1) + "\n");
                WriteAscii(memoryStream, "0000000000 65535 f \n");
                foreach (int offset in offsets)
                {
                    // Each xref entry is exactly 20 bytes: a 10-digit offset, space, 5-digit
                    // generation, space, 'n', space and newline. For example, offset 9 becomes
                    // "0000000009 00000 n \n".
                    WriteAscii(memoryStream, offset.ToString("0000000000") + " 00000 n \n");
                }
                WriteAscii(memoryStream, "trailer\n<< /Root 1 0 R /Size " + (objects.Count + 1) + " >>\n");
                // startxref holds the byte offset of the "xref" keyword recorded above.
                WriteAscii(memoryStream, "startxref\n" + xrefPosition + "\n%%EOF\n");
                return memoryStream.ToArray();
            }
        }
        /// <summary>
        /// Sums all chunk lengths first so the result is allocated once, then copies the chunks
        /// back to back in argument order. Empty chunks add nothing.
        /// </summary>
        private static byte[] CombineBytes(params byte[][] chunks)
        {
            byte[] result = new byte[System.Linq.Enumerable.Sum(chunks, (byte[] value) => value.Length)];
            int position = 0;
            foreach (byte[] chunk in chunks)
            {
                if (chunk == null || chunk.Length == 0)
                {
                    continue;
                }
                System.Buffer.BlockCopy(chunk, 0, result, position, chunk.Length);
                position += chunk.Length;
            }
            return result;
        }
        /// <summary>
        /// Encoding.ASCII replaces characters outside ASCII with '?', so callers pass only PDF
        /// syntax and digits here.
        /// </summary>
        private static void WriteAscii(Stream stream, string text)
        {
            byte[] bytes = Encoding.ASCII.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }
        /// <summary>
        /// Maps known provider error phrases to fixed messages. Any other text is shortened, and
        /// blank input gets a generic message.
        /// </summary>
        private static string SummarizeFileInputError(string text)
        {
            if (string.IsNullOrWhiteSpace(text))
            {
                return "未知错误";
            }
            // Collapsing whitespace runs, newlines included, lets the phrase checks match across
            // line breaks and makes the length limit count visible text.
            text = Regex.Replace(text, "\\s+", " ").Trim();
            if (text.IndexOf("Invalid value: file", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                return "接口不支持接收 PDF 或 DOCX 文件；可尝试图片输入";
            }
            // All three terms must appear, in any case, for this branch to apply.
            if (text.IndexOf("Supported values", StringComparison.OrdinalIgnoreCase) >= 0
                && text.IndexOf("image_url", StringComparison.OrdinalIgnoreCase) >= 0
                && text.IndexOf("file", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                return "接口不支持接收 PDF 或 DOCX 文件；可尝试图片输入";
            }
            if (text.IndexOf("unknown variant", StringComparison.OrdinalIgnoreCase) >= 0
                || text.IndexOf("Failed to deserialize the JSON body", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                return "不支持文件、图片或 DOCX 输入";
            }
            // Longer text is cut to its first 160 characters plus an ellipsis, so a 200-character
            // message becomes 161 characters.
            if (text.Length <= 160)
            {
                return text;
            }
            return text.Substring(0, 160) + "…";
        }
        /// <summary>
        /// A null probe or a non-blank ProbeError short-circuits, and ProbeError is returned
        /// verbatim ahead of any status. Otherwise it lists the PDF, image and DOCX support, then
        /// appends ProbeSummary. For example, PDF supported natively, image supported in another
        /// mode and DOCX not gives "支持：PDF、图片（mode）；不支持：DOCX".
        /// </summary>
        private static string DescribeCapabilities(AiDocumentCapabilities probe)
        {
            if (probe == null)
            {
                return "未返回检测结果。";
            }
            if (!string.IsNullOrWhiteSpace(probe.ProbeError))
            {
                return probe.ProbeError;
            }
            List<string> enabled = new List<string>();
            List<string> unsupported = new List<string>();
            AddCapability(enabled, unsupported, "PDF", probe.Pdf, probe.PdfInputMode);
            AddCapability(enabled, unsupported, "图片", probe.Image, probe.ImageInputMode);
            AddCapability(enabled, unsupported, "DOCX", probe.Docx, probe.DocxInputMode);
            StringBuilder stringBuilder = new StringBuilder();
            stringBuilder.Append((unsupported.Count == 0) ? "支持：" : "支持：");
            stringBuilder.Append((enabled.Count == 0) ? "无" : string.Join("、", enabled.ToArray()));
            if (unsupported.Count > 0)
            {
                // The unsupported section is written only when at least one format is missing.
                stringBuilder.Append("；不支持：").Append(string.Join("、", unsupported.ToArray()));
            }
            if (!string.IsNullOrWhiteSpace(probe.ProbeSummary))
            {
                stringBuilder.Append("。\n检测详情：").Append(probe.ProbeSummary);
            }
            return stringBuilder.ToString();
        }
        /// <summary>
        /// Only CapabilityStatus.Supported counts as enabled, and every other status puts the name
        /// in the unsupported list. A non-native mode is shown in full-width parentheses after the
        /// name.
        /// </summary>
        private static void AddCapability(List<string> enabled, List<string> unsupported, string name, CapabilityStatus status, FileInputMode mode)
        {
            if (status == CapabilityStatus.Supported)
            {
                enabled.Add((mode == FileInputMode.Native) ? name : (name + "（" + GetDocumentInputModeName(mode) + "）"));
                return;
            }
            unsupported.Add(name);
        }
        private static string DescribeMissingCapabilities(AiApp app, AiDocumentCapabilities probe)
        {
            List<string> parts = new List<string>
            {
                "未检测到接口的 PDF、图片或 DOCX 文件输入能力。"
            };
            // The null check on probe keeps a missing probe from throwing and leaves just the
            // fixed sentence.
            string summary = (probe != null) ? probe.ProbeSummary : null;
            if (!string.IsNullOrWhiteSpace(summary))
            {
                parts.Add("检测详情：" + probe.ProbeSummary);
            }
            return string.Join(" ", parts.ToArray());
        }
        /// <summary>
        /// Tries three response shapes in order: data[0].embedding, then embedding, then
        /// embeddings[0]. The first path that resolves wins. A response that is blank, is not JSON,
        /// has no array there or has an empty array raises an exception with a Chinese message.
        /// </summary>
        private static double[] ParseEmbedding(string responseText)
        {
            if (string.IsNullOrWhiteSpace(responseText))
            {
                throw new System.Exception("AI 向量化接口返回为空。");
            }
            JObject response;
            try
            {
                response = JObject.Parse(responseText);
            }
            catch
            {
                // The parser's own exception is dropped and replaced by a fixed message.
                throw new System.Exception("AI 向量化接口未返回有效的 JSON。");
            }
            JToken token = response.SelectToken("data[0].embedding");
            if (token == null)
            {
                token = response.SelectToken("embedding");
            }
            if (token == null)
            {
                token = response.SelectToken("embeddings[0]");
            }
            // Once an earlier path finds a token, later paths are not tried, so a non-array value
            // there fails even if a later shape would have held an array.
            if (token == null || token.Type != JTokenType.Array)
            {
                throw new System.Exception("AI 向量化接口未返回有效向量。");
            }
            double[] vector = token.ToObject<double[]>();
            if (vector == null || vector.Length == 0)
            {
                throw new System.Exception("AI 向量化接口返回的向量为空。");
            }
            return vector;
        }
        private static string ResolveProviderEndpoint(string endpoint, string provider)
        {
            if (string.IsNullOrWhiteSpace(endpoint))
            {
                return endpoint;
            }
            string text = endpoint.Trim().TrimEnd(new char[] { '/' });
            if (string.Equals(provider, "files", StringComparison.OrdinalIgnoreCase))
            {
                if (text.EndsWith("/files", StringComparison.OrdinalIgnoreCase))
                {
                    return text;
                }
                if (text.EndsWith("/chat/completions", StringComparison.OrdinalIgnoreCase))
                {
                    return text.Substring(0, text.Length - "/chat/completions".Length) + "/files";
                }
                if (text.EndsWith("/responses", StringComparison.OrdinalIgnoreCase))
                {
                    return text.Substring(0, text.Length - "/responses".Length) + "/files";
                }
                if (text.EndsWith("/embeddings", StringComparison.OrdinalIgnoreCase))
                {
                    return text.Substring(0, text.Length - "/embeddings".Length) + "/files";
                }
                if (text.EndsWith("/v1", StringComparison.OrdinalIgnoreCase))
                {
                    return text + "/files";
                }
                return text.TrimEnd(new char[] { '/' }) + "/files";
            }
            if (string.Equals(provider, "responses", StringComparison.OrdinalIgnoreCase))
            {
                if (text.EndsWith("/responses", StringComparison.OrdinalIgnoreCase))
                {
                    return text;
                }
                if (text.EndsWith("/chat/completions", StringComparison.OrdinalIgnoreCase))
                {
                    return text.Substring(0, text.Length - "/chat/completions".Length) + "/responses";
                }
                if (text.EndsWith("/embeddings", StringComparison.OrdinalIgnoreCase))
                {
                    return text.Substring(0, text.Length - "/embeddings".Length) + "/responses";
                }
                if (text.EndsWith("/v1", StringComparison.OrdinalIgnoreCase))
                {
                    return text + "/responses";
                }
                return text.TrimEnd(new char[] { '/' }) + "/responses";
            }
            if (string.Equals(provider, "embeddings", StringComparison.OrdinalIgnoreCase))
            {
                if (text.EndsWith("/embeddings", StringComparison.OrdinalIgnoreCase))
                {
                    return text;
                }
                if (text.EndsWith("/chat/completions", StringComparison.OrdinalIgnoreCase))
                {
                    return text.Substring(0, text.Length - "/chat/completions".Length) + "/embeddings";
                }
                if (text.EndsWith("/responses", StringComparison.OrdinalIgnoreCase))
                {
                    return text.Substring(0, text.Length - "/responses".Length) + "/embeddings";
                }
                if (text.EndsWith("/v1", StringComparison.OrdinalIgnoreCase))
                {
                    return text + "/embeddings";
                }
                // Unlike the files and responses branches, an unrecognized base is returned
                // without a suffix.
                return text;
            }
            // The default branch keeps chat completions and responses URLs as they are and
            // rewrites only embeddings or a bare /v1 base.
            if (text.EndsWith("/chat/completions", StringComparison.OrdinalIgnoreCase))
            {
                return text;
            }
            if (text.EndsWith("/responses", StringComparison.OrdinalIgnoreCase))
            {
                return text;
            }
            if (text.EndsWith("/embeddings", StringComparison.OrdinalIgnoreCase))
            {
                return text.Substring(0, text.Length - "/embeddings".Length) + "/chat/completions";
            }
            if (text.EndsWith("/v1", StringComparison.OrdinalIgnoreCase))
            {
                return text + "/chat/completions";
            }
            return text;
        }
        /// <summary>
        /// A blank endpoint gets the public PaddleOCR URL. A /v2 base or the bare host is completed
        /// to the full path, and any other URL is kept as given after trimming.
        /// </summary>
        private static string ResolvePaddleOcrEndpoint(string endpoint)
        {
            if (string.IsNullOrWhiteSpace(endpoint))
            {
                return "https://qianfan.baidubce.com/v2/ocr/paddleocr";
            }
            string text = endpoint.Trim().TrimEnd(new char[] { '/' });
            if (text.EndsWith("/v2/ocr/paddleocr", StringComparison.OrdinalIgnoreCase))
            {
                return text;
            }
            if (text.EndsWith("/v2", StringComparison.OrdinalIgnoreCase))
            {
                return text + "/ocr/paddleocr";
            }
            if (text.Equals("https://qianfan.baidubce.com", StringComparison.OrdinalIgnoreCase))
            {
                return text + "/v2/ocr/paddleocr";
            }
            return text;
        }
        /// <summary>
        /// Works like the PaddleOCR resolver but with /v1/ocr. A blank endpoint gets the public
        /// Mistral URL, and /v1 or the bare host are completed.
        /// </summary>
        private static string ResolveMistralOcrEndpoint(string endpoint)
        {
            if (string.IsNullOrWhiteSpace(endpoint))
            {
                return "https://api.mistral.ai/v1/ocr";
            }
            string text = endpoint.Trim().TrimEnd(new char[] { '/' });
            if (text.EndsWith("/v1/ocr", StringComparison.OrdinalIgnoreCase))
            {
                return text;
            }
            if (text.EndsWith("/v1", StringComparison.OrdinalIgnoreCase))
            {
                return text + "/ocr";
            }
            if (string.Equals(text, "https://api.mistral.ai", StringComparison.OrdinalIgnoreCase))
            {
                return text + "/v1/ocr";
            }
            return text;
        }
        private static string BuildGeminiGenerateUrl(string url, string model, string apiKey)
        {
            string text = string.IsNullOrWhiteSpace(url)
                ? ("https://generativelanguage.googleapis.com/v1beta/models/" + model + ":generateContent")
                : url.Trim();
            // Contains is case-sensitive here, while the suffix checks below ignore case.
            if (!text.Contains(":generateContent"))
            {
                text = text.TrimEnd(new char[] { '/' });
                if (text.EndsWith("/v1beta", StringComparison.OrdinalIgnoreCase) || text.EndsWith("/v1", StringComparison.OrdinalIgnoreCase))
                {
                    text = text + "/models/" + model + ":generateContent";
                }
            }
            return AppendKeyParam(text, apiKey);
        }
        private static string BuildGeminiUploadUrl(string url, string apiKey)
        {
            string version = "v1beta";
            if (!string.IsNullOrWhiteSpace(url))
            {
                Match match = Regex.Match(url, "/(v1beta|v1)(?:/|$)", RegexOptions.IgnoreCase);
                if (match.Success)
                {
                    version = match.Groups[1].Value;
                }
            }
            return AppendKeyParam("https://generativelanguage.googleapis.com/upload/" + version + "/files", apiKey);
        }
    }
}
