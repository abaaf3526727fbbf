/*
 * Records the files uploaded during editing, and signs file paths for the preview, download and
 * direct-link requests. AddUploadedFile fills the shared UploadedFiles map under a lock. SignFile
 * and SignDirectLink both send a normalized path through the same keyed hash in Sign, each with
 * its own text prefix. FromFamilyPage tells whether a request came from a page on the same host.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Web;

namespace velleno
{
    // The members that the file pages (FileUploader, get, AjaxUpload, fileService, preview, aichat) use on ui.
    public partial class ui
    {
        /// <summary>
        /// 编辑时上传到 Temp 文件夹的文件：键为上传标识（会话ID加上传控件的ID），值为 临时文件名 → 原文件名
        /// </summary>
        public static readonly Dictionary<string, Dictionary<string, string>> UploadedFiles = new Dictionary<string, Dictionary<string, string>>();

        /// <summary>
        /// 记下编辑时上传的一个文件，上传控件回发时取走
        /// </summary>
        public static void AddUploadedFile(string uploadId, string tempFile, string name)
        {
            // UploadedFiles is static and shared by every concurrent request, so each read and
            // write of it takes this lock.
            lock (UploadedFiles)
            {
                Dictionary<string, string> files;
                // The inner map is created on the first file of an upload ID.
                if (!UploadedFiles.TryGetValue(uploadId, out files)) UploadedFiles[uploadId] = files = new Dictionary<string, string>();
                // The same temporary file name given again replaces the original name it maps to.
                files[tempFile] = name;
            }
        }

        /// <summary>
        /// 文件的签名（非负整数的文本）：对文件、操作和模板的签名，页面把它作为预览、下载请求的 sign 参数
        /// </summary>
        public static string SignFile(string path, FileAction action, int tid)
        {
            // The signed text is action, templet ID and path joined by "|", so a signature is
            // valid only for that exact combination.
            return Sign(action + "|" + tid + "|" + NormalizePath(path)).ToString();
        }

        /// <summary>
        /// 文件直链的签名（以“-”开头）：持有者不经来源页和下载权限的检查即可下载该文件
        /// </summary>
        public static string SignDirectLink(string path)
        {
            // The "direct|" prefix keeps a direct-link signature from matching any SignFile
            // signature. The leading "-" cannot occur in Sign's non-negative result, so the two
            // kinds can be told apart.
            return "-" + Sign("direct|" + NormalizePath(path));
        }

        /// <summary>
        /// 请求是否来自本站的页面（引用页与请求同一主机）；没有引用页时由 allowDirect 决定
        /// </summary>
        public static bool FromFamilyPage(HttpRequest request, bool allowDirect)
        {
            Uri referrer;
            // A Referer header that does not parse as a URI counts as not coming from the site.
            try { referrer = request.UrlReferrer; }
            catch (UriFormatException) { return false; }
            if (referrer == null) return allowDirect;
            // Authority includes the port, so "example.com:8080" and "example.com" differ.
            return string.Equals(referrer.Authority, request.Url.Authority, StringComparison.OrdinalIgnoreCase);
        }

        static string NormalizePath(string path)
        {
            // Slash direction, relative against full form and letter case are all folded together,
            // so different spellings of one file give one signature.
            return Path.GetFullPath((path ?? "").Replace('\\', '/')).ToLowerInvariant();
        }

        static long Sign(string text)
        {
            using (var hmac = new HMACSHA256(Encoding.UTF8.GetBytes(Sys.CryptoKey)))
            {
                // The first 8 bytes of the hash are masked to their low 48 bits, at most
                // 281474976710655, which is below 2^53.
                byte[] hash = hmac.ComputeHash(Encoding.UTF8.GetBytes(text));
                // 48 位，使签名在脚本中是一个精确的数字
                return (long)(BitConverter.ToUInt64(hash, 0) & 0xFFFFFFFFFFFFL);
            }
        }
    }
}
