// Stand-in for HtmlToOpenXml.HtmlConverter: ParseHtml turns HTML into Word paragraphs and tables appended to the main
// document's body (and returns them): headings and paragraphs with their bold, italic and underlined runs, line
// breaks, list items and table cells; pictures and styles are left out.
using System.Collections.Generic;
using System.Net;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using HtmlAgilityPack;

namespace HtmlToOpenXml
{
    /// <summary>
    /// Unlike HtmlToOpenXml, list items come out as plain paragraphs with no bullet or number.
    /// Headings come out as bold runs in ordinary paragraphs rather than with heading styles. Links
    /// come out as plain text runs with no hyperlink. Every table gets single-line borders on all
    /// sides, whatever the HTML asks for.
    /// </summary>
    public class HtmlConverter
    {
        static readonly HashSet<string> Blocks = new HashSet<string> { "p", "div", "h1", "h2", "h3", "h4", "h5", "h6", "li", "tr", "blockquote", "pre", "center" };
        readonly MainDocumentPart mainPart;

        public HtmlConverter(MainDocumentPart mainPart) { this.mainPart = mainPart; }

        public IList<OpenXmlCompositeElement> ParseHtml(string html)
        {
            var doc = new HtmlDocument();
            doc.LoadHtml(html ?? "");
            var result = new List<OpenXmlCompositeElement>();
            Paragraph current = null;
            Walk(doc.DocumentNode, result, ref current, false, false, false);
            Body body = mainPart.Document.Body ?? mainPart.Document.AppendChild(new Body());
            foreach (OpenXmlCompositeElement e in result) body.AppendChild(e);
            return result;
        }

        static void Walk(HtmlNode node, List<OpenXmlCompositeElement> result, ref Paragraph current, bool bold, bool italic, bool underline)
        {
            foreach (HtmlNode child in node.ChildNodes)
            {
                string name = child.Name.ToLowerInvariant();
                if (child.NodeType == HtmlNodeType.Text)
                {
                    string text = Regex.Replace(WebUtility.HtmlDecode(child.InnerText), @"\s+", " ");
                    if (text.Trim().Length == 0 && current == null) continue;
                    if (current == null) result.Add(current = new Paragraph());
                    var props = new RunProperties();
                    if (bold) props.AppendChild(new Bold());
                    if (italic) props.AppendChild(new Italic());
                    if (underline) props.AppendChild(new Underline { Val = UnderlineValues.Single });
                    current.AppendChild(new Run(props, new Text(text) { Space = SpaceProcessingModeValues.Preserve }));
                }
                else if (name == "script" || name == "style" || name == "head" || name == "img") continue;
                else if (name == "br") { if (current != null) current.AppendChild(new Run(new Break())); }
                else if (name == "table")
                {
                    current = null;
                    var table = new Table(new TableProperties(new TableBorders(new TopBorder { Val = BorderValues.Single }, new BottomBorder { Val = BorderValues.Single },
                        new LeftBorder { Val = BorderValues.Single }, new RightBorder { Val = BorderValues.Single },
                        new InsideHorizontalBorder { Val = BorderValues.Single }, new InsideVerticalBorder { Val = BorderValues.Single })));
                    foreach (HtmlNode tr in child.SelectNodes("tr|thead/tr|tbody/tr|tfoot/tr") ?? new HtmlNodeCollection(child))
                    {
                        var row = new TableRow();
                        foreach (HtmlNode cell in tr.ChildNodes)
                        {
                            if (cell.Name != "td" && cell.Name != "th") continue;
                            var cellParts = new List<OpenXmlCompositeElement>();
                            Paragraph p = null;
                            Walk(cell, cellParts, ref p, bold || cell.Name == "th", italic, underline);
                            var tc = new TableCell();
                            foreach (OpenXmlCompositeElement e in cellParts) tc.AppendChild(e);
                            if (cellParts.Count == 0) tc.AppendChild(new Paragraph());
                            row.AppendChild(tc);
                        }
                        table.AppendChild(row);
                    }
                    result.Add(table);
                }
                else
                {
                    bool block = Blocks.Contains(name);
                    if (block) current = null;
                    Walk(child, result, ref current, bold || name == "b" || name == "strong" || name.Length == 2 && name[0] == 'h' && char.IsDigit(name[1]),
                        italic || name == "i" || name == "em", underline || name == "u");
                    if (block) current = null;
                }
            }
        }
    }
}
