// Stand-in for ExpertPdf.HtmlToPdf: PdfConverter and ImgConverter turn an HTML string into PDF or image bytes. The
// options the site sets are kept; the page size, orientation and margins reach the rendering, which is
// HtmlRenderer.PdfSharp's for PDF (no browser engine: scripts do not run, and the page width is the PDF page's);
// an image shows the HTML's text.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text.RegularExpressions;
using PdfSharp;
using TheArtOfDev.HtmlRenderer.PdfSharp;

namespace ExpertPdf.HtmlToPdf
{
    /// <summary>
    /// GetPdfBytesFromHtmlString passes on only PdfDocumentOptions' page size, orientation and four
    /// margins. PageWidth, PdfStandardSubset, the header, footer and bookmark options, compression,
    /// page-break avoidance, background and delay settings are kept but not used by this converter.
    /// So no footer text, page number or header line is drawn, whereas ExpertPdf draws the header
    /// and footer these options ask for.
    /// </summary>
    public enum PdfStandardSubset { Full, Pdf_A }
    public enum PDFPageOrientation { Portrait, Landscape }
    public enum PdfPageSize { A4, A3, A5, Letter }
    public enum PdfCompressionLevel { NoCompression, Normal, Best }

    public class PdfFooterOptions
    {
        public string FooterText { get; set; }
        public bool DrawFooterLine { get; set; }
        public string PageNumberText { get; set; }
        public bool ShowPageNumber { get; set; }
    }

    public class PdfHeaderOptions
    {
        public bool DrawHeaderLine { get; set; }
    }

    public class PdfBookmarkOptions
    {
        public string[] TagNames { get; set; }
    }

    public class PdfDocumentOptions
    {
        public PDFPageOrientation PdfPageOrientation { get; set; }
        public PdfPageSize PdfPageSize { get; set; }
        public int TopMargin { get; set; }
        public int BottomMargin { get; set; }
        public int LeftMargin { get; set; }
        public int RightMargin { get; set; }
        public bool ShowHeader { get; set; }
        public bool ShowFooter { get; set; }
        public bool LiveUrlsEnabled { get; set; }
        public bool AutoSizePdfPage { get; set; }
        public bool EmbedFonts { get; set; }
        public bool GenerateSelectablePdf { get; set; }
        public PdfCompressionLevel PdfCompressionLevel { get; set; }
        public bool JpegCompressionEnabled { get; set; }
        public int JpegCompressionLevel { get; set; }
    }

    public class PdfConverter
    {
        public int PageWidth { get; set; }
        public PdfStandardSubset PdfStandardSubset { get; set; }
        public PdfFooterOptions PdfFooterOptions { get; } = new PdfFooterOptions();
        public PdfHeaderOptions PdfHeaderOptions { get; } = new PdfHeaderOptions();
        public PdfBookmarkOptions PdfBookmarkOptions { get; } = new PdfBookmarkOptions();
        public PdfDocumentOptions PdfDocumentOptions { get; } = new PdfDocumentOptions();
        public bool OptimizePdfPageBreaks { get; set; }
        public bool TransparencyEnabled { get; set; }
        public bool ScriptsEnabled { get; set; }
        public bool ScriptsEnabledInImage { get; set; }
        public bool AvoidImageBreak { get; set; }
        public bool AvoidTextBreak { get; set; }
        public bool DrawBackColors { get; set; }
        public bool DrawBackground { get; set; }
        public int ConversionDelay { get; set; }
        public int NavigationTimeout { get; set; }

        public byte[] GetPdfBytesFromHtmlString(string html)
        {
            FontResolver.Install();
            var config = new PdfGenerateConfig();
            PdfDocumentOptions o = PdfDocumentOptions;
            config.PageSize = (PageSize)Enum.Parse(typeof(PageSize), o.PdfPageSize.ToString());
            config.PageOrientation = o.PdfPageOrientation == PDFPageOrientation.Landscape ? PageOrientation.Landscape : PageOrientation.Portrait;
            config.MarginTop = o.TopMargin;
            config.MarginBottom = o.BottomMargin;
            config.MarginLeft = o.LeftMargin;
            config.MarginRight = o.RightMargin;
            using (var pdf = PdfGenerator.GeneratePdf(html ?? "", config))
            using (var ms = new MemoryStream())
            {
                pdf.Save(ms, false);
                return ms.ToArray();
            }
        }
    }

    public class ImgConverter
    {
        public int PageWidth { get; set; }
        public int ConversionDelay { get; set; }
        public int NavigationTimeout { get; set; }

        /// <summary>
        /// The HTML's text, line by line as its block elements break it, drawn black on a white image PageWidth pixels
        /// wide (800 when 0) and as high as the text: no served package renders HTML to an image here.
        /// </summary>
        public byte[] GetImageBytesFromHtmlString(string html, ImageFormat format)
        {
            int width = PageWidth > 0 ? PageWidth : 800;
            string text = Regex.Replace(html ?? "", @"<(script|style)[^>]*>.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"<(br|/p|/div|/tr|/h\d|/li)\b[^>]*>", "\n", RegexOptions.IgnoreCase);
            text = System.Net.WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]+>", ""));
            using (var font = new Font(FontFamily.GenericSansSerif, 10.5f))
            using (var format2 = new StringFormat())
            {
                SizeF size;
                using (var measure = new Bitmap(1, 1))
                using (Graphics g = Graphics.FromImage(measure))
                    size = g.MeasureString(text, font, width - 20, format2);
                int height = Math.Max(20, (int)Math.Ceiling(size.Height) + 20);
                using (var image = new Bitmap(width, height))
                {
                    using (Graphics g = Graphics.FromImage(image))
                    {
                        g.Clear(Color.White);
                        g.DrawString(text, font, Brushes.Black, new RectangleF(10, 10, width - 20, height - 20), format2);
                    }
                    using (var ms = new MemoryStream())
                    {
                        image.Save(ms, format);
                        return ms.ToArray();
                    }
                }
            }
        }
    }
}
