/*
 * Serves a file download after checking the request's signature and keeping the requested path
 * inside a chosen folder. Page_Load asks getFilePath to turn the dir and file query values into a
 * path, and combineInside confines that path to the folder's root. It then checks the sign, the
 * page the request came from, whether the file exists and whether it may be downloaded, and
 * streams it through Util.Download at the configured speed. Failures are raised as
 * HttpStatusException with a status code, and the catch block sends the message back as a text
 * attachment or a script alert.
 */
using System;
using System.IO;
using System.Text;
using System.Web;
using System.Configuration;
using System.Runtime.Caching;
using System.Web.UI;
using velleno.Model;

namespace velleno
{
	public class fileService : Page
    {
        protected new ProfileCommon Profile { get { return (ProfileCommon)Context.Profile; } }
        protected new ASP.global_asax ApplicationInstance { get { return (ASP.global_asax)Context.ApplicationInstance; } }

		/// <summary>
		/// Reads the DownloadLimit app setting; a missing, empty or non-numeric value gives 10,
		/// which is passed to Util.Download as the speed limit.
		/// </summary>
		private static int GetSpeedLimit()
		{
			string s = ConfigurationManager.AppSettings["DownloadLimit"];
			int i;

			return !string.IsNullOrEmpty(s) && int.TryParse(s, out i) ? i : 10;
		}

		static readonly MemoryCache logKeys = MemoryCache.Default;
		/// <summary>
		/// This runs once, when the type is initialized, so a changed setting is picked up only
		/// when the type is loaded again.
		/// </summary>
		static int speedLimit = GetSpeedLimit();

		protected void Page_Load(object sender, EventArgs e)
		{
			// 文件流请求，停用缓存
			Response.Cache.SetCacheability(HttpCacheability.NoCache);
			// IE有可能视图读取缓存而不刷新
			Response.Cache.SetNoStore();
			Response.Clear();

			try
			{
				bool needValidate;
				// needValidate comes back true only for the uploadfiles, files and infoattach
				// folders and for unknown dir values.
				string filepath = getFilePath(out needValidate);
				string sign = Request.QueryString["sign"] ?? "";
				// A sign that starts with a dash and matches the direct-link signature for this
				// exact path skips both the origin check and the file-signature check below.
				var directLink = sign.StartsWith("-") && ui.SignDirectLink(filepath) == sign;

				if (!directLink)
				{
					// 来自Families.aspx的预览或下载，在这里进行验证签名
					if (!ui.FromFamilyPage(Request, true))
						throw new HttpStatusException(403, "无效请求！");
					
					if (!int.TryParse(Request.QueryString["tid"], out int tid))
						tid = int.MinValue;
					if (needValidate && ui.SignFile(filepath, FileAction.Download, tid) != sign)
						throw new HttpStatusException(403, "非法操作！");
				}

				var file = new FileInfo(filepath);

				if (!file.Exists)
					throw new HttpStatusException(404, "找不到指定的文件！");

				if (!Comm.AllowDownload(file))
					throw new HttpStatusException(403, "禁止下载该文件！");

				string newName = Request.QueryString["name"];

				// With name=report and a stored file a.pdf, the client sees report.pdf, because
				// the extension always comes from the real file.
				newName = string.IsNullOrEmpty(newName) ? file.Name :
					newName + Path.GetExtension(filepath);
				// 240 minutes is 14400 seconds, so large or throttled downloads are not cut off by
				// the script timeout.
				Server.ScriptTimeout = (int)TimeSpan.FromMinutes(240).TotalSeconds;

				if (!Util.Download(Request, Response, file, newName, out string error, speedLimit))
					throw new HttpStatusException(500, Util.NoneAs(error, "下载出错！"));

				// 日志 - 如果本次访问之前搜过日志数据库，新的日志就不要
				var tag = $"{Request.RawUrl}|{Request.UserHostAddress ?? ""}|{Request.UserAgent ?? ""}";

				if (Sys.EnOperaLog)
				if (logKeys.AddOrGetExisting(tag.GetHashCode().ToString(), true,
							 DateTimeOffset.Now.AddSeconds(900)) == null)
				{
					string action = (directLink ? "直链下载：" : "下载：") + newName;

					if (!string.IsNullOrEmpty(Request.QueryString["name"]))
						action += $"（{file.Name}）";

					Users.OperaLog(ui.My.UserInfo.UserName, action);
				}
			}
			catch (Exception ex)
			{
				int status = 500;

				if (ex is HttpStatusException httpEx)
					status = httpEx.StatusCode;

				string error = ex.Message;

				Response.Clear();
				Response.ClearHeaders();// IIS7+
				// These keep IIS from replacing this body with its own error page, and keep forms
				// authentication from turning the status into a login redirect.
				Response.TrySkipIisCustomErrors = true;
				Response.SuppressFormsAuthenticationRedirect = true;
				Response.StatusCode = status;

				// Without a referrer the link was opened directly, so the message is sent as a
				// small text file whose Content-Length is its UTF-8 byte count, not its character
				// count.
				if (Request.UrlReferrer == null)
				{
					// 直接访问文件
					Response.Buffer = false;
					Response.ContentType = "application/octet-stream";
					Response.AddHeader("Content-Disposition", "attachment; filename=" + Util.ProcessFileName("下载失败.txt"));
					Response.AddHeader("Content-Length", Encoding.UTF8.GetBytes(error.ToCharArray()).Length.ToString());
					Response.Write(error);
				}
				else
				{
					// 页面，通过预览、下载操作请求文件
					Response.ContentType = "text/html; charset=utf-8";
					Response.Write("<script>alert('" + HttpUtility.JavaScriptStringEncode(error) + "');</script>");
				}
			}

			Context.ApplicationInstance.CompleteRequest();
		}

		private string getFilePath(out bool needValidate)
		{
			needValidate = false;

			string fileName = Request.QueryString["file"];
			string bizDir = (Request.QueryString["dir"] ?? "").ToLower();

			if (string.IsNullOrEmpty(fileName))
				return "";

			switch (bizDir)
			{
				case "uploadfiles":
					needValidate = true;
					return combineInside(Path.Combine(Sys.AppPath, "UploadFiles", Sys.DatabaseType.ToString()), fileName);
				case "files":
					needValidate = true;
					return combineInside(Path.Combine(Sys.AppPath, "Files", Sys.DatabaseType.ToString()), fileName);
				case "app_data":
					return combineInside(Path.Combine(Sys.AppPath, "App_Data"), fileName);
				case "tempdata":
					return combineInside(Path.Combine(Sys.AppPath, @"App_Data\Temp"), fileName);
				case "autobakup":
					return combineInside(Sys.AutoBackup.Path, fileName);
				case "infoattach":
					needValidate = true;
					return combineInside(Path.Combine(Sys.AppPath, "InfoAttach", Sys.DatabaseType.ToString()), fileName);
				case "temp":
					return combineInside(Path.Combine(Sys.AppPath, "Temp"), fileName);
				case "docs":
					return combineInside(Path.Combine(Sys.AppPath, "DocTemplates"), fileName);
			}

			// Unknown or missing dir values fall back to the Files folder, which is flagged
			// for signature validation.
			needValidate = true;
			return combineInside(Path.Combine(Sys.AppPath, "Files", Sys.DatabaseType.ToString()), fileName);
		}

		// 组合路径，且结果必须位于目录之内
		private static string combineInside(string baseDir, string fileName)
		{
			// The unresolved combination is what gets returned; the resolved form is used only for
			// the containment check.
			string combined = Path.Combine(baseDir ?? "", fileName);
			string root = Path.GetFullPath(string.IsNullOrEmpty(baseDir) ? "." : baseDir);
			string full = Path.GetFullPath(string.IsNullOrEmpty(baseDir) ? Path.Combine(root, combined) : combined);

			// The trailing separator stops a sibling folder such as Files2 from passing as being
			// inside Files.
			if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()))
				root += Path.DirectorySeparatorChar;
			if (!full.StartsWith(root, StringComparison.OrdinalIgnoreCase))
				throw new HttpStatusException(403, "非法操作！");

			return combined;
		}

		// 异常携带 HTTP 状态码
		private sealed class HttpStatusException : Exception
		{
			public int StatusCode { get; }
			public HttpStatusException(int statusCode, string message) : base(message) => StatusCode = statusCode;
		}
	}
}
