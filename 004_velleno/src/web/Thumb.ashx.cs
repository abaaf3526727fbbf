/*
 * Serves thumbnail images over HTTP: the src query value names a source file, the optional rule
 * value sets a size, and the answer is a placeholder GIF, a file-type icon, a cached thumbnail or
 * a freshly scaled image. The source extension picks the output format, which also fixes the cache
 * file name under the Thumbs folder. Both the cache path and the source path go through
 * IsInsideFolder before any file is read, and a failed check sends the placeholder. Only requests
 * at the default size of 100 read or write the cache.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.IO;
using System.Drawing;
using ImageQuantization;
using System.Drawing.Imaging;

namespace velleno.web
{
    /// <summary>
    /// Thumb 的摘要说明
    /// </summary>
    public class Thumb : IHttpHandler
    {
        /// <summary>
        /// Returns false, so ASP.NET creates a new handler instance for each request instead of
        /// pooling one.
        /// </summary>
        public bool IsReusable
        {
            get
            {
                return false;
            }
        }

        //生成缩略图
        public void ProcessRequest(HttpContext context)
        {
            HttpResponse res = context.Response;
            // rule is the longest allowed side in pixels; int.TryParse sets it to 0 for a
            // non-numeric value, and 0 or a negative value turns scaling off further down.
            int rule = 100;
            if (context.Request["rule"] != null)
            {
                int.TryParse(context.Request["rule"], out rule);
            }
            string photo = context.Request["src"];
            if (string.IsNullOrEmpty(photo))
            {
                res.ContentType = "image/gif";
                res.TransmitFile(context.Server.MapPath("~/images/nopict.gif"));
                return;
            }


            System.Drawing.Imaging.ImageFormat format;
            // Icon mode uses only the extension of src, so report.pdf maps to pdf.png in the
            // fileType folder, with default.png when no such icon exists.
            if (context.Request["dir"] == "filetype")
            {
                string path = context.Server.MapPath("~/images/fileType/" + Path.GetExtension(photo).TrimStart('.') + ".png");
                if (!System.IO.File.Exists(path))
                {
                    path = context.Server.MapPath("~/images/fileType/default.png");
                }
                res.ContentType = "image/png";
                res.TransmitFile(path);
                return;
            }

            //有缓存的直接返回
            string cacheFile = context.Server.MapPath("~/Thumbs/" + photo);
            // Metafiles and unlisted extensions are re-encoded, so their cache name gets the
            // matching .png or .jpg extension and later cache lookups find the same file.
            switch (Path.GetExtension(photo).ToLower())
            {
                case ".gif":
                    format = System.Drawing.Imaging.ImageFormat.Gif;
                    break;
                case ".png":
                    format = System.Drawing.Imaging.ImageFormat.Png;
                    break;
                case ".wmf":
                case ".emf":
                    format = System.Drawing.Imaging.ImageFormat.Png;
                    cacheFile = Path.ChangeExtension(cacheFile, ".png");
                    break;
                default:
                    format = System.Drawing.Imaging.ImageFormat.Jpeg;
                    cacheFile = Path.ChangeExtension(cacheFile, ".jpg");
                    break;
            }
            if (!IsInsideFolder(context.Server.MapPath("~/Thumbs/"), cacheFile))
            {
                res.ContentType = "image/gif";
                res.TransmitFile(context.Server.MapPath("~/images/nopict.gif"));
                return;
            }
            // Set before the cache check so a cached file is sent with the same type the generator
            // would use; the fallbacks below replace it with image/gif.
            res.ContentType = ImageTool.getMimeType(format);
            //默认尺寸的请求，找找缓存
            bool def = rule==100;
            // Only the default size is cached, because the cache file name carries no size.
            if (def && System.IO.File.Exists(cacheFile))
            {
                res.TransmitFile(cacheFile);
                return;
            }
            
            string path1;
            string root;
            // temp=1 takes precedence over dir; the two non-temp roots add Sys.DatabaseType as a
            // subfolder.
            if (context.Request["temp"]=="1")
            {
                root = "~/Temp/";
            }
            else if (context.Request["dir"]=="files"){
                root = "~/Files/" + Sys.DatabaseType.ToString() + "/";
            }
            else
            {
                root = "~/UploadPicts/" + Sys.DatabaseType.ToString() + "/";
            }
            path1 = context.Server.MapPath(root + photo);
            if (!IsInsideFolder(context.Server.MapPath(root), path1))
            {
                res.ContentType = "image/gif";
                res.TransmitFile(context.Server.MapPath("~/images/nopict.gif"));
                return;
            }

            //基本图片类型
            if (System.IO.File.Exists(path1))
            {
                //需要调整尺寸
                System.Drawing.Bitmap img1 = new System.Drawing.Bitmap(path1);
                // The longer side becomes rule and the other keeps the aspect ratio, with +0.5 so
                // the int cast rounds: 800x600 at rule 100 gives a height of 75.5, cast to 75;
                // 300x600 gives a width of 50.5, cast to 50.
                if ((img1.Height > rule || img1.Width > rule) && rule > 0)
                {
                    double width;
                    double height;
                    if (img1.Width > img1.Height)
                    {
                        width = rule;
                        height = width / img1.Width * img1.Height + 0.5;
                    }
                    else
                    {
                        height = rule;
                        width = height / img1.Height * img1.Width+0.5;
                    }
                    System.Drawing.Image img2 = img1.GetThumbnailImage((int)width, (int)height,null, IntPtr.Zero);
                    img1.Dispose();
                    // Copying into a new Bitmap and disposing both earlier images leaves img1 as
                    // the only live image for the encoding below.
                    img1 = new System.Drawing.Bitmap(img2);
                    img2.Dispose();
                }
                else
                {
                    //gif或jpg无需再处理，直接写入
                    if (format == System.Drawing.Imaging.ImageFormat.Gif|| format == System.Drawing.Imaging.ImageFormat.Jpeg)
                    {
                        // Unscaled GIF and JPEG sources go straight to the response and are not
                        // cached; PNG and metafile sources fall through to be re-encoded.
                        img1.Save(res.OutputStream, format);
                        img1.Dispose();
                        return;
                    }
                }
                
                if (format == System.Drawing.Imaging.ImageFormat.Gif)
                {
                    OctreeQuantizer q = new OctreeQuantizer(255, 8);
                    System.Drawing.Bitmap unquantized = img1;
                    img1 = q.Quantize(unquantized);
                    // Quantize may hand back the same bitmap, so the original is disposed only
                    // when a different one came back.
                    if (!ReferenceEquals(unquantized, img1))
                    {
                        unquantized.Dispose();
                    }
                    img1.Save(res.OutputStream, format);
                    if (def) {
                        img1.Save(cacheFile, format);
                    }
                }
                else if (format == System.Drawing.Imaging.ImageFormat.Png)
                {
                    // PNG is buffered in a MemoryStream because the GDI+ PNG encoder needs a
                    // seekable stream, and the response output stream is not seekable.
                    using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
                    {
                        img1.Save(ms, format);
                        ms.WriteTo(res.OutputStream);
                        if (def)
                        {
                            img1.Save(cacheFile, format);
                        }
                    }
                }
                else if(format == System.Drawing.Imaging.ImageFormat.Jpeg)
                {
                    //CMYK转RGB
                    if (ImageTool.IsCMYK(img1))
                    {
                        img1=ImageTool.ConvertCMYK(img1);
                    }
                    System.Drawing.Imaging.ImageCodecInfo icf = ImageTool.getCodecInfo(format);

                    System.Drawing.Imaging.EncoderParameters ep = new System.Drawing.Imaging.EncoderParameters();
                    // A default EncoderParameters has one slot, filled here with quality 100 for
                    // both the response and the cache copy.
                    ep.Param[0] = new System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 100L);

                    img1.Save(res.OutputStream, icf, ep);
                    if (def)
                    {
                        img1.Save(cacheFile, icf, ep);
                    }
                }
                img1.Dispose();
            }
            else
            {
                // Reached when the source file does not exist.
                res.ContentType = "image/gif";
                res.TransmitFile(context.Server.MapPath("~/images/nopict.gif"));
            }
        }

        private static bool IsInsideFolder(string baseDir, string path)
        {
            // Exactly one trailing separator is added so that a sibling folder such as Thumbs2
            // fails the prefix test; GetFullPath resolves .. segments before the case-insensitive
            // comparison.
            string basePath = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            return Path.GetFullPath(path).StartsWith(basePath, StringComparison.OrdinalIgnoreCase);
        }
    }
}
