/*
 * Turns each worksheet of an Excel workbook into a saved template and returns a message listing
 * the created template names. ExcelToTemplet opens the file over OLE DB and reads every sheet's
 * header row and data. For each column it collects which data types its non-empty cells show, the
 * longest text length, the first and last non-empty values, and whether any cell was empty. It
 * then picks a field type per column, using ValidateValue and GetDateTimeType to refine it from
 * the first and last samples, and passes the fields to Templets.AddTempletSchema.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Data.OleDb;
using velleno.Model;
using System.Text.RegularExpressions;

namespace velleno
{
    public static partial class ExcelHelper
    {
        //将Excel转为多个模板
        public static string ExcelToTemplet(int folderid, string xlsPath)
        {
            // .xls files use the older Excel 8.0 provider and any other extension uses the Excel
            // 12.0 provider. HDR=YES makes the first row the column names, and IMEX=1 reads
            // mixed-type columns as text.
            string connStr;
            if (File.Exists(xlsPath) == false)
                throw new Exception("找不到文件 " + xlsPath);
            if (xlsPath.EndsWith(".xls", StringComparison.OrdinalIgnoreCase))
                connStr = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + xlsPath + ";Extended Properties='Excel 8.0;HDR=YES;IMEX=1'";
            else
                connStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + xlsPath + ";Extended Properties='Excel 12.0;HDR=YES;IMEX=1'";
            using (OleDbConnection conn = new OleDbConnection(connStr))
            {
                try
                {
                    conn.Open();
                }
                catch (Exception ex)
                {
                    // When opening an .xlsx file throws InvalidOperationException, the Excel 12.0
                    // provider is taken to be unavailable, and a specific message is shown. Every
                    // other open failure is wrapped with the provider's own message.
                    if (ex is InvalidOperationException && xlsPath.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase))
                        throw new Exception("服务器未安装 <a href='https://downloads.example/download/AccessDatabaseEngine.exe' class='abbr'>Access Database Engine</a>，无法读取.xlsx格式文件！");
                    throw new Exception("文件读取失败，请另存为 .xls 或 .xlsx 格式后重试！\n" + ex.Message);
                }
                string colName = null;
                string tableNames = "";
                // Columns whose names end with one of these headerSuffix entries become required
                // fields, but only if no cell in the column was empty.
                var headerSuffix = new List<string>() { "编码", "编号", "代码", "代号", "单号" };
                // Column names ending with one of these suffixes are candidates for removal.
                var removeSuffix = new List<string>() { "ID", "保密级别", "更新时间", "更新人", "创建人" };
                // Matches a trailing "(n)" so a repeated header can be renumbered, for example
                // "Name(1)" becomes "Name(2)".
                var nameRegex = new Regex(@"\((?<number>\d+)\)$");
                foreach (DataRow row in conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null).Rows)
                {
                    string sheetName = (string)row["TABLE_NAME"];
                    // The schema lists sheets as Name$, sometimes wrapped in single quotes.
                    // Entries without a trailing $ are not whole sheets and are skipped.
                    sheetName = sheetName.Trim('\'');
                    if (sheetName.EndsWith("$") == false)
                        continue;
                    var colAttrs = new Dictionary<int, ColAttr>();
                    bool containsText = false;
                    // Reads the sheet from column A to column IO. The first row supplies the
                    // headers.
                    using (OleDbCommand cmd = new OleDbCommand($"select * from [{sheetName}A:IO]", conn))
                    using (OleDbDataReader dr = cmd.ExecuteReader())
                    {
                        for (int i = 0; i < dr.FieldCount; i++)
                        {
                            // Builds the header name. A blank header becomes 字段 plus its 1-based
                            // position. Otherwise only the text before the first line break is
                            // kept, asterisks are trimmed, and the result is cut with
                            // Util.TrimStr(…, 15).
                            colName = dr.GetName(i);
                            if (string.IsNullOrWhiteSpace(colName))
                                colName = "字段" + (i + 1);
                            else
                            {
                                int pos = colName.IndexOf('\n');
                                if (pos > -1)
                                    colName = colName.Substring(0, pos);
                                colName = colName.Trim('*');
                                colName = Util.TrimStr(colName, 15);
                            }
                            // Repeated names are compared without regard to case, using
                            // ContainsName. If "Amount" is already taken, the new column becomes
                            // "Amount(1)"; if that is taken too, it becomes "Amount(2)", and so
                            // on.
                            while (colAttrs.ContainsName(colName))
                            {
                                var match = nameRegex.Match(colName);
                                if (match.Success)
                                    colName = nameRegex.Replace(colName, "") + "(" + (int.Parse(match.Groups["number"].Value) + 1) + ")";
                                else
                                    colName += "(1)";
                            }
                            colAttrs.Add(i, new ColAttr(colName));
                            // No more columns are read once 248 have been collected.
                            if (colAttrs.Count >= 248)
                                break;
                        }
                        List<int> needRemoveColIndexs = new List<int>();
                        foreach (var item in removeSuffix)
                        {
                            foreach (var pair in colAttrs)
                            {
                                if (pair.Value.Name.EndsWith(item))
                                    needRemoveColIndexs.Add(pair.Key);
                            }
                        }
                        // Matched columns are dropped only when two or more matches are found. A
                        // single match keeps its column.
                        if (needRemoveColIndexs.Count > 1)
                        {
                            foreach (int i in needRemoveColIndexs)
                            {
                                colAttrs.Remove(i);
                            }
                        }
                        // If no columns remain, the sheet produces no template.
                        if (colAttrs.Count == 0) continue;
                        var columnIndies = colAttrs.Keys;
                        while (dr.Read())
                        {
                            foreach (int columnIndex in columnIndies)
                            {
                                object value = dr[columnIndex];
                                var colAttr = colAttrs[columnIndex];
                                // Values are compared as trimmed strings, so DBNull and whitespace
                                // both count as empty. An empty cell marks the column nullable and
                                // adds nothing to the type statistics.
                                string valueStr = (value + "").Trim();
                                if (valueStr == "")
                                {
                                    colAttr.Nullable = true;
                                    continue;
                                }
                                containsText = true;
                                DataType dataType;
                                // Native cell types take priority. For string cells, parsing is
                                // tried as decimal, then DateTime, then boolean. Text with a
                                // leading zero, such as "007", is never treated as Numeric, so
                                // codes keep their zeros.
                                if (value is double || value is float || value is int)
                                    dataType = DataType.Numeric;
                                else if (value is DateTime)
                                {
                                    dataType = DataType.DateTime;
                                    colAttr.LastValue = value;
                                }
                                else if (value is bool)
                                    dataType = DataType.YesNo;
                                else if (decimal.TryParse(valueStr, out decimal _) && valueStr.StartsWith("0") == false)
                                    dataType = DataType.Numeric;
                                else if (DateTime.TryParse(valueStr, out DateTime _))
                                    dataType = DataType.DateTime;
                                else if (Util.TryParseBool(valueStr, out bool _))
                                    dataType = DataType.YesNo;
                                else
                                    dataType = DataType.Text;

                                if (colAttr.FirstValue == null)
                                    colAttr.FirstValue = value;
                                colAttr.LastValue = value;
                                // ExistTypes is used as a set of every type seen in the column.
                                // The Length value tracks the longest trimmed text.
                                colAttr.ExistTypes[dataType] = null;
                                colAttr.Length = Math.Max(colAttr.Length, valueStr.Length);
                            }
                        }
                        // A sheet with no non-empty cells and a single default column named F1 is
                        // skipped, because it is treated as blank.
                        if (containsText == false && colAttrs.Count == 1 && colAttrs.FirstOrDefault().Value.Name == "F1")
                            continue;
                        #region 创建模板
                        List<Model.Field> fields = new List<Model.Field>();
                        foreach (var pair in colAttrs)
                        {
                            ColAttr colAttr = pair.Value;
                            Model.Field field = new Model.Field();
                            field.Name = colAttr.Name;
                            // Exactly one observed type decides the field type. Mixed types, or no
                            // non-empty cells at all, fall back to Text.
                            if (colAttr.ExistTypes.Count == 1)
                                field.DataType = colAttr.ExistTypes.FirstOrDefault().Key;
                            else
                                field.DataType = DataType.Text;
                            if (field.DataType == DataType.Text)
                            {
                                // A Text column is promoted to a SpecialText kind when both its
                                // first and last samples match the 时间 pattern, or else the 整数
                                // pattern. For the MobilePhone check, the last value must also not
                                // match the 整数 pattern.
                                if (ValidateValue(Util.ValidateType.时间, colAttr))
                                {
                                    field.DataType = DataType.SpecialText;
                                    field.Argument = new SpecialTexts(SpecialText.日期, null);
                                }
                                else if (ValidateValue(Util.ValidateType.整数, colAttr))
                                {
                                    field.DataType = DataType.SpecialText;
                                    field.Argument = new SpecialTexts(SpecialText.整数, null);
                                }
                                else if (ValidateValue(Util.ValidateType.MobilePhone, colAttr) && Regex.IsMatch(colAttr.LastValue.ToString(), Sys.expValidates[Util.ValidateType.整数], RegexOptions.IgnoreCase) == false)
                                {
                                    field.DataType = DataType.SpecialText;
                                }
                                else
                                {
                                    // The text length is sized from the data: a length of 0 gives
                                    // 15, a length of 5 gives 8, and 40 stays 40. Anything over
                                    // 500 becomes 0.
                                    field.ContentLen = colAttr.Length == 0 ? 15 : Math.Max(colAttr.Length, 8);
                                    if (field.ContentLen > 500)
                                        field.ContentLen = 0;
                                }
                            }
                            else if (field.DataType == DataType.DateTime)
                                field.DateTimeType = GetDateTimeType(colAttr.LastValue);
                            else if (field.DataType == DataType.Numeric && ValidateValue(Util.ValidateType.整数, colAttr))
                            {
                                // A Numeric column whose first and last samples match the 整数
                                // pattern becomes the SpecialText 整数 kind.
                                field.DataType = DataType.SpecialText;
                                field.Argument = new SpecialTexts(SpecialText.整数, null);
                            }
                            if (field.DataType == DataType.SpecialText)
                            {
                                field.SetLength(255);
                            }
                            field.AllowNull = true;
                            if (colAttr.Nullable == false && headerSuffix.Exists(x => colAttr.Name.EndsWith(x)))
                                field.AllowNull = false;
                            //设置属性完毕
                            fields.Add(field);
                        } 
                        #endregion
                        Templet templet = new Templet();
                        // Backslashes and slashes are removed, along with the trailing $. The name
                        // is then cut to 15 characters and cleaned of characters that are illegal
                        // in file names.
                        if (string.IsNullOrEmpty(sheetName))
                            sheetName = "新建模板";
                        else
                        {
                            sheetName = sheetName.Replace("\\", "").Replace("/", "").TrimEnd('$');
                            sheetName = Util.TrimStr(sheetName, 15);
                        }
                        templet.Name = Util.SpecificCharsProcess(sheetName, Util.SpecificChars.FileNameIllegalChars);
                        templet.DefaultDir = -1;
                        // Each template is saved as soon as its sheet is processed. A failure on a
                        // later sheet does not undo templates that were already created.
                        Templets.AddTempletSchema(templet, fields, folderid, false);
                        // Names are collected with a 、 separator. The trailing separator is
                        // trimmed when the result message is built.
                        tableNames += templet.Name + "、";
                    }
                }
                return tableNames == "" ? "未能生成模板！" : "已生成模板：" + tableNames.TrimEnd('、');
            }
        }

        /// <summary>
        /// Samples only the first and last non-empty values of a column, not every value. Both must
        /// match the pattern that Sys.expValidates holds for the given type. If either sample is
        /// missing, the check returns false.
        /// </summary>
        private static bool ValidateValue(Util.ValidateType type, ColAttr colAttr)
        {
            if (colAttr.FirstValue == null || colAttr.LastValue == null)
                return false;
            if (Regex.IsMatch(colAttr.FirstValue + "", Sys.expValidates[type]) == false)
                return false;
            return Regex.IsMatch(colAttr.LastValue + "", Sys.expValidates[type]);
        }

        /// <summary>
        /// Picks a date granularity from one sample value. A native DateTime value gives Date when
        /// it has no time part and DateMinute otherwise. For strings, the checks run in order: 月
        /// gives Date, a trailing 年 gives Year, and 日 gives MD. After that, "2020-5" gives
        /// YearMonth, "2020" gives Year, text with no colon gives Date, "12:30" gives HourMinute,
        /// and two or more colons give DateMinute.
        /// </summary>
        private static DateTimeType GetDateTimeType(object value)
        {
            if (Convert.IsDBNull(value))
                return DateTimeType.Date;
            if (value is DateTime)
            {
                var date = (DateTime)value;
                if (Util.onlyDatePart(date))
                    return DateTimeType.Date;
                else
                    return DateTimeType.DateMinute;
            }
            string str = value + "";
            if (str.Contains("月"))
                return DateTimeType.Date;
            if (str.EndsWith("年"))
                return DateTimeType.Year;
            if (str.Contains("日"))
                return DateTimeType.MD;
            if (Regex.IsMatch(str, @"^\d{4}\-\d{1,2}$"))
                return DateTimeType.YearMonth;
            if (Regex.IsMatch(str, @"^\d{4}$"))
                return DateTimeType.Year;
            if (Regex.Matches(str, ":").Count == 0)
                return DateTimeType.Date;
            if (Regex.Matches(str, ":").Count == 1)
                return DateTimeType.HourMinute;
            return DateTimeType.DateMinute;
        }


        /// <summary>
        /// Extension used while naming columns. It compares names without regard to case by
        /// scanning every existing column, so each check costs time in proportion to the number of
        /// columns already added.
        /// </summary>
        private static bool ContainsName(this Dictionary<int, ColAttr> colAttrs, string name)
        {
            foreach (ColAttr attr in colAttrs.Values)
            {
                if (String.Equals(attr.Name, name, StringComparison.OrdinalIgnoreCase))
                    return true;
            }
            return false;
        }
    }
}
