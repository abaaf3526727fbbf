// Stand-in for MiniSoftware.MiniWord: reads the texts of a .docx template and fills a copy of it from a dictionary,
// with DocumentFormat.OpenXml. The tags are those the platform writes in its Word templates:
//   {# Field #}            the value under "Field";
//   {# D. Query.Field #}   (the "D." is optional) "Field" of each item of the list under "Query": a table row holding
//                          such a tag is repeated once per item; elsewhere the items' values are joined with "、";
//   {@ Name @}             the value under "Name".
// A value may be text (line breaks kept), a MiniWordPicture or a MiniWordHyperLink. A tag whose key is not in the
// dictionary stays as it is. Tags may run across several runs of a paragraph (as Word often splits them).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using A = DocumentFormat.OpenXml.Drawing;
using DW = DocumentFormat.OpenXml.Drawing.Wordprocessing;
using PIC = DocumentFormat.OpenXml.Drawing.Pictures;

namespace MiniSoftware
{
    public static class MiniWord
    {
        /// <summary>
        /// The real MiniWord reads {{Key}} tags. This one replaces only the {# #} and {@ @} forms
        /// matched here, so a {{Key}} tag stays in the output as written.
        /// </summary>
        private static readonly Regex TagRegex = new Regex(
            @"\{# *(D\. *)?((?<query>[A-Za-z][A-Za-z\d]*(\.[A-Za-z][A-Za-z\d]*)*)\. *)?(?<field>[A-Za-z][A-Za-z\d_]*) *#\}" +
            @"|\{@ *(?<var>[A-Za-z][A-Za-z\d]*) *@\}");

        // A picture wider than this (in pixels at 96 dpi, about 16 cm) is narrowed to it.
        private const long MaxPictureWidth = 600;
        private const long EmuPerPixel = 9525;

        /// <summary>The text of every paragraph of the document, its headers and footers, one paragraph a line.</summary>
        public static string ReadTemplateTexts(string path)
        {
            using (WordprocessingDocument doc = WordprocessingDocument.Open(path, false))
            {
                var text = new StringBuilder();
                foreach (OpenXmlPartRootElement root in Roots(doc))
                    foreach (Paragraph p in root.Descendants<Paragraph>())
                        text.Append(ParagraphText(p)).Append('\n');
                return text.ToString();
            }
        }

        /// <summary>Writes to path a copy of the template with its tags replaced by the values.</summary>
        public static void SaveAsByTemplate(string path, string templatePath, IDictionary<string, object> value)
        {
            byte[] template = File.ReadAllBytes(templatePath);
            using (var stream = new MemoryStream())
            {
                stream.Write(template, 0, template.Length);
                using (WordprocessingDocument doc = WordprocessingDocument.Open(stream, true))
                {
                    var filler = new Filler(value);
                    foreach (OpenXmlPartRootElement root in Roots(doc))
                    {
                        filler.Fill(root);
                        root.Save();
                    }
                }
                File.WriteAllBytes(path, stream.ToArray());
            }
        }

        private static IEnumerable<OpenXmlPartRootElement> Roots(WordprocessingDocument doc)
        {
            MainDocumentPart main = doc.MainDocumentPart;
            if (main == null) throw new InvalidDataException("The file is not a Word document.");
            yield return main.Document;
            foreach (HeaderPart h in main.HeaderParts) yield return h.Header;
            foreach (FooterPart f in main.FooterParts) yield return f.Footer;
        }

        /// <summary>The text elements of a paragraph, leaving out those of paragraphs nested in it (text boxes).</summary>
        private static List<Text> OwnTexts(Paragraph p)
            => p.Descendants<Text>().Where(t => t.Ancestors<Paragraph>().First() == p).ToList();

        private static string ParagraphText(Paragraph p) => string.Concat(OwnTexts(p).Select(t => t.Text));

        private sealed class Filler
        {
            private static readonly object NoValue = new object();
            private readonly IDictionary<string, object> values;
            private readonly HashSet<Paragraph> done = new HashSet<Paragraph>();
            private OpenXmlPart part;
            private uint drawingId = 10000;

            public Filler(IDictionary<string, object> values)
            {
                this.values = values ?? new Dictionary<string, object>();
            }

            public void Fill(OpenXmlPartRootElement root)
            {
                part = root.OpenXmlPart;
                foreach (TableRow row in root.Descendants<TableRow>().ToList())
                    RepeatRow(row);
                foreach (Paragraph p in root.Descendants<Paragraph>().ToList())
                    if (!done.Contains(p)) FillParagraph(p, null, null);
            }

            /// <summary>A row that names a list's items is written once per item, the items' values in its tags.</summary>
            private void RepeatRow(TableRow row)
            {
                if (row.Parent == null) return;
                string listKey = null;
                IList<IDictionary<string, object>> items = null;
                foreach (Paragraph p in row.Descendants<Paragraph>())
                    foreach (Match m in TagRegex.Matches(ParagraphText(p)))
                    {
                        Group query = m.Groups["query"];
                        if (!query.Success) continue;
                        items = Items(query.Value);
                        if (items != null) { listKey = query.Value; break; }
                    }
                if (items == null) return;
                foreach (IDictionary<string, object> item in items)
                {
                    var copy = (TableRow)row.CloneNode(true);
                    row.InsertBeforeSelf(copy);
                    foreach (Paragraph p in copy.Descendants<Paragraph>().ToList())
                    {
                        FillParagraph(p, listKey, item);
                        done.Add(p);
                    }
                }
                row.Remove();
            }

            private IList<IDictionary<string, object>> Items(string key)
            {
                if (!values.TryGetValue(key, out object list) || list is string || !(list is IEnumerable enumerable)) return null;
                return enumerable.OfType<IDictionary<string, object>>().ToList();
            }

            private object Resolve(Match m, string listKey, IDictionary<string, object> item)
            {
                Group var = m.Groups["var"];
                if (var.Success) return values.TryGetValue(var.Value, out object v) ? v : NoValue;
                string field = m.Groups["field"].Value;
                Group query = m.Groups["query"];
                if (!query.Success) return values.TryGetValue(field, out object v) ? v : NoValue;
                if (query.Value == listKey) return item.TryGetValue(field, out object v) ? v : null;
                IList<IDictionary<string, object>> items = Items(query.Value);
                if (items == null) return NoValue;
                return string.Join("、", items.Select(i => i.TryGetValue(field, out object v) ? AsText(v) : "").Where(s => s != ""));
            }

            private void FillParagraph(Paragraph p, string listKey, IDictionary<string, object> item)
            {
                List<Text> texts = OwnTexts(p);
                if (texts.Count == 0) return;
                var starts = new int[texts.Count + 1];
                for (int i = 0; i < texts.Count; i++) starts[i + 1] = starts[i] + texts[i].Text.Length;
                string full = string.Concat(texts.Select(t => t.Text));
                // From the last tag to the first, so that the positions of those before stay where they were.
                foreach (Match m in TagRegex.Matches(full).Cast<Match>().Reverse())
                {
                    object value = Resolve(m, listKey, item);
                    if (value == NoValue) continue;
                    int first = -1, offset = 0;
                    for (int i = 0; i < texts.Count; i++)
                    {
                        int from = Math.Max(m.Index, starts[i]), to = Math.Min(m.Index + m.Length, starts[i + 1]);
                        if (from >= to) continue;
                        if (first < 0) { first = i; offset = from - starts[i]; }
                        texts[i].Text = texts[i].Text.Remove(from - starts[i], to - from);
                        texts[i].Space = SpaceProcessingModeValues.Preserve;
                    }
                    if (first >= 0) InsertAt(texts[first], offset, value);
                }
            }

            /// <summary>Splits the run of the text element at offset and puts the value's runs between the halves.</summary>
            private void InsertAt(Text text, int offset, object value)
            {
                if (!(text.Parent is Run run)) return;
                var tail = (Run)run.CloneNode(true);
                int index = run.ChildElements.ToList().IndexOf(text);
                List<OpenXmlElement> tailChildren = tail.ChildElements.ToList();
                for (int i = 0; i < tailChildren.Count; i++)
                    if (i < index && !(tailChildren[i] is RunProperties)) tailChildren[i].Remove();
                foreach (OpenXmlElement later in run.ChildElements.ToList().Skip(index + 1)) later.Remove();
                var tailText = (Text)tailChildren[index];
                tailText.Text = text.Text.Substring(offset);
                text.Text = text.Text.Substring(0, offset);

                OpenXmlElement at = run;
                foreach (OpenXmlElement element in Content(value, run.RunProperties))
                {
                    at.InsertAfterSelf(element);
                    at = element;
                }
                if (tail.ChildElements.Any(c => !(c is RunProperties) && !(c is Text t && t.Text.Length == 0)))
                    at.InsertAfterSelf(tail);
            }

            private IEnumerable<OpenXmlElement> Content(object value, RunProperties properties)
            {
                Run NewRun() => properties == null ? new Run() : new Run((RunProperties)properties.CloneNode(true));

                if (value is MiniWordPicture picture)
                {
                    Run r = NewRun();
                    r.Append(Picture(picture));
                    yield return r;
                    yield break;
                }
                if (value is MiniWordHyperLink link && Uri.TryCreate(link.Url, UriKind.Absolute, out Uri uri))
                {
                    string id = part.AddHyperlinkRelationship(uri, true).Id;
                    Run r = NewRun();
                    RunProperties rp = r.RunProperties ?? r.PrependChild(new RunProperties());
                    rp.Color = new Color { Val = "0563C1" };
                    rp.Underline = new Underline { Val = UnderlineValues.Single };
                    r.Append(new Text(link.Text ?? link.Url) { Space = SpaceProcessingModeValues.Preserve });
                    yield return new Hyperlink(r) { Id = id, History = OnOffValue.FromBoolean(true) };
                    yield break;
                }
                Run run = NewRun();
                string[] lines = AsText(value).Replace("\r\n", "\n").Split('\n');
                for (int i = 0; i < lines.Length; i++)
                {
                    if (i > 0) run.Append(new Break());
                    run.Append(new Text(lines[i]) { Space = SpaceProcessingModeValues.Preserve });
                }
                yield return run;
            }

            private Drawing Picture(MiniWordPicture picture)
            {
                byte[] bytes = File.ReadAllBytes(picture.Path);
                long width = picture.Width, height = picture.Height;
                if (width <= 0 || height <= 0)
                {
                    using (var image = System.Drawing.Image.FromStream(new MemoryStream(bytes)))
                    {
                        width = image.Width;
                        height = image.Height;
                    }
                    if (width > MaxPictureWidth)
                    {
                        height = height * MaxPictureWidth / width;
                        width = MaxPictureWidth;
                    }
                }

                PartTypeInfo type;
                switch (Path.GetExtension(picture.Path).ToLowerInvariant())
                {
                    case ".png": type = ImagePartType.Png; break;
                    case ".gif": type = ImagePartType.Gif; break;
                    case ".bmp": type = ImagePartType.Bmp; break;
                    default: type = ImagePartType.Jpeg; break;
                }
                ImagePart imagePart;
                switch (part)
                {
                    case MainDocumentPart main: imagePart = main.AddImagePart(type); break;
                    case HeaderPart header: imagePart = header.AddImagePart(type); break;
                    case FooterPart footer: imagePart = footer.AddImagePart(type); break;
                    default: throw new InvalidOperationException("A picture cannot be put in this part of the document.");
                }
                using (var stream = new MemoryStream(bytes)) imagePart.FeedData(stream);
                string relationshipId = part.GetIdOfPart(imagePart);

                uint id = ++drawingId;
                string name = "Picture " + id;
                long cx = width * EmuPerPixel, cy = height * EmuPerPixel;
                return new Drawing(
                    new DW.Inline(
                        new DW.Extent { Cx = cx, Cy = cy },
                        new DW.EffectExtent { LeftEdge = 0L, TopEdge = 0L, RightEdge = 0L, BottomEdge = 0L },
                        new DW.DocProperties { Id = id, Name = name },
                        new DW.NonVisualGraphicFrameDrawingProperties(new A.GraphicFrameLocks { NoChangeAspect = true }),
                        new A.Graphic(
                            new A.GraphicData(
                                new PIC.Picture(
                                    new PIC.NonVisualPictureProperties(
                                        new PIC.NonVisualDrawingProperties { Id = 0U, Name = name },
                                        new PIC.NonVisualPictureDrawingProperties()),
                                    new PIC.BlipFill(
                                        new A.Blip { Embed = relationshipId },
                                        new A.Stretch(new A.FillRectangle())),
                                    new PIC.ShapeProperties(
                                        new A.Transform2D(new A.Offset { X = 0L, Y = 0L }, new A.Extents { Cx = cx, Cy = cy }),
                                        new A.PresetGeometry(new A.AdjustValueList()) { Preset = A.ShapeTypeValues.Rectangle })))
                            { Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture" }))
                    { DistanceFromTop = 0U, DistanceFromBottom = 0U, DistanceFromLeft = 0U, DistanceFromRight = 0U });
            }
        }

        private static string AsText(object value)
        {
            switch (value)
            {
                case null: return "";
                case DBNull _: return "";
                case DateTime time: return time.TimeOfDay == TimeSpan.Zero ? time.ToString("yyyy-MM-dd") : time.ToString("yyyy-MM-dd HH:mm:ss");
                case MiniWordHyperLink link: return link.Text ?? link.Url ?? "";
                case MiniWordPicture _: return "";
                default: return Convert.ToString(value, CultureInfo.CurrentCulture);
            }
        }
    }
}
