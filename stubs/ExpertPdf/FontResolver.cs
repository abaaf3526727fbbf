// Stand-in part: the fonts of the PDF rendering. PdfSharp would read a font's bytes through Windows GDI; here they come
// from the TrueType files of this machine (/usr/share/fonts): the file named after the family (with -Bold, -Oblique,
// -BoldOblique for the styles) where one is installed, else a font that covers Chinese text.
using System;
using System.IO;
using System.Linq;
using PdfSharp.Fonts;

namespace ExpertPdf.HtmlToPdf
{
    internal sealed class FontResolver : IFontResolver
    {
        static readonly string[] Files = Directory.Exists("/usr/share/fonts")
            ? Directory.GetFiles("/usr/share/fonts", "*.ttf", SearchOption.AllDirectories) : new string[0];
        static readonly string[] Fallbacks = { "DroidSansFallbackFull", "NotoSansCJK", "DejaVuSans" };

        public static void Install()
        {
            if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new FontResolver();
        }

        static string Find(string name) => Files.FirstOrDefault(f => string.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase));

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic)
        {
            string baseName = (familyName ?? "").Replace(" ", "");
            string style = isBold && isItalic ? "-BoldOblique" : isBold ? "-Bold" : isItalic ? "-Oblique" : "";
            string file = Find(baseName + style) ?? Find(baseName) ?? Fallbacks.Select(Find).FirstOrDefault(f => f != null) ?? Files.FirstOrDefault();
            if (file == null) return null;
            bool simulated = Path.GetFileNameWithoutExtension(file).IndexOf('-') < 0;
            return new FontResolverInfo(file, simulated && isBold, simulated && isItalic);
        }

        public byte[] GetFont(string faceName) => File.ReadAllBytes(faceName);
    }
}
