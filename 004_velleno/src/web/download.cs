/*
 * Serves files after a referrer, session and login check. The requested name is joined to one of
 * several fixed folders chosen by the dir parameter and kept inside that folder. The file is then
 * sent whole from memory, or in 10 KB chunks with HTTP Range support through DownloadFile. A
 * shortcut.url request that matches no file gets a generated Internet shortcut to the application
 * root. Rejected requests get a small text file instead. Session["Downloading"] holds the last
 * granted name, and the request always finishes at Response.End.
 */
using System;
using System.IO;
using System.Text;
using System.Web;
using System.Web.SessionState;

using ui;

namespace velleno.web
{
	public class download : System.Web.UI.Page, IRequiresSessionState
	{
		protected void Page_Load(object sender, EventArgs e)
		{
			Context.Response.Cache.SetCacheability(HttpCacheability.NoCache);
			Response.Cache.SetNoStore();

			Response.Clear();
			Response.ClearHeaders();
			Response.ClearContent();

			// 只允许互联网站点的访问者，或者查看时允许从设计器访问（这样设计时总能成功）
			var hostUrl = Request.UrlReferrer;
			// Two conditions must both hold. First, the file equals the one stored in the session,
			// or there is a referrer whose path ends in .aspx and whose host is this server or
			// whose lowercased authority plus application path and slash is a value in
			// Sys.PublicUrls. Second, the user is logged in, anonymous use is allowed, or the file
			// is shortcut.url. With no session value and no file, the first part holds because
			// both sides are null.
			if ((
				Session["Downloading"] as string == Request["file"]		// 正在从图像编辑器里面查看图像（可能多个），判定为有效访问
				|| (hostUrl != null && (hostUrl.Host == Request.Url.Host	// 从自身网页进来的，认为是合法
				|| Sys.PublicUrls.ContainsValue((hostUrl.GetLeftPart(UriPartial.Authority) + Request.ApplicationPath.TrimEnd('/') + "/").ToLower()))	// 公开文档库的链接，主机名不一定要求是自身，认为合法
				&& hostUrl.LocalPath.EndsWith(".aspx"))	// 页面调用，防止自己写程序进行下载
				) && (Request.IsAuthenticated || !Sys.DenyAnonymous || Request["file"] == "shortcut.url")	// 登录后（或允许匿名访问时）才能下载
			)
			{
				// Set before the file is checked, so a later request for the same name passes the
				// session test even without a referrer.
				Session["Downloading"] = Request["file"];	// 标记该文件正在下载，也不完全准确
				if (!string.IsNullOrEmpty(Request["file"]))
				{
					string dir = Request["dir"];
					string baseDir;
					// dir is matched case-insensitively; a missing or unknown value falls through
					// to UploadFiles.
					if (string.Equals(dir, "App_Data", StringComparison.OrdinalIgnoreCase))
						baseDir = Server.MapPath(".") + @"\App_Data\";
					else if (string.Equals(dir, "TempData", StringComparison.OrdinalIgnoreCase))
						baseDir = Server.MapPath(".") + @"\App_Data\Temp\";
					else if (string.Equals(dir, "InfoAttach", StringComparison.OrdinalIgnoreCase))
						baseDir = Server.MapPath(".") + @"\InfoAttach\" + Sys.DatabaseType + @"\";
					else if (string.Equals(dir, "Files", StringComparison.OrdinalIgnoreCase))
						baseDir = Server.MapPath(".") + @"\Files\" + Sys.DatabaseType + @"\";
					else
						baseDir = Server.MapPath(".") + @"\UploadFiles\" + Sys.DatabaseType + @"\";
					string filepath = baseDir + Request["file"];

					// A path outside baseDir, a missing file or a refusal from Comm.AllowDownload
					// falls to the shortcut or not-found branches.
					if (IsUnderFolder(baseDir, filepath) && File.Exists(filepath) && Comm.AllowDownload(new FileInfo(filepath)))
					{
						string filename;
						// The extension always comes from the stored file: name=report for a
						// stored a.pdf gives report.pdf.
						if (Request["name"] != null)	// 自定义下载文件名，后缀不能改变
							filename = Request["name"] + Path.GetExtension(filepath);
						else
							filename = Path.GetFileName(filepath);
						var file = new FileInfo(filepath);

						// 8388608 is 8 × 1024 × 1024. Smaller files, and files of the listed
						// extensions at any size, are read whole into memory; the rest go through
						// DownloadFile.
						if (file.Length < 8388608 || System.Text.RegularExpressions.Regex.IsMatch(filepath, @"\.(txt|htm|jpg|gif|png|bmp|jpeg)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
						{	// 小于 8MB，或者是文本文件，尝试正常下载。
							if (Response.IsClientConnected)
							{
								Response.BufferOutput = true; // 缓冲Response
								Response.AddHeader("Content-Type", "application/octet-stream");
								Response.AddHeader("Content-Disposition", "attachment; filename=" + Util.ProcessFileName(filename));
								Response.AddHeader("Content-Length", file.Length.ToString());
								var filebuf = File.ReadAllBytes(filepath);
								Response.BinaryWrite(filebuf);
								Users.OperaLog("下载文件：" + filename);
							}
						}
						else
						{// 进行断点续传，适合较大文件的下载。
							// With this speed and 10240-byte chunks, DownloadFile computes a 1 ms
							// pause, which its sleep > 1 test skips. A false result only adds an
							// alert script.
							bool succ = DownloadFile(System.Web.HttpContext.Current, filepath, filename, 10240000);	// 速度 10MB/s
							if (succ)
								Users.OperaLog("下载文件：" + filename);
							else
								Response.Write("<script>alert('下载文件出错!');</script>");
						}
					}
					else if (Request["file"] == "shortcut.url")
					{	// 动态生成快捷方式
						Response.Buffer = false;
						Response.AddHeader("Content-Type", "application/octet-stream");
						string filename = Sys.OrgName + Sys.SysName + ".url";
						Response.AddHeader("Content-Disposition", "attachment; filename=" + Util.ProcessFileName(filename));

						// The server host, plus the port when it is not 80, is replaced by the
						// client's Host header. The URL is then cut before download.aspx, leaving
						// the application folder with its trailing slash.
						string host = Request.Url.Host;
						if (Request.Url.Port != 80)
							host += ":" + Request.Url.Port.ToString();
						string url = Request.Url.GetLeftPart(UriPartial.Path).Replace(host, Request.Headers["host"]);
						url = url.Substring(0, url.IndexOf("download.aspx", StringComparison.OrdinalIgnoreCase));
						StringBuilder writer = new StringBuilder();
						writer.AppendLine("[InternetShortcut]");
						writer.AppendLine("URL=" + url + "default.aspx");//默认地址
						writer.AppendLine("HotKey=0");
						writer.AppendLine("IconFile=" + url + "favicon.ico");
						writer.AppendLine("IconIndex=0");
						writer.AppendLine("IDList=");
						writer.AppendLine("[{000214A0-0000-0000-C000-000000000046}]");
						writer.AppendLine("Prop3=19,2");
						string content = writer.ToString();
						Response.AddHeader("Content-Length", Encoding.UTF8.GetBytes(content.ToCharArray()).Length.ToString());
						Response.Write(content);
					}
					else
					{
						Response.Write("<script>alert('找不到要下载的文件！');</script>");
					}
				}
				else
				{
					Response.Write("<script>alert('参数错误！');</script>");
				}
			}
			else
			{
				Response.Buffer = false;
				Response.AddHeader("Content-Type", "application/octet-stream");
				Response.AddHeader("Content-Disposition", "attachment; filename=" + Util.ProcessFileName("下载说明.txt"));
				string text = "您必须登录系统之后进行下载，并确保具有文件浏览和下载的权限！";
				// Content-Length counts UTF-8 bytes: these 30 Chinese characters take 90 bytes.
				Response.AddHeader("Content-Length", Encoding.UTF8.GetBytes(text.ToCharArray()).Length.ToString());
				Response.Write(text);
			}
			Response.End();
		}

		/// <summary>
		/// Both paths go through Path.GetFullPath, which collapses .. segments. The root gets a
		/// trailing separator, and path must be strictly longer and start with it, ignoring case.
		/// For a root ending in UploadFiles\Sql\, ..\x.txt resolves outside it and gives false. Any
		/// exception also gives false.
		/// </summary>
		private static bool IsUnderFolder(string baseDir, string path)
		{
			try
			{
				string root = Path.GetFullPath(baseDir);
				if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()))
					root += Path.DirectorySeparatorChar;
				string full = Path.GetFullPath(path);
				return full.Length > root.Length && full.StartsWith(root, StringComparison.OrdinalIgnoreCase);
			}
			catch
			{
				return false;
			}
		}

		/// <summary>
		/// Makes Length / 10000 + 1 reads. A 25000-byte file is sent as 10000, 10000 and 5000
		/// bytes; a 20000-byte file ends with an empty read.
		/// </summary>
		private void NormalDownload(string filePath)
		{
			Response.BufferOutput = false;
			Response.AddHeader("Content-Type", "application/octet-stream");
			Response.AddHeader("Content-Disposition", "inline;filename=" + Util.ProcessFileName(System.IO.Path.GetFileName(filePath)));

			using (Stream imgStream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read))
			{
				BinaryReader br = new BinaryReader(imgStream);
				byte[] byteFile;
				for (long i = 0; i < br.BaseStream.Length / 10000 + 1; i++)
				{
					byteFile = br.ReadBytes(10000);
					Response.BinaryWrite(byteFile);
				}
			}
		}

		/// <summary>
		/// 分段下载
		/// </summary>
		/// <param name="httpContext">上下文信息</param>
		/// <param name="filePath">文件路径</param>
		/// <param name="fileName">文件名</param>
		/// <param name="speed">每秒允许下载的字节数</param>
		/// <returns>是否成功</returns>
		private bool DownloadFile(System.Web.HttpContext httpContext, string filePath, string fileName, long speed)
		{
			// Answers 501 for methods other than GET and HEAD, 404 for a missing file, 413 above
			// Int32.MaxValue bytes and 412 when If-Range differs from the current ETag. Any
			// exception becomes false.
			bool ret = true;
			try
			{
				//仅支持GET和HEAD方式请求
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

				//获取文件大小
				long startBytes = 0;
				int packSize = 1024 * 10; //分块读取，每块10K bytes
				FileStream myFile = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
				BinaryReader reader = new BinaryReader(myFile);
				long fileSize = myFile.Length;
				// Pause per chunk in milliseconds: 1000 × 10240 / 10240000 = 1.0, ceiling 1.
				int sleep = (int)Math.Ceiling(1000.0 * packSize / speed);//毎秒speed，则该線程sleep (1000.0 * packSize) / speed 毫秒

				//校验文件修改时间的编码，如果文件有修改则更新此编码，如此可识别文件是否已经修改
				DateTime dtLastModify = File.GetLastWriteTimeUtc(filePath);
				string lastModified = dtLastModify.ToString("r");
				// The URL-encoded name plus the RFC 1123 write time, so the tag changes when the
				// file is rewritten.
				string eTag = HttpUtility.UrlEncode(fileName, Encoding.UTF8) + lastModified;
				//防止错误访问
				if (myFile.Length > Int32.MaxValue)
				{
					// 413 请求实体过大
					httpContext.Response.StatusCode = 413;
					reader.Close();
					myFile.Close();
					return false;
				}
				if (httpContext.Request.Headers["If-Range"] != null
				&& httpContext.Request.Headers["If-Range"].Replace("\"", "") != eTag)
				{
					// 412  请求的先决条件错误
					httpContext.Response.StatusCode = 412;
					reader.Close();
					myFile.Close();
					return false;
				}

				try
				{
					#region 添加head信息
					//重置Response
					httpContext.Response.Clear();

					httpContext.Response.BufferOutput = true; // 缓冲Response
					httpContext.Response.AddHeader("Accept-Ranges", "bytes"); // 通知client端进行断点续传，可以接受任意范围需求，设为”none”则完整请求
					httpContext.Response.AppendHeader("ETag", "\"" + eTag + "\""); //向浏览器断言该文件至今为止没有被修改，Last-Modified Entity标签
					httpContext.Response.AppendHeader("Last-Modified", lastModified);
					httpContext.Response.ContentType = "application/octet-stream";
					//通知浏览器以下载方式打开文件
					httpContext.Response.AddHeader("Content-Disposition", "attachment;filename=" + Util.ProcessFileName(fileName));
					httpContext.Response.AddHeader("Connection", "Keep-Alive"); // 长连接
					httpContext.Response.ContentEncoding = Encoding.UTF8;

					//支持断点续传
					//HTTP_RANGE object: bytes=XXXXXX-XXXXXXX（bytes=2070508-）第二个值可以为空
					//HTTP_RANGE string: bytes 2070507-4141013/4141014
					if (httpContext.Request.Headers["Range"] != null)
					{
						httpContext.Response.StatusCode = 206; //Partial Content
						string[] range = httpContext.Request.Headers["Range"].Split(new char[] { '=', '-' });
						// bytes=100- splits into [bytes, 100, ""] and starts at 100. bytes=-500
						// gives [bytes, "", 500], so a 1000-byte file starts at 500. An end value
						// is ignored, and the body always runs to the end of the file.
						startBytes = range[1].Length > 0 ? Convert.ToInt64(range[1]) : Math.Max(0, fileSize - Convert.ToInt64(range[2]));
						if (startBytes < 0 || startBytes >= fileSize)
						{
							// This return still passes through the finally block, which closes the
							// file.
							return false;
						}
					}
					httpContext.Response.AddHeader("Content-Length", (fileSize - startBytes).ToString());
					if (startBytes > 0)
					{
						httpContext.Response.AddHeader("Content-Range", string.Format(" bytes {0}-{1}/{2}", startBytes, fileSize - 1, fileSize));
					}
					#endregion

					reader.BaseStream.Seek(startBytes, SeekOrigin.Begin);
					// Chunks left, rounded up: 10,000,000 bytes from offset 0 is 976.6 chunks, so
					// 977.
					int maxCount = (int)Math.Ceiling((fileSize - startBytes + 0.0) / packSize);//分块下载，剩余部分可分成的块数

					// The loop stops if the client disconnects. With BufferOutput on, chunks
					// collect until the Flush after the last one.
					for (int i = 0; i < maxCount && httpContext.Response.IsClientConnected; i++)
					{
						httpContext.Response.BinaryWrite(reader.ReadBytes(packSize));
						if (i == maxCount - 1) httpContext.Response.Flush();
						if (sleep > 1) System.Threading.Thread.Sleep(sleep);
					}
				}
				catch
				{
					ret = false;
				}
				finally
				{
					reader.Close();
					myFile.Close();
				}
			}
			catch
			{
				ret = false;
			}
			return ret;
		}
	}
}
