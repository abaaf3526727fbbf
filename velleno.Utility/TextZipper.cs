using System;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace velleno.Utility
{
    /// <summary>
    /// Compresses text into a shorter Base64 string and back (GZip over the text's UTF-8 bytes), as a signature's drawing
    /// is kept in a record.
    /// </summary>
    public static class TextZipper
    {
        public static string Zip(string text)
        {
            if (string.IsNullOrEmpty(text)) return text;
            using (var ms = new MemoryStream())
            {
                using (var gz = new GZipStream(ms, CompressionMode.Compress))
                {
                    byte[] bytes = Encoding.UTF8.GetBytes(text);
                    gz.Write(bytes, 0, bytes.Length);
                }
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        public static string UnZip(string zipped)
        {
            if (string.IsNullOrEmpty(zipped)) return zipped;
            using (var gz = new GZipStream(new MemoryStream(Convert.FromBase64String(zipped)), CompressionMode.Decompress))
            using (var reader = new StreamReader(gz, Encoding.UTF8))
                return reader.ReadToEnd();
        }
    }
}
