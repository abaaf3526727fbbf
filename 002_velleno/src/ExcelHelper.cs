/*
 * Checks that an uploaded .xlsx or .docx file holds placeholder markers, and fills copies of such
 * a template with table records, one output file per record. TemplatedExport runs the static
 * regexes over the template text to collect plain fields, related-query fields and variables. It
 * then runs one database query and, for each row, builds a name-to-value dictionary from
 * valueFormatExport, the raw system attributes, Data_getVariableValue and the related sub-lists.
 * Each dictionary is saved through MiniExcel or MiniWord into a fresh temp folder. A single result
 * file is moved out; several are packed into a rar or zip archive, and the temp folder is removed
 * whether the export succeeds or fails.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using velleno.Model;

namespace velleno
{
    public static partial class ExcelHelper
    {
        /// <summary>
        /// Excel marker pattern: the lookarounds leave the braces out of the match, so only the
        /// name is captured, with spaces allowed inside. For "{D.Orders.Amount}" the optional "D."
        /// is consumed, the query group is "Orders." and the field group is "Amount". The query
        /// group keeps its dot and any spaces, so callers trim it.
        /// </summary>
        public static Regex expRegex = new Regex(@"(?<=\{ *)(D\. *)?(?<query>[A-Za-z][A-Za-z\d]*\. *)?(?<field>[A-Za-z][A-Za-z\d_]*)(?= *\})", RegexOptions.Compiled);

        /// <summary>
        /// Word marker pattern "{# ... #}"; unlike expRegex the query part may hold several dotted
        /// segments, so "{# A.B.Name #}" gives query "A.B." and field "Name".
        /// </summary>
        public static Regex regField = new Regex(@"(?<=\{# *)(D\. *)?(?<query>[A-Za-z][A-Za-z\d]*(\.[A-Za-z][A-Za-z\d]*)*\. *)?(?<field>[A-Za-z][A-Za-z\d_]*)(?= *#\})", RegexOptions.Compiled);
        /// <summary>
        /// Variable pattern "{@ Name @}"; only letters and digits are allowed, with no underscore.
        /// </summary>
        public static Regex regVar   = new Regex(@"(?<=\{@ *)(?<var>[A-Za-z][A-Za-z\d]*)(?= *@\})", RegexOptions.Compiled);

        /// <summary>
        /// Names of record columns that are copied raw from the reader when a template asks for
        /// them as plain fields; they skip valueFormatExport.
        /// </summary>
        public static readonly string[] RecordAttrs = new string[] { "ID", "Builder", "Unit", "LastModified", "LastMender", "Deleted", "Hidden", "SecLevel" };

        #region -- 文档模板化 --

        /// <summary>
        /// Returns silently when the file can be a template and throws otherwise. The extension is
        /// compared in lower case, and any other extension is rejected at once. An .xlsx file
        /// passes on any expRegex or regVar match; a .docx file passes on any regField or regVar
        /// match.
        /// </summary>
        public static void CheckDocTemplate(FileInfo fi)
        {
            string ex = fi.Extension.ToLower();

            string txt = null;
            if(ex == ".xlsx")
            {
                IDictionary<int, string> keys = ReadTemplateKeys(fi.FullName);
                if(!Util.Have(keys))
                    throw new Exception("文件中没有标记代码，不能作为模板！");

                // The marker texts are concatenated without a separator so one regex pass can test
                // them all.
                txt = string.Join("", keys.Values);
                if(expRegex.IsMatch(txt) || regVar.IsMatch(txt))
                    return;
            }
            else if(ex == ".docx")
            {
                txt = MiniSoftware.MiniWord.ReadTemplateTexts(fi.FullName);
                if(string.IsNullOrEmpty(txt))
                    throw new Exception("文件中没有标记代码，不能作为模板！");

                if(regField.IsMatch(txt) || regVar.IsMatch(txt))
                    return;
            }
            else
                throw new Exception("不支持该文件类型！");

            throw new Exception("文件中没有标记代码，不能作为模板！");
        }

        #region -- 导出时数值格式化 --

        /// <summary>
        /// Builds a display format code for a field. An Argument that is not a DbType is treated as
        /// Decimal; DateTime gets the time display format, and every other non-decimal type yields
        /// null.
        /// </summary>
        private static string getValueFormat(Field fld)
        {
            object ff = fld.Argument;
            DbType ftp = (ff is DbType ? (DbType)ff : DbType.Decimal);
            if(ftp == DbType.DateTime) return Time.getDisplayFormat(Fields.getDateTimeType(fld));
            if(ftp != DbType.Decimal) return null;

            string fmt;
            NumberFormat nf = fld.getNumberFormat();
            switch(nf.SpecialFormat)
            {
                case NumSpecialFormat.Thousands:
                    fmt = "#,##0.";
                    // Pads the decimals after "#,##0.": with DecimalBitLength 2 and
                    // FullDecimalBits set, the length goes from 6 to 8, giving "#,##0.00"; with
                    // FullDecimalBits unset it gives "#,##0.##".
                    fmt = fmt.PadRight(nf.DecimalBitLength + fmt.Length, nf.FullDecimalBits ? '0' : '#');
                    break;
                case NumSpecialFormat.Scientific: fmt = nf.getScientificFormat(); break;
                case NumSpecialFormat.Percent:
                case NumSpecialFormat.Ratio:
                case NumSpecialFormat.Rate:
                    // Zero decimals gives "0%". Otherwise "0." is padded to getDecimalCount()+2
                    // characters; a count of 1 with full bits gives "0.0%".
                    fmt = (nf.DecimalBitLength == 0 ? "0%" : ("0.".PadRight(nf.getDecimalCount() + 2, nf.useFullDecimalBits() ? '0' : '#') + "%"));
                    break;
                default:
                    fmt = (nf.DecimalBitLength == 0 ? "0" : "0.".PadRight(nf.getDecimalCount() + 2, nf.useFullDecimalBits() ? '0' : '#'));
                    break;
            }
            fmt = fmt.RemoveRight(".#", ".0");

            // The currency symbol is prefixed and the variable format suffixed, each wrapped in
            // double quotes so that the format code treats them as literal text.
            if(!string.IsNullOrWhiteSpace(nf.CurrencySymbol))
                fmt = "\"" + nf.CurrencySymbol + "\"" + fmt;
            if(!string.IsNullOrWhiteSpace(nf.getVariableFormat()))
                fmt += "\"" + nf.getVariableFormat() + "\"";

            return fmt;
        }

        /// <summary>
        /// Turns a raw column value into what the template engine receives. For Excel (isXls) the
        /// results are plain text or numbers; for Word, photos and links become MiniWord picture
        /// and hyperlink objects. Null or empty input gives null.
        /// </summary>
        private static object valueFormatExport(Field f, object v, bool isXls)
        {
            if(Util.IsNullOrEmpty(v)) return null;

            string txt = null;
            switch(f.DataType)
            {
                case DataType.File:
                    StringBuilder sb = new StringBuilder();
                    // A File value is '|'-separated; the text before '#' in each entry is kept, so
                    // "a.pdf#x|b.doc#y" becomes "a.pdf、b.doc".
                    foreach(string t in Util.SplitToList((string)v, new char[] { '|' }, false))
                    {
                        string t0 = t.Split('#')[0];
                        if(string.IsNullOrEmpty(t0)) continue;
                        sb.Append(t0 + "、");
                    }
                    return sb.ToString().TrimEnd('、');
                case DataType.Photo:
                    // Photo entries have the form "name#stored"; entries with fewer than two parts
                    // are skipped. For Excel the names, each with the stored file's extension, are
                    // joined by '、'. For Word the first usable entry is returned at once as a
                    // picture loaded from the UploadPicts folder for the current database type.
                    string[] ss = ((string)v).Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                    txt = "";
                    foreach(string s in ss)
                    {
                        string[] vs = s.Split(new char[] { '#' }, StringSplitOptions.RemoveEmptyEntries);
                        if(vs.Length < 2) continue;

                        string file = Sys.AppPath + "UploadPicts\\" + Sys.DatabaseType.ToString() + "\\" + vs[1];
                        if(isXls)
                        {
                            if(!string.IsNullOrWhiteSpace(txt))
                                txt += "、";
                            txt += vs[0] + System.IO.Path.GetExtension(vs[1]);
                        }
                        else
                        {
                            MiniSoftware.MiniWordPicture pic = new MiniSoftware.MiniWordPicture();
                            pic.setData(file);
                            return pic;
                        }
                    }
                    return txt;
                case DataType.HyperLink:
                    string link = v as string;
                    if(link == null) return v;

                    string[] parts = link.Split('|');
                    string url = parts[0];
                    if(!Regex.IsMatch(url, @"^(\w{3,}://)"))
                        url = "http://" + url;

                    if(isXls) return url;
                    return new MiniSoftware.MiniWordHyperLink
                    {
                        Url = url,
                        Text = (parts.Length > 1 && parts[1] != "" ? parts[1] : url)
                    };
                case DataType.Text:
                    if(Fields.getRealField(f).IsRichText)
                        return Util.ClearHtmlTags((string)v, false);
                    return v;
                case DataType.Numeric:
                case DataType.Formula:
                    // Numeric fields are always decimal, while Formula fields take their result
                    // type from Argument. For Excel the formatted decimal text is parsed back to a
                    // number so the cell stays numeric; if the text does not parse, it is written
                    // as text.
                    DbType ftp = (f.DataType == DataType.Numeric ? DbType.Decimal : (DbType)f.Argument);
                    if(ftp == DbType.Decimal)
                    {
                        txt = Comm.getDoubleTxt(Convert.ToDecimal(v), f.getNumberFormat(), !isXls);
                        decimal num;
                        if(isXls && decimal.TryParse(txt, out num))
                            return num;
                        return txt;
                    }
                    else if(ftp == DbType.DateTime)
                    {
                        if(v is DateTime) return Time.getTimeText((DateTime)v, Fields.getDateTimeType(f));

                        DateTime dt;
                        if(DateTime.TryParse(Util.AsText(v), out dt))
                            return Time.getTimeText(dt, f.DateTimeType);
                        return v;
                    }
                    else if(ftp == DbType.Boolean)
                    {
                        // Boolean formula results are shown as "是" or "否", the same as YesNo
                        // fields below.
                        return (Util.AsBool(v) ? "是" : "否");
                    }
                    return v;
                case DataType.DateTime:
                    // These direct casts rely on the reader returning DateTime, bool or string for
                    // these types; any other type throws InvalidCastException.
                    return Time.getTimeText((DateTime)v, f.DateTimeType);
                case DataType.MultipleList:
                    return ((string)v).Trim('|').Replace('|', '、');
                case DataType.YesNo:
                    return ((bool)v ? "是" : "否");
                case DataType.Query:
                    // A Query field is formatted by the rules of the field it resolves to, through
                    // a recursive call.
                    return valueFormatExport(Fields.getRealField(f), v, isXls);
                case DataType.Attribute:
                    if((BaseAttribute)f.Argument == BaseAttribute.LastModified)
                        return Time.getTimeText((DateTime)v, Fields.getDateTimeType(f));
                    return v;
                default:
                    return v;
            }
        }

        #endregion

        /// <summary>
        /// Exports with one template and returns the resulting file. With recordid set, the
        /// caller's setting is replaced by a single-record index lookup. Without it the whole
        /// setting is exported, which needs the Best license. Missing template records or files
        /// throw before any work starts.
        /// </summary>
        public static FileInfo TemplatedExport(DocTemplate docTemplate, Templet t, getData_setting setting, int? recordid = null)
        {
            if(docTemplate == null) throw new Exception("未找到该模板文件！");
            string tplFile = Sys.AppPath + "DocTemplates\\" + docTemplate.FileName;
            if(!File.Exists(tplFile)) throw new Exception("未找到该模板文件！");
            
            #region 获取数据及设置解析对象

            int tid = t.ID;
            if(recordid != null)
            {
                List<ObjIndex> indexes = new List<ObjIndex> {new ObjIndex(tid, recordid.Value)};
                setting = new getData_setting(GettingDataWay.Indexes, indexes);
            }
            else if(Sys.LicenseType != RightType.Best)
                throw new Exception("系统当前授权不支持批量模板化导出！");

            TempletPower power = Power.getTempletPower(tid);
            Dictionary<string, string> dicFields = new Dictionary<string, string>();    //按模板所需属性顺序存储所需的字段名
            Dictionary<string, string> dicAttrs = new Dictionary<string, string>();     //按模板所需属性顺序存储所需的系统属性名
            Dictionary<string, Dictionary<string, string>> dicQueryFields = new Dictionary<string, Dictionary<string, string>>();   //按关联查询键存储模板中所需的字段
            List<Field> fList = new List<Field>();       //按模板所需属性顺序存储所需的字段实体

            // The first identifying field is selected only if it exists in the table, because its
            // value later names each output file.
            string firstIdenField = t.FirstIdenField;
            bool needFirstField = !string.IsNullOrEmpty(firstIdenField) && Fields.getField(tid, firstIdenField) != null;
            if(needFirstField) dicFields[firstIdenField] = null;

            if(docTemplate.Type == DocumentType.XLSX)
            {
                IDictionary<int, string> keys = ReadTemplateKeys(tplFile);
                if(keys == null) throw new Exception("该模板文件没有有效的标记代码！");
                string txt = string.Join("", keys.Values);

                foreach(Match m in expRegex.Matches(txt))
                {
                    string col = m.Groups["field"].Value;
                    Group gpQuery = m.Groups["query"];
                    if(gpQuery.Success)
                    {
                        // Trimming turns a query group such as "Orders. " into the key "Orders",
                        // which is matched against RelatedQuery.RefName.
                        string key = gpQuery.Value.TrimEnd('.', '\x0020');
                        Dictionary<string, string> cols;
                        if(dicQueryFields.TryGetValue(key, out cols))
                            cols[col] = null;
                        else
                            dicQueryFields.Add(key, new Dictionary<string, string> { { col, null } });
                    }
                    else
                        dicFields[col] = null;
                }
                // Field objects are kept only when readable under the user's TempletPower, and
                // unreadable fields are dropped without error. Names that are not ordinary fields
                // and not BaseAttribute names become variables, so Excel templates use the same
                // {Name} syntax for both.
                foreach(string fldName in dicFields.Keys)
                {
                    Field fd = Fields.getField(tid, fldName);
                    if(fd != null && fd.DataType != DataType.Attribute)
                    {
                        if(Power.FieldReadable(fd, power))
                            fList.Add(fd);
                    }
                    else if(!Enum.IsDefined(typeof(BaseAttribute), fldName)) //可能是系统属性
                        dicAttrs[fldName] = null;
                }
            }
            else if(docTemplate.Type == DocumentType.DOCX)
            {
                string txt = MiniSoftware.MiniWord.ReadTemplateTexts(tplFile);
                if(string.IsNullOrEmpty(txt)) throw new Exception("该模板文件没有有效的标记代码！");

                foreach(Match m in regField.Matches(txt))
                {
                    string col = m.Groups["field"].Value;
                    Group gpQuery = m.Groups["query"];
                    if(gpQuery.Success)
                    {
                        string key = gpQuery.Value.TrimEnd('.', '\x0020');    //因为是以半角空格分开
                        Dictionary<string, string> cols;
                        if(dicQueryFields.TryGetValue(key, out cols))
                            cols[col] = null;
                        else
                            dicQueryFields.Add(key, new Dictionary<string, string> { { col, null } });
                    }
                    else
                        dicFields[col] = null;
                }

                // In Word templates variables come only from "{@ @}" markers. A plain marker that
                // names no readable field is simply dropped.
                foreach(Match m in regVar.Matches(txt))
                {
                    dicAttrs[m.Groups["var"].Value] = null;
                }

                foreach(string fldName in dicFields.Keys)
                {
                    Field fd = Fields.getField(tid, fldName);
                    if(fd != null && fd.DataType != DataType.Attribute && Power.FieldReadable(fd, power))
                        fList.Add(fd);
                }
            }
            else
                throw new Exception("暂未支持的模板文件格式！");

            // Query keys with no matching RelatedQuery, or whose templet is not found, are
            // ignored; only the pairs kept here produce sub-lists.
            Dictionary<RelatedQuery, Templet> dicRQT = new Dictionary<RelatedQuery, Templet>();
            foreach(string key in dicQueryFields.Keys)
            {
                RelatedQuery rq = t.ViewSetting.Querys.Find(r => r.RefName == key);
                if(rq == null) continue;

                Templet dt = Templets.getTemplet(rq.TempletTable);
                if(dt != null)
                    dicRQT.Add(rq, dt);
            }
            bool hasSubDs = (dicRQT.Count > 0);
            bool isXls = (docTemplate.Type == DocumentType.XLSX);  //是否导出excel
            List<RelatedQuery> rqs = new List<RelatedQuery>(dicRQT.Keys);   //左连接表
            // Each export writes into its own folder with a random suffix, and fe is a format
            // pattern whose {0} becomes the per-record base name.
            string tmpPath = Path.Combine(Sys.AppPath, "App_Data\\Temp\\E" + Util.RanCode(5));
            string fe = Path.Combine(tmpPath, "{0}" + Path.GetExtension(docTemplate.FileName));  //导出的文件名
            Directory.CreateDirectory(tmpPath);
            // The row loop reads ID, SecLevel, Builder, LastMender and LastModified by name, so
            // the command must return those columns besides the fields in fList.
            DbCommand cmd = Data.getCommand(tid, "*", setting, setting.SortSetting, true, true, fList);
            cmd.CommandTimeout = 600;   //10分钟

            #endregion

            // Every failure below, including "no records", goes through the catch, which deletes
            // the temp folder before rethrowing.
            try
            {
            List<string> listAttrs = new List<string>(dicAttrs.Keys);
            int rowCount = 0, dlen = fList.Count;
            using(IDataReader reader = Sys.db.ExecuteReader(cmd))
                while(reader.Read())
                {
                    // Keys are field names, attribute names, variable names and query RefNames,
                    // matching the marker names the template engine looks up.
                    Dictionary<string, object> data = new Dictionary<string, object>();
                    int rid = (int)reader["ID"];
                    foreach(Field f in fList)
                        data.Add(f.FieldName, valueFormatExport(f, reader[f.FieldName], isXls));

                    foreach(string attr in RecordAttrs)
                        if(dicFields.ContainsKey(attr))
                            data.Add(attr, reader[attr]);

                    foreach(string attr in listAttrs)
                        data.Add(attr, Data_getVariableValue(attr, tid, rid));

                    if(hasSubDs)
                    {
                        // The ObjItem carries the row's raw reader values rather than the
                        // formatted ones, and it is handed to getRelatedSubList for each related
                        // query.
                        ObjItem data2 = new ObjItem(tid, rid, 0, (byte)reader["SecLevel"], reader["Builder"] as string, reader["LastMender"] as string, (DateTime)reader["LastModified"], dlen);
                        foreach(Field f in fList)
                            data2.Data.Add(f, reader[f.FieldName]);

                        foreach(RelatedQuery rq in rqs)
                        {
                            Dictionary<string, string> cols = dicQueryFields[rq.RefName];
                            List<Dictionary<string, object>> dl = getRelatedSubList(rq, cols, data2, dicRQT[rq], isXls);
                            data.Add(rq.RefName, dl);
                        }
                    }

                    // Both naming branches start with the record ID, so rows cannot overwrite each
                    // other's files in the temp folder.
                    string fl = string.Format(fe, (needFirstField ? getFileName(reader[firstIdenField], rid) : rid.ToString()));
                    if(isXls)
                    {
                        MiniExcelLibs.MiniExcel.SaveAsByTemplate(fl, tplFile, data);
                    }
                    else
                    {
                        MiniSoftware.MiniWord.SaveAsByTemplate(fl, tplFile, data);
                    }
                    rowCount++;
                }

            if(rowCount == 0) throw new Exception("导出失败：未读取到任何记录！");
            string[] fs = Directory.GetFiles(tmpPath);
            if(fs.Length == 0) throw new Exception("未能导出任何文件！");

            Users.OperaLog(string.Format("用模板文件 {0} 导出\"{1}\"共 {2} 个文件", docTemplate.Name + Path.GetExtension(docTemplate.FileName), t.Name, rowCount));
            string fp;
            // A single file is moved out under its own name, and any earlier file with that name
            // is deleted first because File.Move fails when the target exists. Several files are
            // archived under the template's name, as rar when WinRAR is present and as zip
            // otherwise.
            if(fs.Length == 1)
            {
                string fl = fs[0];
                fp = Path.Combine(Sys.AppPath, "App_Data\\Temp\\" + Path.GetFileName(fl));
                File.Delete(fp);
                File.Move(fl, fp);
            }
            else if(Winrar.ExistsWinrar())
            {
                fp = Path.Combine(Sys.AppPath, "App_Data\\Temp\\" + docTemplate.Name + ".rar");
                Winrar.Rar(tmpPath, fp);
            }
            else
            {
                fp = Path.Combine(Sys.AppPath, "App_Data\\Temp\\" + docTemplate.Name + ".zip");
                ZipClass.ZipFileDictory(tmpPath, fp, 2);
            }

            Util.DeleteFolder(tmpPath, false);
            return new FileInfo(fp);
            }
            catch
            {
                Util.DeleteFolder(tmpPath, false);
                throw;
            }
        }

        /// <summary>
        /// Builds the base file name: an empty value gives just the ID. Record 12 with a DateTime
        /// value gives "12." plus the date as yyyyMMdd, and text values have filename-illegal
        /// characters replaced.
        /// </summary>
        private static string getFileName(object field, int rid)
        {
            if(Util.IsNullOrEmpty(field)) return rid.ToString();
            if(field is DateTime)
            {
                DateTime dt = (DateTime)field;
                return rid + "." + dt.ToString("yyyyMMdd");
            }
            return rid + "." + Util.SpecificCharsProcess(Util.AsText(field), Util.SpecificChars.FileNameIllegalChars, Util.SpecificCharsProcessMode.Replace);
        }

        /// <summary>
        /// Resolves a template variable for one record, returning null for unknown names. A name
        /// such as "UserUnit2" loses its trailing digits only for the case-insensitive enum lookup,
        /// while the full name is still passed on. "TID", "ID" and "UrlQrcode" are matched
        /// case-sensitively.
        /// </summary>
        private static object Data_getVariableValue(string varName, int tabID, int recordid)
        {
            string name = varName;
            if(Regex.IsMatch(varName, @"UserUnit\d+$", RegexOptions.IgnoreCase))
                name = Regex.Replace(varName, @"\d+$", "");

            Variable variable;
            if(Enum.TryParse<Variable>(name, true, out variable))
                return Data.getVariableValue(variable, varName, DateTimeType.DateTime);
            else if(varName == "TID")
                return tabID;
            else if(varName == "ID")
                return recordid;
            else if(varName == "UrlQrcode")
            {
                // The detail-page link keeps the current request's layout parameter only when that
                // request is itself the detail page. The link is made absolute and URL-encoded
                // into a barcode.ashx QR-code request, which also needs an active HttpContext.
                string url = "detail.aspx?tid=" + tabID + "&rid=" + recordid + "&alone=1";
                if(Path.GetFileNameWithoutExtension(HttpContext.Current.Request.Url.AbsolutePath).ToLower() == "detail" && HttpContext.Current.Request["layout"] != null)
                    url += "&layout=" + HttpContext.Current.Request["layout"];
                url = Comm.getFullUrl(url, true);

                url = "barcode.ashx?type=qrcode&size=larger&ratio=4&text=" + HttpUtility.UrlEncode(url);
                return Comm.getFullUrl(url, true);
            }

            return null;
        }

        #endregion
    }
}
