using System;
using System.IO;
using System.Text.RegularExpressions;
using System.Net.Http.Headers;
using System.Web.Http;
using velleno;
using velleno.Model;

namespace velleno.api
{
    /// <summary>
    /// 数据管理相关API
    /// </summary>
    [MyCorsPolicy]
    public class DataFileController : ApiController
    {
        /// <summary>
        /// 预检请求响应
        /// </summary>
        /// <returns></returns>
        public string Options()
        {
            // Returning null gives a success response to a CORS preflight request.
            return null; // HTTP20X
        }
        // Helper methods
        private static bool TryFindFile(string value, string fileName, out FileItem fileItem)
        {
            FileItem[] files = ui.ToFiles(value);
            for (int i = 0; i < files.Length; i++)
            {
                FileItem item = files[i];
                if (Util.LaxEquals(item.File, fileName))
                {
                    fileItem = item;
                    return true;
                }
            }
            fileItem = default(FileItem);
            return false;
        }

        private static bool IsSafeFileName(string fileName)
        {
            if (string.IsNullOrWhiteSpace(fileName))
                return false;
            // 防止目录遍历
            if (fileName != Path.GetFileName(fileName))
                return false;
            if (fileName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
                return false;
            return true;
        }

        private static string MakeContentDisposition(string fileName)
        {
            // 生成 Content-Disposition 头，处理非ASCII文件名
            // 兼容性连接方式：filename="ascii-name"; filename*=UTF-8''utf8-encoded-name
            // https://developer.mozilla.org/en-US/docs/Web/HTTP/Content-Disposition#syntax
            string ascii = Regex.Replace(fileName, @"[^\x20-\x7E]+", "_");// 替换所有非ASCII字符为下划线
            // Double quotes would end the quoted filename parameter early, so they are replaced.
            ascii = ascii.Replace("\"", "'"); // 避免破坏header  

            // 如果ASCII名称为空或只包含扩展名，使用默认名称
            if (string.IsNullOrWhiteSpace(Path.GetFileNameWithoutExtension(ascii)))
                ascii = "download" + Path.GetExtension(fileName);

            return $"attachment; filename=\"{ascii}\"; filename*=UTF-8''{Uri.EscapeDataString(fileName)}";
        }
    }
}
