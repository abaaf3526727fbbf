/*
 * Moves template records between the application and Excel files. On the export side,
 * getRelatedSubList turns query results into numbered row dictionaries keyed by field name.
 * CreateZipPackage then bundles a finished workbook with uploaded files and pictures into a zip
 * and deletes the workbook. MakeExcelTemplet hands template generation to ExportExcel. On the
 * import side, MapRecords reads .xlsx through MiniExcel, the old binary format through the Jet OLE
 * DB provider, and anything else as an XML spreadsheet. It matches header names to template fields
 * with IsColumnOf and builds new ObjItem records with id 0 and no photo fields.
 */
using MiniExcelLibs;
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Xml;
using System.Linq;
using System.IO;
using velleno.Model;
using ICSharpCode.SharpZipLib.Checksum;
using ICSharpCode.SharpZipLib.Zip;


namespace velleno
{
    /// <summary>
    /// Excel操作的帮助类
    /// </summary>
    public static partial class ExcelHelper
    {
        /// <summary>
        /// 将项目里指定的元素属性集合导出到一个新的Excel列表文件中
        /// </summary>
        /// <param name="rq">人员相关的查询</param>
        /// <param name="colSelected">列集合。键—字段名，值—对应表格的列名</param>
        /// <param name="oi">某个项目/文件夹等下的元素集合</param>
        /// <param name="tpl">模板</param>
        /// <param name="debugMode">调试模式</param>
        private static List<Dictionary<string, object>> getRelatedSubList(RelatedQuery rq, Dictionary<string, string> colSelected, ObjItem oi, Templet tpl,bool debugMode)
        {
            // Each selected key is looked up as a field of the template; unknown names and photo
            // fields are left out of the query, but colSelected is still checked below for the
            // system columns, which come from record properties rather than fields.
            List<Field> fields = new List<Field>();
            Field field;
            foreach (string fieldName in colSelected.Keys)
            {
                field = Fields.getField(tpl.ID,fieldName);
                if (field != null && field.DataType != DataType.Photo)
                    fields.Add(field);
            }

            var records = Data.Query(rq, oi, fields, null, false);
            var list = new List<Dictionary<string, object>>();

            // When Util.Have reports no records, the empty list created above is returned, so the
            // result is never null.
            if (Util.Have(records))
            {
                Dictionary<string, object> rowData;
                foreach (var rec in records)
                {
                    // "No" is a 1-based running number read from list.Count before the row is
                    // added, so rows are numbered 1, 2, 3… in query order.
                    rowData = new Dictionary<string, object>()
                    {
                        { "No", list.Count+1 },
                    };

                    foreach (var field_value in rec.Data)
                    {
                        // Values are formatted by getFormattedNewValue and stored under FieldName;
                        // Dictionary.Add throws on a duplicate key, so keys must stay unique
                        // within a row, including "No" and the system column names added below.
                        rowData.Add(field_value.Key.FieldName, getFormattedNewValue(field_value.Key,field_value.Value,debugMode));
                    }

                    // System columns are added only when the caller selected them under exactly
                    // these key names.
                    if (colSelected.ContainsKey("ID"))
                        rowData.Add("ID", rec.ID);

                    if (colSelected.ContainsKey("Builder"))
                        rowData.Add("Builder", rec.Builder);

                    if (colSelected.ContainsKey("LastMender"))
                        rowData.Add("LastMender", rec.LastMender);

                    if (colSelected.ContainsKey("LastModified"))
                    {
                        // Debug mode keeps the raw DateTime; otherwise the value becomes text
                        // through Time.getTimeText with the DateTime format.
                        if (debugMode)
                            rowData.Add("LastModified", rec.LastModified);
                        else
                            rowData.Add("LastModified", Time.getTimeText(rec.LastModified, DateTimeType.DateTime));
                    }

                    if (colSelected.ContainsKey("SecLevel"))
                        rowData.Add("SecLevel", rec.SecLevel);

                    list.Add(rowData);
                }
            }

            return list;
        }

        /// <summary>
        /// 删除旧文件，根据文件列表中的文件名集合压缩一个zip文件，并返回压缩包文件的信息
        /// </summary>
        /// <param name="xlsPath">Excel表格文件的完整路径</param>
        /// <param name="files">文件集合。键-表格中的文件名称，值-上传的文件名</param>
        /// <param name="picts">图片集合。键-表格中的文件名称，值-上传的文件名</param>
        /// <returns></returns>
        private static FileInfo CreateZipPackage(string xlsPath, Dictionary<string, string> files, Dictionary<string, string> picts)
        {
            // 压缩
            String zipPath = Path.ChangeExtension(xlsPath, "zip");
            // Example: "C:\out\list.xlsx" becomes "C:\out\list.zip"; if that already exists, "_"
            // plus a 5-character Util.RanCode value is inserted before the last dot, so an
            // existing zip is not overwritten.
            if (File.Exists(zipPath))
                zipPath = zipPath.Insert(zipPath.LastIndexOf('.'), "_" + Util.RanCode(5));

            try
            {
                String filePath;

                // Source paths are built by plain concatenation as AppPath + "UploadFiles\" or
                // "UploadPicts\" + database type name + stored name, so AppPath has to end with a
                // backslash for them to resolve.
                string appPath = Sys.AppPath;
                string DatabaseType = Sys.DatabaseType.ToString();

                // ZipOutputStream takes over the FileStream from File.Create, so leaving the using
                // block also closes the zip file on disk.
                using (ZipOutputStream zipStream = new ZipOutputStream(File.Create(zipPath)))
                {
                    // Entry names ending in "/" are directory entries; this one and "Files/" below
                    // form the two folders of the package.
                    ZipEntry entry = new ZipEntry("Excel/");
                    entry.DateTime = DateTime.Now;
                    zipStream.PutNextEntry(entry);
                    zipStream.Flush();

                    // Level 1 favours speed over size for the entries written after this call.
                    zipStream.SetLevel(1);  // 压缩级别，1为最低级别
                    FileStream readStream = null;
                    Crc32 crc = new Crc32();
                    // The whole workbook is read into memory so its size and CRC can be set on the
                    // entry before PutNextEntry; the read stream is closed before the data is
                    // written.
                    readStream = File.OpenRead(xlsPath);
                    byte[] data = new byte[readStream.Length];
                    readStream.Read(data, 0, data.Length);
                    entry = new ZipEntry(@"Excel/" + Path.GetFileName(xlsPath));
                    entry.DateTime = File.GetLastWriteTime(xlsPath);
                    entry.Size = readStream.Length;
                    readStream.Close();
                    crc.Reset();
                    crc.Update(data);
                    entry.Crc = crc.Value;
                    zipStream.PutNextEntry(entry);
                    zipStream.Write(data, 0, data.Length);

                    entry = new ZipEntry("Files/");
                    entry.DateTime = DateTime.Now;
                    zipStream.PutNextEntry(entry);
                    zipStream.Flush();
                    foreach (var keyValue in files)
                    {
                        // The value is the stored upload name and the key is the name used inside
                        // the package under Files/; entries whose file is missing are skipped
                        // without error, so the zip may hold fewer attachments than the dictionary
                        // lists.
                        filePath = appPath + "UploadFiles\\" + DatabaseType + "\\" + keyValue.Value;
                        if (File.Exists(filePath))
                        {
                            readStream = File.OpenRead(filePath);
                            data = new byte[readStream.Length];
                            readStream.Read(data, 0, data.Length);
                            entry = new ZipEntry(@"Files/" + keyValue.Key);
                            entry.DateTime = File.GetLastWriteTime(filePath);
                            entry.Size = readStream.Length;
                            readStream.Close();
                            crc.Reset();
                            crc.Update(data);
                            entry.Crc = crc.Value;
                            zipStream.PutNextEntry(entry);
                            zipStream.Write(data, 0, data.Length);
                        }
                    }

                    foreach (var keyValue in picts)
                    {
                        // Pictures are read from UploadPicts but land in the same Files/ folder as
                        // the attachments, named by their key.
                        filePath = appPath + "UploadPicts\\" + DatabaseType + "\\" + keyValue.Value;
                        if (File.Exists(filePath))
                        {
                            readStream = File.OpenRead(filePath);
                            data = new byte[readStream.Length];
                            readStream.Read(data, 0, data.Length);
                            entry = new ZipEntry(@"Files/" + keyValue.Key);
                            entry.DateTime = File.GetLastWriteTime(filePath);
                            entry.Size = readStream.Length;
                            readStream.Close();
                            crc.Reset();
                            crc.Update(data);
                            entry.Crc = crc.Value;
                            zipStream.PutNextEntry(entry);
                            zipStream.Write(data, 0, data.Length);
                        }
                    }

                    // Finish writes the zip central directory; without it the archive would not be
                    // readable.
                    zipStream.Finish();
                }
            }
            catch (Exception err)
            {
                // The new exception carries only the message, with each backslash doubled, and not
                // the inner exception or its stack trace.
                throw new Exception("生成压缩包失败：" + err.Message.Replace("\\", "\\\\"));
            }
            finally
            {
                // The workbook is deleted whether zipping succeeded or failed, so callers must not
                // use xlsPath after this call.
                File.Delete(xlsPath);
            }

            // Reached only on success and points at the possibly renamed zip path.
            return new FileInfo(zipPath);
        }

        /// <summary>
        /// 生成Excel格式的模板
        /// </summary>
        /// <param name="tid">模板Id</param>
        public static FileInfo MakeExcelTemplet(int tid)
        {
            // Template generation is ExportExcel with GettingDataWay.Templet, no publish query, no
            // column selection, one empty row and debug mode on.
            return ExportExcel(tid, new getData_setting(GettingDataWay.Templet),
                rqPublish: null, colSelected:null, emptyRow:true,debugMode:true);
        }


        /// <summary>
        /// 自动将Excel表记录映射到传入的数据表中。自动匹配，非匹配的列自动忽略
        /// </summary>
        /// <param name="t">要导入的数据到哪个数据表</param>
        /// <param name="xlsPath">Excel文件位置</param>
        /// <param name="count">最多映射的记录数</param>
        /// <param name="curUser">当前用户的未加密登录名。未登录则为空字符</param>
        /// <param name="total">所映射的Excel文件的记录数</param>
        /// <param name="ignored">忽略的空记录数</param>
        /// <summary>
        /// 表头是否为该字段：字段名（不分大小写）或字段的显示名称，下载的导入模板用后者
        /// </summary>
        private static bool IsColumnOf(Field f, string col)
        {
            // Example: a field with FieldName "Title" and Name "标题" matches the headers "title",
            // "TITLE" or "标题"; no trimming happens here, and the OLE DB and XML branches trim
            // headers before calling.
            return string.Equals(f.FieldName, col, StringComparison.OrdinalIgnoreCase) || string.Equals(f.Name, col, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Returns new records with id 0. total reports the rows found in the file, ignored counts
        /// rows skipped as blank, and count limits how many non-blank records are kept.
        /// </summary>
        public static List<ObjItem> MapRecords(Templet t, string xlsPath, int count,
            string curUser, out int total, out int ignored)
        {
            // A missing file fails before any parsing starts.
            if (!File.Exists(xlsPath))
                throw new Exception("找不到文件 " + xlsPath);

            int tid = t.ID;
            // Photo fields are removed up front, so they are never matched, imported or defaulted,
            // and fieldCount below counts only the remaining fields.
            var fields = Fields.getFields(tid, false, false);
            fields.RemoveAll(f => f.DataType == DataType.Photo);

            // One timestamp is shared by every record created in this import.
            DateTime nowTime = DateTime.Now;
            int fieldCount = fields.Count;
            ignored = 0;
            bool notBlank;
            Field field;
            object obj;

            List<ObjItem> ois = new List<ObjItem>();
            
            // .xlsx is chosen by extension in any letter case; otherwise Util.getFileType
            // returning 208207 selects the OLE DB path, and everything else is parsed as XML.
            if (xlsPath.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase))
            {
                // With useHeaderRow the first row supplies the dictionary keys, so total counts
                // data rows only.
                var records = MiniExcel.Query(xlsPath, useHeaderRow: true).Cast<IDictionary<string, object>>();
                total = records.Count();
                if (total == 0)
                    throw new Exception("表中没有数据可导入！");

                // Header names come from the first record's keys; total is already known to be
                // above zero here, so First succeeds.
                var excelCols = new List<string>(records.First().Keys);
                if(!Util.Have(excelCols))
                    throw new Exception("Excel表中未找到有效的列！");

                // Maps FieldName to header text; when two headers match the same field, the later
                // header wins.
                var excelCol_fieldName = new Dictionary<string, string>();
                foreach (var col in excelCols)
                {
                    field = fields.Find(f => IsColumnOf(f, col));
                    if (field != null)
                    {
                        excelCol_fieldName[field.FieldName] = col;
                    }
                }

                // Unmatched headers are removed only to detect the case where no header matches
                // any field; the lookup itself uses excelCol_fieldName.
                excelCols.RemoveAll(col => !fields.Exists(f => IsColumnOf(f, col)));

                if (excelCols.Count == 0)
                    throw new Exception("Excel表中未找到有效的列！");

                string colName;
                foreach (var rec in records)
                {
                    notBlank = false;
                    // Each row becomes a new record with id 0, the template's default directory
                    // and security level, and curUser as builder and last mender.
                    var oi = new ObjItem(
                        tid: tid,
                        id: 0,
                        defaultDir: t.DefaultDir,
                        defaultSecLevel: t.DefaultSecLevel,
                        builder: curUser,
                        lastMender: curUser,
                        lastModified: nowTime,
                        count: fieldCount);

                    foreach (var f in fields)
                    {
                        // 如果没有这个列，则保留原始默认值
                        if (excelCol_fieldName.TryGetValue(f.FieldName, out colName))
                        {
                            // Values keep the types MiniExcel returns, with only strings trimmed;
                            // unlike the XML branch, they are not passed through
                            // Data.ParseFieldValue.
                            obj = rec[colName];
                            if (obj is string str)
                                obj = str.Trim();
                        }
                        else
                        {
                            // 根据模板定义转换默认值类型
                            obj = Data.ParseFieldValue(f, Data.getDefaultValue(f));
                        }

                        oi.Data[f] = obj;
                        // Defaults filled in for absent columns count too, so a row is blank only
                        // when every value, defaulted ones included, is null or empty according to
                        // Util.IsNullOrEmpty.
                        notBlank = notBlank || !Util.IsNullOrEmpty(obj);
                    }

                    if (notBlank)
                        ois.Add(oi);
                    else
                        ignored++;

                    // The limit is checked after every row and counts only kept records: with
                    // count 10, reading stops once the 10th non-blank row is added, and later rows
                    // are neither mapped nor counted as ignored.
                    if (ois.Count >= count)
                        break;
                }
            }
            else if (Util.getFileType(xlsPath) == 208207)// 老格式excel文件
            {
                    var excelField_fieldIndex = new Dictionary<Field, int>();
                    // HDR=YES makes the first sheet row the column names, and IMEX=1 reads
                    // mixed-type columns as text.
                    using (var conn = new OleDbConnection(
                        "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + xlsPath
                        + ";Extended Properties='Excel 8.0;HDR=YES;IMEX=1'"))
                    {
                        conn.Open();

                        var schemaTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                        // Only the first table listed by the Tables schema is read; any other
                        // sheets are ignored.
                        string sheetName = (string)schemaTable.Rows[0]["TABLE_NAME"];

                        var totalCmd = new OleDbCommand("select count(*) from [" + sheetName + "]", conn);
                        // count(*) excludes the header row because of HDR=YES, and the scalar
                        // result is cast straight to int.
                        total = (int)totalCmd.ExecuteScalar();

                        using (var cmd = new OleDbCommand("select * from [" + sheetName + "]", conn))
                        {
                            using (var dataReader = cmd.ExecuteReader())
                            {
                                for (int j = 0; j < dataReader.FieldCount; j++)
                                {
                                    // Headers are lower-cased; IsColumnOf ignores case.
                                    string colName = dataReader.GetName(j).Trim().ToLower();
                                    // A header containing '#' is tried with '#' replaced by '.',
                                    // and the change is kept only if it then matches a field; e.g.
                                    // "a#b" becomes "a.b" when a field is named that way.
                                    if (colName.Contains("#"))
                                    {
                                        string temp = colName.Replace("#", ".");
                                        if (fields.Exists(f => IsColumnOf(f, temp)))
                                            colName = temp;
                                    }

                                    field = fields.Find(f => IsColumnOf(f, colName));
                                    if (field != null)
                                    {
                                        // Maps field to column ordinal; a later matching header
                                        // replaces an earlier one.
                                        excelField_fieldIndex[field] = j;
                                    }
                                }

                                if (excelField_fieldIndex.Count == 0)
                                    throw new Exception("Excel表中未找到有效的列！");

                                while (dataReader.Read())
                                {
                                    notBlank = false;
                                    var oi = new ObjItem(
                                        tid: tid,
                                        id: 0,
                                        defaultDir: t.DefaultDir,
                                        defaultSecLevel: t.DefaultSecLevel,
                                        builder: curUser,
                                        lastMender: curUser,
                                        lastModified: nowTime,
                                        count: fieldCount);

                                    foreach (var f in fields)
                                    {
                                        // 如果没有这个列，则保留原始默认值
                                        if (excelField_fieldIndex.TryGetValue(f, out int index))
                                        {
                                            // Strings are trimmed; empty cells come back as
                                            // DBNull.Value and are stored as they are.
                                            obj = dataReader[index];
                                            if (obj is string str)
                                                obj = str.Trim();
                                        }
                                        else
                                        {
                                            // 根据模板定义转换默认值类型
                                            obj = Data.ParseFieldValue(f, Data.getDefaultValue(f));
                                        }

                                        oi.Data[f] = obj;
                                        notBlank = notBlank || !Util.IsNullOrEmpty(obj);
                                    }

                                    if (notBlank)
                                        ois.Add(oi);
                                    else
                                        ignored++;

                                    // Breaking here leaves the read loop, and the using blocks
                                    // then close the reader and the connection.
                                    if (ois.Count >= count)
                                        break;
                                }
                            }
                        }
                    }
            }
            else
            {
                // XML格式的Excel文件
                var excelField_fieldIndex = new Dictionary<Field, int>();
                XmlDocument xmlDoc = new XmlDocument();
                // A null XmlResolver stops the parser from fetching external DTDs or entities.
                xmlDoc.XmlResolver = null;
                XmlNodeList rows, cells;
                try
                {
                    try
                    {
                        xmlDoc.Load(xlsPath);
                    }
                    catch (XmlException xmlEx)
                    {
                        // 载入XML时遇到无效字符，则替换掉不可打印字符后重新载入
                        if (xmlEx.Message.Contains("无效的字符"))
                        {
                            // The file is reread as text, unprintable characters are replaced by
                            // Util.ReplaceUnprintableChars, and the result is parsed from the
                            // string.
                            var text = File.ReadAllText(xlsPath);
                            text = Util.ReplaceUnprintableChars(text);
                            xmlDoc.LoadXml(text);
                        }
                        else
                            throw;
                    }

                    // Only the first Worksheet element is read.
                    XmlElement xeWorksheet = (XmlElement)xmlDoc.GetElementsByTagName("Worksheet")[0];
                    rows = xeWorksheet.GetElementsByTagName("Row");// 行集合 包括表头
                    // Here total counts every Row element, header included, unlike the other two
                    // branches.
                    total = rows.Count;

                    // 第一行定义了表头 找出可用的并进行映射
                    int index = -1;
                    XmlElement xeRow = (XmlElement)rows[0];
                    cells = xeRow.GetElementsByTagName("Cell");
                    foreach (XmlNode cell in cells)
                    {
                        // SpreadsheetML leaves out empty cells and gives the next present cell a
                        // 1-based ss:Index; e.g. a plain cell, then one with ss:Index="4", then
                        // another plain one get positions 0, 3 and 4.
                        var attr = cell.Attributes["ss:Index"];
                        if (attr != null && int.TryParse(attr.Value, out int ssIndex))
                        {
                            index = ssIndex - 1;
                        }
                        else
                        {
                            index++;
                        }

                        if (cell.HasChildNodes)
                        {
                            // Header text is taken from the cell's first child node; empty headers
                            // map to nothing.
                            string colName = cell.FirstChild.InnerText.Trim();
                            if (!string.IsNullOrEmpty(colName))
                            {
                                field = fields.Find(f => IsColumnOf(f, colName));
                                if (field != null)
                                {
                                    excelField_fieldIndex[field] = index;
                                }
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Any failure while loading or reading the header, including a missing
                    // Worksheet or Row, surfaces as this one message, without the original
                    // exception attached.
                    throw new Exception("无效的Excel文件！读取XML内容时出错：" + ex.Message);
                }

                if (excelField_fieldIndex.Count == 0)
                    throw new Exception("Excel表中未找到有效的列！");

                string value;
                // Starts at 1 to skip the header row.
                for (int i = 1; i < rows.Count; i++)
                {
                    notBlank = false;
                    XmlElement xeRow = (XmlElement)rows[i];
                    cells = xeRow.GetElementsByTagName("Cell");
                    var oi = new ObjItem(
                        tid: tid,
                        id: 0,
                        defaultDir: t.DefaultDir,
                        defaultSecLevel: t.DefaultSecLevel,
                        builder: curUser,
                        lastMender: curUser, 
                        lastModified: nowTime,
                        count: fieldCount);
                    // Mapped fields read the cell text at the position recorded from the header;
                    // unmapped fields take the default string unchanged, and both pass through
                    // Data.ParseFieldValue.
                    foreach (var f in fields)
                    {
                        // 如果没有这个列，则保留原始默认值
                        if (excelField_fieldIndex.TryGetValue(f, out int index))
                            value = getCellText(cells, index).Trim();
                        else
                            // 原封不动
                            value = Data.getDefaultValue(f);

                        oi.Data[f] = Data.ParseFieldValue(f, value);
                        // Blankness is judged on the text before parsing, so whitespace-only cells
                        // count as blank.
                        notBlank = notBlank || !string.IsNullOrWhiteSpace(value);
                    }

                    if (notBlank)
                        ois.Add(oi);
                    else
                        ignored ++;
                    // Same limit as in the other branches, checked after each row and counting
                    // only kept records.
                    if (ois.Count >= count)
                        break;
                }
            }

            // total and ignored have been set by whichever branch ran.
            return ois;
        }
    }
}
