// Stand-in for BarcodeLib's Barcode and TYPE: encodes text as a 1D barcode with ZXing.Net and draws it with
// System.Drawing, each module `scale` pixels wide, `height` pixels high in all, the text under the bars when a label
// is asked for (the lowest 15 pixels).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using ZXing;
using ZXing.Common;

namespace BarcodeLib
{
    /// <summary>The symbologies a barcode can be drawn in (the site parses the name from its request).</summary>
    public enum TYPE
    {
        UPCA,
        UPCE,
        EAN13,
        EAN8,
        Interleaved2of5,
        CODE39,
        CODE93,
        CODE128,
        Codabar
    }

    public static class Barcode
    {
        private const int LabelHeight = 15;

        public static Image DoEncode(TYPE type, string data, bool includeLabel, int scale, int height)
        {
            if (string.IsNullOrEmpty(data)) throw new ArgumentException("There is no text to encode.", nameof(data));
            if (scale < 1) throw new ArgumentOutOfRangeException(nameof(scale));
            int barHeight = includeLabel ? height - LabelHeight : height;
            if (barHeight < 1) throw new ArgumentOutOfRangeException(nameof(height));

            // Width 0 asks for the narrowest symbol: one matrix column per module, quiet zones included.
            BitMatrix matrix = new MultiFormatWriter().encode(data, Format(type), 0, 1);
            var image = new Bitmap(matrix.Width * scale, height, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(image))
            {
                g.Clear(Color.White);
                for (int x = 0; x < matrix.Width; x++)
                    if (matrix[x, 0]) g.FillRectangle(Brushes.Black, x * scale, 0, scale, barHeight);
                if (includeLabel)
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, 11, GraphicsUnit.Pixel))
                    using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                        g.DrawString(data, font, Brushes.Black, new RectangleF(0, barHeight, image.Width, LabelHeight), format);
                }
            }
            return image;
        }

        private static BarcodeFormat Format(TYPE type)
        {
            switch (type)
            {
                case TYPE.UPCA: return BarcodeFormat.UPC_A;
                case TYPE.UPCE: return BarcodeFormat.UPC_E;
                case TYPE.EAN13: return BarcodeFormat.EAN_13;
                case TYPE.EAN8: return BarcodeFormat.EAN_8;
                case TYPE.Interleaved2of5: return BarcodeFormat.ITF;
                case TYPE.CODE39: return BarcodeFormat.CODE_39;
                case TYPE.CODE93: return BarcodeFormat.CODE_93;
                case TYPE.Codabar: return BarcodeFormat.CODABAR;
                default: return BarcodeFormat.CODE_128;
            }
        }
    }
}
