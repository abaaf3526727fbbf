/*
 * Reads cells from SpreadsheetML row XML, turns each imported cell value into a typed DbCommand
 * parameter, and adds the system, variable and default parameters that a row's insert or update
 * needs. Values are checked against field rules as they are bound. Breaking a required, unique,
 * pattern, length, option, URL or file-name rule throws an exception whose message names the
 * field. Missing or disallowed files only produce a returned message. CheckAcLimit re-validates
 * autocomplete fields against parameters already bound, and ToObjItem rebuilds a record object
 * from them. SaveErrorReport writes a summary header and the collected errors to a log file.
 */
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.IO;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Web.Security;
using velleno.Model;
using System.Text;
using System.Data.Common;
using System.Xml;
using velleno.Utility;
using System.Data;

namespace velleno
{
    public static partial class ExcelHelper
    {
        #region 辅助函数
        /// <summary>
        /// Finds the text of the cell at zero-based column colIndex in a SpreadsheetML row, where
        /// cells may skip columns. ss:Index gives a cell's 1-based position, and a cell without it
        /// sits right after the previous one. For example, cells with no index, ss:Index=4 and no
        /// index sit at columns 0, 3 and 4. Asking for column 2 matches none of them and returns an
        /// empty string.
        /// </summary>
        internal static string getCellText(XmlNodeList cellList, int colIndex)
        {
            XmlAttribute indexAttr = null;
            int ci;
            // Starts at -1 so that a first cell without ss:Index lands on column 0.
            int curIndex = -1;
            foreach (XmlNode node in cellList)
            {
                indexAttr = node.Attributes["ss:Index"];
                if (indexAttr != null && int.TryParse(indexAttr.Value, out ci))
                {
                    curIndex = ci - 1;
                }
                else curIndex++;

                if (curIndex == colIndex) return node.InnerText;
            }
            return "";
        }

        /// <summary>
        /// Builds an ObjItem from the parameters already bound for a row. Each parameter name,
        /// stripped of leading '@', is looked up as a field of the templet, and its value is parsed
        /// back into field form. Parameters that match no field are skipped.
        /// </summary>
        private static ObjItem ToObjItem(DbParameterCollection paramColl, int templetId, int id)
        {
            ObjItem obj = new ObjItem();
            obj.TempletId = templetId;
            obj.ID = id;
            foreach (DbParameter p in paramColl)
            {
                Field field = Fields.getField(templetId, p.ParameterName.TrimStart('@'));
                if (field == null) continue;
                obj.Data[field] = Data.ParseFieldValue(field, Util.AsText(p.Value));
            }

            return obj;
        }

        /// <summary>
        /// Checks each autocomplete field that has a non-empty value in paramColl against its
        /// completion source. Returns a message naming the first field whose value yields no
        /// completion, or null when all pass. rid decides whether unbound condition targets are
        /// read from the stored record: a value above 0 reads them, 0 or less does not.
        /// </summary>
        public static string CheckAcLimit(Dictionary<Field, AutoComplete> dictAcFields, DbParameterCollection paramColl, int rid, DbTransaction trans)
        {
            foreach (KeyValuePair<Field, AutoComplete> kv in dictAcFields)
            {
                Field field = kv.Key;
                AutoComplete ac = kv.Value;
                if (!paramColl.Contains(Comm.ParamPrefix + field.FieldName)) continue;

                object val = paramColl[Comm.ParamPrefix + field.FieldName].Value;
                if (Util.IsNullOrEmpty(val)) continue;

                // The filter starts with '_' and gets one 'key:value-in-base64|' segment per
                // dynamic condition target.
                string acFilter = "_";
                if (Util.Have(ac.DynConditions))
                {
                    Dictionary<string, string> addedKeys = new Dictionary<string, string>();
                    foreach (DynCondition dc in ac.DynConditions)
                    {
                        Field target = Fields.getField(field.TempletId, dc.TargetField);
                        if (target == null) continue;

                        // Attribute fields are keyed by name and other fields by ID. addedKeys
                        // keeps a target named by several conditions from being added twice.
                        string key = target.DataType != DataType.Attribute ? target.ID.ToString() : target.FieldName;
                        if (addedKeys.ContainsKey(key)) continue;

                        object targetVal;
                        // The target value is taken from this row's parameters first, then from
                        // the stored record when rid is above 0, then from computing a formula or
                        // query field. A target with none of these is left out of the filter.
                        if (paramColl.Contains(Comm.ParamPrefix + target.FieldName)) targetVal = paramColl[Comm.ParamPrefix + target.FieldName].Value;
                        else if (rid > 0) targetVal = Data.getValue(target.TempletId, target.FieldName, rid);
                        else if (target.DataType == DataType.Formula)
                        {
                            if (!Data.ComputeFormula(trans, target, new DataTable(), paramColl, rid, out targetVal)) continue;
                        }
                        else if (target.DataType != DataType.Query || !Data.ComputeQuery(trans, target, new DataTable(), paramColl, rid, out targetVal)) continue;

                        acFilter += key + ":" + Util.EncodeBase64(Util.AsText(targetVal)) + "|";
                        addedKeys.Add(key, null);
                    }
                }

                string text = Util.AsText(val);
                string[] vals;
                // With delimiters set, each non-empty piece must pass on its own. For example,
                // delimiters ',' and value 'a,,b' check 'a' and 'b'.
                if (string.IsNullOrEmpty(ac.DelimiterChars)) vals = new string[] { text };
                else vals = text.Split(ac.DelimiterChars.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

                foreach (string v in vals)
                {
                    string[] list = Data.GetCompletionList(v, 2, field.ID.ToString(), acFilter, null, trans, null);
                    // A null or empty completion list stops the check at this field and reports it
                    // as invalid.
                    if (list == null || list.Length < 1) return "字段\"" + field.Name + "\"的值无效！";
                }
            }
            return null;
        }

        /// <summary>
        /// Binds Variable-type fields, whose values come from the importing user and context rather
        /// than the sheet. On update (rid has a value), fields not marked UpdateOnEdit are skipped.
        /// Each bound value first passes the no-repeat check inside the command's transaction.
        /// </summary>
        private static void SetOtherFieldParams(DbCommand cmd, List<Field> varFieldList, int? rid, ExcelImportDetail progress)
        {
            Database db = Sys.db;
            foreach (Field f in varFieldList)
            {
                // f.Argument is cast to VarSetting, so every field in varFieldList must carry one.
                VarSetting vs = (VarSetting)f.Argument;
                if (rid.HasValue && !vs.UpdateOnEdit) continue;

                string val = getVariableValue(vs.VariableType, progress);
                if (!f.AllowRepeat && Data.IsRepeated(cmd.Transaction, f, val, rid)) throw new Exception("字段\"" + f.Name + "\"的值违反了不允许重复值的规则！");
                db.AddInParameter(cmd, f.FieldName, Fields.getDbtype(f), val);
            }
        }

        /// <summary>
        /// Adds the system column parameters. DirID and Builder are added only on insert, while
        /// SecLevel, LastMender and LastModified are added on both insert and update. now is passed
        /// as preformatted text.
        /// </summary>
        private static void SetSystemParams(DbCommand cmd, Templet ctpl, object origDirId, bool isUpdate, string userName, string now)
        {
            Database db = Sys.db;
            if (!isUpdate) db.AddInParameter(cmd, "DirID", DbType.Int32, ctpl.DefaultDirId);

            byte ss;
            // A cell value that parses as a byte is taken as a level and multiplied by 10, e.g. 3
            // becomes 30. Anything else falls back to the templet default. A value over 25
            // would not fit in a byte once multiplied, so it also falls back to the default.
            if (!byte.TryParse(Util.AsText(origDirId).Trim(), out ss) || ss > byte.MaxValue / 10) ss = ctpl.DefaultSecLevel;
            else ss = (byte)(ss * 10);
            db.AddInParameter(cmd, "SecLevel", DbType.Byte, ss);

            if (!isUpdate) db.AddInParameter(cmd, "Builder", DbType.String, userName);

            db.AddInParameter(cmd, "LastMender", DbType.String, userName);
            db.AddInParameter(cmd, "LastModified", DbType.DateTime, now);
        }

        /// <summary>
        /// Binds a field's default value, choosing the DbType from the field type. Types not listed
        /// in the switch get a null string parameter.
        /// </summary>
        private static void AddDefaultParam(DbCommand cmd, Field f)
        {
            Database db = Sys.db;
            switch (f.DataType)
            {
                case DataType.Text:
                case DataType.SpecialText:
                case DataType.SingleList:
                case DataType.MultipleList:
                case DataType.HyperLink:
                    db.AddInParameter(cmd, f.FieldName, DbType.String, f.DefaultVal ?? "");
                    return;
                case DataType.YesNo:
                    bool b;
                    // A missing or unparsable default becomes false.
                    if (!Util.TryParseBool(f.DefaultVal, out b)) b = false;
                    db.AddInParameter(cmd, f.FieldName, DbType.Boolean, b);
                    return;
                case DataType.Numeric:
                    // decimal.Parse throws if a non-empty default is not a valid number.
                    if (!string.IsNullOrEmpty(f.DefaultVal)) db.AddInParameter(cmd, f.FieldName, DbType.Decimal, decimal.Parse(f.DefaultVal));
                    else db.AddInParameter(cmd, f.FieldName, DbType.Decimal, null);
                    return;
                case DataType.DateTime:
                    if (string.IsNullOrEmpty(f.DefaultVal))
                    {
                        db.AddInParameter(cmd, f.FieldName, DbType.DateTime, null);
                        return;
                    }
                    if (Regs.Now.IsMatch(f.DefaultVal)) //如果默认值为now则直接当前时间
                    {
                        db.AddInParameter(cmd, f.FieldName, DbType.DateTime, DateTime.Now.ToString(Time.Default));
                        return;
                    }
                    else if (f.DefaultVal.Contains("(")) //如果是函数则返回数据库函数结果
                    {
                        var val = Sys.db.ExecuteScalar(CommandType.Text, "select (" + f.DefaultVal + ")");
                        // If the scalar is not a DateTime, the raw default text is bound instead.
                        db.AddInParameter(cmd, f.FieldName, DbType.DateTime, val is DateTime ? ((DateTime)val).ToString(Time.Default) : f.DefaultVal);
                        return;
                    }
                    // Any other default is bound as its text.
                    db.AddInParameter(cmd, f.FieldName, DbType.DateTime, f.DefaultVal);
                    return;
            }
            db.AddInParameter(cmd, f.FieldName, DbType.String, null);
        }

        /// <summary>
        /// Converts one sheet value into a typed parameter for field while enforcing the field's
        /// rules; a rule break throws an exception naming the field. rid marks an update and is
        /// passed to the repeat check. fileOperationList is shared across calls, so a file named in
        /// several cells is queued once. Returns null, or the first non-fatal file problem.
        /// </summary>
        private static string SetFieldParam(DbCommand cmd, Field field, string val, string tempFolder, int? rid, List<FileOperation> fileOperationList)
        {
            Database db = Sys.db;
            // The input pattern is tested before the empty check, so it also sees empty values.
            if (field.DataType == DataType.Numeric || field.DataType == DataType.Text)
            {
                if (!Comm.IsMatchRule(val, field.Regex, field.DataType)) throw new Exception("字段\"" + field.Name + "\"的值不符合输入规范！");
            }

            string result = null; //有可忽略的错误就返回错误内容
            if (string.IsNullOrEmpty(val))
            {
                // YesNo never counts as missing: an empty cell takes the parsed default, or false
                // if that fails.
                if (!field.AllowNull && field.DataType != DataType.YesNo)
                {
                    if (field.AutoComplete.HasValue && field.AutoComplete.Value.AutoFill) throw new Exception("必填字段\"" + field.Name + "\"自动填充取值失败！");
                    throw new Exception("字段\"" + field.Name + "\"不能为空！");
                }

                if (field.DataType == DataType.YesNo)
                {
                    bool bv = false;
                    Util.TryParseBool(field.DefaultVal, out bv);
                    db.AddInParameter(cmd, field.FieldName, DbType.Boolean, bv);
                }
                else
                {
                    var type = Fields.getDbtype(field);
                    // Empty values of string type store an empty string; other types store DB
                    // null.
                    db.AddInParameter(cmd, field.FieldName, type, type == DbType.String ? "" : Convert.DBNull);
                }
            }
            else
            {
                // Uniqueness is only checked for non-empty values.
                if (!field.AllowRepeat && Data.IsRepeated(cmd.Transaction, field, val, rid)) throw new Exception("\"" + field.Name + "\"的值违反了不允许重复值的规则！");

                decimal bi;
                DateTime dt;
                switch (field.DataType)
                {
                    case DataType.Text:
                    case DataType.SpecialText:
                        if(field.ContentLen>0 && val.Length> field.ContentLen) throw new Exception("\"" + field.Name + "\"内容长度超出了限制！");
                        db.AddInParameter(cmd, field.FieldName, DbType.String, val);
                        break;

                    case DataType.Numeric:
                        // Tries the default number style first, then Float style. Float accepts
                        // exponents, so '1.5E3' becomes 1500, but it rejects thousands separators.
                        if (!decimal.TryParse(val, out bi) && !decimal.TryParse(val, System.Globalization.NumberStyles.Float, null, out bi))
                        {
                            // Falls back to stripping the format's currency symbol and unit, e.g.
                            // '$12.5kg' becomes 12.5 when they are '$' and 'kg'. After that,
                            // 'null' binds DB null and a parsable date binds its OLE Automation
                            // serial number.
                            val = Util.TrimStart(val, field.NumberFormat.CurrencySymbol);
                            val = Util.TrimEnd(val, field.NumberFormat.Unit);
                            if (!decimal.TryParse(val, out bi))
                            {
                                if (val.Equals("null", StringComparison.OrdinalIgnoreCase))
                                {
                                    db.AddInParameter(cmd, field.FieldName, DbType.Decimal, null);
                                    break;
                                }
                                if (DateTime.TryParse(val, out dt))
                                {
                                    db.AddInParameter(cmd, field.FieldName, DbType.Decimal, dt.ToOADate());
                                    break;
                                }
                                throw new Exception("\"" + field.Name + "\"的值无效！");
                            }
                        }
                        // The parsed number is passed through Data.limitDecimal with the field's
                        // NumberFormat before binding.
                        db.AddInParameter(cmd, field.FieldName, DbType.Decimal, Data.limitDecimal(bi, field.NumberFormat));
                        break;

                    case DataType.DateTime:
                        // Tries DateTime.TryParse, then Util.TryParseDateTime. A plain number is
                        // read as an OLE Automation date serial, the way Excel stores dates.
                        // Results earlier than Time.MinTime are raised to it and bound as text in
                        // Time.Default format, and 'null' binds null.
                        if (!DateTime.TryParse(val, out dt) && !Util.TryParseDateTime(val, out dt))
                        {
                            double bd;
                            if (double.TryParse(val, out bd))
                            {
                                dt = DateTime.FromOADate(bd);
                                if (dt < Time.MinTime) dt = Time.MinTime;
                                val = dt.ToString(Time.Default);
                            }
                            else if (val.Equals("null", StringComparison.OrdinalIgnoreCase)) val = null;
                            else throw new Exception("\"" + field.Name + "\"的值无效！");
                        }
                        else
                        {
                            if (dt < Time.MinTime) dt = Time.MinTime;
                            val = dt.ToString(Time.Default);
                        }
                        db.AddInParameter(cmd, field.FieldName, DbType.DateTime, val);
                        break;

                    case DataType.SingleList:
                        if (!field.Options.Contains(val)) throw new Exception("\"" + field.Name + "\"的值不在预设选项之内！");
                        db.AddInParameter(cmd, field.FieldName, DbType.String, val);
                        break;

                    case DataType.MultipleList:
                        // Accepts '|' or '、' as separators and stores the options wrapped in
                        // pipes, e.g. 'a、b' becomes '|a|b|'. Each option must be in field.Options.
                        val = val.Trim('|', ' ').Replace("、", "|");
                        foreach (string vv in Util.SplitToList(val, new char[] { '|' }, false)) if (!field.Options.Contains(vv)) throw new Exception("\"" + field.Name + "\"的值不在预设选项之内！");
                        db.AddInParameter(cmd, field.FieldName, DbType.String, string.IsNullOrEmpty(val) ? "" : "|" + val + "|");
                        break;

                    case DataType.YesNo:
                        // The value is lowercased and trimmed, so 'YES' and ' True ' count as
                        // true. Any value other than 是, true, yes or 1 binds false.
                        val = val.ToLower().Trim();
                        db.AddInParameter(cmd, field.FieldName, DbType.Boolean, val == "是" || val == "true" || val == "yes" || val == "1");
                        break;

                    case DataType.HyperLink:
                        // Only the part before the first '|' is checked as a URL; the whole value
                        // is stored.
                        if (!Util.RegexValidate(Util.ValidateType.Url, val.Split('|')[0], null, true)) throw new Exception("\"" + field.Name + "\"为无效的URL地址！");
                        db.AddInParameter(cmd, field.FieldName, DbType.String, val);
                        break;

                    case DataType.Photo:
                    case DataType.File:
                        bool isImg = field.DataType == DataType.Photo;
                        // Names may be separated by '|', '、', ',' or '，'. Each must be a bare file
                        // name with an extension and no path characters, or the method throws.
                        List<string> fileNames = Util.SplitToList(val, new char[] { '|', '、', ',', '，' }, false);
                        string saveval = "";
                        string AllowedExts = Data.getUploadAllowedExts(isImg);
                        foreach (string fileName in fileNames)
                        {
                            if (!Regex.IsMatch(fileName, @"^[^ \\/:*?""<>|]+([ ]+[^ \\/:*?""<>|]+)*\.\w+$"))
                                throw new Exception("\"" + field.Name + "\"包含无法解析的数据：" + fileName);

                            if (Regex.IsMatch(fileName, AllowedExts, RegexOptions.IgnoreCase)) //扩展名是否允许
                            {
                                string savedFileName;
                                // A name already handled in this import reuses its saved name, so
                                // the file is queued only once.
                                int i = fileOperationList.FindIndex(op => op.OriFileName == fileName);
                                if (i > -1) //本次导入中已存在该文件
                                {
                                    savedFileName = fileOperationList[i].FileName;
                                    saveval += Path.GetFileNameWithoutExtension(fileName) + "#" + savedFileName + "|";
                                }
                                else
                                {
                                    // A new file gets 'F', six random characters and the
                                    // lowercased extension. tempFolder is joined to the name by
                                    // plain concatenation, so it must end with a path separator.
                                    savedFileName = "F" + Util.RanCode(6) + Path.GetExtension(fileName).ToLower();
                                    if (File.Exists(tempFolder + fileName))
                                    {
                                        // The move is only queued as an 'M' operation in
                                        // fileOperationList, not performed here.
                                        fileOperationList.Add(new FileOperation("M", fileName, savedFileName, isImg));
                                        saveval += Path.GetFileNameWithoutExtension(fileName) + "#" + savedFileName + "|";
                                    }
                                    else if (string.IsNullOrEmpty(result)) result = "\"" + field.Name + "\"的文件不存在！";
                                }
                            }
                            else if (string.IsNullOrEmpty(result)) result = "\"" + field.Name + "\"包含了不允许上传的文件！";
                        }
                        // Stored as 'name#savedName' pairs joined by '|', with the trailing '|'
                        // removed.
                        db.AddInParameter(cmd, field.FieldName, DbType.String, saveval.TrimEnd('|'));
                        break;

                    case DataType.Variable:
                        db.AddInParameter(cmd, field.FieldName, DbType.String, val);
                        break;

                    default:
                        // Any other field type throws.
                        throw new Exception("意外的字段数据类型值！");
                }
            }
            return result;
        }

        /// <summary>
        /// Resolves a Variable kind to a string for the user in progress. Phone, mail and the extra
        /// attributes return null for anonymous users or when no data is found. An unlisted kind
        /// throws.
        /// </summary>
        public static string getVariableValue(Variable varType, ExcelImportDetail progress)
        {
            MembershipUser user;
            UserMore moreInfo;
            DbCommand cmd;
            switch (varType)
            {
                case Variable.UserName:
                    return progress.UserName;

                case Variable.UserRealName:
                    return Users.getDisplayName(progress.UserName);

                case Variable.UserUnit:
                    return Users.getUserUnitName(progress.UserName);

                case Variable.UserIP:
                    return progress.ClientIP;

                case Variable.Now:
                    DateTime now = DateTime.Now;
                    return now.ToString(Time.Default);

                case Variable.UserPhone:
                    if (Users.IsAnonymous(progress.UserName)) return null;
                    cmd = Sys.db.GetSqlStringCommand("select Phone from UserExInfo" + Comm.Nolock + " where UserName = " + Comm.ParamPrefix + "UserName");
                    Sys.db.AddInParameter(cmd, "UserName", DbType.String, progress.UserName);
                    return Sys.db.ExecuteScalar(cmd) as string;

                case Variable.UserMail:
                    if (Users.IsAnonymous(progress.UserName)) return null;
                    user = Membership.GetUser(progress.UserName, false);
                    if (user == null) return null;
                    return user.Email;

                case Variable.UserAttr1:
                case Variable.UserAttr2:
                case Variable.UserAttr3:
                    if (Users.IsAnonymous(progress.UserName)) return null;
                    cmd = Sys.db.GetSqlStringCommand("select More from UserExInfo" + Comm.Nolock + " where UserName = " + Comm.ParamPrefix + "UserName");
                    Sys.db.AddInParameter(cmd, "UserName", DbType.String, progress.UserName);
                    // The More column holds UserMore as XML; a null result returns null.
                    moreInfo = Util.XmlDeserialize<UserMore>(Sys.db.ExecuteScalar(cmd) as string);
                    if (moreInfo == null) return null;

                    // An attribute is returned only when Sys.UserAttrs has a non-empty setting for
                    // that slot.
                    if (varType == Variable.UserAttr1 && !string.IsNullOrEmpty(Sys.UserAttrs.Attr1)) return moreInfo.Attr1;
                    if (varType == Variable.UserAttr2 && !string.IsNullOrEmpty(Sys.UserAttrs.Attr2)) return moreInfo.Attr2;
                    if (varType == Variable.UserAttr3 && !string.IsNullOrEmpty(Sys.UserAttrs.Attr3)) return moreInfo.Attr3;
                    return null;
            }
            throw new Exception("意外的Variable枚举值！");
        }

        /// <summary>
        /// Builds the report header by inserting lines at the start of sbError in reverse order.
        /// The finished text reads: operation, operator, time, rows to process, rows imported or
        /// updated, ignored cells (only when errRows is above 0), the error label, a divider, then
        /// the collected errors. The whole text is written to errFile through Util.Log.
        /// </summary>
        private static void SaveErrorReport(string tableName, int okRows, int dataRows, bool isUpdate, int errRows, StringBuilder sbError, string errFile, string user)
        {
            sbError.Insert(0, "-----------------------------------------------------------" + Environment.NewLine);
            sbError.Insert(0, "错误记录：" + Environment.NewLine);
            if (errRows > 0) sbError.Insert(0, "被忽略的单元格数：" + errRows + Environment.NewLine);
            sbError.Insert(0, (isUpdate ? "已成功更新的行数：" : "已成功导入的行数：") + okRows + Environment.NewLine);
            sbError.Insert(0, "要处理的数据行数：" + dataRows + Environment.NewLine);
            sbError.Insert(0, "操作时间：" + DateTime.Now.ToString("g") + Environment.NewLine);
            sbError.Insert(0, "操作人：" + user + Environment.NewLine);
            sbError.Insert(0, "操作：向《" + tableName + "》导入Excel数据" + Environment.NewLine);
            Util.Log(errFile, sbError.ToString());
        }
        #endregion
    }
}
