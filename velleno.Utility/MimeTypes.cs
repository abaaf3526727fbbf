/*
 * Maps file names to MIME types through MimeMapping, and MIME types back to dotted extensions
 * through a fixed table, falling back to the subtype when the table lacks the type.
 */
using System;
using System.Collections.Generic;
using System.Web;

namespace velleno.Utility
{
    /// <summary>
    /// MIME types of files and the file extensions of MIME types.
    /// </summary>
    public static class MimeTypes
    {
        /// <summary>
        /// Keys compare ignoring case, so "IMAGE/PNG" finds .png; image/jpeg and image/pjpeg both
        /// give .jpg.
        /// </summary>
        private static readonly Dictionary<string, string> exts = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "image/jpeg", ".jpg" }, { "image/pjpeg", ".jpg" }, { "image/png", ".png" }, { "image/gif", ".gif" }, { "image/bmp", ".bmp" },
            { "image/webp", ".webp" }, { "image/svg+xml", ".svg" }, { "image/x-icon", ".ico" }, { "image/tiff", ".tif" },
            { "audio/amr", ".amr" }, { "audio/mpeg", ".mp3" }, { "audio/wav", ".wav" }, { "video/mp4", ".mp4" }, { "video/mpeg", ".mpg" },
            { "application/pdf", ".pdf" }, { "application/zip", ".zip" }, { "text/plain", ".txt" }, { "text/html", ".html" },
            { "application/msword", ".doc" }, { "application/vnd.ms-excel", ".xls" },
            { "application/vnd.openxmlformats-officedocument.wordprocessingml.document", ".docx" },
            { "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", ".xlsx" },
        };

        /// <summary>
        /// 文件（按扩展名）的 MIME 类型。
        /// </summary>
        public static string GetMimeType(string file) => MimeMapping.GetMimeMapping(file ?? "");

        /// <summary>
        /// MIME 类型对应的扩展名（带点）；未知的类型取其子类型，如 image/heic 为 .heic。
        /// </summary>
        public static string GetExtNameByMime(string mime)
        {
            // Parameters after ';' are dropped and null becomes empty, so "text/plain;
            // charset=utf-8" is looked up as "text/plain".
            mime = (mime ?? "").Split(';')[0].Trim();
            if (exts.TryGetValue(mime, out string ext)) return ext;
            int i = mime.IndexOf('/');
            // Unknown types give their subtype cut at '+': "image/foo+xml" gives ".foo"; no slash,
            // or a trailing one, gives "".
            return i >= 0 && i < mime.Length - 1 ? "." + mime.Substring(i + 1).Split('+')[0] : "";
        }
    }
}
