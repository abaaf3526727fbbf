/*
 * Compresses a reply's body after the action has run. The whole body is read into memory and
 * compressed into a new ByteArrayContent. The new content copies every original header except
 * Content-Length and adds the chosen Content-Encoding. Gzip is preferred over deflate whenever
 * both are listed.
 */
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web.Http.Filters;

namespace System.Web.Http
{
    /// <summary>
    /// Compresses a reply's body with gzip, or deflate, when the request's Accept-Encoding allows it.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Method, AllowMultiple = false)]
    public class CompressionAttribute : ActionFilterAttribute
    {
        public override void OnActionExecuted(HttpActionExecutedContext context)
        {
            var response = context.Response;
            // Skips bodies that already carry an encoding, so nothing is compressed twice.
            if (response == null || response.Content == null || response.Content.Headers.ContentEncoding.Count > 0) return;
            var accepted = context.Request.Headers.AcceptEncoding.Select(e => e.Value.ToLowerInvariant()).ToList();
            // Quality values are ignored: a client listing "deflate;q=1, gzip;q=0.5" still gets
            // gzip.
            var encoding = accepted.Contains("gzip") ? "gzip" : accepted.Contains("deflate") ? "deflate" : null;
            if (encoding == null) return;

            var bytes = response.Content.ReadAsByteArrayAsync().Result;
            using (var output = new MemoryStream())
            {
                // leaveOpen is true, so disposing the compressor writes out its final block while
                // output stays readable for ToArray.
                using (Stream zip = encoding == "gzip" ? (Stream)new GZipStream(output, CompressionMode.Compress, true) : new DeflateStream(output, CompressionMode.Compress, true))
                    zip.Write(bytes, 0, bytes.Length);
                var content = new ByteArrayContent(output.ToArray());
                // Content-Length is left out because the compressed length differs;
                // ByteArrayContent computes its own.
                foreach (var header in response.Content.Headers.Where(h => h.Key != "Content-Length"))
                    content.Headers.TryAddWithoutValidation(header.Key, header.Value);
                content.Headers.ContentEncoding.Add(encoding);
                response.Content = content;
            }
        }
    }
}
