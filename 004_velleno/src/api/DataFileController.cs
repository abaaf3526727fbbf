/*
 * Serves one stored file from a file or picture field of a record through Web API. The caller must
 * pass the power check, the requested name must be a bare file name, the field must belong to the
 * template, the record must not be protected from reading, and the field must be readable. The
 * file is matched among those listed in the field value and read from the picture or file upload
 * root, under a subfolder named after the database type. It is streamed as an attachment named
 * from the record's display name and the saved extension.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web;
using System.Web.Http;
using velleno;
using velleno.Model;
using velleno.Utility;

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
            return null; // HTTP20X
        }
        /// <summary>
        /// 下载记录中文件或图片字段所含的一个文件：api/datafile?tid=&amp;rid=&amp;fid=&amp;file=（file 为保存名）
        /// </summary>
        public HttpResponseMessage Get(int tid, int rid, int fid, string file)
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;
            // Any name with a directory part is refused before the template or record is looked
            // up.
            if (!IsSafeFileName(file)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "文件名无效！");
            var t = Templets.getTempletById(tid);
            var f = Fields.getFieldById(fid);
            // A missing template or field, a field of another template and a non-file field all
            // answer the same 404.
            if (t == null || f == null || f.TempletId != tid || !f.IsFilePhoto) return Helper.getResponse(this, HttpStatusCode.NotFound);
            var o = Data.getObjItem(tid, rid, false);
            if (o == null) return Helper.getResponse(this, HttpStatusCode.NotFound);
            if (Power.Protected(o, t.SecOptions, Operate.Read) || !Power.FieldReadable(f, Power.getTempletPower(tid))) return Helper.getResponse(this, ErrCode.没有权限);

            object value;
            FileItem item;
            // The disk path is built from item.File, taken from the record's stored value rather
            // than the request string. The two only need to match under Util.LaxEquals.
            if (!o.Data.TryGetValue(f, out value) || !TryFindFile(value as string, file, out item)) return Helper.getResponse(this, HttpStatusCode.NotFound);
            // Pictures and other files live under different upload roots, each split by database
            // type.
            var path = Path.Combine(Sys.AppPath, f.DataType == DataType.Photo ? "UploadPicts" : "UploadFiles", Sys.DatabaseType.ToString(), item.File);
            if (!File.Exists(path)) return Helper.getResponse(this, HttpStatusCode.NotFound);

            // the record's name for the file with the saved file's extension, as download.aspx names it (filebox)
            var name = string.IsNullOrEmpty(item.Name) ? item.File : Path.GetFileNameWithoutExtension(item.Name) + Path.GetExtension(item.File);
            // The opened stream is handed to the response content, which carries it to the client.
            var response = new HttpResponseMessage(HttpStatusCode.OK) { Content = new StreamContent(File.OpenRead(path)) };
            // The content type follows the download name's extension, which is always the saved
            // file's extension. Example: a record name report.doc with saved file a1.pdf is sent
            // as report.pdf.
            response.Content.Headers.ContentType = new MediaTypeHeaderValue(MimeMapping.GetMimeMapping(name));
            response.Content.Headers.TryAddWithoutValidation("Content-Disposition", MakeContentDisposition(name));
            return response;
        }

        // Helper methods
        private static bool TryFindFile(string value, string fileName, out FileItem fileItem)
        {
            // Parses the field value into its file list and returns the first entry whose saved
            // name matches. When none matches, fileItem is left at its default and the result is
            // false.
            var files = ui.ToFiles(value);
            for (int i = 0; i < files.Count; i++)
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

        /// <summary>
        /// Accepts only a non-blank name that equals its own file-name part and holds no invalid
        /// file-name characters, so values such as ../x or a/b are refused.
        /// </summary>
        internal static bool IsSafeFileName(string fileName)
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
            ascii = ascii.Replace("\"", "'"); // 避免破坏header  

            // 如果ASCII名称为空或只包含扩展名，使用默认名称
            if (string.IsNullOrWhiteSpace(Path.GetFileNameWithoutExtension(ascii)))
                ascii = "download" + Path.GetExtension(fileName);

            // Example: a name whose stem is all Chinese plus .pdf becomes _.pdf in filename, while
            // filename* carries the full name as percent-encoded UTF-8. Only a stem left empty or
            // blank, such as in .pdf, falls back to download.
            return $"attachment; filename=\"{ascii}\"; filename*=UTF-8''{Uri.EscapeDataString(fileName)}";
        }
    }
}
