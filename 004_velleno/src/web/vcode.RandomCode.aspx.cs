/*
 * Serves a four-character image code. Page_Load takes the code from generateVCode, stores it in
 * Session["vcode"], and DrawImage renders it as a small JPEG written straight into the response.
 * generateVCode draws each character with RandomNumberGenerator through NextRandom. DrawImage uses
 * Random only for the look of the picture: dot positions, colours and fonts.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Security.Cryptography;

namespace velleno.web
{
    public partial class vcode : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Clearing first and ending after the flush leaves the JPEG bytes as the whole
            // response, with no page markup after them.
            Response.Clear();
            string code = generateVCode(4);
            Session["vcode"] = code;
            DrawImage(code);
            Response.Flush();
            Response.End();
        }

        private string generateVCode(int CodeLength)
        {
            string code = string.Empty;
            using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
            {
                int count = 1;
                while (count <= CodeLength)
                {
                    // Draws 0–34. Draws 0–9 map to '0'–'9' (48–57); draws of 10 and up skip the
                    // seven characters between '9' and 'A', so 12 becomes 12+7+48=67, 'C'.
                    int charCode = NextRandom(rng, 35);
                    if (charCode >= 10)
                    {
                        charCode += 7;
                    }
                    charCode += 48;
                    string ch = ((char)charCode).ToString();
                    // Draws of 0, 1, O and L are dropped without advancing count, so the loop
                    // keeps drawing until CodeLength characters are kept.
                    if (ch == "0" || ch == "1" || ch.ToLower() == "o" || ch.ToLower() == "l")
                    {
                        continue;
                    }
                    code += ch;
                    count++;
                }
            }
            return code;
        }

        private static int NextRandom(RandomNumberGenerator rng, int maxValue)
        {
            byte[] buffer = new byte[4];
            rng.GetBytes(buffer);
            // Four random bytes are read as an unsigned integer and reduced modulo maxValue into
            // 0..maxValue-1.
            return (int)(BitConverter.ToUInt32(buffer, 0) % (uint)maxValue);
        }

        public void DrawImage(string sText)
        {
            // Each character takes a 12-pixel cell, plus 2 spare pixels for the whole image, so
            // four characters give a 50×20 bitmap.
            int width = sText.Length * 12 + 2;
            using (Bitmap image = new Bitmap(width, 20))
            using (Graphics graphics = Graphics.FromImage(image))
            {
                graphics.Clear(Color.White);
                Color[] colors = { Color.Black, Color.Red, Color.DarkBlue, Color.Green, Color.Orange, Color.Brown, Color.DarkCyan, Color.Purple };
                string[] fonts = { "Verdana", "Microsoft Sans Serif", "Comic Sans MS", "Arial", "宋体" };
                Random random = new Random();

                for (int i = 0; i < 50; i++)
                {
                    int x = random.Next(image.Width);
                    int y = random.Next(image.Height);
                    using (Pen pen = new Pen(Color.LightGray, 0f))
                        graphics.DrawRectangle(pen, x, y, 1, 1);
                }

                for (int i = 0; i < sText.Length; i++)
                {
                    int colorIndex = random.Next(7);
                    int fontIndex = random.Next(5);
                    Font font = new Font(fonts[fontIndex], 12f, FontStyle.Bold);
                    Brush brush = new SolidBrush(colors[colorIndex]);
                    int top = 2;
                    // Characters at even positions (the second, fourth and so on) sit 2 pixels
                    // higher than the rest, which staggers the line.
                    if ((i + 1) % 2 == 0)
                    {
                        top = 0;
                    }
                    graphics.DrawString(sText.Substring(i, 1), font, brush, i * 12, top);
                    font.Dispose();
                    brush.Dispose();
                }

                using (MemoryStream stream = new MemoryStream())
                {
                    image.Save(stream, ImageFormat.Jpeg);
                    Response.ClearContent();
                    Response.ContentType = "image/Jpeg";
                    Response.BinaryWrite(stream.ToArray());
                }
            }
        }
    }
}
