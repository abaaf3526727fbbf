/*
 * Saves an uploaded image to disk after normalising it. The bitmap is rotated according to its
 * EXIF orientation tag, and the output format is picked from the destination extension, renaming
 * the file to .png or .jpg when needed. CMYK JPEGs are redrawn as RGB, and oversized images are
 * scaled down proportionally. A flag records whether any of these steps altered the image: only
 * then is the bitmap re-encoded, otherwise the uploaded bytes are written unchanged. The helpers
 * map an ImageFormat to a MIME string and then to an installed encoder, and detect CMYK from the
 * image flags.
 */
using System;
using System.IO;
using System.Web;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using ImageQuantization;
namespace velleno
{
	/// <summary>
	/// 图像处理工具类
	/// </summary>
    public static class ImageTool
    {
        /// <summary>
        /// 保存post上传的图片，并在需要时调整图片大小到指定的最大高宽
        /// </summary>
        /// <param name="postedFile"></param>
        /// <param name="destFileName"></param>
        /// <param name="maxHeight"></param>
        /// <param name="maxWidth"></param>
        /// <returns></returns>
        public static string SavePostedImage(HttpPostedFile postedFile, string destFileName, int maxHeight, int maxWidth)
		{
			// Decoding failures are rewrapped as a plain Exception that carries the original
			// message, so callers see one exception type for a bad upload.
			System.Drawing.Bitmap bMap;
			try{
				bMap = new System.Drawing.Bitmap(postedFile.InputStream); //读取文件，GDI+打开的图像文件已经锁定，在改变之前需关闭。fixed：不能保存到原文件，占用。
			}
			catch(Exception ex)
			{
				throw new Exception("无效的图片文件，或不支持的图片格式！错误信息："+ex.Message);
			}

			bool isChanged=false;
            //根据照片的方向信息旋转
            foreach (PropertyItem pItem in bMap.PropertyItems)
			{
                // 0x0112 is the EXIF Orientation tag: value 6 maps to a 90 degree turn, 3 to 180
                // and 8 to 270, and anything else to no rotation. The image is marked changed even
                // when no rotation applies, so any image carrying this tag is re-encoded.
                if (pItem.Id == 0x0112)
				{
                    RotateFlipType rotateFlipType = pItem.Value[0] == 6 ? RotateFlipType.Rotate90FlipNone : pItem.Value[0] == 3 ? RotateFlipType.Rotate180FlipNone : pItem.Value[0] == 8 ? RotateFlipType.Rotate270FlipNone : pItem.Value[0] == 1 ? RotateFlipType.RotateNoneFlipNone : RotateFlipType.RotateNoneFlipNone;
					// The orientation value is overwritten and written back with SetPropertyItem
					// before the pixels are rotated, so the tag saved with the file no longer asks
					// for the rotation that the pixels now hold.
					pItem.Value[0]= 0x00;
					bMap.SetPropertyItem(pItem); //调整了方向
					bMap.RotateFlip(rotateFlipType);
					isChanged = true;
				}
			}


            //----根据文件扩展名确定存盘格式：jpg、png、gif、emf(->png)、wmf(->png)、其它格式->jpg---
            ImageFormat imgFormat;
			// The extension is lowercased, so "PHOTO.JPG" matches the ".jpg" case. A name with no
			// extension falls to the default branch and gets ".jpg" added.
			string extName = Path.GetExtension(destFileName).ToLower();
			switch(extName)
			{
				case ".jpg":
				case ".jpeg":
					imgFormat = ImageFormat.Jpeg; 
					break;
				case ".gif":
					imgFormat = ImageFormat.Gif; 
					break;
				case ".png":
					imgFormat = ImageFormat.Png; 
					break;
				case ".wmf":
				case ".emf":  //WMF、EMF格式文件不能保存，需另行转换，先转换为PNG格式
					imgFormat = ImageFormat.Png; 
                    destFileName = Path.ChangeExtension(destFileName, ".png");
					isChanged=true;
					break;
				// Any other extension is saved as JPEG under a new name, e.g. "a.bmp" becomes
				// "a.jpg". isChanged forces re-encoding because the raw upload would not match the
				// new name.
				default:
					imgFormat = ImageFormat.Jpeg; //其它格式，均转换为JPG
                    destFileName = Path.ChangeExtension(destFileName, ".jpg");
					isChanged=true;
					break;

			}



            //System.Drawing类的Image.Save()，不能保存CMYK格式的JPEG文件，所以CMYK格式的JPG保存需要转换
            if (imgFormat == ImageFormat.Jpeg && IsCMYK(bMap))
            {
                // ConvertCMYK disposes the bitmap it is given and returns a new 24-bit RGB one, so
                // bMap has to be reassigned here.
                bMap = ConvertCMYK(bMap);
                isChanged = true;
            }



            //调整大小
            int iWidth = bMap.Width;
			int iHeight = bMap.Height;
            if (iHeight > maxHeight || iWidth > maxWidth)
            {
                // Scaling happens only when a side exceeds its limit and both limits are positive;
                // a zero or negative limit turns resizing off entirely.
                if (maxHeight > 0 && maxWidth > 0)
                {
                    double k1 = Convert.ToDouble(maxHeight) / Convert.ToDouble(iHeight);
                    double k2 = Convert.ToDouble(maxWidth) / Convert.ToDouble(iWidth);

                    double k;
                    // The smaller ratio wins so that both sides fit. For a 4000 wide by 3000 high
                    // image with maxWidth 1000 and maxHeight 800, k2 = 0.25 and k1 ≈ 0.267, so k =
                    // 0.25 and the result is 1000x750.
                    if (k1 > k2)
                    {
                        k = k2;
                    }
                    else
                    {
                        k = k1;
                    }

                    int high = Convert.ToInt32(iHeight * k);
                    int width = Convert.ToInt32(iWidth * k);
                    Bitmap newbtmap = new Bitmap(width, high);
                    Graphics g = Graphics.FromImage(newbtmap);
                    g.SmoothingMode = SmoothingMode.HighQuality;
                    g.CompositingQuality = CompositingQuality.HighQuality;
                    g.InterpolationMode = InterpolationMode.High;

                    Rectangle rec = new Rectangle(0, 0, width, high);
                    g.DrawImage(bMap, rec, 0, 0, iWidth, iHeight, GraphicsUnit.Pixel);
                    g.Dispose();
                    bMap.Dispose();
                    bMap = newbtmap;
                    // A GIF target is reduced to a palette here, and only when it was resized.
                    // Quantize returns a new bitmap, so the full-colour one is disposed after the
                    // swap.
                    if (imgFormat == ImageFormat.Gif)
                    {
                        OctreeQuantizer quantizer = new OctreeQuantizer(255, 8);
                        Bitmap fullBitmap = bMap;
                        bMap = quantizer.Quantize(bMap);
                        fullBitmap.Dispose();
                    }
                    isChanged = true;
                }
            }



            try
            {
            // An unaltered upload is written byte for byte with SaveAs, keeping its original
            // encoding and metadata. Anything altered above is re-encoded in the chosen format.
            if (isChanged)
				bMap.Save(destFileName,imgFormat);
				else
				postedFile.SaveAs(destFileName);
            }
            finally
            {
				// The bitmap and the upload stream are released whether or not the save throws.
				bMap.Dispose();
                postedFile.InputStream.Close();
            }

            // Only the file name is returned, and it may carry the .png or .jpg extension chosen
            // above rather than the one requested.
            return Path.GetFileName(destFileName);

		}

        /// <summary>
        /// 获取图像编码解码器的所有相关信息
        /// </summary>
        /// <param name="imgFormat">参数ImageFormat枚举</param>
        /// <returns></returns>
        public static ImageCodecInfo getCodecInfo(ImageFormat imgFormat)
        {
            string mimeType = getMimeType(imgFormat);
            ImageCodecInfo[] availableEncoders = ImageCodecInfo.GetImageEncoders();
            // The first installed encoder is the fallback when no MIME type matches. If several
            // match, the last one in the list is kept.
            ImageCodecInfo theEncoder = availableEncoders[0];
            foreach (var codecInfo in availableEncoders)
                if (codecInfo.MimeType.ToLower() == mimeType)
                    theEncoder = codecInfo;

            return theEncoder;
        }

        /// <summary>
        /// 根据ImageFormat 返回对应的Mime类型
        /// </summary>
        /// <param name="imgFormat">参数ImageFormat枚举</param>
        /// <returns></returns>
        public static string getMimeType(ImageFormat imgFormat)
        {
            if (imgFormat == ImageFormat.Bmp) return "image/bmp";
            if (imgFormat == ImageFormat.Gif) return "image/gif";
            if (imgFormat == ImageFormat.Jpeg) return "image/jpeg";
            if (imgFormat == ImageFormat.Png) return "image/png";
            if (imgFormat == ImageFormat.Tiff) return "image/tiff";
            // Any format not listed above, such as Emf or Icon, falls back to "image/jpeg".
            return "image/jpeg";
        }

        #region 转换CMYK颜色模式图片为RGB格式

        /// <summary>
        /// Determines the flags associaed with image
        /// </summary>
        /// <param name="img">Image whose flags are to be determined</param>
        /// <returns>string containing comma separted flag information</returns>
        public static string GetImageFlags(System.Drawing.Image img)
        {
            // determine flags
            Type flagType = typeof(ImageFlags);
            // Parsing the numeric flags string back into the ImageFlags enum yields its
            // comma-separated flag names, e.g. "ColorSpaceCmyk, HasRealDpi", which IsCMYK then
            // searches.
            return ((ImageFlags)Enum.Parse(flagType, img.Flags.ToString())).ToString();
        }

        /// <summary>
        /// Checks whether a certain image is CYMK or not
        /// </summary>
        /// <param name="img">Image to be tested</param>
        /// <returns>true if CMYK else false</returns>
        public static bool IsCMYK(System.Drawing.Image img)
        {
            // The case-sensitive substring test matches the ColorSpaceYcck and ColorSpaceCmyk flag
            // names. The flags string is built a second time when the first test fails.
            if (GetImageFlags(img).IndexOf("Ycck") > -1 || GetImageFlags(img).IndexOf("Cmyk") > -1)
                return true;
            else
                return false;
        }

        public static Bitmap ConvertCMYK(Bitmap bmp)
        {
            // Drawing the source onto a new 24bpp RGB bitmap lets GDI+ do the colour conversion.
            // The source is then disposed, so only the returned bitmap may be used afterwards.
            Bitmap bmpRGB = new Bitmap(bmp.Width, bmp.Height, PixelFormat.Format24bppRgb);
            Graphics graphics = Graphics.FromImage(bmpRGB);
            graphics.CompositingQuality = CompositingQuality.HighQuality;
            graphics.SmoothingMode = SmoothingMode.HighQuality;
            graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
            Rectangle rectImg = new Rectangle(0, 0, bmp.Width, bmp.Height);
            graphics.DrawImage(bmp, rectImg);
            graphics.Dispose();
            bmp.Dispose();
            return bmpRGB;

        }
        #endregion

    }


  



}
