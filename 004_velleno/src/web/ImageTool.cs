/*
 * Decodes an uploaded image, picks an output format from the destination file's extension,
 * converts CMYK images to RGB when the output is JPEG, and scales the image down to fit the given
 * bounds. If any of those steps changed the format, colours or size, the image is re-encoded.
 * Otherwise the uploaded bytes are saved as they are. The other helpers map an ImageFormat to a
 * MIME type or encoder, and read an image's flag names to detect CMYK or YCCK colour spaces.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

namespace velleno.web
{
    /// <summary>
    /// 图片处理工具
    /// </summary>
    public static class ImageTool
    {
        /// <summary>
        /// Returns only the file name written, whose extension may differ from the one passed in.
        /// Scaling is skipped when either bound is zero or negative.
        /// </summary>
        public static string SavePostedImage(System.Web.HttpPostedFile postedFile, string destFileName, int maxHeight, int maxWidth)
        {
            Bitmap original;
            try
            {
                original = new Bitmap(postedFile.InputStream);
            }
            catch (Exception err)
            {
                // A decoding failure is rethrown as a plain Exception, with the original message
                // appended to a Chinese prefix.
                throw new Exception("无效的图片文件，或不支持的图片格式！错误信息：" + err.Message);
            }
            bool needRebuild = false;
            ImageFormat destFormat;
            // The extension is lower-cased first. WMF and EMF are written as PNG. Any other
            // extension, or none, becomes .jpg. In both of those cases needRebuild is set, so the
            // posted bytes are never saved under a mismatched extension.
            switch (Path.GetExtension(destFileName).ToLower())
            {
                case ".jpg":
                case ".jpeg":
                    destFormat = ImageFormat.Jpeg;
                    break;
                case ".gif":
                    destFormat = ImageFormat.Gif;
                    break;
                case ".png":
                    destFormat = ImageFormat.Png;
                    break;
                case ".wmf":
                case ".emf":
                    destFormat = ImageFormat.Png;
                    destFileName = Path.ChangeExtension(destFileName, ".png");
                    needRebuild = true;
                    break;
                default:
                    destFormat = ImageFormat.Jpeg;
                    destFileName = Path.ChangeExtension(destFileName, ".jpg");
                    needRebuild = true;
                    break;
            }
            // CMYK conversion happens only for JPEG output. Other formats keep the decoded bitmap
            // as it is.
            if (destFormat == ImageFormat.Jpeg && IsCMYK(original))
            {
                original = ConvertCMYK(original);
                needRebuild = true;
            }

            if (original.Height > maxHeight || original.Width > maxWidth)
            {
                if (maxHeight > 0 && maxWidth > 0)
                {
                    // Example: a 1000 wide by 500 high image with maxHeight 400 and maxWidth 500
                    // gives a = 0.8 and b = 0.5. The smaller ratio, 0.5, yields 500x250, which
                    // fits both bounds and keeps the aspect ratio.
                    double a = Convert.ToDouble(maxHeight) / Convert.ToDouble(original.Height);
                    double b = Convert.ToDouble(maxWidth) / Convert.ToDouble(original.Width);
                    double ratio = a > b ? b : a;

                    int cHeight = Convert.ToInt32(original.Height * ratio);
                    int cWidth = Convert.ToInt32(original.Width * ratio);
                    original = new Bitmap(original, cWidth, cHeight);
                    needRebuild = true;
                }
            }

            if (needRebuild)
            {
                // GIF output is first reduced to a palette by the octree quantizer and then saved.
                if (destFormat == ImageFormat.Gif)
                {
                    ImageQuantization.OctreeQuantizer quantizer = new ImageQuantization.OctreeQuantizer(255, 8);
                    original = (Bitmap)quantizer.Quantize(original);
                }
                original.Save(destFileName, destFormat);
            }
            else
                postedFile.SaveAs(destFileName);

            original.Dispose();
            postedFile.InputStream.Close();
            return Path.GetFileName(destFileName);
        }


        /// <summary>
        /// Returns the last encoder whose lower-cased MIME type matches. If none matches, it falls
        /// back to the first encoder GDI+ lists.
        /// </summary>
        public static ImageCodecInfo getCodecInfo(ImageFormat imgFormat)
        {
            string mimeType = getMimeType(imgFormat);
            ImageCodecInfo[] array = ImageCodecInfo.GetImageEncoders();
            ImageCodecInfo jpegICI = array[0];
            foreach (ImageCodecInfo e in array)
            {
                if (e.MimeType.ToLower() == mimeType)
                    jpegICI = e;
            }
            return jpegICI;
        }

        /// <summary>
        /// Any format not listed here, including Emf, Wmf and Icon, maps to image/jpeg.
        /// </summary>
        public static string getMimeType(ImageFormat imgFormat)
        {
            if (imgFormat == ImageFormat.Bmp)
                return "image/bmp";
            else if (imgFormat == ImageFormat.Gif)
                return "image/gif";
            else if (imgFormat == ImageFormat.Jpeg)
                return "image/jpeg";
            else if (imgFormat == ImageFormat.Png)
                return "image/png";
            else if (imgFormat == ImageFormat.Tiff)
                return "image/tiff";
            else
                return "image/jpeg";
        }

        public static string GetImageFlags(Image img)
        {
            // Parsing the flags' string back through the ImageFlags enum yields their names,
            // comma-separated when several flags are set (e.g. "ColorSpaceYcck, HasRealDpi").
            return ((ImageFlags)Enum.Parse(typeof(ImageFlags), img.Flags.ToString())).ToString();
        }

        public static bool IsCMYK(Image img)
        {
            // This is a substring test on those names, so it matches ColorSpaceYcck and
            // ColorSpaceCmyk.
            return GetImageFlags(img).IndexOf("Ycck") > -1 || GetImageFlags(img).IndexOf("Cmyk") > -1;
        }

        public static Bitmap ConvertCMYK(Bitmap bmp)
        {
            // Drawing onto a new 24bpp RGB bitmap makes GDI+ convert the colours. The input bitmap
            // is disposed, so callers must use only the returned bitmap.
            Bitmap output = new Bitmap(bmp.Width, bmp.Height,PixelFormat.Format24bppRgb);
            Graphics g = Graphics.FromImage(output);

            g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
            g.InterpolationMode = InterpolationMode.HighQualityBicubic;

            Rectangle rect = new Rectangle(0, 0, bmp.Width, bmp.Height);
            g.DrawImage(bmp, rect);
            g.Dispose();

            bmp.Dispose();
            return output;
        }

    }
}
