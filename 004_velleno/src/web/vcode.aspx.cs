/*
 * Serves a new verification-code image on each request. Page_Load builds a four-character code,
 * stores it in the session under "vcode" for later comparison, and streams it as a JPEG with noise
 * dots and varied colors and fonts. The characters come from a cryptographic generator;
 * System.Random only shapes the look.
 */
using System;
using System.Drawing;
using System.Security.Cryptography;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace velleno.web
{
    /// <summary>
    /// IRequiresSessionState gives this handler the writable session that the Session["vcode"]
    /// assignment needs.
    /// </summary>
    public class vcode : System.Web.UI.Page, IRequiresSessionState
    {
        /// <summary>
        /// The no-cache headers keep the browser from reusing an old image whose code no longer
        /// matches the session. Response.End stops further page output after the image bytes.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();//不写此行亦可
            Response.ContentType = "image/Jpeg";
            Response.Clear();
            string strCode = generateCode(4);
            Session["vcode"] = strCode;
            DrawImage(strCode);
            Response.End();
        }

        /// <summary>
        /// Reads four random bytes as an unsigned int and takes the remainder, giving a value from
        /// 0 to max-1.
        /// </summary>
        private static int NextSecure(RandomNumberGenerator rng, int max)
        {
            byte[] buffer = new byte[4];
            rng.GetBytes(buffer);
            return (int)(BitConverter.ToUInt32(buffer, 0) % (uint)max);
        }

        private string generateCode(int len)
        {
            string strTxt = "";

            using (RandomNumberGenerator rd = new RNGCryptoServiceProvider())
            {
                while (strTxt.Length < len)
                {
                    int i = NextSecure(rd, 35);//随机，产生数字，和大写字母
                    // Values 0–9 become ASCII 48–57, the digits; values 10–34 shift by 7 to 65–89,
                    // the letters A–Y. For example, 12 becomes 19, then 67, which is 'C'.
                    if (i >= 10)
                    {
                        i += 7;
                    }
                    i += 48;

                    char Num = (char)i;
                    // Rejected characters don't count, so the loop keeps drawing until it has len
                    // accepted characters.
                    if ("01OL".IndexOf(Num) <= -1)//过滤难以区分的字符
                    {
                        strTxt = strTxt + Num.ToString();//取得随机字符串
                    }
                }
            }
            return strTxt;
        }

        private void DrawImage(string strCode)
        {
            Color[] colors ={ Color.Black,
                              Color.Red,             
                              Color.DarkBlue,
                              Color.Green,
                              Color.Orange,
                              Color.Brown,
                              Color.DarkCyan,
                              Color.Purple};
            string[] fonts ={"Verdana",
                             "Microsoft Sans Serif",
                             "Comic Sans MS",
                             "Arial",
                             "宋体"};

            // Each character gets a 12-pixel cell plus a 2-pixel margin, so four characters give a
            // 50×20 image.
            using (Bitmap image = new Bitmap((int)strCode.Length * 12 + 2, 20))
            using (Graphics g = Graphics.FromImage(image))
            {
                g.Clear(Color.White);
                Random rd1 = new Random();
                int x1, y1;
                for (int i = 0; i <= 49; i++)
                {
                    x1 = rd1.Next(image.Width);
                    y1 = rd1.Next(image.Height);
                    using (Pen pen = new Pen(Color.LightGray, 0)) g.DrawRectangle(pen, x1, y1, 1, 1);//点
                }
                for (int i = 0; i < strCode.Length; i++)
                {
                    // x1 picks among the first seven colors and y1 among all five fonts.
                    x1 = rd1.Next(7);
                    y1 = rd1.Next(5);
                    Font font = new System.Drawing.Font(fonts[y1], 12, System.Drawing.FontStyle.Bold);
                    Brush brush = new System.Drawing.SolidBrush(colors[x1]);
                    int tam = 2;
                    // Characters at odd positions sit at y=0 and the rest at y=2, staggering the
                    // baseline.
                    if ((i + 1) % 2 == 0)
                    {
                        tam = 0;
                    }
                    g.DrawString(strCode.Substring(i, 1), font, brush, (float)i * 12, (float)tam);
                    font.Dispose();
                    brush.Dispose();
                }
                using (System.IO.MemoryStream mem = new System.IO.MemoryStream())
                {
                    image.Save(mem, System.Drawing.Imaging.ImageFormat.Jpeg);
                    Response.BinaryWrite(mem.ToArray());
                }
            }

        }
    }
}
