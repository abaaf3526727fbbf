/*
 * Loads one record of a template's table under the current user's permissions, turns field values
 * into display strings, writes new identifier values into a record in memory, checks fields for
 * repeated or empty values, and rewrites select statements to add computed columns. Table names
 * come from Templets.getAttribute(…, "TableName"), and each query is built by string concatenation
 * and run through the default Enterprise Library Database. getIdenString reads a value with
 * getFieldValue and formats it with getValueString. setIden converts text by field type and then
 * calls IsRepeated. ProcessDynamicField gets its column list from the recursive
 * getDynamicFieldPart, which calls getQuerySql for query fields, and it puts the generated
 * parameters in front of the command's own.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Collections.Specialized;
using System.Text.RegularExpressions;
using System.Web;
using velleno.Model;

namespace velleno
{
    public static partial class Data
    {
        #region 获取ObjItem对象

        /// <summary>
        /// 返回指定模板和RowID的ObjItem对象。当没有权限时返回null。
        /// </summary>
        /// <param name="tid">模板ID</param>
        /// <param name="rid">RowID</param>
        /// <param name="ignorePower">是否跳过权限判断</param>
        /// <returns>ObjItem</returns>
        public static ObjItem getObjItem(int tid, int rid, bool ignorePower = false, List<Field> fields = null)
        {
            Database db = DatabaseFactory.CreateDatabase();
            String tableName = (String)Templets.getAttribute(tid, "TableName");
            // This unfiltered statement is the one used when ignorePower is true, and also when
            // the switch below leaves it unchanged.
            String sql = "select * from [" + tableName + "] where ID = " + rid;
            bool filterByBuilder = false;
            if (!ignorePower)
            {
                TempletPower tPower = Power.getTempletPower(tid);
                // None gives null. Read limits rows to SecLevel <= ReadPower, so ReadPower 2
                // admits levels up to 2. Write with ReadPower -1 gives null. Write with
                // AdminMadeByOther keeps the unfiltered statement. Any other MainPower value also
                // keeps it, because the switch has no default.
                switch (tPower.MainPower)
                {
                    case OperatePower.None:
                        return null;
                    case OperatePower.Read:
                        sql = "select * from [" + tableName + "] where SecLevel <= " + tPower.ReadPower + " and ID = " + rid;
                        break;
                    case OperatePower.Write:
                        if (tPower.ReadPower > -1)
                        {
                            if (!tPower.AdminMadeByOther)
                            {
                                // The Builder alternative lets the current user read records they
                                // built whatever their SecLevel; the flag makes sure the @builder
                                // parameter is bound below.
                                sql = "select * from [" + tableName + "] where (SecLevel <= " + tPower.ReadPower + " or Builder = @builder) and ID = " + rid;
                                filterByBuilder = true;
                            }
                        }
                        else
                        {
                            return null;
                        }
                        break;
                }
            }
            using (DbCommand cmd = db.GetSqlStringCommand(sql))
            {
                if (filterByBuilder)
                    db.AddInParameter(cmd, "builder", DbType.String, HttpContext.Current.User.Identity.Name);
                // The statement filters on a single ID, so only the first item of the list is
                // used.
                List<ObjItem> list = getObjsInTemplet(tid, cmd, false);
                // An empty list covers both a missing row and a row hidden by the permission
                // filter, so the caller gets the same null as for no permission.
                if (list.Count == 0)
                    return null;
                // With a field list the item holds only those fields.
                if (fields != null)
                    foreach (Field f in new List<Field>(list[0].Data.Keys))
                        if (!fields.Contains(f))
                            list[0].Data.Remove(f);
                return list[0];
            }
        }
        #endregion

        #region 标识字段

        /// <summary>
        /// 获取对象的主标识字符串。
        /// </summary>
        /// <param name="t"></param>
        /// <param name="objItem"></param>
        /// <param name="emptyAsTempletName">当标识为空时，是否返回对象所属模板名称作为返回值</param>
        /// <returns></returns>
        public static String getIdenString(Templet t, ObjItem objItem, bool emptyAsTempletName, bool clearTagIfEnEditor)
        {
            // A null object yields an empty string, even when emptyAsTempletName is set.
            if (objItem == null)
                return "";

            String iden = "";

            //获取主标识
            Field f = Fields.getField(objItem.TempletId, t.FirstIdenField);
            // The main identifier is looked up by the template's FirstIdenField name; if no field
            // is found, iden stays empty and only the fallback below can fill it.
            if (f != null)
            {
                Object value = getFieldValue(objItem, f);
                iden = getValueString(f, value);
                // The type test uses the field returned by Fields.getRealField, but the text was
                // already formatted with the original field.
                f = Fields.getRealField(f);
                // For rich text or query fields the tags are stripped first. Stripped text over 50
                // characters is cut to 50; for example, 80 characters become TrimStr(str, 50).
                // Shorter text keeps its HTML unless clearTagIfEnEditor is set.
                if (f.IsRichText || f.DataType == DataType.Query)
                {
                    String str = Util.ClearHtmlTages(iden, false);
                    if (str.Length > 50)
                        iden = Util.TrimStr(str, 50);
                    else if (clearTagIfEnEditor)
                        iden = str;
                }
                else
                    iden = Util.TrimStr(iden, 50);
            }

            // Fallback example: template name "Order" and ID 12 give "Order(ID:12)".
            if (String.IsNullOrEmpty(iden))
            {
                if (emptyAsTempletName)
                    iden = t.Name + "(ID:" + objItem.ID + ")";
            }

            return iden;
        }

        public static string getValueString(Field f, object value)
        {
            // A missing field, null or DBNull all format as an empty string, before any cast by
            // type.
            if (f == null || Util.IsDbNullOrNull(value))
                return "";

            switch (f.DataType)
            {
                case DataType.Text:
                case DataType.SingleList:
                case DataType.SpecialText:
                    return (String)value;
                case DataType.Numeric:
                case DataType.Formula:
                    String txt;
                    // Numeric is always treated as Double; a Formula field keeps its result DbType
                    // in f.Argument, which picks the branch below.
                    DbType dt = f.DataType == DataType.Numeric ? System.Data.DbType.Double : (DbType)f.Argument;
                    if (dt == DbType.Double)
                    {
                        try
                        {
                            // If Convert.ToDecimal fails, the error is rethrown with the field
                            // name and the raw value.
                            txt = Comm.getDoubleTxt(Convert.ToDecimal(value), f.NumberFormat, true);
                        }
                        catch
                        {
                            throw new Exception("字段“" + f.Name + "”的值“" + value.ToString() + "”不是有效的数字类型！");
                        }
                    }
                    else if (dt == DbType.DateTime)
                    {
                        return Time.getTimeText((DateTime)value, f.DateTimeType);
                    }
                    else if (dt == DbType.Boolean)
                    {
                        // A value that is not a bool is parsed as text with Util.TryParseBool;
                        // text that cannot be parsed counts as false and shows as "否".
                        bool bVal;
                        if (value is bool)
                        {
                            bVal = (bool)value;
                        }
                        else if (!Util.TryParseBool(value.ToString(), out bVal))
                        {
                            bVal = false;
                        }
                        return bVal ? "是" : "否";
                    }
                    else
                    {
                        // Any other formula result type is turned into text by Util.ObjectToString
                        // without formatting.
                        return Util.ObjectToString(value);
                    }
                    // Only the Double branch reaches this return; the other branches return
                    // directly.
                    return txt;
                case DataType.DateTime:
                    return Time.getTimeText((DateTime)value, f.DateTimeType);
                case DataType.MultipleList:
                    // Multiple-choice values are stored pipe-delimited, so "|A|B|" becomes "A、B".
                    return ((String)value).Trim(new char[]{'|'}).Replace('|', '、');
                case DataType.YesNo:
                    return (bool)value ? "是": "否" ;
                case DataType.File:
                case DataType.Photo:
                    StringBuilder sb = new StringBuilder();
                    // Each entry is split at '#' and only the part before it is kept. For example,
                    // "a.doc#1|b.pdf#2" gives "a.doc、b.pdf"; entries with an empty name are
                    // dropped.
                    foreach (String li in Util.SplitStringAsList((String)value, new Char[]{'|'}, false))
                    {
                        String ss = li.Split(new char[] { '#' })[0];
                        if (!string.IsNullOrEmpty(ss))
                            sb.Append(ss + "、");
                    }
                    return sb.ToString().TrimEnd(new char[]{'、'});
                case DataType.Query:    //涉及查询字段时解包递归
                    // A query field is formatted by calling this method again with the field from
                    // Fields.MergeQuerySource, so its value is shown as its source type would show
                    // it.
                    return getValueString(Fields.MergeQuerySource(f), value);
                case DataType.HyperLink:
                    String[] part = ((String)value).Split(new char[]{'|'});
                    String link = part[0].Trim();
                    Match schemeMatch = Regex.Match(link, "^(\\w{3,})://");
                    if (!schemeMatch.Success || IsScriptScheme(schemeMatch.Groups[1].Value))
                        link = "http://" + link;

                    return "<a href='" + HttpUtility.HtmlAttributeEncode(link) + "' target='_blank'>" + HttpUtility.HtmlEncode((part.Length > 1 && part[1] != "") ? part[1] : part[0]) + "</a>";
                case DataType.Variable:
                    // A DateTime variable is formatted with the full date-and-time style; any
                    // other value is cast to string.
                    return value is DateTime ? Time.getTimeText((DateTime)value, DateTimeType.DateTime) : (string)value;
                case DataType.Attribute:
                    // For attribute fields, f.Argument holds which BaseAttribute the column is.
                    BaseAttribute att = (BaseAttribute)f.Argument;
                    switch (att)
                    {
                        case BaseAttribute.LastModified:
                            return Time.getTimeText((DateTime)value, f.DateTimeType);
                        case BaseAttribute.SecLevel:
                            // The security level becomes an image whose name carries the number,
                            // so level 3 gives images/sec3.gif.
                            return "<img src='images/sec" + Convert.ToByte(value) + ".gif' />";
                        case BaseAttribute.ID:
                            return value.ToString();
                        default:
                            return (String)value;
                    }
                default:
                    // A DataType not listed above is an error rather than an empty string.
                    throw new Exception("意外的DataType枚举值！");
            }
        }

        private static bool IsScriptScheme(string scheme)
        {
            return String.Equals(scheme, "javascript", StringComparison.OrdinalIgnoreCase)
                || String.Equals(scheme, "vbscript", StringComparison.OrdinalIgnoreCase)
                || String.Equals(scheme, "data", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// 根据指定的主次标识修改对象的标识。
        /// </summary>
        /// <param name="objItem"></param>
        /// <param name="newIden"></param>
        /// <param name="masterIden"></param>
        public static void setIden(ObjItem objItem, String newIden, bool masterIden)
        {
            // masterIden picks the first or the second identifier field. firstIdenName holds
            // whichever name was picked, and when no such field exists the method does nothing.
            String iden= masterIden ? "FirstIdenField" : "SecondIdenField";
            String firstIdenName = (String)Templets.getAttribute(objItem.TempletId, iden);
            Field f = Fields.getField(objItem.TempletId, firstIdenName);
            if (f != null)
            {
                object value;
                switch (f.DataType)
                {
                    case DataType.Text:
                        // A ContentLen of 0 or less means there is no length limit. With
                        // ContentLen 10, a 12-character value throws.
                        if (newIden.Length > f.ContentLen && f.ContentLen > 0)
                        {
                            throw new Exception("不允许超过" + f.ContentLen + "个字符！");
                        }
                        value = newIden;
                        break;
                    case DataType.Numeric:
                        String unit = Fields.getUnit(f);
                        // A trailing unit is removed before parsing, so with unit "kg" the text
                        // "12 kg" becomes "12" and is stored as 12.0.
                        if (newIden.EndsWith(unit))
                        {
                            newIden = newIden.Substring(0, newIden.Length - unit.Length).Trim();
                        }
                        try
                        {
                            value = Double.Parse(newIden);
                        }
                        catch
                        {
                            throw new Exception("输入无效！仅接受有效的数字值。");
                        }
                        break;
                    case DataType.DateTime:
                        try
                        {
                            value = DateTime.Parse(newIden);
                        }
                        catch
                        {
                            throw new Exception("输入无效！仅接受有效的日期" + (f.DateTimeType == DateTimeType.Date ? "" : "和时间") + "类型值。");
                        }
                        break;
                    case DataType.YesNo:
                        bool bValue;
                        // Text that is not a valid yes/no value is stored as false instead of
                        // raising an error.
                        if (!Util.TryParseBool(newIden, out bValue))
                            bValue = false;
                        value = bValue;
                        break;
                    case DataType.SingleList:
                        if (f.Options.Contains(newIden))
                        {
                            value = newIden;
                        }
                        else
                        {
                            throw new Exception("指定的值不在预设的选项范围内！");
                        }
                        break;
                    case DataType.MultipleList:
                        // Input may be separated by "、" or ",". Each part must be a defined
                        // option, and the value is stored as "|A|B|", the same form getValueString
                        // splits again.
                        List<String> vals = Util.SplitStringAsList(newIden, new Char[]{'、', ','}, false);
                        foreach (String s in vals)
                        {
                            if (!f.Options.Contains(s))
                            {
                                throw new Exception("指定的值不在预设的选项范围内！");
                            }
                        }
                        value = "|" + string.Join("|", vals.ToArray()) + "|";
                        break;
                    default:
                        // Rich text, file, photo and other types cannot be set as an identifier
                        // through this method.
                        throw new Exception("当前的标识字段类型不接受此操作！");
                }
                // The duplicate check runs on the converted value and leaves this record out,
                // so keeping its current value unchanged is not reported as a repeat.
                if (!f.AllowRepeat)
                {
                    // The converted value is passed as text; IsRepeated parses it again by field
                    // type.
                    if (IsRepeated(f, Util.ObjectToString(value), objItem.ID))
                    {
                        throw new Exception("字段\"" + f.Name + "\"被设置为不允许重复值，而当前已存在值\"" + newIden + "\"！");
                    }
                }
                // Only the in-memory Data dictionary changes; nothing in this method writes to the
                // database.
                objItem.Data[f] = value;
            }
        }

        #endregion
        
        #region 键值

        /// <summary>
        /// Empty input never counts as repeated. The table comes from the field's own template, and
        /// oriRowId, when given, leaves out that row.
        /// </summary>
        public static bool IsRepeated(Database db, DbTransaction trans, Field f, string value, int? oriRowId = null)
        {
            if (string.IsNullOrEmpty(value))
                return false;
            String tableName = (String)Templets.getAttribute(f.TempletId, "TableName");
            String sql = "select count(*) from [" + tableName + "] where [" + f.FieldName + "] = @value";
            if (oriRowId != null)
                sql += " and ID <> " + oriRowId.Value;
            using (DbCommand cmd = db.GetSqlStringCommand(sql))
            {
                // The parameter type follows the field type. Numeric text that will not parse, or
                // an invalid date, returns false without a query. Types not listed also return
                // false, so they are never checked for repeats.
                switch (f.DataType)
                {
                    case DataType.Text:
                    case DataType.SingleList:
                    case DataType.SpecialText:
                    case DataType.Photo:
                        db.AddInParameter(cmd, "value", DbType.String, value);
                        break;
                    case DataType.Numeric:
                        double dValue;
                        if (!double.TryParse(value, out dValue))
                            return false;
                        db.AddInParameter(cmd, "value", DbType.Double, dValue);
                        break;
                    case DataType.DateTime:
                        if (!Util.IsDateTime(value))
                            return false;
                        db.AddInParameter(cmd, "value", DbType.DateTime, value);
                        break;
                    case DataType.Variable:
                        db.AddInParameter(cmd, "value", Fields.getDbtype(f), value);
                        break;
                    default:    //其他类型均不允许重复
                        return false;
                }
                // When a transaction is given, the count runs inside it on the caller's
                // connection.
                if (trans != null)
                    return (int)db.ExecuteScalar(cmd, trans) > 0;
                else
                    return (int)db.ExecuteScalar(cmd) > 0;
            }
        }

        /// <summary>
        /// Same rules as IsRepeated, but it returns the smallest other ID holding the value, or -1
        /// for empty input, unparsable input or unsupported types.
        /// </summary>
        public static int getRepeatedID(Field f, string value, int? oriRowId)
        {
            if (string.IsNullOrEmpty(value))
                return -1;
            Database db = DatabaseFactory.CreateDatabase();
            String tableName = (String)Templets.getAttribute(f.TempletId, "TableName");
            String sql = "select min(ID) from [" + tableName + "] where [" + f.FieldName + "] = @value";
            if (oriRowId != null)
                sql += " and ID <> " + oriRowId.Value;
            using (DbCommand cmd = db.GetSqlStringCommand(sql))
            {
                switch (f.DataType)
                {
                    case DataType.Text:
                    case DataType.SingleList:
                    case DataType.SpecialText:
                    case DataType.Photo:
                        db.AddInParameter(cmd, "value", DbType.String, value);
                        break;
                    case DataType.Numeric:
                        double dValue;
                        if (!double.TryParse(value, out dValue))
                            return -1;
                        db.AddInParameter(cmd, "value", DbType.Double, dValue);
                        break;
                    case DataType.DateTime:
                        if (!Util.IsDateTime(value))
                            return -1;
                        db.AddInParameter(cmd, "value", DbType.DateTime, value);
                        break;
                    case DataType.Variable:
                        db.AddInParameter(cmd, "value", Fields.getDbtype(f), value);
                        break;
                    default:    //其他类型均不允许重复
                        return -1;
                }
                object obj = db.ExecuteScalar(cmd);
                // min(ID) over no matching rows returns NULL, which maps to -1.
                if (Util.IsDbNullOrNull(obj))
                    return -1;
                return (int)obj;
            }
        }

        /// <summary>
        /// 判断指定字段的指定值是否已被录用
        /// </summary>
        /// <param name="f"></param>
        /// <param name="value"></param>
        /// <param name="oriRowId">排除指定的记录</param>
        /// <returns></returns>
        public static bool IsRepeated(velleno.Model.Field f, string value, int? oriRowId)
        {
            // Runs the check on a new default Database, outside any transaction.
            Database db = DatabaseFactory.CreateDatabase();
            return IsRepeated(db, null, f, value, oriRowId);
        }
        
        /// <summary>
        /// 判断指定字段是否有重复值。此方法仅适合用于单选、文本、附件、数字类型。
        /// 警告：使用时应确保指定的字段对象是从有效的模板中检索得到的，
        /// </summary>
        /// <param name="tid">模板ID</param>
        /// <param name="fid">字段ID</param>
        /// <returns></returns>
        public static bool hasRepeatedValue(int tid, int fid)
        {
            Field f = Fields.getFieldById(fid);
            String tn = (String)Templets.getAttribute(tid, "TableName");
            // A missing table name or field gives false rather than an error. The table comes from
            // tid, while the field is looked up by fid alone.
            if (String.IsNullOrEmpty(tn) || f == null)
                return false;
            if (Comm.Vars.DatabaseType == DatabaseType.SQLServer) 
            {
                // On SQL Server, File, Photo, and Text fields with ContentLen outside 1–4000 skip
                // the query and report no repeats.
                if (f.DataType == DataType.File || f.DataType == DataType.Photo || (f.DataType == DataType.Text && (f.ContentLen < 1 || f.ContentLen > 4000)))
                {
                    //这两类字段类型在SQL中被映射为nvarchar(4000)，不能在group by中直接使用
                    return false;
                }
            }
            
            Database db = DatabaseFactory.CreateDatabase();
            // Repeats exist when the non-empty count is larger than the distinct count; values A,
            // A, B give 3 > 2, so true. Both counts leave out NULL and empty strings.
            String sql = "select count(*) from [" + tn + "] where [" + f.FieldName + "] is not null and [" + f.FieldName + "] not like ''";
            String sql2 = "SELECT COUNT(*) FROM (SELECT DISTINCT [" + f.FieldName + "] FROM [" + tn + "] where [" + f.FieldName + "] is not null and [" + f.FieldName + "] not like '') as x";
            return (int)db.ExecuteScalar(CommandType.Text, sql) > (int)db.ExecuteScalar(CommandType.Text, sql2);
        }

        /// <summary>
        /// 判断指定模板的指定字段是否有空值
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="fid"></param>
        /// <returns></returns>
        public static bool hasNullValue(int tid, int fid)
        {
            Field f = Fields.getFieldById(fid);
            Templet t = Templets.getTempletById(tid);
            if (f == null || t == null)
                return false;
            Database db = DatabaseFactory.CreateDatabase();
            // Counts rows whose value is NULL or an empty string; a single such row makes the
            // result true.
            String sql = "select count(*) from [" + t.TableName + "] where [" + f.FieldName + "] is null or [" + f.FieldName + "] like ''";
            return (int)db.ExecuteScalar(CommandType.Text, sql) > 0;
        }

        #endregion
        
        #region 动态查询字段处理

        /// <summary>
        /// 处理查询字段。
        /// </summary>
        /// <param name="cmd"></param>
        /// <param name="fields">要展开的查询字段</param>
        /// <param name="hasDynFieldInCondition">是否有查询字段作为筛选条件</param>
        public static void ProcessDynamicField(DbCommand cmd, List<Field> fields, bool hasDynFieldInCondition = false)
        {
            // Nothing is rewritten when there are no fields to add and no condition uses a
            // computed field.
            if (fields.Count == 0 && !hasDynFieldInCondition)
                return;
            // The main table gets a random alias so that subqueries for query fields can refer to
            // it.
            String alias = "A" + Util.RanCode(4);
            KeyValuePair<String, List<DbParameter>> dynamicPart = getDynamicFieldPart(fields, alias);

            //替换第一个select .... from 标记
            String sql = Regs.SqlKey.Replace(cmd.CommandText, delegate(Match m)
            {
                return dynamicPart.Key + " from " + m.Groups["table"].Value + " as " + alias;
            }, 1);

            if (hasDynFieldInCondition) //包含查询字段条件，封衣
            {
                // The part before "where", or before "order" when there is no "where", is wrapped
                // as a derived table with a random name, so the rest of the statement can use the
                // computed column names. If neither keyword is found, nothing is wrapped. The
                // empty char array makes TrimEnd trim whitespace.
                int index = DbHelper.getSqlKeywordIndex(sql, "where");
                if (index == -1) index = DbHelper.getSqlKeywordIndex(sql, "order");
                if (index > -1)
                    sql = "select * from (" + sql.Substring(0, index).TrimEnd(new char[] { }) + ") as N" + Util.RanCode(4) + " " + sql.Substring(index);
            }

            cmd.CommandText = sql;
            //插入dynamicPart.Value所有参数到首位（顺序相反）
            dynamicPart.Value.Reverse();
            foreach (DbParameter p in dynamicPart.Value)
                cmd.Parameters.Insert(0, p);
        }

        /// <summary>
        /// 获取动态字段片段
        /// </summary>
        /// <param name="fields"></param>
        /// <param name="mainTabAlias"></param>
        /// <returns>返回动态字段片段 KEY = Sql, VALUE = Params</returns>
        internal static KeyValuePair<String, List<DbParameter>> getDynamicFieldPart(List<Field> fields, String mainTabAlias)
        {
            // Starts the recursion with an empty list of processed field IDs.
            return getDynamicFieldPart(fields, mainTabAlias, new List<int>());
        }
        /// <summary>
        /// Each Query or Formula field adds ",(expr) as FieldName". Other types and nulls add
        /// nothing. The processed list stops a field being added twice within one call tree.
        /// </summary>
        private static KeyValuePair<String, List<DbParameter>> getDynamicFieldPart(List<Field> fields, String mainTabAlias, List<int> processed) //递归处理逻辑
        {
            StringBuilder sb = new StringBuilder();
            List<DbParameter> ps = new List<DbParameter>();
            foreach (Field f in fields)
            {
                if (f != null && !processed.Contains(f.ID))
                {
                    if (f.DataType == DataType.Query)   //query类型的转换为子查询的方式，不做单独的递归处理
                    {
                        // A query field becomes a subquery that gets the main table alias, so it
                        // can refer to the outer row.
                        KeyValuePair<String, List<DbParameter>> queryPart = getQuerySql(f, mainTabAlias /*传递主表格别名*/);
                        sb.Append(",(" + queryPart.Key + ") as " + f.FieldName);
                        ps.AddRange(queryPart.Value);
                        processed.Add(f.ID);
                    }
                    else if (f.DataType == DataType.Formula)  //计算类型字段
                    {
                        #region 字段是计算公式类型
                        String formula = f.Formula;
                        StringCollection subExisted = new StringCollection();
                        // A formula refers to other fields as [name]; each one is looked up in the
                        // same template, and a name that cannot be found throws below.
                        MatchCollection fmtMatches = Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]");
                        List<Field> subFields = new List<Field>(fmtMatches.Count);
                        foreach (Match im in fmtMatches)
                        {
                            Field subf = Fields.getField(f.TempletId, im.Groups["fn"].Value);
                            if (subf != null)
                            {
                                // On Access, Double or Decimal references become
                                // iif(IsNull([a]),0,[a]), except Count-mode query fields. Each
                                // referenced field not yet processed is queued in subFields, so it
                                // is emitted later as its own column.
                                if (Comm.Vars.DatabaseType == DatabaseType.Access)
                                {
                                    if (Fields.getDbtype(subf) is DbType.Double or DbType.Decimal && ! subExisted.Contains(im.Value))
                                    {
                                        if (subf.DataType != DataType.Query || subf.Query.Value.ResultMode != QueryResultMode.Count)
                                        {
                                            formula = formula.Replace(im.Value, "iif(IsNull(" + im.Value + "),0," + im.Value + ")");
                                        }
                                        // Replace changes every occurrence at once, so subExisted
                                        // stops the same token being wrapped again inside its own
                                        // wrapper.
                                        subExisted.Add(im.Value);
                                    }
                                    if (!subFields.Contains(subf) && !processed.Contains(subf.ID))
                                    {
                                        subFields.Add(subf);
                                    }
                                }
                                else
                                {
                                    // On other databases only Numeric or dynamic-type references
                                    // are rewritten, and inline. Nothing is added to subFields
                                    // here, so the recursion at the end emits nothing extra.
                                    if ((subf.DataType == DataType.Numeric || subf.IsDynamicType) && !subExisted.Contains(im.Value))     //Oracle忽略nvl判断
                                    {
                                        switch (subf.DataType)
                                        {
                                            case DataType.Numeric:
                                                // For example, [qty]*[price] with qty numeric
                                                // becomes IsNull([qty],0)*[price].
                                                formula = formula.Replace(im.Value, "IsNull(" + im.Value + ",0)");
                                                break;
                                            case DataType.Formula:
                                                // The nested formula is generated in a fresh call,
                                                // and the regex takes its first balanced, outermost
                                                // parenthesised group, which is "(formula)" from
                                                // ",(formula) as name". The raw formula in
                                                // parentheses is used if no group is found.
                                                KeyValuePair<String, List<DbParameter>> subKV = getDynamicFieldPart(new List<Field>() { subf }, mainTabAlias);
                                                String sdf = "(" + subf.Formula + ")";
                                                MatchCollection smc = new Regex(@"\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\)").Matches(subKV.Key);
                                                if (smc.Count > 0)
                                                    sdf = smc[0].Value;
                                                // A Double or Decimal nested formula gets a zero
                                                // default for NULL; any other type is inserted as
                                                // is.
                                                formula = Fields.getDbtype(subf) is DbType.Double or DbType.Decimal
                                                    ? formula.Replace(im.Value, "IsNull(" + sdf + ",0)")
                                                    : formula.Replace(im.Value, sdf);   //Oracle暂时无法处理这种情况
                                                foreach (DbParameter p in subKV.Value)
                                                    ps.Add(p);
                                                break;
                                            case DataType.Query:
                                                // Numeric query references are inlined: Count mode
                                                // is cast to float, other numeric modes get
                                                // IsNull(...,0), and non-numeric ones are a plain
                                                // subquery. Their parameters are added to this
                                                // field's list.
                                                KeyValuePair<String, List<DbParameter>> queryPart = getQuerySql(subf, mainTabAlias);
                                                formula = Fields.getDbtype(subf) is DbType.Double or DbType.Decimal
                                                    ? (subf.Query.Value.ResultMode == QueryResultMode.Count
                                                        ? formula.Replace(im.Value, "cast((" + queryPart.Key + ") as float)")
                                                        : formula.Replace(im.Value, "IsNull((" + queryPart.Key + "),0)"))
                                                    : formula.Replace(im.Value, "(" + queryPart.Key + ")");
                                                foreach (DbParameter p in queryPart.Value)
                                                    ps.Add(p);
                                                break;
                                        }
                                        subExisted.Add(im.Value);
                                    }
                                }
                            }
                            else
                            {
                                Templet t = Templets.getTempletById(f.TempletId);
                                if (t == null)
                                    throw new Exception("字段“" + f.Name + "”所属模板已被删除！");
                                else
                                    throw new Exception("《" + t.Name + "》中“" + f.Name + "”的公式引用的字段之一已被删除！");
                            }
                        }
                        // This field is marked processed before its queued subfields are
                        // generated, so a subfield that refers back to it cannot emit it again.
                        sb.Append(",(" + formula + ") as " + f.FieldName);
                        processed.Add(f.ID);
                        KeyValuePair<String, List<DbParameter>> subList = getDynamicFieldPart(subFields, mainTabAlias, processed);
                        sb.Append(subList.Key);
                        foreach (DbParameter p in subList.Value)
                            ps.Add(p);
                        #endregion
                    }
                }
            }
            // Key is the column-list text, starting with a comma when not empty; Value holds the
            // parameters in the order their SQL appears.
            return new KeyValuePair<String, List<DbParameter>>(sb.ToString(), ps);
        }
        #endregion
    }
}
