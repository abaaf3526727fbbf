// Stand-in for Gma.QrCodeNet.Encoding: QrEncoder encodes text into a QrCode, whose Matrix holds the modules (true is
// dark) without the quiet zone; the encoding itself is QRCoder's.
using System;
using QRCoder;

namespace Gma.QrCodeNet.Encoding
{
    public enum ErrorCorrectionLevel { L, M, Q, H }

    public class BitMatrix
    {
        readonly bool[,] modules;

        public BitMatrix(int width) { modules = new bool[width, width]; }

        public int Width => modules.GetLength(0);

        public bool this[int x, int y]
        {
            get { return modules[x, y]; }
            set { modules[x, y] = value; }
        }
    }

    public class QrCode
    {
        public QrCode(BitMatrix matrix) { Matrix = matrix; }

        public BitMatrix Matrix { get; }
    }

    public class QrEncoder
    {
        readonly ErrorCorrectionLevel level;

        public QrEncoder(ErrorCorrectionLevel errorCorrectionLevel) { level = errorCorrectionLevel; }

        public bool TryEncode(string content, out QrCode qrCode)
        {
            qrCode = null;
            if (content == null) return false;
            try
            {
                using (var generator = new QRCodeGenerator())
                using (QRCodeData data = generator.CreateQrCode(content, (QRCodeGenerator.ECCLevel)Enum.Parse(typeof(QRCodeGenerator.ECCLevel), level.ToString())))
                {
                    // QRCoder's matrix carries a quiet zone of four modules on each side
                    const int quiet = 4;
                    int width = data.ModuleMatrix.Count - 2 * quiet;
                    var matrix = new BitMatrix(width);
                    for (int y = 0; y < width; y++)
                        for (int x = 0; x < width; x++)
                            matrix[x, y] = data.ModuleMatrix[y + quiet][x + quiet];
                    qrCode = new QrCode(matrix);
                    return true;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
