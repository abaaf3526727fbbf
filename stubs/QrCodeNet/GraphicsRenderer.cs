// Stand-in for Gma.QrCodeNet.Encoding.Windows.Render: a renderer that draws a module matrix on a Graphics, each module
// a square of a fixed size, inside a quiet zone of a given number of modules.
using System.Drawing;

namespace Gma.QrCodeNet.Encoding.Windows.Render
{
    public enum QuietZoneModules { Zero = 0, Two = 2, Four = 4 }

    public class DrawingSize
    {
        public DrawingSize(int moduleSize, int codeWidth) { ModuleSize = moduleSize; CodeWidth = codeWidth; }

        public int ModuleSize { get; }

        /// <summary>The width (and height) in pixels, quiet zone included.</summary>
        public int CodeWidth { get; }
    }

    public class FixedModuleSize
    {
        public FixedModuleSize(int moduleSize, QuietZoneModules quietZone)
        {
            ModuleSize = moduleSize;
            QuietZoneModules = quietZone;
        }

        public int ModuleSize { get; }

        public QuietZoneModules QuietZoneModules { get; }

        public DrawingSize GetSize(int matrixWidth)
        {
            return new DrawingSize(ModuleSize, (matrixWidth + 2 * (int)QuietZoneModules) * ModuleSize);
        }
    }

    public class GraphicsRenderer
    {
        readonly Brush dark, light;

        public GraphicsRenderer(FixedModuleSize fixedModuleSize, Brush darkBrush, Brush lightBrush)
        {
            SizeCalculator = fixedModuleSize;
            dark = darkBrush;
            light = lightBrush;
        }

        public FixedModuleSize SizeCalculator { get; }

        public void Draw(Graphics graphics, BitMatrix matrix)
        {
            int size = SizeCalculator.ModuleSize, offset = (int)SizeCalculator.QuietZoneModules * size;
            int width = SizeCalculator.GetSize(matrix.Width).CodeWidth;
            graphics.FillRectangle(light, 0, 0, width, width);
            for (int y = 0; y < matrix.Width; y++)
                for (int x = 0; x < matrix.Width; x++)
                    if (matrix[x, y]) graphics.FillRectangle(dark, offset + x * size, offset + y * size, size, size);
        }
    }
}
