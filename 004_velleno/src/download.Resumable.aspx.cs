/*
 * Serves a file from one of several site folders as an attachment, or a generated desktop
 * shortcut, once the request passes a session or referrer check. Page_Load picks the base folder
 * from dir and uses IsUnderFolder to confirm the joined path stays inside it. Files under 8 MB, or
 * with the listed extensions, go out in one buffered write. Larger files go through DownloadFile,
 * which takes a start offset from the Range header and writes 10 KB chunks.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;
using velleno.DAL;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Data;

public partial class download : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected void Page_Load(object sender, EventArgs e)
    {
        // Caching is turned off and all earlier headers and content are dropped, so only the
        // headers set below are sent.
        Context.Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);

        Response.Cache.SetNoStore();
        Response.Clear();
        Response.ClearHeaders();
        Response.ClearContent();
        Uri referrer = Request.UrlReferrer;
        string fileId = Request["file"];
        string dir = Request["dir"];
        // With no file parameter and nothing in session, both sides are null, so the check passes
        // and then ends in the parameter-error alert.
        bool valid = (Session["Downloading"] as string) == fileId;//满足此条件表明是已经登录了的用户（防止对下载链接进行重放）
        if (!valid)
        {
            // Otherwise the user must be authenticated and must come from a page whose referrer
            // path ends in .aspx.
            valid = referrer != null && Request.IsAuthenticated && referrer.LocalPath.EndsWith(".aspx");
        }//防盗链：只有在本站登录的用户才可以从本站页面进行下载
        if (valid)
        {
            // The ID is stored before the file is looked up, so a request that ends in a not-found
            // alert still sets it and passes the next time without a referrer.
            Session["Downloading"] = fileId;
            if (!string.IsNullOrEmpty(fileId))
            {
                string baseDir;
                // dir is compared without case, and an unknown or missing dir falls to
                // UploadFiles. InfoAttach, Files and UploadFiles are each split further by the
                // configured database type.
                if (string.Equals(dir, "App_Data", StringComparison.OrdinalIgnoreCase))
                    baseDir = Server.MapPath(".") + @"\App_Data\";
                else if (string.Equals(dir, "TempData", StringComparison.OrdinalIgnoreCase))
                    baseDir = Server.MapPath(".") + @"\App_Data\Temp\";
                else if (string.Equals(dir, "InfoAttach", StringComparison.OrdinalIgnoreCase))
                    baseDir = Server.MapPath(".") + @"\InfoAttach\" + velleno.Comm.Vars.DatabaseType + @"\";
                else if (string.Equals(dir, "Files", StringComparison.OrdinalIgnoreCase))
                    baseDir = Server.MapPath(".") + @"\Files\" + velleno.Comm.Vars.DatabaseType + @"\";
                else baseDir = Server.MapPath(".") + @"\UploadFiles\" + velleno.Comm.Vars.DatabaseType + @"\";
                string targetFile = baseDir + fileId;

                // A path outside baseDir, or a missing file, falls through to the shortcut check,
                // so shortcut.url is served only when no such file exists.
                if (IsUnderFolder(baseDir, targetFile) && System.IO.File.Exists(targetFile))
                {
                    string fileName;
                    // A given name keeps the real file's extension: name=report for x.pdf sends
                    // report.pdf.
                    if (Request["name"] != null)
                        fileName = Request["name"] + System.IO.Path.GetExtension(targetFile);
                    else fileName = System.IO.Path.GetFileName(targetFile);
                    System.IO.FileInfo info = new System.IO.FileInfo(targetFile);
                    // 1024 * 1024 * 8 is 8,388,608 bytes. Smaller files, and files with the listed
                    // extensions at any size, are read whole into memory.
                    if (info.Length < 1024 * 1024 * 8 || Regex.IsMatch(targetFile, @"\.(txt|htm|jpg|gif|png|bmp|jpeg)$", RegexOptions.IgnoreCase))
                    {
                        if (Response.IsClientConnected)
                        {
                            Response.BufferOutput = true;
                            Response.AddHeader("Content-Type", "application/octet-stream");
                            Response.AddHeader("Content-Disposition", "attachment; filename=" + velleno.Util.ProcessFileName(fileName));
                            Response.AddHeader("Content-Length", info.Length.ToString());
                            byte[] objBinary = System.IO.File.ReadAllBytes(targetFile);
                            Response.BinaryWrite(objBinary);
                            velleno.Users.OperaLog("下载文件：" + fileName);
                        }
                    }
                    else//大于8MB的文件用带断点的下载
                    {
                        // DownloadFile returns false for a method other than GET or HEAD, a
                        // missing or over-large file, a mismatched If-Range, a bad Range start, or
                        // any exception.
                        bool result = DownloadFile(HttpContext.Current, targetFile, fileName, 10240000);
                        if (result)
                            velleno.Users.OperaLog("下载文件：" + fileName);
                        else Response.Write("<script>alert('下载文件出错!');</script>");
                    }   
                }
                else if (fileId == "shortcut.url")//生成系统桌面快捷方式
                {
                    Response.Buffer = false;
                    Response.AddHeader("Content-Type", "application/octet-stream");
                    string cutName = velleno.Comm.Vars.OrgName + velleno.Comm.Vars.SysName + ".url";
                    Response.AddHeader("Content-Disposition", "attachment; filename=" + velleno.Util.ProcessFileName(cutName));

                    //获取 HTML 服务器主机和端口
                    string domain = Request.Url.Host;
                    if (Request.Url.Port != 80)
                        domain += ":" + Request.Url.Port;

                    // The host, plus the port when it is not 80, is replaced by the request's Host
                    // header. The path is then cut just before download.aspx, leaving the folder
                    // URL that default.aspx and favicon.ico are appended to.
                    string urlPath = Request.Url.GetLeftPart(UriPartial.Path).Replace(domain, Request.Headers["host"]); //当前文件夹目录
                    urlPath = urlPath.Substring(0, urlPath.IndexOf("download.aspx", StringComparison.OrdinalIgnoreCase));

                    //生成快捷方式文件内容
                    StringBuilder urlFile = new StringBuilder();
                    urlFile.AppendLine("[InternetShortcut]");
                    urlFile.AppendLine("URL=" + urlPath + "default.aspx"); //HTML 路径
                    urlFile.AppendLine("HotKey=0");
                    urlFile.AppendLine("IconFile=" + urlPath + "favicon.ico");
                    urlFile.AppendLine("IconIndex=0");
                    urlFile.AppendLine("IDList=");
                    urlFile.AppendLine("[{000214A0-0000-0000-C000-000000000046}]");
                    urlFile.AppendLine("Prop3=19,2");
                    string urlFileCont = urlFile.ToString();

                    Response.AddHeader("Content-Length", Encoding.UTF8.GetBytes(urlFileCont.ToCharArray()).Length.ToString());
                    Response.Write(urlFileCont);
                }
                else Response.Write("<script>alert('找不到要下载的文件！');</script>");
            }
            else Response.Write("<script>alert('参数错误！');</script>");
        }
        else
        {
            Response.Buffer = false;
            Response.AddHeader("Content-Type", "application/octet-stream");
            Response.AddHeader("Content-Disposition", "attachment; filename=" + velleno.Util.ProcessFileName("下载说明.txt"));
            string targetInfo = "您必须登录系统之后进行下载，并确保具有文件浏览和下载的权限！";
            // The notice is Chinese text, so its UTF-8 byte count is larger than its character
            // count; the header uses the byte count.
            Response.AddHeader("Content-Length", Encoding.UTF8.GetBytes(targetInfo.ToCharArray()).Length.ToString());
            Response.Write(targetInfo);
        }
        Response.End();
    }

    /// <summary>
    /// 判断路径是否位于指定目录之内
    /// </summary>
    private static bool IsUnderFolder(string baseDir, string path)
    {
        try
        {
            // Both paths are made absolute, which resolves .. segments. The root gets exactly one
            // trailing backslash, so a sibling folder such as Files2 does not match a root of
            // Files. Any exception from a malformed path counts as outside.
            string root = Path.GetFullPath(baseDir).TrimEnd('\\') + "\\";
            return Path.GetFullPath(path).StartsWith(root, StringComparison.OrdinalIgnoreCase);
        }
        catch
        {
            return false;
        }
    }

    /// <summary>  
    /// 普通下载
    /// </summary>  
    /// <param name="filePath">文件路径</param>  
    private void NormalDownload(string filePath)
    {
        Response.BufferOutput = false;
        Response.AddHeader("Content-Type", "application/octet-stream");
        Response.AddHeader("Content-Disposition", "inline;filename=" + velleno.Util.ProcessFileName(System.IO.Path.GetFileName(filePath)));
        using (Stream stream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read))
        {
            BinaryReader br = new BinaryReader(stream);
            for (long i = 0; i < br.BaseStream.Length / 10000 + 1; i++)
            {
                byte[] Buffer = br.ReadBytes(10000);
                Response.BinaryWrite(Buffer);
            }
        }
    }

    /// <summary>
    /// 可以断点续传的文件下载
    /// </summary>
    /// <param name="httpContext">上下文</param>
    /// <param name="filePath">文件路径名</param>
    /// <param name="fileName">文件下载的别名</param>
    /// <param name="speed">每秒允许下载的字节数</param>
    /// <returns></returns>
    private bool DownloadFile(HttpContext httpContext, string filePath, string fileName, long speed)
    {
        bool ret = true;
        try
        {
            // Only GET and HEAD are served; any other method gets 501.
            switch (httpContext.Request.HttpMethod.ToUpper())
            {
                case "GET":
                case "HEAD":
                    break;
                default:
                    httpContext.Response.StatusCode = 501;
                    return false;
            }
            if (!File.Exists(filePath))
            {
                httpContext.Response.StatusCode = 404;
                return false;
            }

            long startBytes = 0;
            int packSize = 1024 * 10; //分块读取，每块10K bytes  
            FileStream stream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);//读取文件
            BinaryReader br = new BinaryReader(stream);
            long fileLength = stream.Length;
            // This is the milliseconds to wait per chunk for the given rate. With 10240-byte
            // chunks and 10240000 bytes per second it is ceil(1.0) = 1, and the loop sleeps only
            // when the value is above 1.
            int sleep = (int)Math.Ceiling(1000.0 * packSize / speed);//等待的毫秒数

            DateTime lastUpdateTiemStamp = File.GetLastWriteTimeUtc(filePath);//文件最后更新时间
            // The ETag joins the URL-encoded name with the file's last write time in RFC 1123
            // form, so it changes when either the name or the file changes.
            string eTag = HttpUtility.UrlEncode(fileName, Encoding.UTF8) + lastUpdateTiemStamp.ToString("r");//便于恢复下载时提取请求头

            // Files longer than int.MaxValue bytes (2,147,483,647) get 413.
            if (stream.Length > int.MaxValue)
            {
                httpContext.Response.StatusCode = 413;//请求实体太大
                stream.Close();
                return false;
            }
            if (httpContext.Request.Headers["If-Range"] != null)
            {
                // If-Range is compared with its quotes removed, because the ETag is sent quoted; a
                // mismatch gets 412 and nothing is sent.
                if (httpContext.Request.Headers["If-Range"].Replace("\"", "") != eTag)//如果不是从请求头中获取范围信息的请求
                {
                    httpContext.Response.StatusCode = 412;//先决条件失败(从排队等待上传的驱动器重新启动文件上传)
                    stream.Close();
                    return false;
                }
            }

            try
            {
                httpContext.Response.Clear();
                httpContext.Response.BufferOutput = true;//是否启用输出缓冲
                httpContext.Response.AddHeader("Accept-Ranges", "bytes");//规定web服务器支持的范围类型
                httpContext.Response.AppendHeader("ETag", "\"" + eTag + "\"");//实体标记
                httpContext.Response.AppendHeader("Last-Modified", lastUpdateTiemStamp.ToString("r"));//最后修改的日期和时间
                httpContext.Response.ContentType = "application/octet-stream";//指定发送文件到浏览器，浏览器要弹出是否让用户强制下载的对话框
                httpContext.Response.AddHeader("Content-Disposition", "attachment;filename=" + velleno.Util.ProcessFileName(fileName));//指定后台保存的发布文件文件名
                httpContext.Response.AddHeader("Connection", "Keep-Alive");//保证连接状态以便进行Range请求
                httpContext.Response.ContentEncoding = Encoding.UTF8;

                // Range is split on = and -, so bytes=500-999 gives range[1] = 500. Only the start
                // is used, and the response runs to the end of the file.
                if (httpContext.Request.Headers["Range"] != null)//为http请求头域则说明该次请求为多线程下载中的某一部分
                {
                    httpContext.Response.StatusCode = 206;//状态码为206，表示部分响应
                    string[] range = httpContext.Request.Headers["Range"].Split(new char[] { '=', '-' });//读取从客户端请求头中得到的范围信息。格式为Range： bytes=0-2354
                    startBytes = Convert.ToInt64(range[1]);//设置开始下载的位置
                    // A start below zero, or at or past the file length, ends the download as
                    // failed.
                    if (startBytes < 0 || startBytes >= fileLength)//验证开始位置的有效性
                    {
                        return false;
                    }
                }
                if (startBytes > 0)//该次请求中是否包含范围参数
                {
                    httpContext.Response.AddHeader("Content-Range", string.Format(" bytes {0}-{1}/{2}", startBytes, fileLength - 1, fileLength));//客户端会将收到的多个片段拼接一个完整的文件
                }

                httpContext.Response.AddHeader("Content-Length", (fileLength - startBytes).ToString());//总长度
                br.BaseStream.Seek(startBytes, SeekOrigin.Begin);//设定文件读取指针开始的位置
                // The count rounds up: 25000 bytes left in 10240-byte chunks gives 3 writes, the
                // last of 4520 bytes.
                int maxCount = (int)Math.Ceiling((fileLength - startBytes + 0.0) / packSize);//将全部数据分割成多少个次操作

                // The loop stops early when the client disconnects. With buffering on, the chunks
                // collect in the response until the flush after the last one.
                for (int i = 0; i < maxCount && httpContext.Response.IsClientConnected; i++)
                {
                    httpContext.Response.BinaryWrite(br.ReadBytes(packSize));//此方法会占用web服务器的连接数
                    if (i == maxCount - 1)
                        httpContext.Response.Flush();//输出此次文件传输的全部数据
                    if (sleep > 1)
                        System.Threading.Thread.Sleep(sleep);//会中断此处代码执行指定的毫秒数
                }
            }
            catch
            {
                ret = false;
            }
            finally
            {
                // This runs on every path out of the inner try, including the early return for a
                // bad start.
                br.Close();//关闭文件
                stream.Close();//关闭数据传输的通道
            }
        }
        catch
        {
            ret = false;
        }
        return ret;
    }
}
