/*
 * Serves a captcha image. Page_Load disables caching, makes a four-character code, stores it in
 * session under "vcode", draws it as a JPEG and ends the response. generateCode draws characters
 * with a cryptographic random generator. DrawImage adds grey noise dots and draws each character
 * with a randomly chosen color and font.
 */
using System;
using System.Drawing;
using System.IO;
using System.Security.Cryptography;
using System.Web;

namespace velleno
{
  /// <summary>
  /// 校验图片发生器
  /// </summary>
  public class vcode : System.Web.UI.Page
  {
    /// <summary>
    /// 页面加载
    /// </summary>
    protected void Page_Load(object sender, EventArgs e)
    {
      Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
      Response.Cache.SetNoStore();
      Response.ContentType = "image/Jpeg";
      Response.Clear();
      // The code is stored in session before drawing, so the form that checks it can compare it
      // with the user's input.
      string code = generateCode(4);
      Session["vcode"] = code;
      DrawImage(code);
      Response.End();
    }
    /// <summary>
    /// 生成验证码
    /// </summary>
    private string generateCode(int len)
    {
      string str = "";
      using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
      {
        byte[] buf = new byte[4];
        while (str.Length < len)
        {
          rng.GetBytes(buf);
          // The remainder is 0–34. Values 0–9 become '0'–'9' (48–57). Values 10–34 are shifted by
          // 7 to 65–89, 'A'–'Y'. For example, 12 becomes 19 and then 67, 'C'. 'Z' is never
          // produced.
          int rdNum = (int)(BitConverter.ToUInt32(buf, 0) % 35);
          if (rdNum >= 10) rdNum += 7;
          rdNum += 48;
          char charCode = (char)rdNum;
          // '0', '1', 'O' and 'L' are dropped, and the loop draws again until len characters are kept.
          if ("01OL".IndexOf(charCode) <= -1)
            str += charCode.ToString();
        }
      }
      return str;
    }
    /// <summary>
    /// 绘制图像
    /// </summary>
    private void DrawImage(string strCode)
    {
      Color[] rdColors = new Color[]{
                    Color.Black,
                    Color.Red,
                    Color.DarkBlue,
                    Color.Green,
                    Color.Orange,
                    Color.Brown,
                    Color.DarkCyan,
                    Color.Purple
        };
      string[] rdFonts = new string[]{
                    "Verdana",
                    "Microsoft Sans Serif",
                    "Comic Sans MS",
                    "Arial",
                    "宋体"
      };

      // Each character gets 12 pixels plus a 2-pixel margin, so four characters give a 50×20
      // bitmap.
      using (Bitmap bitMap = new Bitmap((strCode.Length * 12) + 2, 20))
      {
        using (Graphics graph = Graphics.FromImage(bitMap))
        {
          graph.Clear(Color.White);
          //随机划线
          Random rd = new Random();
          // Draws 50 single-pixel light grey rectangles at random spots as noise.
          for (int i = 0; i <= 49; i++)
          {
            int rdX = rd.Next(bitMap.Width);
            int rdY = rd.Next(bitMap.Height);
            using (Pen noisePen = new Pen(Color.LightGray, 0)) graph.DrawRectangle(noisePen, rdX, rdY, 1, 1);
          }
          //随机生成字符
          for (int i = 0; i < strCode.Length; i++)
          {
            int rdWordColor = rd.Next(7);
            int rdWordFont = rd.Next(5);
            Font drawFont = new Font(rdFonts[rdWordFont], 12, FontStyle.Bold);
            Brush drawBrush = new SolidBrush(rdColors[rdWordColor]);
            int padding = 2;
            // Characters at odd indexes (the 2nd and 4th) sit 2 pixels higher than the others,
            // which gives the staggered baseline.
            if ((i + 1) % 2 == 0) padding = 0;
            graph.DrawString(
                      strCode.Substring(i, 1),
                      drawFont,
                      drawBrush,
        (float)(i * 12),
                      (float)padding);
            drawBrush.Dispose();
            drawFont.Dispose();
          }
          using (MemoryStream ms = new MemoryStream())
          {
            // The bitmap is encoded as JPEG into memory and written to the response as bytes,
            // which matches the content type set in Page_Load.
            bitMap.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg);
            Response.BinaryWrite(ms.ToArray());
          }
        }
      }
    }
  }
}
