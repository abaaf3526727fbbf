/*
 * Stores one or more posted files in the app's Temp folder under random names and reports the
 * saved and original names. After the power check, each file's name is cleaned, matched against
 * the allowed-extension pattern for photos or plain files, checked for size and then saved.
 * Rejected files are collected into comma lists that become one error text. A disabled upload kind
 * or any thrown error ends the whole request with a failure code.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Http;
using velleno.Utility;
using velleno.Model;

namespace velleno.api
{
    [MyCorsPolicy]
    public class UploadController : ApiController
    {
        public HttpResponseMessage Post(string type = "file")
        {
            var res = Helper.CheckPower(this);
            if (res != null) return res;

            try
            {
                var files = HttpContext.Current.Request.Files;
                if (files.Count == 0) throw new Exception("必须选择一个文件！");
                var isPhoto = string.Equals(type, "photo", StringComparison.OrdinalIgnoreCase);

                var errorFiles = "";
                var tooBigFiles = "";
                var names = Comm.getUploadAllowedExts(isPhoto, false);
                var storedFiles = new List<object>();

                for (int i = 0; i < files.Count; i++)
                {
                    var file = files[i];
                    var fileNameOri = Path.GetFileName(file.FileName);
                    // The characters &, ' and # are replaced by full-width lookalikes before
                    // matching and saving.
                    fileNameOri = fileNameOri.Replace('&', '＆').Replace('\'', '‘').Replace('#', '＃');
                    if (!Regex.IsMatch(fileNameOri, names, RegexOptions.IgnoreCase))
                    {
                        errorFiles += Regex.Replace(fileNameOri, @"[\[\]\{\}]+", "") + ",";
                        continue;
                    }
                    var fileName = Path.GetFileNameWithoutExtension(fileNameOri);
                    // The saved name is F plus six random characters plus the lower-cased
                    // extension, so the original name never becomes part of the path.
                    var saveName = "F" + Util.RanCode(6) + Path.GetExtension(fileNameOri).ToLower();
                    var filePath = string.Format("{0}{1}{2}", Sys.AppPath, "Temp\\", saveName);

                    if (isPhoto)
                    {
                        if (Sys.PhotoLimit == 0) throw new Exception("系统当前禁止上传图片！");
                        // For PhotoLimit, 0 forbids photos. A negative value applies MaxFileSize
                        // in KB and passes int.MaxValue to ImageTool. A positive value is passed
                        // as both limits and skips the byte-size check.
                        if (Sys.PhotoLimit < 0 && Sys.MaxFileSize > 0 && file.ContentLength > Sys.MaxFileSize * 1024L)
                        {
                            tooBigFiles += Regex.Replace(fileNameOri, @"[\[\]\{\}]+", "") + ",";
                            continue;
                        }
                        var limit = Sys.PhotoLimit < 0 ? int.MaxValue : Sys.PhotoLimit;
                        // The saved name comes back from ImageTool and replaces the one built
                        // above.
                        saveName = ImageTool.SavePostedImage(file, filePath, limit, limit);
                    }
                    else
                    {
                        if (Sys.MaxFileSize == 0) throw new Exception("系统当前禁止上传文件！");
                        // Example: a MaxFileSize of 2048 allows up to 2097152 bytes, and a
                        // negative value turns the size check off.
                        if (Sys.MaxFileSize > 0 && file.ContentLength > Sys.MaxFileSize * 1024L)
                        {
                            tooBigFiles += Regex.Replace(fileNameOri, @"[\[\]\{\}]+", "") + ",";
                            continue;
                        }
                        file.SaveAs(filePath);
                    }

                    storedFiles.Add(new { savename = saveName, orgname = Regex.Replace(fileName, @"[\[\]\{\}]+", "") });
                }
                string errMsg = "";
                if (!string.IsNullOrEmpty(errorFiles)) errMsg += "不允许的文件类型：" + errorFiles.TrimEnd(',');
                if (!string.IsNullOrEmpty(tooBigFiles))
                {
                    if (!string.IsNullOrEmpty(errorFiles)) errMsg += "，";
                    errMsg += "文件大小超出限制(" + Sys.MaxFileSize + "KB)：" + tooBigFiles.TrimEnd(',');
                }
                // Rejected files do not fail the request: the files that were saved are listed
                // alongside the error text.
                return Helper.getResponse(this, new { err = Util.NoneAs(errMsg, null), files = storedFiles });
            }
            catch (Exception e)
            {
                return Helper.getResponse(this, ErrCode.操作失败, e.Message);
            }
        }


        public string Options()
        {
            return null;
        }
    }
}
