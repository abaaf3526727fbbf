/*
 * Renders a preview of one file. Text types are read from disk and shown as text, image types are
 * shown through an img element pointed at a URL built from the query, and anything else is
 * refused. It then emits a downloadable script flag based on the caller's permissions. getFilePath
 * and combineInside resolve the text file's path and keep it inside a folder root, and every
 * failure ends in the catch block, which shows the message in red.
 */
using System;
using System.IO;
using System.Web;
using System.Text.RegularExpressions;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using velleno.Model;
using static velleno.Sys;

namespace velleno
{
    public enum FileAction { Download, Preview }

    public class preview : MyPage, IRequiresSessionState
    {
        protected HtmlGenericControl text, imgBox;
        protected HtmlImage img;
        protected HtmlForm form1;

        protected new ProfileCommon Profile { get { return (ProfileCommon)Context.Profile; } }
        protected new ASP.global_asax ApplicationInstance { get { return (ASP.global_asax)Context.ApplicationInstance; } }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!ui.FromFamilyPage(Request, false))
                    throw new Exception("无效请求！");

                string fileName = Request.QueryString["file"], name = Request.QueryString["name"];

                // A given name gets the real file's extension appended, so the title reads like
                // the stored file's name would.
                if (string.IsNullOrWhiteSpace(name))
                    name = fileName;
				else name += Path.GetExtension(fileName);

                Title = name;

                // Only these extensions are read as text, and the match is made on the file value
                // itself, before any path is resolved.
                if (Regex.IsMatch(fileName, @"\.(txt|htm|html|log|json|md|xml|asm|bas|c|cnf|cpp|h|map|vcs|xdr|sql|php|csv|ini|conf|config|css|js|ts|bat|py|java|cs|go|asp|aspx|vue)$", RegexOptions.IgnoreCase))
                {
                    string fullName = getFilePath();

                    if (! new FileInfo(fullName).Exists)
                        throw new Exception("文件不存在！");

                    // The encoding is chosen per file by Util.GetEncoding rather than assumed.
                    string txt = File.ReadAllText(fullName, Util.GetEncoding(fullName));

                    text.InnerText = txt;
                    imgBox.Visible = false;
                    
                }
                else if (Regex.IsMatch(fileName, @"\.(jpg|jpeg|gif|png|bmp|webp|svg|ico)$", RegexOptions.IgnoreCase))
                {
                    string bizDir = Request.QueryString["dir"], url;

                    // Temp images are addressed without the database-type subfolder that the other
                    // folders use.
                    if (Util.LaxEquals(bizDir, "temp"))
                        url = bizDir + "/" + fileName;
                    else url = bizDir + "/" + Sys.DatabaseType.ToString() + "/" + fileName;

                    // The tid and sign query values are copied onto the image URL unchanged.
                    img.Src = url + "?tid=" + Request.QueryString["tid"] + "&sign=" + Request.QueryString["sign"];
                    text.Visible = false;
                }
                else throw new Exception("不支持的文件类型！");

                bool downloadable = true;

                if (DownloadCtrl)
                {
                    // Here a missing or non-numeric tid becomes 0, which selects the DirFiles
                    // permission below.
                    if (!int.TryParse(Request.QueryString["tid"], out int tid))
                        tid = 0;

                    // A positive tid uses that template's download power, 0 and -1 use the role's
                    // DirFiles and Attach rights, and any other negative value leaves the file
                    // downloadable.
                    if (tid > 0)
                        downloadable = Power.getTempletPower(tid).Download;
                    else
                    {
                        RolePower p = ui.My.RolePower;

                        if (tid == 0 && ! p.DownloadPower.DirFiles)
                            downloadable = false;
                        if (tid == -1 && !p.DownloadPower.Attach)
                            downloadable = false;
                    }
                }

                // Exposes the result to page script as a global downloadable variable.
                RegScript("var downloadable=" + downloadable.ToString().ToLower() + ";", "init");
            }
            catch (Exception ex)
			{
                // Errors replace the text content instead of setting a status code, and the image
                // area is hidden.
                text.InnerText = ex.Message;
                text.Attributes["class"] = "padscenter red";
                imgBox.Visible = false;
            }
        }

        private string getFilePath()
		{
            string fileName = Request.QueryString["file"], type = (Request.QueryString["dir"] ?? "").ToLower();

            if (string.IsNullOrEmpty(fileName))
                return "";

            switch (type)
            {
                case "uploadfiles":
                    return combineInside(Path.Combine(AppPath, "UploadFiles", Sys.DatabaseType.ToString()), fileName);
                case "files":
                    return combineInside(Path.Combine(AppPath, "Files", Sys.DatabaseType.ToString()), fileName);
                case "infoattach":
                    return combineInside(Path.Combine(AppPath, "InfoAttach", Sys.DatabaseType.ToString()), fileName);
                case "temp":
                    return combineInside(Path.Combine(AppPath, "Temp"), fileName);
                // Unknown or missing dir values fall back to UploadFiles, and app_data, tempdata,
                // autobakup and docs are not among the choices here.
                default:
                    return combineInside(Path.Combine(AppPath, "UploadFiles", Sys.DatabaseType.ToString()), fileName);
            }
        }

        // 组合路径，且结果必须位于目录之内
        private static string combineInside(string baseDir, string fileName)
        {
            string combined = Path.Combine(baseDir ?? "", fileName);
            string root = Path.GetFullPath(string.IsNullOrEmpty(baseDir) ? "." : baseDir);
            string full = Path.GetFullPath(string.IsNullOrEmpty(baseDir) ? Path.Combine(root, combined) : combined);

            if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()))
                root += Path.DirectorySeparatorChar;
            // The root carries a trailing separator, so only paths below it pass, not siblings
            // that share its prefix.
            if (!full.StartsWith(root, StringComparison.OrdinalIgnoreCase))
                throw new Exception("非法操作！");

            return combined;
        }
    }
}
