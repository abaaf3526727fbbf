/*
 * Serves files from a fixed set of application folders to callers who arrive from one of the
 * system's own .aspx pages, and otherwise answers with a short text file asking the user to log
 * in. Page_Load checks the referrer, or a cached hash of the raw URL, and maps the dir parameter
 * to a base folder. IsInFolder then confines the file parameter to that folder. Small files and
 * common text or image types go out in one buffered write; larger ones go to DownloadFile, which
 * streams them in throttled blocks and honours the start of a Range header. A shortcut.url request
 * that matches no real file gets a generated Internet shortcut pointing at the application root.
 */
using System;
using System.Text;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.Security;
using System.Web.SessionState;
using System.IO;
using System.Text.RegularExpressions;

namespace velleno
{
    /// <summary>
    /// 文件下载只允许本系统内部调用
    /// </summary>
    public partial class download : Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Turn off client and proxy caching and drop any headers or content already queued, so
            // that only the headers set below reach the client.
            Context.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            Response.Clear();
            Response.ClearHeaders();
            Response.ClearContent();

            // The same 7200 seconds serve two purposes: the script timeout, so a long streamed
            // download is not cut off, and the sliding lifetime of the cached URL key below.
            int cacheDuration = 7200;   //缓存时间 2 个小时，以秒为单位(文件下载时有锁定，文件移动异常)
            Server.ScriptTimeout = cacheDuration;
            Uri urlRefer = Request.UrlReferrer;
            string file = Request["file"], dir = Request["dir"];
            //Url验证
            int hashCode = Request.RawUrl.GetHashCode();
            // The key is the hash of the raw URL, query string included. Once a URL has passed the
            // check, the exact same URL is accepted without a referrer while it stays in the
            // cache, for example when a download is resumed.
            string hashKey = hashCode.ToString();
            bool legalRefer = Cache[hashKey] != null;   //判断本次请求与之前是否来自同一个链接
            // The referrer is examined only when the URL is not already cached; a request with
            // neither a cached key nor a referrer stays illegal.
            bool prevPage = !legalRefer && urlRefer != null;
            if (prevPage)
            {
                string appUrl = urlRefer.GetLeftPart(UriPartial.Authority) + Request.ApplicationPath.TrimEnd('/') + "/";
                legalRefer = (urlRefer.Host == Request.Url.Host || Sys.PublicUrls.ContainsValue(appUrl.ToLower()))
                    && urlRefer.LocalPath.EndsWith(".aspx");
            }
            // Besides a legal referrer, the caller must be logged in unless anonymous access is
            // allowed; shortcut.url is let through for anonymous callers even when
            // Sys.DenyAnonymous is set.
            if (legalRefer && (Request.IsAuthenticated || !Sys.DenyAnonymous || file == "shortcut.url"))
            {
                // DateTime.MaxValue means no absolute expiry, so the key lives as long as the URL
                // is requested again within each 7200-second window.
                Cache.Insert(hashKey, true, null, DateTime.MaxValue, TimeSpan.FromSeconds(cacheDuration));  //缓存链接
                if (!string.IsNullOrEmpty(file))
                {
                    string baseDir;
                    // Each recognised dir value, compared case-insensitively, selects one base
                    // folder ending in a backslash; any other value, null included, falls back to
                    // the UploadFiles folder for the current database type.
                    if (string.Equals(dir, "App_Data", StringComparison.OrdinalIgnoreCase))
                        baseDir = Sys.AppPath + "App_Data\\";
                    else if (string.Equals(dir, "TempData", StringComparison.OrdinalIgnoreCase))
                        baseDir = Sys.AppPath + "App_Data\\Temp\\";
                    else if (string.Equals(dir, "AutoBakup", StringComparison.OrdinalIgnoreCase))
                        baseDir = Sys.AutoBackup.Path.TrimEnd('\\') + "\\";
                    else if (string.Equals(dir, "InfoAttach", StringComparison.OrdinalIgnoreCase))
                        baseDir = Sys.AppPath + "InfoAttach\\" + Sys.DatabaseType + "\\";
                    else if (string.Equals(dir, "Files", StringComparison.OrdinalIgnoreCase))
                        baseDir = Sys.AppPath + "Files\\" + Sys.DatabaseType + "\\";
                    else if (string.Equals(dir, "Temp", StringComparison.OrdinalIgnoreCase))
                        baseDir = Sys.AppPath + "Temp\\";
                    else if (string.Equals(dir, "docs", StringComparison.OrdinalIgnoreCase))
                        baseDir = Sys.AppPath + "DocTemplates\\";
                    else
                        baseDir = Sys.AppPath + "UploadFiles\\" + Sys.DatabaseType + "\\";
                    // file is appended as given, so it may contain subfolders or .. segments;
                    // IsInFolder resolves them before anything is read.
                    string filePath = baseDir + file;
                    if (IsInFolder(baseDir, filePath) && System.IO.File.Exists(filePath))
                    {
                        string fileName;
                        // A supplied name replaces the file name, but the extension always comes
                        // from the real file, e.g. name=report on a stored a1b2.pdf gives
                        // report.pdf.
                        if (Request["name"] != null)
                            fileName = Request["name"] + Path.GetExtension(filePath);
                        else
                            fileName = Path.GetFileName(filePath);

                        FileInfo info = new FileInfo(filePath);
                        // Comm.AllowDownload receives the resolved FileInfo, so it judges the
                        // actual file rather than the request text; on refusal the alert script
                        // and Response.End stop the request.
                        if (!Comm.AllowDownload(info))
                        {
                            Response.Write("<script>alert('禁止该操作!');history.go(-1);</script>");
                            Response.End();
                            return;
                        }

                        //输出下载内容
                        if (info.Length < 2097152 || Regex.IsMatch(filePath, @"\.(txt|htm|jpg|gif|png|bmp|jpeg)$", RegexOptions.IgnoreCase))
                        {
                            // Files under 2,097,152 bytes (2 MiB), or of the listed text and image
                            // types at any size, are read fully into memory and sent in one
                            // buffered write; nothing is sent if the client has already gone.
                            if (Response.IsClientConnected)
                            {
                                Response.BufferOutput = true;
                                Response.AddHeader("Content-Type", "application/octet-stream");
                                Response.AddHeader("Content-Disposition", "attachment; filename=" + Util.ProcessFileName(fileName));
                                Response.AddHeader("Content-Length", info.Length.ToString());

                                byte[] fileData = System.IO.File.ReadAllBytes(filePath);
                                Response.BinaryWrite(fileData);
                                // Only logged-in users are written to the operation log; anonymous
                                // downloads leave no entry.
                                if (Request.IsAuthenticated)
                                    Users.OperaLog("下载文件：" + fileName);
                            }
                        }
                        else if (DownloadFile(System.Web.HttpContext.Current, filePath, fileName))
                        {
                            // DownloadFile also returns true when the client disconnects partway,
                            // so this entry records a started rather than a completed download.
                            if (Request.IsAuthenticated)
                                Users.OperaLog("下载文件：" + fileName);
                        }
                        else
                            Response.Write("<script>alert('下载文件出错!');history.go(-1);</script>");
                    }
                    else if (file == "shortcut.url")
                    {
                        // Reached when no such file exists in the base folder. Buffering is turned
                        // off and the shortcut text is built here instead of being read from disk.
                        Response.Buffer = false;
                        Response.AddHeader("Content-Type", "application/octet-stream");
                        string fileName = Sys.FullName + ".url";
                        Response.AddHeader("Content-Disposition", "attachment; filename=" + Util.ProcessFileName(fileName));

                        // Request.Url.Host carries no port, so a non-80 port is appended to form
                        // the host:port text that the next line replaces with the Host header the
                        // browser sent.
                        string urlHost = Request.Url.Host;
                        if (Request.Url.Port != 80)
                            urlHost = urlHost + ":" + Request.Url.Port;
                        string url = Request.Url.GetLeftPart(UriPartial.Path).Replace(urlHost, Request.Headers["host"]);
                        url = url.Substring(0, url.IndexOf("download.aspx", StringComparison.OrdinalIgnoreCase));
                        StringBuilder sb = new StringBuilder();
                        sb.AppendLine("[InternetShortcut]");
                        sb.AppendLine("URL=" + url + "default.aspx");
                        sb.AppendLine("HotKey=0");
                        sb.AppendLine("IconFile=" + url + "images/logo.png");
                        sb.AppendLine("IconIndex=0");
                        sb.AppendLine("IDList=");
                        sb.AppendLine("[{000214A0-0000-0000-C000-000000000046}]");
                        sb.AppendLine("Prop3=19,2");

                        string fileContent = sb.ToString();
                        // Content-Length is the UTF-8 byte count of the text, not its character
                        // count.
                        Response.AddHeader("Content-Length", Encoding.UTF8.GetBytes(fileContent.ToCharArray()).Length.ToString());
                        Response.Write(fileContent);
                    }
                    else
                        Response.Write("<script>alert('找不到要下载的文件！');history.go(-1);</script>");
                }
                else
                    Response.Write("<script>alert('参数错误！');history.go(-1);</script>");
            }
            else
            {
                // Failed referrer or login checks return no error status; the client receives a
                // small text file asking the user to log in and to hold download rights.
                Response.Buffer = false;
                Response.AddHeader("Content-Type", "application/octet-stream");
                string fileName = "下载说明.txt";
                Response.AddHeader("Content-Disposition", "attachment; filename=" + Util.ProcessFileName(fileName));
                string fileContent = "您必须登录系统之后进行下载，并确保具有文件浏览和下载的权限！";
                Response.AddHeader("Content-Length", Encoding.UTF8.GetBytes(fileContent.ToCharArray()).Length.ToString());
                Response.Write(fileContent);
            }
            // Response.End ends the request here for every branch, so no page markup follows the
            // written body.
            Response.End();
        }

        /// <summary>
        /// Resolves both paths to absolute form and accepts filePath only if it lies under baseDir.
        /// The separator appended to root keeps a sibling folder such as ...\TempX from matching
        /// ...\Temp. Example: baseDir C:\app\Temp\ with file ..\web.config resolves to
        /// C:\app\web.config and is refused. Any exception from GetFullPath, such as on illegal
        /// characters, also yields false.
        /// </summary>
        private static bool IsInFolder(string baseDir, string filePath)
        {
            try
            {
                string root = Path.GetFullPath(baseDir);
                if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()))
                    root += Path.DirectorySeparatorChar;
                string full = Path.GetFullPath(filePath);
                return full.StartsWith(root, StringComparison.OrdinalIgnoreCase);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Streams a file in 10,000-byte reads with output buffering off and an inline disposition.
        /// The loop runs Length / 10000 + 1 times, so a 25,000-byte file takes reads of 10,000,
        /// 10,000 and 5,000 bytes, and a file of exactly 20,000 bytes ends with one empty read.
        /// </summary>
        private void NormalDownload(string filePath)
        {
            Response.BufferOutput = false;
            Response.AddHeader("Content-Type", "application/octet-stream");
            Response.AddHeader("Content-Disposition", "inline;filename=" + Util.ProcessFileName(Path.GetFileName(filePath)));

            using (Stream fr = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                BinaryReader fileBReader = new BinaryReader(fr);
                for (long i = 0; i < fileBReader.BaseStream.Length / 10000 + 1; i++)
                {
                    byte[] b = fileBReader.ReadBytes(10000);
                    Response.BinaryWrite(b);
                }
            }
        }

        /// <summary>
        /// Sends filePath with range support at a capped rate. It returns false when the method,
        /// the file, the If-Range check, the range start or any I/O fails, and the caller then
        /// shows an error alert. Only GET and HEAD get past the switch.
        /// </summary>
        private bool DownloadFile(HttpContext httpContext, string filePath, string fileName)
        {
            HttpResponse response = httpContext.Response;
            switch (httpContext.Request.HttpMethod.ToUpper())
            {
                case "GET":
                case "HEAD":
                    break;

                default:
                    response.StatusCode = 0x1f5;
                    return false;

            }
            // Existence is checked again here so the method does not rely on the caller's earlier
            // test.
            if (!File.Exists(filePath))
            {
                response.StatusCode = 0x194;
                return false;
            }
            long readStart = 0L;
            // FileShare.ReadWrite lets other processes keep the file open while it streams; the
            // reader and stream are closed in finally on every exit after this point.
            FileStream iStream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
            BinaryReader reader = new BinaryReader(iStream);
            try
            {
                long fileLength = iStream.Length;
                DateTime lastModifiedTime = File.GetLastWriteTimeUtc(filePath);
                string lastModified = lastModifiedTime.ToString("r");
                // The ETag joins the UTF-8 URL-encoded download name with the RFC 1123 last-write
                // time, so renaming the download or touching the file changes it.
                string eTag = HttpUtility.UrlEncode(fileName, Encoding.UTF8) + lastModified;
                // An If-Range value that, with quotes removed, differs from the current ETag makes
                // the method fail with status 412 (0x19c) instead of sending the whole file.
                if ((httpContext.Request.Headers["If-Range"] != null) && (httpContext.Request.Headers["If-Range"].Replace("\"", "") != eTag))
                {
                    response.StatusCode = 0x19c;
                    return false;
                }
                // Clear discards any earlier output before the download headers are written.
                response.Clear();
                response.BufferOutput = true;
                response.AddHeader("Accept-Ranges", "bytes");
                response.AppendHeader("ETag", "\"" + eTag + "\"");
                response.AppendHeader("Last-Modified", lastModified);
                response.AddHeader("Content-Disposition", "attachment;filename=" + Util.ProcessFileName(fileName));
                response.AddHeader("Connection", "Keep-Alive");
                response.ContentType = "application/octet-stream";
                response.ContentEncoding = Encoding.UTF8;
                if (httpContext.Request.Headers["Range"] != null)
                {
                    // Status 206 (0xce) is set as soon as a Range header exists. Splitting on '='
                    // and '-' turns bytes=100- into [bytes, 100, empty], giving start 100. It
                    // turns bytes=-500 into [bytes, empty, 500], giving start fileLength minus
                    // 500, floored at 0. Only the start is used; the body always runs to the end
                    // of the file.
                    response.StatusCode = 0xce;
                    string[] range = httpContext.Request.Headers["Range"].Split(new char[] { '=', '-' });
                    readStart = range[1].Length > 0 ? Convert.ToInt64(range[1]) : Math.Max(0L, fileLength - Convert.ToInt64(range[2]));
                    // A start at or past the end of the file fails the call with the 206 status
                    // already set.
                    if ((readStart < 0L) || (readStart >= fileLength))
                        return false;
                }
                // Content-Length counts the bytes from readStart to the end; Content-Range is
                // added only when a leading part is skipped.
                response.AddHeader("Content-Length", (fileLength - readStart).ToString());
                if (readStart > 0)
                    response.AddHeader("Content-Range", string.Format(" bytes {0}-{1}/{2}", readStart, fileLength - 1L, fileLength));
                reader.BaseStream.Seek(readStart, SeekOrigin.Begin);
                // With 50 KB blocks and a 10 MB per second cap, interval = ceil(1000 * 51200 /
                // 10485760) = ceil(4.88) = 5 ms of sleep per block. bcount is the number of blocks
                // from readStart, e.g. 120,000 remaining bytes need ceil(120000 / 51200) = 3
                // blocks.
                long bytesToRead = 10485760;     //每秒最多10MB
                int blockSize = 51200;      //每次读取50KB
                long bcount = (long)Math.Ceiling((fileLength - readStart + 0.0) / blockSize),
                    interval = (long)Math.Ceiling(1000 * blockSize / (double)bytesToRead);   //间隔时间
                // Each block is flushed before the pause so the client receives it at the capped
                // rate; a disconnect ends the loop early.
                for (int i = 0; i < bcount && response.IsClientConnected; i++)
                {
                    response.BinaryWrite(reader.ReadBytes(blockSize));
                    Response.Flush();
                    if (interval > 1)
                        System.Threading.Thread.Sleep((int)interval);
                }
                response.Flush();
                return true;
            }
            catch
            {
                // Any exception, such as a malformed Range number, becomes false; the finally
                // block still closes the reader and stream.
                return false;
            }
            finally
            {
                reader.Close();
                iStream.Close();
            }
        }
    }
}
