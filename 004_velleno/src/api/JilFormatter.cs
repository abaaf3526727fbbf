/*
 * A JSON media-type formatter built on Jil. It claims every type, reads request bodies and writes
 * replies with shared options that omit null members and format dates as ISO 8601. The character
 * encoding comes from the content headers through SelectCharacterEncoding, which falls back to the
 * first supported encoding, UTF-8. A read that fails is reported through the formatter logger and
 * turned into the type's default value, so a bad body becomes a model error rather than an
 * exception. Both methods work synchronously and return completed tasks.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Http.Formatting;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using Task = System.Threading.Tasks.Task;
using Jil;

namespace velleno.api
{
    /// <summary>
    /// The API's JSON formatter (Global.asax puts it first): reads and writes JSON through Jil, nulls
    /// left out and dates in ISO 8601.
    /// </summary>
    public class JilFormatter : MediaTypeFormatter
    {
        /// <summary>
        /// One options instance is shared by every read and write.
        /// </summary>
        static readonly Options options = new Options(excludeNulls: true, dateFormat: DateTimeFormat.ISO8601);

        public JilFormatter()
        {
            SupportedMediaTypes.Add(new MediaTypeHeaderValue("application/json"));
            SupportedMediaTypes.Add(new MediaTypeHeaderValue("text/json"));
            // UTF-8 without a byte-order mark, and UTF-16 little-endian with one; both throw on
            // invalid bytes.
            SupportedEncodings.Add(new UTF8Encoding(false, true));
            SupportedEncodings.Add(new UnicodeEncoding(false, true, true));
        }

        /// <summary>
        /// Accepting any non-null type lets this formatter handle every body ahead of the others.
        /// </summary>
        public override bool CanReadType(Type type)
        {
            return type != null;
        }

        public override bool CanWriteType(Type type)
        {
            return type != null;
        }

        public override Task<object> ReadFromStreamAsync(Type type, Stream readStream, HttpContent content, IFormatterLogger formatterLogger)
        {
            var encoding = SelectCharacterEncoding(content == null ? null : content.Headers);
            // leaveOpen is true because the stream belongs to the framework; byte-order marks may
            // override the chosen encoding.
            using (var reader = new StreamReader(readStream, encoding, true, 1024, true))
            {
                object value;
                try
                {
                    value = JSON.Deserialize(reader, type, options);
                }
                catch (Exception ex)
                {
                    // A body that is no JSON of the type is a model error, as with the default formatter.
                    if (formatterLogger == null) throw;
                    // The error is logged with an empty model path, and the result is the type's
                    // default: null for classes, 0 for int.
                    formatterLogger.LogError(string.Empty, ex);
                    value = GetDefaultValueForType(type);
                }
                return Task.FromResult(value);
            }
        }

        public override Task WriteToStreamAsync(Type type, object value, Stream writeStream, HttpContent content, TransportContext transportContext)
        {
            var encoding = SelectCharacterEncoding(content == null ? null : content.Headers);
            using (var writer = new StreamWriter(writeStream, encoding, 1024, true))
            {
                JSON.Serialize(value, writer, options);
                // Flushing pushes the buffered text into writeStream before the returned task
                // reports completion.
                writer.Flush();
            }
            return Task.FromResult(0);
        }
    }
}
