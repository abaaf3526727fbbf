/*
 * Replaces image tokens in an .xlsx workbook with pictures, editing the package directly as a zip
 * archive. It maps each worksheet entry to its sheet name through workbook.xml and its
 * relationships, then checks every cell for a trimmed value that is exactly __IMG:n__. When n has
 * a usable image (a file path or inline "<svg" markup), it sizes the picture to fit the cell or
 * its merged region and queues it; in every case it blanks the token text. Changed sheet XML is
 * written back by deleting and recreating the entry. The queued pictures are added through
 * MiniExcel.AddPicture only after the zip and its FileShare.None stream are disposed, because that
 * call reopens the file by path.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Text;
using System.Xml;
using System.IO;
using System.Collections.Generic;
using System.IO.Compression;
using System.Text.RegularExpressions;
using System.Globalization;
using MiniExcelLibs;
using MiniExcelLibs.Picture;

namespace velleno
{
    /// <summary>
    /// 将单元格中的 __IMG:n__ 占位符替换为图片
    /// </summary>
    internal static partial class ExcelImageInserter
    {
        /// <summary>
        /// Anchored at both ends, so only a whole value like "__IMG:12__" matches, and group 1
        /// captures "12"; text around the token makes the cell be ignored.
        /// </summary>
        static readonly Regex _tokenRegex = new Regex(@"^__IMG:(\d+)__$", RegexOptions.Compiled);

        public static void InsertPicturesByToken(string xlsxPath, Dictionary<int, string> dictImages)
        {
            if (string.IsNullOrEmpty(xlsxPath)) throw new ArgumentNullException(nameof(xlsxPath));
            // With no images to place the file is never opened, so every token in the workbook
            // stays as it is.
            if (dictImages == null || dictImages.Count == 0) return;

            var pictureList = new List<MiniExcelPicture>();

            // The zip is created with leaveOpen, so the FileStream is closed by the outer using,
            // after the zip has flushed its updates into it.
            using (var fs = new FileStream(xlsxPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
            using (var zip = new ZipArchive(fs, ZipArchiveMode.Update, leaveOpen: true))
            {
                // Shared strings and sheet names are read once for the whole workbook and reused
                // for every sheet.
                var sharedStrings = LoadSharedStrings(zip);
                var workbookSheetMap = GetWorkbookSheetMap(zip);

                // The entry names are copied with ToList because the loop deletes and recreates
                // entries, which would otherwise change the collection being enumerated.
                foreach (var sheetEntryPath in zip.Entries.Where(e => e.FullName.StartsWith("xl/worksheets/", StringComparison.OrdinalIgnoreCase) && e.FullName.EndsWith(".xml", StringComparison.OrdinalIgnoreCase)).Select(e => e.FullName).ToList())
                {
                    var entry = zip.GetEntry(sheetEntryPath);
                    if (entry == null) continue;

                    // A sheet with no entry in the name map gets a null SheetName on its pictures.
                    if (!workbookSheetMap.TryGetValue(sheetEntryPath, out string sheetName)) sheetName = null;

                    LoadXml(entry, out XmlDocument xml, out XmlNamespaceManager ns);

                    var regionsToMerge = GetMergedCellRegions(xml, ns);
                    // The descendant axis picks up every cell under sheetData, and the list is
                    // materialized before any node is edited.
                    var cellNodes = xml.SelectNodes("/x:worksheet/x:sheetData//x:c", ns)?.Cast<XmlElement>().ToList() ?? new List<XmlElement>();
                    bool isDirty = false;

                    foreach (XmlElement c in cellNodes)
                    {
                        var cellValue = GetCellValue(c, ns, sharedStrings);
                        if (string.IsNullOrEmpty(cellValue)) continue;

                        var match = _tokenRegex.Match(cellValue.Trim());
                        // A digit run too large for int fails TryParse, and that cell is left
                        // untouched rather than cleared.
                        if (!match.Success || !int.TryParse(match.Groups[1].Value, out int imgId)) continue;
                        // A token whose id has no image is cleared, so the cell ends up blank
                        // instead of showing the placeholder.
                        if (!dictImages.TryGetValue(imgId, out var imgPath))
                        {
                            // 图片缺失：清除占位符
                            isDirty |= ClearTokenCell(c, ns);
                            continue;
                        }
                        // A value starting with "<svg" in any case is treated as the SVG markup
                        // itself rather than a path, and its UTF-8 text becomes the picture bytes.
                        bool isSvg = imgPath != null && imgPath.StartsWith("<svg", StringComparison.OrdinalIgnoreCase);
                        if (string.IsNullOrEmpty(imgPath) || (!isSvg && !File.Exists(imgPath)))
                        {
                            isDirty |= ClearTokenCell(c, ns);
                            continue;
                        }

                        string originCellRef = c.GetAttribute("r");
                        if (string.IsNullOrEmpty(originCellRef))
                        {
                            isDirty |= ClearTokenCell(c, ns);
                            continue;
                        }
                        // A cell inside a merged region is redirected to the region's first
                        // reference, so the picture is anchored at the region's origin, and the
                        // region lookup below uses those coordinates.
                        originCellRef = NormalizeCellRefToMergeOrigin(originCellRef, regionsToMerge);

                        // 获取单元格坐标
                        ParseCellRef(originCellRef, out int colIdx, out int rowIdx);

                        // 获取图片原始像素宽高
                        int targetWpx, targetHpx;
                        // SVG markup is not measured, so a fixed 580x240 nominal size is used for
                        // scaling.
                        if (isSvg) { targetWpx = 580; targetHpx = 240; }
                        else GetImageSize(imgPath, out targetWpx, out targetHpx);

                        // 计算实际 Excel 的像素宽度/高度（用于单元格等比缩放）
                        int actualPxW, actualPxH;
                        RegionMergeDescriptor activePasteRegion;

                        // 检查当前单元格是否位于合并区域
                        bool inMergedRegion = TryResolveStructureMergeRegion(regionsToMerge, colIdx, rowIdx, out activePasteRegion);
                        // 不在合并区域且行高不足时，将行高扩展到 48 像素
                        int rowHeightPx = GetRowHeightPx(xml, ns, rowIdx);
                        // The row grows only for a cell outside any merge whose row is shorter
                        // than both the image and 48 px, and only when a row element exists. For
                        // example, a default 15 pt row (20 px) holding an image 100 px tall
                        // becomes 48 px; rows are never shrunk, and taller images are scaled down
                        // to fit.
                        if (!inMergedRegion && rowHeightPx < targetHpx && rowHeightPx < 48 && SetRowHeightPx(xml, ns, rowIdx, 48))
                        {
                            isDirty = true;
                            rowHeightPx = 48;
                        }
                        if (inMergedRegion)
                        {
                            // 位于合并区域：按整个区域计算
                            actualPxW = CalcWidthPxFromRegion(xml, ns, activePasteRegion.StartColIndex, activePasteRegion.EndColIndex);
                            // The fit box spans every column and row of the merge. Rows in a
                            // merged region are never enlarged.
                            actualPxH = CalcHeightPxFromRegion(xml, ns, activePasteRegion.StartRowIndex, activePasteRegion.EndRowIndex);
                        }
                        else
                        {
                            // 普通单元格：按列宽与行高计算
                            actualPxW = GetColWidthPx(xml, ns, colIdx);
                            actualPxH = rowHeightPx;
                        }

                        // 留出 2 像素边距
                        actualPxW = Math.Max(1, actualPxW - 2);
                        // The 1 px floor keeps the scale positive when a column or row is 2 px or
                        // narrower.
                        actualPxH = Math.Max(1, actualPxH - 2);

                        // 计算缩放比例
                        double scaleW = (double)actualPxW / targetWpx;
                        double scaleH = (double)actualPxH / targetHpx;

                        // 保证插入的图片大小 等比整体缩放，绝不拉伸长宽比
                        double scale = Math.Min(scaleW, scaleH);

                        // 强制上限：比例永不超过 100% (杜绝任何放大，无论小图大图)
                        scale = Math.Min(1.0, scale);

                        // Continuing the example, 57.0 rounds to 57 and 28.5 rounds to 28, because
                        // Math.Round defaults to round-half-to-even; the 1 px floor keeps tiny
                        // results visible.
                        int finalWpx = Math.Max(1, (int)Math.Round(targetWpx * scale));
                        int finalHpx = Math.Max(1, (int)Math.Round(targetHpx * scale));

                        byte[] bytes = isSvg ? Encoding.UTF8.GetBytes(imgPath) : File.ReadAllBytes(imgPath);

                        pictureList.Add(new MiniExcelPicture
                        {
                            ImageBytes = bytes,
                            SheetName = sheetName,
                            CellAddress = originCellRef,
                            WidthPx = finalWpx,
                            HeightPx = finalHpx
                        });

                        // 清除单元格文本
                        isDirty |= ClearTokenCell(c, ns);
                    }

                    // The XML is saved to a freshly created entry with the same path, so the new
                    // content fully replaces the old bytes.
                    if (isDirty)
                    {
                        entry.Delete();
                        using (var s = zip.CreateEntry(sheetEntryPath, CompressionLevel.Optimal).Open())
                            xml.Save(s);
                    }
                }
            }

            // This runs outside both using blocks, after the archive is written and the file
            // handle is released.
            if (pictureList.Count > 0) MiniExcel.AddPicture(xlsxPath, pictureList.ToArray());
        }
        #region === Excel 动态尺寸及宽高计算引擎 ===

        /// <summary>
        /// 清除单元格中的占位符文本
        /// </summary>
        static bool ClearTokenCell(XmlElement c, XmlNamespaceManager ns)
        {
            // 1. 优先处理 x:v 节点
            var vNode = c.SelectSingleNode("x:v", ns) as XmlElement;
            // The type is switched to "str" so that the emptied <v> of a shared-string cell is no
            // longer read as a string index.
            if (vNode != null)
            {
                c.SetAttribute("t", "str");
                vNode.InnerText = string.Empty;
                return true;
            }
            // 2. 再处理内联字符串节点
            var tNode = c.SelectSingleNode("x:is/x:t", ns) as XmlElement;
            // Returns false when the cell has neither node, so the sheet is not marked dirty on
            // its account.
            if (tNode == null) return false;

            tNode.InnerText = string.Empty;
            return true;
        }


        /// <summary>
        /// 转换列宽为 像素
        /// </summary>
        static int WidthUnitsToPx(double wchars)
        {
            // Math.Floor reduces the constant to 18. For example, 8.43 gives floor((2158.08 + 18)
            // / 256 * 7) = floor(59.50) = 59 px.
            int px = (int)Math.Floor((wchars * 256 + Math.Floor(18.285714285714285)) / 256 * 7);
            return Math.Max(0, px);
        }

        /// <summary>
        /// 从 XML 中计算出某一列的像素宽度（sheetFormatPr 兜底）
        /// </summary>
        static int GetColWidthPx(XmlDocument xml, XmlNamespaceManager ns, int colIdx)
        {
            // 8.43 serves both as the result when nothing else is found and as the marker that no
            // <col> width was applied.
            double wCharWidth = 8.43;

            // 1. 优先：读取<col>元素
            var cols = xml.SelectNodes("/x:worksheet/x:cols/x:col", ns);
            if (cols != null)
            {
                foreach (XmlElement elm in cols)
                {
                    // Entries without numeric min/max or without a width are skipped; the first
                    // <col> whose inclusive range covers the column wins.
                    if (!int.TryParse(elm.GetAttribute("min"), out int cMin) || !int.TryParse(elm.GetAttribute("max"), out int cMax) || !elm.HasAttribute("width")) continue;
                    if (colIdx < cMin || colIdx > cMax) continue;
                    // double.TryParse here uses the invariant culture.
                    if (!double.TryParse(elm.GetAttribute("width"), NumberStyles.Float, CultureInfo.InvariantCulture, out double parsedW)) continue;
                    wCharWidth = parsedW;
                    break;
                }
            }

            // 2. 次选：列宽仍为默认值时，读取 <sheetFormatPr> 中的 defaultColWidth
            if (Math.Abs(wCharWidth - 8.43) < 0.0001)
            {
                var sheetFormat = xml.SelectSingleNode("/x:worksheet/x:sheetFormatPr", ns) as XmlElement;
                if (sheetFormat != null && sheetFormat.HasAttribute("defaultColWidth") && double.TryParse(sheetFormat.GetAttribute("defaultColWidth"), NumberStyles.Float, CultureInfo.InvariantCulture, out double sFmtW))
                {
                    wCharWidth = sFmtW;
                }
            }

            return WidthUnitsToPx(wCharWidth);
        }

        /// <summary>
        /// 从 XML 中计算出某一行的像素高度（sheetFormatPr 兜底）
        /// </summary>
        static int GetRowHeightPx(XmlDocument xml, XmlNamespaceManager ns, int rowRefIdx)
        {
            // 1. 首先尝试获取行节点的行高
            var rowNode = xml.SelectSingleNode($"/x:worksheet/x:sheetData/x:row[@r='{rowRefIdx}']", ns) as XmlElement;
            if (rowNode != null && rowNode.HasAttribute("ht") && double.TryParse(rowNode.GetAttribute("ht"), NumberStyles.Float, CultureInfo.InvariantCulture, out double rowH))
            {
                return (int)Math.Round(PtToPx(rowH));
            }

            // 2. 默认兜底：获取 <sheetFormatPr defaultRowHeight="xx" />
            var sheetFormat = xml.SelectSingleNode("/x:worksheet/x:sheetFormatPr", ns) as XmlElement;
            if (sheetFormat != null)
            {
                if (sheetFormat.HasAttribute("defaultRowHeight") && double.TryParse(sheetFormat.GetAttribute("defaultRowHeight"), NumberStyles.Float, CultureInfo.InvariantCulture, out double fmtH))
                {
                    return (int)Math.Round(PtToPx(fmtH));
                }
            }

            // 3. 最后兜底：Excel 默认高度 15pt -> 20px
            return (int)Math.Round(PtToPx(15));
        }

        /// <summary>
        /// 将指定行设置为给定像素高度
        /// </summary>
        static bool SetRowHeightPx(XmlDocument xml, XmlNamespaceManager ns, int rowRefIdx, int heightPx)
        {
            var rowNode = xml.SelectSingleNode($"/x:worksheet/x:sheetData/x:row[@r='{rowRefIdx}']", ns) as XmlElement;
            if (rowNode == null) return false;

            // For 48 px this writes "36", since PxToPt gives 36.0 and the "0.###" format drops
            // zero decimals and uses a period in any culture.
            rowNode.SetAttribute("ht", PxToPt(heightPx).ToString("0.###", CultureInfo.InvariantCulture));   // 单位为点
            // Without customHeight the written ht may not be treated as a fixed height.
            rowNode.SetAttribute("customHeight", "1");   // 告诉 Excel 这是自定义高度行
            return true;
        }

        /// <summary>
        /// 查找包含指定单元格的合并区域
        /// </summary>
        static bool TryResolveStructureMergeRegion(List<RegionMergeDescriptor> regions, int colIdx, int rowIdx, out RegionMergeDescriptor region)
        {
            region = null;
            // The first region containing the cell is returned, matching the choice made in
            // NormalizeCellRefToMergeOrigin.
            foreach (var r in regions)
            {
                if (colIdx >= r.StartColIndex && colIdx <= r.EndColIndex &&
                    rowIdx >= r.StartRowIndex && rowIdx <= r.EndRowIndex)
                {
                    region = r;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 计算合并区域的像素宽度
        /// </summary>
        static int CalcWidthPxFromRegion(XmlDocument xml, XmlNamespaceManager ns, int startCol, int endCol)
        {
            int width = 0;
            // The sum is of per-column pixel widths; for example, three default 59 px columns give
            // 177 px.
            for (int c = startCol; c <= endCol; c++) width += GetColWidthPx(xml, ns, c);
            return width;
        }

        /// <summary>
        /// 计算合并区域的像素高度
        /// </summary>
        static int CalcHeightPxFromRegion(XmlDocument xml, XmlNamespaceManager ns, int startRow, int endRow)
        {
            int height = 0;
            for (int r = startRow; r <= endRow; r++) height += GetRowHeightPx(xml, ns, r);
            return height;
        }

        /// <summary>
        /// 点转换为像素
        /// </summary>
        static double PtToPx(double pt)
        {
            // Assumes 96 pixels per inch and 72 points per inch.
            return pt * 96 / 72;
        }

        /// <summary>
        /// 像素转换为点
        /// </summary>
        static double PxToPt(double px)
        {
            return px * 72 / 96;
        }

        /// <summary>
        /// 读取图片的像素宽高
        /// </summary>
        static void GetImageSize(string imgPath, out int width, out int height)
        {
            // The image is fully loaded only to read its dimensions, and is disposed immediately
            // afterward; a file that System.Drawing cannot decode throws out of the whole
            // insertion.
            using (Image img = Image.FromFile(imgPath))
            {
                width = img.Width;
                height = img.Height;
            }
        }

        #endregion

        // =========================================================================
        // 原有的 compose 函数集
        // =========================================================================

        static void LoadXml(ZipArchiveEntry entry, out XmlDocument xml, out XmlNamespaceManager ns)
        {
            using (var stream = entry.Open())
            {
                // PreserveWhitespace keeps whitespace text nodes when a sheet is saved back.
                xml = new XmlDocument { PreserveWhitespace = true };
                xml.Load(stream);
                ns = new XmlNamespaceManager(xml.NameTable);
                // Every XPath in this class uses the "x" prefix for the SpreadsheetML main
                // namespace.
                ns.AddNamespace("x", "http://schemas.openxmlformats.org/spreadsheetml/2006/main");
            }
        }

        static Dictionary<int, string> LoadSharedStrings(ZipArchive zip)
        {
            var map = new Dictionary<int, string>();
            var e = zip.Entries.FirstOrDefault(x => x.FullName == "xl/sharedStrings.xml");
            if (e == null) return map;

            LoadXml(e, out XmlDocument xml, out XmlNamespaceManager ns);
            var sis = xml.SelectNodes("/x:sst/x:si", ns);
            if (sis == null) return map;

            // The key is the position of each <si>, which is the index that "s"-type cells store
            // in <v>.
            int i = 0;
            foreach (XmlElement si in sis)
            {
                // All descendant <t> elements are joined, so rich-text runs are combined into one
                // string, along with any phonetic runs inside the same <si>.
                var ts = si.SelectNodes(".//x:t", ns);
                var sb = new StringBuilder();
                if (ts != null)
                {
                    foreach (XmlElement t in ts)
                        sb.Append(t.InnerText);
                }
                map[i++] = sb.ToString();
            }
            return map;
        }

        static Dictionary<string, string> GetWorkbookSheetMap(ZipArchive zip)
        {
            var map = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            var wb = zip.Entries.FirstOrDefault(e => e.FullName == "xl/workbook.xml");
            var rels = zip.Entries.FirstOrDefault(e => e.FullName == "xl/_rels/workbook.xml.rels");
            if (wb == null || rels == null) return map;

            LoadXml(wb, out XmlDocument wbXml, out var wbNs);
            LoadXml(rels, out XmlDocument relsXml, out var relNs);
            relNs.AddNamespace("r", "http://schemas.openxmlformats.org/package/2006/relationships");

            var relTargets = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            var relNodes = relsXml.SelectNodes("/x:Relationships/x:Relationship", relNs);
            if (relNodes != null)
            {
                foreach (XmlElement rel in relNodes)
                {
                    string id = rel.GetAttribute("Id");
                    string target = rel.GetAttribute("Target");
                    if (!string.IsNullOrEmpty(id) && !string.IsNullOrEmpty(target))
                        relTargets[id] = "xl/" + target;
                }
            }

            var sheetNodes = wbXml.SelectNodes("/x:workbook/x:sheets/x:sheet", wbNs);
            if (sheetNodes != null)
            {
                foreach (XmlElement sheet in sheetNodes)
                {
                    string name = sheet.GetAttribute("name");
                    // The attribute is fetched by its qualified name "r:id" as written in
                    // workbook.xml.
                    string rid = sheet.GetAttribute("r:id");
                    if (relTargets.TryGetValue(rid, out string sheetPath))
                        map[sheetPath] = name;
                }
            }
            return map;
        }

        static List<RegionMergeDescriptor> GetMergedCellRegions(XmlDocument xml, XmlNamespaceManager ns)
        {
            var list = new List<RegionMergeDescriptor>();
            var nodes = xml.SelectNodes("/x:worksheet/x:mergeCells/x:mergeCell", ns);
            if (nodes == null) return list;

            foreach (XmlElement node in nodes)
            {
                string refStr = node.GetAttribute("ref");
                if (string.IsNullOrEmpty(refStr)) continue;

                // For example, "B2:D4" yields a start of column 2, row 2, an end of column 4, row
                // 4, and origin "B2"; a ref without a colon becomes a one-cell region.
                string[] parts = refStr.Split(':');
                ParseCellRef(parts[0], out int startCol, out int startRow);
                int endCol, endRow;
                if (parts.Length > 1) ParseCellRef(parts[1], out endCol, out endRow);
                else { endCol = startCol; endRow = startRow; }

                // 保存原始ref（如 "A1"）
                list.Add(new RegionMergeDescriptor(startCol, startRow, endCol, endRow, parts[0]));
            }
            return list;
        }

        static string NormalizeCellRefToMergeOrigin(string cellRef, List<RegionMergeDescriptor> regions)
        {
            ParseCellRef(cellRef, out int col, out int row);
            // Returns the first matching region's stored origin text, or the input unchanged when
            // the cell lies in no merge.
            foreach (var r in regions)
            {
                if (col >= r.StartColIndex && col <= r.EndColIndex &&
                    row >= r.StartRowIndex && row <= r.EndRowIndex)
                    return r.GenericSegmentCoord; // 返回顶端那个（如 A1）
            }
            return cellRef;
        }

        static void ParseCellRef(string cellRef, out int colIdx, out int rowIdx)
        {
            // Leading letters form the column and the following digits form the row; lowercase
            // letters are upper-cased first.
            string colStr = new string(cellRef.TakeWhile(char.IsLetter).Select(char.ToUpperInvariant).ToArray());
            string rowStr = new string(cellRef.SkipWhile(char.IsLetter).TakeWhile(char.IsDigit).ToArray());

            colIdx = 0;
            // This is bijective base 26: "AB" gives 1 * 26 + 2 = 28, and "Z" gives 26.
            foreach (char c in colStr)
                colIdx = colIdx * 26 + (c - 'A' + 1);

            // A reference with no row digits yields row 1.
            rowIdx = int.TryParse(rowStr, out int r) ? r : 1;
        }

        static string GetCellValue(XmlElement cell, XmlNamespaceManager ns, Dictionary<int, string> sst)
        {
            string type = cell.GetAttribute("t");
            // For a shared-string cell, an index that is missing or not in the table returns null,
            // and the caller skips the cell.
            if (type == "s")
            {
                var v = cell.SelectSingleNode("x:v", ns) as XmlElement;
                if (v != null && int.TryParse(v.InnerText, out int idx) && sst != null && sst.TryGetValue(idx, out string val))
                    return val;
                return null;
            }
            // Inline strings are read from is/t first, falling back to <v> for "str" formula
            // results.
            if (type == "inlineStr" || type == "str")
            {
                var isNode = cell.SelectSingleNode("x:is/x:t", ns) as XmlElement;
                if (isNode != null) return isNode.InnerText;
                return (cell.SelectSingleNode("x:v", ns) as XmlElement)?.InnerText;
            }
            // Any other type, such as a number, returns the raw <v> text.
            return (cell.SelectSingleNode("x:v", ns) as XmlElement)?.InnerText;
        }

        /// <summary>
        /// 合并区域描述
        /// </summary>
        private sealed partial class RegionMergeDescriptor
        {
            /// <summary>
            /// Indices are 1-based and inclusive at both ends, as produced by ParseCellRef.
            /// </summary>
            public int StartColIndex;
            public int StartRowIndex;
            public int EndColIndex;
            public int EndRowIndex;
            /// <summary>
            /// Holds the merge's start reference as written in mergeCell, for example "B2", and is
            /// used as the picture anchor.
            /// </summary>
            public string GenericSegmentCoord;

            public RegionMergeDescriptor(int startCol, int startRow, int endCol, int endRow, string origin)
            {
                StartColIndex = startCol;
                StartRowIndex = startRow;
                EndColIndex = endCol;
                EndRowIndex = endRow;
                GenericSegmentCoord = origin;
            }
        }
    }
}
