// Stand-in for ImageQuantization.OctreeQuantizer: reduces an image to at most maxColors colours with an octree
// (each level splits the colour cube by one more bit of red, green and blue; the deepest nodes are merged into their
// parents until few enough leaves remain) and returns an 8-bit indexed bitmap. Pixels that are mostly transparent
// take one more palette entry, the transparent colour.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace ImageQuantization
{
    /// <summary>
    /// When the tree has too many leaves, Reduce merges the deepest inner node that holds the
    /// fewest pixels. The ImageQuantization sample instead merges the node most recently added at
    /// that level, so the same image and settings can give a different palette here.
    /// </summary>
    public class OctreeQuantizer
    {
        private readonly int maxColors;
        private readonly int maxColorBits;

        /// <param name="maxColors">Colours in the palette, at most 255 (one entry stays for transparency).</param>
        /// <param name="maxColorBits">Bits of each colour channel the tree looks at, 1 to 8.</param>
        public OctreeQuantizer(int maxColors, int maxColorBits)
        {
            if (maxColors < 1 || maxColors > 255) throw new ArgumentOutOfRangeException(nameof(maxColors), maxColors, "The number of colours must be between 1 and 255.");
            if (maxColorBits < 1 || maxColorBits > 8) throw new ArgumentOutOfRangeException(nameof(maxColorBits), maxColorBits, "The number of bits must be between 1 and 8.");
            this.maxColors = maxColors;
            this.maxColorBits = maxColorBits;
        }

        public Bitmap Quantize(Image source)
        {
            int width = source.Width, height = source.Height;
            int[] pixels = ReadArgb(source);

            var tree = new Octree(maxColorBits);
            bool hasTransparent = false;
            foreach (int argb in pixels)
            {
                if (IsTransparent(argb)) hasTransparent = true;
                else tree.Add(argb);
            }
            while (tree.LeafCount > maxColors) tree.Reduce();
            List<Color> palette = tree.BuildPalette();
            int transparentIndex = palette.Count;

            var result = new Bitmap(width, height, PixelFormat.Format8bppIndexed);
            ColorPalette colorPalette = result.Palette;
            for (int i = 0; i < colorPalette.Entries.Length; i++)
                colorPalette.Entries[i] = i < palette.Count ? palette[i] : i == transparentIndex && hasTransparent ? Color.FromArgb(0, 0, 0, 0) : Color.Black;
            result.Palette = colorPalette;

            BitmapData data = result.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed);
            try
            {
                var row = new byte[data.Stride];
                for (int y = 0; y < height; y++)
                {
                    for (int x = 0; x < width; x++)
                    {
                        int argb = pixels[y * width + x];
                        row[x] = (byte)(IsTransparent(argb) ? transparentIndex : tree.PaletteIndex(argb));
                    }
                    Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, data.Stride);
                }
            }
            finally
            {
                result.UnlockBits(data);
            }
            return result;
        }

        private static bool IsTransparent(int argb) => ((argb >> 24) & 0xFF) < 128;

        /// <summary>The pixels of any image as 32-bit ARGB values, row after row.</summary>
        private static int[] ReadArgb(Image source)
        {
            int width = source.Width, height = source.Height;
            using (var copy = new Bitmap(width, height, PixelFormat.Format32bppArgb))
            {
                using (Graphics g = Graphics.FromImage(copy))
                    g.DrawImage(source, new Rectangle(0, 0, width, height), 0, 0, width, height, GraphicsUnit.Pixel);
                BitmapData data = copy.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
                try
                {
                    var pixels = new int[width * height];
                    for (int y = 0; y < height; y++)
                        Marshal.Copy(data.Scan0 + y * data.Stride, pixels, y * width, width);
                    return pixels;
                }
                finally
                {
                    copy.UnlockBits(data);
                }
            }
        }

        private sealed class Octree
        {
            private readonly int depth;
            private readonly Node root = new Node();
            // The inner nodes of each level, which Reduce may merge into leaves.
            private readonly List<Node>[] reducible;
            private readonly bool[] sorted;

            public Octree(int depth)
            {
                this.depth = depth;
                reducible = new List<Node>[depth];
                for (int i = 0; i < depth; i++) reducible[i] = new List<Node>();
                reducible[0].Add(root);
                sorted = new bool[depth];
            }

            public int LeafCount { get; private set; }

            public void Add(int argb)
            {
                int r = (argb >> 16) & 0xFF, g = (argb >> 8) & 0xFF, b = argb & 0xFF;
                Node node = root;
                for (int level = 0; !node.IsLeaf; level++)
                {
                    if (level == depth)
                    {
                        node.IsLeaf = true;
                        LeafCount++;
                        break;
                    }
                    int index = ChildIndex(r, g, b, level);
                    if (node.Children[index] == null)
                    {
                        node.Children[index] = new Node();
                        if (level + 1 < depth) reducible[level + 1].Add(node.Children[index]);
                    }
                    node = node.Children[index];
                }
                node.Count++;
                node.Red += r;
                node.Green += g;
                node.Blue += b;
            }

            /// <summary>Merges the children of one deepest inner node (the one holding fewest pixels) into it.</summary>
            public void Reduce()
            {
                int level = depth - 1;
                while (level > 0 && reducible[level].Count == 0) level--;
                List<Node> nodes = reducible[level];
                if (nodes.Count == 0) return;
                if (!sorted[level])
                {
                    // The pixels under a node of this level no longer change, so one sort serves every reduction:
                    // most pixels first, so that the last node holds the fewest.
                    nodes.Sort((a, b) => b.PixelCount().CompareTo(a.PixelCount()));
                    sorted[level] = true;
                }
                Node node = nodes[nodes.Count - 1];
                nodes.RemoveAt(nodes.Count - 1);
                int merged = 0;
                for (int i = 0; i < 8; i++)
                {
                    Node child = node.Children[i];
                    if (child == null) continue;
                    node.Red += child.Red;
                    node.Green += child.Green;
                    node.Blue += child.Blue;
                    node.Count += child.Count;
                    node.Children[i] = null;
                    merged++;
                }
                node.IsLeaf = true;
                LeafCount -= merged - 1;
            }

            public List<Color> BuildPalette()
            {
                var palette = new List<Color>();
                Collect(root, palette);
                return palette;
            }

            private static void Collect(Node node, List<Color> palette)
            {
                if (node.IsLeaf)
                {
                    node.PaletteIndex = palette.Count;
                    palette.Add(Color.FromArgb((int)(node.Red / node.Count), (int)(node.Green / node.Count), (int)(node.Blue / node.Count)));
                    return;
                }
                foreach (Node child in node.Children)
                    if (child != null) Collect(child, palette);
            }

            public int PaletteIndex(int argb)
            {
                int r = (argb >> 16) & 0xFF, g = (argb >> 8) & 0xFF, b = argb & 0xFF;
                Node node = root;
                for (int level = 0; !node.IsLeaf; level++)
                    node = node.Children[ChildIndex(r, g, b, level)];
                return node.PaletteIndex;
            }

            private static int ChildIndex(int r, int g, int b, int level)
            {
                int shift = 7 - level;
                return (((r >> shift) & 1) << 2) | (((g >> shift) & 1) << 1) | ((b >> shift) & 1);
            }
        }

        private sealed class Node
        {
            public readonly Node[] Children = new Node[8];
            public bool IsLeaf;
            public long Red, Green, Blue;
            public int Count;
            public int PaletteIndex;

            /// <summary>The pixels under this node.</summary>
            public long PixelCount()
            {
                long total = Count;
                foreach (Node child in Children)
                    if (child != null) total += child.PixelCount();
                return total;
            }
        }
    }
}
