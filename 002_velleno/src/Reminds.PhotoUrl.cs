/*
 * Maps an image URL from rich text to a local file path. Inline base64 images are written into the
 * Temp folder, thumbnail handler URLs map into Thumbs, upload folder paths map under the
 * application path, and full URLs naming an image are copied into Temp. Null means no mapping, so
 * callers keep the original URL.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;

namespace velleno
{
	public static partial class Reminds
    {
        /// <summary>
        /// 解析富文本 img src URL 到照片文件
        /// </summary>
        public static string GetPhotoFileByUrl(string url, out bool isBase64Img)
        {
            isBase64Img = Util.IsBase64Url(url);
            if (isBase64Img)
                return Util.Base64ToImage(url, Sys.AppPath + "Temp");

            Match rarMatch;
            int index = url.IndexOf("thumb.ashx", StringComparison.OrdinalIgnoreCase);
            if (index != -1)
            {
                // Skips the 10 characters of "thumb.ashx"; for "thumb.ashx?f=a.jpg" the file group
                // is "a.jpg".
                rarMatch = Regex.Match(url.Substring(index + 10), @"(?<file>[^\./=]+\.\w+)[^/]*$");
                if (rarMatch.Success)
                    return Sys.AppPath + "Thumbs\\" + rarMatch.Groups["file"].Value;
            }
            else
            {
                // Allows one optional subfolder, so "/Temp/x/a.png" maps to AppPath plus
                // "Temp\x\a.png".
                Match thumbMatch = Regex.Match(url, @"\b(UploadPicts|UserFiles|Temp)/(\w+/)?[^/\\]+\.\w+$", RegexOptions.IgnoreCase);
                if (thumbMatch.Success)
                    return Sys.AppPath + thumbMatch.Value.TrimStart('/').Replace("/", "\\");

                if (Util.IsFullUrl(url))
                {//full path match
                    rarMatch = Regex.Match(url, @"[^\./=]+\.(jpg|jpeg|gif|png|bmp)");
                    if (rarMatch.Success)
                    {
                        string path = Sys.AppPath + "Temp\\" + rarMatch.Value;
                        File.Copy(url, path);
                        return path;
                    }
                }
            }
            return null;// not supported, but no throw, so use url data
        }
    }
}
