/*
 * Builds a database search command for one template's records by appending SQL conditions to the
 * base query from GenerateCommand. getSearchCmd adds, in order, a directory filter, a
 * last-modified range, then either a condition on one chosen field or a LIKE search across many
 * fields. After that it resolves the sort field, passes every dynamic field it has collected to
 * ProcessDynamicField, puts the requested column list in place of the select asterisk, and appends
 * the ORDER BY. Keyword values mostly go in as named parameters. Date bounds and some boolean
 * values are written into the SQL as literals.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data.Common;
using System.Text;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Utility;
using velleno.Model;

namespace velleno
{
    public static partial class Data
    {
        #region 搜索/排序相关
        /// <summary>
        /// Returns null when there is nothing to search: no template, a template with a workflow
        /// combined with a directory restriction, an unknown field name, or a full-field search
        /// with no usable fields. Throws when the keywords do not fit the chosen operator or field
        /// type. The setting's StartTime and EndTime may be changed as a side effect.
        /// </summary>
        private static DbCommand getSearchCmd(SearchSetting setting, Templet t, SortSetting sort, List<Filter> filters, string strFields)
        {
            // The template check comes first because every later step reads t.ID.
            if (t == null || (t.WorkFlow != null && setting.RestrictDir)) return null;            
            Database db = DatabaseFactory.CreateDatabase();
            // The pair's Key is the command that all later steps extend with " and ..." text. Its
            // Value is a list of dynamic fields that later steps add to before it reaches
            // ProcessDynamicField.
            var query = GenerateCommand(db, t, null, filters, false);   //创建跟筛选器适配的查询
            DbCommand cmd = query.Key;  //查询指令
            var dynFields = query.Value;    //动态计算的字段列表
            if (strFields == "*")
            {
                // When every column is selected, each dynamic field of the template must also be
                // computed, so those fields are merged into the list without duplicates.
                Fields.getFields(t.ID, true, true).ForEach(f => { if (f.IsDynamicType && !dynFields.Contains(f)) dynFields.Add(f); });  //所有字段
            }

            #region 目录搜索条件
            if (setting.RestrictDir)
            {
                // Directory 0 with all subdirectories means any directory, written as DirID > -1,
                // and no permission lookup is done.
                if (setting.DirId == 0 && setting.InAllLowerDir) cmd.CommandText += " and DirID > -1";
                else 
                {
                    string ids = "";
                    // Only the single-directory case checks read permission here. The subdirectory
                    // case uses whatever ID list Dirs.getSubDirIDs returns.
                    if (setting.InAllLowerDir) ids = Dirs.getSubDirIDs(setting.DirId);
                    else if (Power.chkDirPower(setting.DirId, OperatePower.Read)) ids = setting.DirId.ToString();
                    // An empty ID list would make "in ()" invalid SQL, so the always-false "1 <>
                    // 1" is used and no rows match.
                    if (ids == "") cmd.CommandText += " and 1 <> 1";
                    else
                    {
                        cmd.CommandText = cmd.CommandText +  " and DirID in (" + ids + ")"; 
                    }
                }
            }
            #endregion
            #region 最后修改时间条件
            if (setting.RestrictLastModified)
            {
                if (setting.StartTime.HasValue || setting.EndTime.HasValue)
                {
                    // A missing bound becomes open-ended, so one given bound is enough. The
                    // defaults are written back into the setting.
                    if (!setting.StartTime.HasValue) setting.StartTime = Time.MinTime;
                    if (!setting.EndTime.HasValue) setting.EndTime = DateTime.MaxValue;
                    else if (Util.onlyDatePart(setting.EndTime.Value)) setting.EndTime = new DateTime(setting.EndTime.Value.Year, setting.EndTime.Value.Month, setting.EndTime.Value.Day, 23, 59, 59);
                    cmd.CommandText += " and LastModified between " + Time.getSqlTimeString(setting.StartTime.Value) + " and " + Time.getSqlTimeString(setting.EndTime.Value);
                }
            }
            #endregion

            // Both the ASCII space and the full-width space U+3000 act as keyword separators and
            // are trimmed from the ends.
            string keyWord = setting.KeyWord;
            bool hasKeyWord = !string.IsNullOrEmpty(keyWord);
            string[] keyWordList = null;
            if (hasKeyWord)
            {
                keyWord = keyWord.Trim(' ', '　');
                keyWordList = keyWord.Split(new char[] { ' ', '　' }, StringSplitOptions.RemoveEmptyEntries);
                // Merging only happens when there are at least two tokens and the first one reads
                // as a date-time. For example, "D1 10:30 D2" becomes "D1 10:30" and "D2", which
                // gives a between search the two bounds it needs.
                if (keyWordList.Length > 1 && Util.IsDateTime(keyWordList[0]))
                {
                    StringCollection strs = new StringCollection();
                    // Tokens are read one by one. A date followed by a time is kept as one token;
                    // any other token is kept as it is.
                    for (int i = 0; i < keyWordList.Length; i++)
                        if (Util.IsDate(keyWordList[i]) && i < keyWordList.Length - 1 && Regex.IsMatch(keyWordList[i + 1], @"^((20|21|22|23|[0-1]?\d):[0-5]?\d(:[0-5]?\d)?)$"))
                            strs.Add(keyWordList[i] + " " + keyWordList[++i]);
                        else
                            strs.Add(keyWordList[i]);
                    // From here on keyWordList holds the merged tokens. keyWord still holds the
                    // whole trimmed string.
                    keyWordList = Util.StringCollToArray(strs);
                }
            }

            #region 搜索指定字段
            if (setting.RestrictField)
            {
                // The field is looked up in t, and a name it does not know gives null instead of
                // an exception.
                Field field = Fields.getField(t.ID, setting.FieldName);
                if (field == null) return null;
                DbType dbType = Fields.getDbtype(field);    //字段数据库类型
                CondOperator cond = setting.CondOperator;
                // 包含全部 is handled per keyword as 包含. The joining step later reads the original
                // setting.CondOperator, so its keywords are joined with "and" rather than "or".
                if (cond == CondOperator.包含全部) cond = CondOperator.包含;
                // With no keyword, only 等于 and 不等于 add a condition: an empty or null test, where
                // strings also count '' as empty. Other operators add nothing, but the field is
                // still recorded as dynamic below.
                if (hasKeyWord == false)
                {
                    #region 指定字段未输入关键字
                    if (cond == CondOperator.等于)
                        if (dbType == DbType.String) cmd.CommandText += " and (" + field.FieldName + " is null or " + field.FieldName + " like '')";
                        else cmd.CommandText += " and " + field.FieldName + " is null";
                    else if(cond == CondOperator.不等于)
                        if (dbType == DbType.String) cmd.CommandText += " and (" + field.FieldName + " not like '' and " + field.FieldName + " is not null)";
                        else cmd.CommandText += " and " + field.FieldName + " is not null";
                    #endregion
                }
                else if (cond == CondOperator.介于)
                {
                    #region 指定字段使用“在...之间”条件 keywordList.Length != 2
                    // The bounds must be exactly two tokens after date-time merging, so "D1 10:30
                    // D2 18:00" counts as two.
                    if (keyWordList.Length != 2) throw new Exception("不符合逻辑的搜索条件！");
                    // Numeric bounds are parsed before use and passed as Double parameters,
                    // whatever the column's exact numeric type.
                    if (dbType is DbType.Double or DbType.Decimal)
                    {
                        double num1, num2;
                        if (!double.TryParse(keyWordList[0], out num1) || !double.TryParse(keyWordList[1], out num2))
                            throw new Exception("不符合逻辑的搜索条件！");
                        cmd.CommandText += " and [" + field.FieldName + "] between @p1 and @p2";
                        db.AddInParameter(cmd, "p1", DbType.Double, num1);
                        db.AddInParameter(cmd, "p2", DbType.Double, num2);
                    }
                    else if (dbType == DbType.DateTime)
                    {
                        DateTime dt1, dt2;
                        // If either token fails to parse as a date, both are read as whole years
                        // instead. Each year must lie from Time.MinTime.Year to 2999.
                        if (!DateTime.TryParse(keyWordList[0], out dt1) || !DateTime.TryParse(keyWordList[1], out dt2))
                        {
                            int year1, year2;
                            if (!int.TryParse(keyWordList[0], out year1) || year1 < Time.MinTime.Year || year1 > 2999)
                                throw new Exception("必须输入有效的日期！");
                            if (!int.TryParse(keyWordList[1], out year2) || year2 < Time.MinTime.Year || year2 > 2999)
                                throw new Exception("必须输入有效的日期！");
                            // Years given in either order give the same range: from January 1 of
                            // the smaller year to the last second of the larger year.
                            if (year1 > year2)
                            {
                                dt1 = new DateTime(year2, 1, 1);
                                dt2 = new DateTime(year1 + 1, 1, 1).AddSeconds(-1);
                            }
                            else
                            {
                                dt1 = new DateTime(year1, 1, 1);
                                dt2 = new DateTime(year2 + 1, 1, 1).AddSeconds(-1);
                            }
                        }
                        else
                        {
                            // s is the text of whichever token ends up as the upper bound, so the
                            // swap below also swaps which text is examined.
                            string s = keyWordList[1];
                            if (dt1 > dt2)
                            {
                                DateTime tmp = dt1; dt1 = dt2; dt2 = tmp;
                                s = keyWordList[0];
                            }
                            // An upper bound typed without seconds is widened to the end of what
                            // it names. For example, 10:30 becomes 10:30:59, 10:00 becomes
                            // 10:59:59, year-month-day becomes 23:59:59 of that day, and a value
                            // with fewer date separators becomes the last second of its month.
                            if (s.Split(':').Length < 3)
                                if (dt2.Minute != 0) dt2 = new DateTime(dt2.Year, dt2.Month, dt2.Day, dt2.Hour, dt2.Minute, 59);
                                else if (dt2.Hour != 0) dt2 = new DateTime(dt2.Year, dt2.Month, dt2.Day, dt2.Hour, 59, 59);
                                else if (s.Split('/', '-', '.','年', '月').Length > 2) dt2 = new DateTime(dt2.Year, dt2.Month, dt2.Day, 23, 59, 59);
                                else dt2 = dt2.AddMonths(1).AddSeconds(-1);
                        }
                        // Date bounds go into the SQL as literals made by Time.getSqlTimeString,
                        // not as parameters.
                        cmd.CommandText += " and [" + field.FieldName + "] between " + Time.getSqlTimeString(dt1) +" and " + Time.getSqlTimeString(dt2);
                    }
                    else
                    {
                        // The field's data type decides whether a string between is allowed. Types
                        // not listed here stay false and are rejected, as are text fields that use
                        // the editor.
                        Field realField = Fields.getRealField(field);
                        bool rangeAllowed = false;
                        if (realField.DataType == DataType.Text || realField.DataType == DataType.MultipleList) rangeAllowed = realField.DataType == DataType.Text && !realField.EnEditor;
                        else if (realField.DataType == DataType.DateTime || realField.DataType == DataType.SpecialText || realField.DataType == DataType.Variable || realField.DataType == DataType.SingleList || realField.DataType == DataType.HyperLink) rangeAllowed = true;
                        else if (realField.DataType == DataType.Photo || realField.DataType == DataType.File || realField.DataType == DataType.Signature) rangeAllowed = false;
                        if (!rangeAllowed) throw new Exception("不符合逻辑的搜索条件！");
                        
                        // Text bounds are compared as strings, so the order follows the database's
                        // string collation.
                        cmd.CommandText += " and [" + field.FieldName + "] between @p1 and @p2";
                        db.AddInParameter(cmd, "p1", DbType.String, keyWordList[0]);
                        db.AddInParameter(cmd, "p2", DbType.String, keyWordList[1]);        
                    }
                    #endregion
                }
                else
                {
                    #region 其他条件
                    // Boolean fields accept only equality-style operators and a keyword that
                    // Util.TryParseBool accepts.
                    if (dbType == DbType.Boolean)
                    {
                        bool boolValue;
                        CondOperator cond1 = cond;
                        if (cond1 == CondOperator.大于 || cond1 == CondOperator.小于 || cond1 == CondOperator.大于等于 || cond1 == CondOperator.小于等于)
                            throw new Exception("不符合逻辑的搜索条件！");
                        if (!Util.TryParseBool(keyWord, out boolValue)) throw new Exception("不符合逻辑的搜索条件！");
                        // On SQL Server the value is written as the literal true or false. Other
                        // databases get it through the @p parameter.
                        if (Comm.Vars.DatabaseType == DatabaseType.SQLServer)
                        {
                            // The negative operators also match NULL, because NULL <> value is
                            // never true in SQL.
                            if (cond == CondOperator.不等于 || cond== CondOperator.不包含)
                                cmd.CommandText += " and (" + field.FieldName + " <> " + boolValue.ToString().ToLower() + " or " + field.FieldName + " is null)";
                            else cmd.CommandText += " and [" + field.FieldName + "] = " + boolValue.ToString().ToLower();
                        }
                        else
                        {
                            if (cond == CondOperator.不等于 || cond == CondOperator.不包含)
                                cmd.CommandText += " and (" + field.FieldName + " <> @p or " + field.FieldName + " is null)";
                            else cmd.CommandText += " and [" + field.FieldName + "] = @p";
                            db.AddInParameter(cmd, "p", DbType.Boolean, boolValue);
                        }
                    }
                    else
                    {
                        DataType dataType = Fields.getDataType(field);
                        bool isMultiple = dataType == DataType.MultipleList;
                        // File, photo and signature columns can only be searched by substring.
                        if ((dataType == DataType.File || dataType == DataType.Photo || dataType == DataType.Signature) && cond != CondOperator.不包含 && cond != CondOperator.包含)
                        { throw new Exception("指定的字段只能使用“包含”或“不包含”的搜索模式！"); }

                        #region 日期、数字字段的开始/结束条件转为比较条件
                        // For dates and numbers, 始于 and 止于 become inclusive comparisons, which the
                        // comparison branch further down handles.
                        if (dbType == DbType.DateTime || dbType is DbType.Double or DbType.Decimal)
                        {
                            if (cond == CondOperator.始于)
                                cond = CondOperator.大于等于;
                            else if (cond == CondOperator.止于)
                                cond = CondOperator.小于等于;
                        }
                        #endregion

                        // Each keyword adds one clause inside a single parenthesised group. This
                        // keeps the or-joined clauses from binding with the earlier " and "
                        // conditions.
                        StringBuilder strSql = new StringBuilder(" and (");
                        for (int i = 0; i < keyWordList.Length; i++)
                        {
                            #region 遍历搜索关键词
                            string wd = keyWordList[i];
                            // filteredWd is the keyword escaped for use inside a LIKE pattern,
                            // while wd is kept raw for equality parameters.
                            string filteredWd = Util.filterForLikeSQL(wd);  //半角进行like转义
                            // The index makes each parameter name unique within the loop. The p1_
                            // prefix does not clash with the p1 and p2 used by the between branch.
                            string pName = "p1_" + i;   //参数名称
                            string action = field.FieldName;    //构造的SQL片段

                            switch (cond)
                            {
                                #region 条件
                                case CondOperator.包含:
                                case CondOperator.不包含:
                                    // A date keyword is widened to the interval it names, and
                                    // containment becomes between or not between that interval. A
                                    // whole year gives January 1 to the year's last second. Any
                                    // other text falls back to a LIKE on the column's text.
                                    if (dbType == DbType.DateTime)
                                    {
                                        DateTime dt;
                                        DateTime end;
                                        if (DateTime.TryParse(wd, out dt))
                                        {
                                            if (dt.Second != 0) end = dt;
                                            else if (dt.Minute != 0) end = new DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, 59);
                                            else if (dt.Hour != 0) end = new DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, 59, 59);
                                            else if (wd.Split('/', '-', '.','年', '月').Length > 2) end = new DateTime(dt.Year, dt.Month, dt.Day, 23, 59, 59);
                                            else end = dt.AddMonths(1).AddSeconds(-1);
                                        }
                                        else
                                        {
                                            int year;
                                            if (!int.TryParse(wd, out year) || year < Time.MinTime.Year || year > 2999)
                                            {
                                                action += (cond == CondOperator.不包含 ? " not like @" : " like @") + pName;
                                                db.AddInParameter(cmd, pName, DbType.String, "%" + filteredWd + "%");
                                                // This break leaves the switch with the LIKE clause
                                                // already in action, so the between text below is
                                                // skipped.
                                                break;
                                            }
                                            dt = new DateTime(year, 1, 1);
                                            end = dt.AddYears(1).AddSeconds(-1);
                                        }
                                        action += cond == CondOperator.不包含 ? " not between " : " between ";
                                        action += Time.getSqlTimeString(dt) + " and " + Time.getSqlTimeString(end);
                                    }
                                    else
                                    {
                                        Field realField = Fields.getRealField(field);
                                        // When the field's values are lists separated by the
                                        // AutoComplete delimiter characters, the keyword must
                                        // match one whole item. It can be the entire value, or sit
                                        // at the start, the end or the middle between delimiters.
                                        // The [chars] part is a LIKE character class.
                                        if (realField.AutoComplete.HasValue && !string.IsNullOrEmpty(realField.AutoComplete.Value.DelimiterChars))
                                        {
                                            // This prefix names four related parameters (bare and
                                            // with a, b, c suffixes), separate from the p1_i
                                            // names.
                                            string pName2 = "P" + Util.RanCode(4);
                                            string s = realField.AutoComplete.Value.DelimiterChars;
                                            string f = field.FieldName;
                                            action = (cond == CondOperator.不包含 ? "not " : "") + "(" + f + " = @" + pName2 + " or " + f + " like @" + pName2 + "a or " +
                                                        f + " like @" + pName2 + "b or " + f + " like @" + pName2 + "c)";
                                            db.AddInParameter(cmd, pName2, dbType, wd);
                                            db.AddInParameter(cmd, pName2 + "a", DbType.String, filteredWd + "[" + s + "]%");
                                            db.AddInParameter(cmd, pName2 + "b", DbType.String, "%[" + s + "]" + filteredWd);
                                            db.AddInParameter(cmd, pName2 + "c", DbType.String, "%[" + s + "]" + filteredWd + "[" + s + "]%");
                                        }
                                        else
                                        {
                                            action += (cond == CondOperator.不包含 ? " not" : "") + " like @" + pName;
                                            db.AddInParameter(cmd, pName, DbType.String, "%" + filteredWd + "%");
                                        }
                                    }
                                    break;
                                case CondOperator.始于:
                                case CondOperator.止于:
                                    // MultipleList values are matched against '|' boundaries: 始于
                                    // looks for an item that begins with wd, and 止于 for one that
                                    // ends with it.
                                    if (isMultiple)
                                    {
                                        action += " like @" + pName;
                                        string cnname = cond == CondOperator.始于 ? "|" + wd + "%" : "%" + wd + "|";
                                        db.AddInParameter(cmd, pName, DbType.String, cnname);
                                    }
                                    else
                                    {
                                        action += " like @" + pName;
                                        db.AddInParameter(cmd, pName, DbType.String, cond == CondOperator.始于 ? filteredWd + "%" : "%" + filteredWd);
                                    }
                                    break;
                                case CondOperator.等于:
                                case CondOperator.不等于:
                                    switch (dbType)
                                    {
                                        // The not-equal form includes NULL rows, and a keyword
                                        // that is not a number throws instead of matching nothing.
                                        case DbType.Double: case DbType.Decimal:
                                            if (cond == CondOperator.等于) action += " = @" + pName;
                                            else action = "(" + field.FieldName + " <> @" + pName + " or " + field.FieldName + " is null)";
                                            double num;
                                            if (!double.TryParse(wd, out num)) throw new Exception("指定的字段只能输入数字作为搜索关键字！");
                                            db.AddInParameter(cmd, pName, DbType.Double, num);
                                            break;
                                        case DbType.DateTime:
                                            DateTime dt;
                                            DateTime end;
                                            // Date equality means falling inside the interval the
                                            // keyword names, using the same widening as
                                            // containment. For example, year-month-day matches any
                                            // time that day.
                                            if (DateTime.TryParse(wd, out dt))
                                            {
                                                if (dt.Second != 0) end = dt;
                                                else if (dt.Minute != 0) end = new DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, 59);
                                                else if (dt.Hour != 0) end = new DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, 59, 59);
                                                else if (wd.Split('/', '-', '.', '年', '月').Length > 2) end = new DateTime(dt.Year, dt.Month, dt.Day, 23, 59, 59);
                                                else end = dt.AddMonths(1).AddSeconds(-1);
                                            }
                                            else
                                            {
                                                int year;
                                                if (!int.TryParse(wd, out year) || year < Time.MinTime.Year || year > 2999)
                                                    throw new Exception("必须输入有效的日期或时间值！");
                                                dt = new DateTime(year, 1, 1);
                                                end = dt.AddYears(1).AddSeconds(-1);
                                            }
                                            if (cond == CondOperator.等于)
                                                action += " between " + Time.getSqlTimeString(dt) + " and " + Time.getSqlTimeString(end);
                                            else
                                                action = "(" + field.FieldName + " not between " + Time.getSqlTimeString(dt) + " and " + Time.getSqlTimeString(end) + " or " + field.FieldName + " is null)";
                                            break;
                                        default:
                                            if (cond == CondOperator.等于) action += " = @" + pName;
                                            else action = "(" + field.FieldName + " <> @" + pName + " or " + field.FieldName + " is null)";
                                            // For MultipleList, equality compares against "|wd|",
                                            // the keyword wrapped in the '|' delimiters.
                                            db.AddInParameter(cmd, pName, DbType.String, isMultiple ? "|" + wd + "|" : wd);
                                            break;
                                    }
                                    break;
                                case CondOperator.大于:
                                case CondOperator.小于:
                                case CondOperator.大于等于:
                                case CondOperator.小于等于:
                                    switch (dbType)
                                    {
                                        case DbType.Double: case DbType.Decimal:
                                            double num;
                                            if (!double.TryParse(wd, out num)) throw new Exception("指定的字段只能输入数字作为搜索关键字！");
                                            action += getQueryOperator(cond) + "@" + pName;
                                            db.AddInParameter(cmd, pName, DbType.Double, num);
                                            break;
                                        case DbType.DateTime:
                                            DateTime dt;
                                            if (DateTime.TryParse(wd, out dt))
                                            {
                                                // For > and <=, the keyword is moved to the end of
                                                // the interval it names. So "> D" means after the
                                                // whole day D, and "<= D" includes all of D. For <
                                                // and >=, the start of the interval (midnight)
                                                // already gives that meaning.
                                                if ((cond == CondOperator.大于 || cond == CondOperator.小于等于) && dt.Second == 0)
                                                {
                                                    if (dt.Minute != 0) dt = new DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, 59);
                                                    else if (dt.Hour != 0) dt = new DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, 59, 59);
                                                    else if (wd.Split('/', '-', '.','年', '月').Length > 2) dt = new DateTime(dt.Year, dt.Month, dt.Day, 23, 59, 59);
                                                    else dt = dt.AddMonths(1).AddSeconds(-1);
                                                }
                                            }
                                            else
                                            {
                                                int year;
                                                if (!int.TryParse(wd, out year) || year < Time.MinTime.Year || year > 2999)
                                                    throw new Exception("必须输入有效的日期或时间值！");
                                                dt = new DateTime(year, 1, 1);
                                                // A bare year follows the same rule: > and <= use
                                                // the last second of that year, and < and >= use
                                                // January 1.
                                                if (cond == CondOperator.大于 || cond == CondOperator.小于等于)
                                                    dt = dt.AddYears(1).AddSeconds(-1);
                                            }
                                            action += getQueryOperator(cond) + Time.getSqlTimeString(dt);
                                            break;
                                        default:
                                            // Other types are compared as strings, so ordering
                                            // follows the database's string comparison.
                                            action += getQueryOperator(cond) + "@" + pName;
                                            db.AddInParameter(cmd, pName, DbType.String, isMultiple ? "|" + wd + "|" : wd);
                                            break;
                                    }
                                    break;
                                #endregion
                            }
                            strSql.Append(action);
                            #endregion
                            if (i < keyWordList.Length - 1)
                            {
                                // This reads the original operator, not cond. Negative operators
                                // and 包含全部 require every keyword, while the rest accept any
                                // keyword.
                                if (setting.CondOperator == CondOperator.不包含 || setting.CondOperator == CondOperator.不等于 || setting.CondOperator == CondOperator.包含全部)
                                    strSql.Append(" and ");
                                else strSql.Append(" or ");

                            }
                        }
                        strSql.Append(")");
                        cmd.CommandText += strSql.ToString();
                    }
                    #endregion
                }
                // The searched field is recorded when dynamic, whichever branch ran, including the
                // branch with no keyword.
                if (field.IsDynamicType && !dynFields.Contains(field)) dynFields.Add(field);
            }
            #endregion
            #region 关键字搜索
            #region 指定字段未搜索，进行全字段搜索
            else if (hasKeyWord)
            {
                // The field list comes from setting.TempletId, and numeric, photo and file fields
                // are excluded from text matching.
                List<Field> fields = Fields.getFields(setting.TempletId, true, true);
                fields.RemoveAll(f => f.DataType == DataType.Numeric || f.DataType == DataType.Photo || f.DataType == DataType.File);
                // The clause count is fields times keywords. With more than 15 fields and several
                // keywords, only string-typed fields are kept.
                if (fields.Count > 15 && keyWordList.Length > 1)
                    fields.RemoveAll(f => Fields.getDbtype(f) != DbType.String);
                if (fields.Count == 0) return null;
                for (int i = 0; i < keyWordList.Length; i++)
                    keyWordList[i] = "%" + Util.filterForLikeSQL(keyWordList[i]) + "%";
                StringBuilder strSql = new StringBuilder(" and (");
                for (int i = 0; i < fields.Count; i++)
                {
                    Field f = fields[i];
                    if (f.IsDynamicType && !dynFields.Contains(f))
                        dynFields.Add(f);
                    for (int j = 0; j < keyWordList.Length; j++)
                    {
                        // Names like p0_1 encode the field and keyword indexes, so every pair gets
                        // its own parameter.
                        string pName = "p" + i + "_" + j;
                        // Every clause ends in " or ". For example, 2 fields and 1 keyword give "
                        // and (A like @p0_0 or B like @p1_0 or ", and the replace below turns the
                        // trailing " or " into ")".
                        strSql.Append(f.FieldName + " like @" + pName + " or ");
                        db.AddInParameter(cmd, pName, DbType.String, keyWordList[j]);
                    }
                }
                cmd.CommandText += Regex.Replace(strSql.ToString(), " or $", ")");
            }
            #endregion
            #endregion
            #region 排序
            Field orderByField = null;
            if (sort != null)
            {
                // Sorting is only resolved when a SortSetting is given. A dynamic sort field must
                // also be computed, so it joins dynFields.
                orderByField = getSortField(sort, t);
            }
            if (orderByField != null && orderByField.IsDynamicType && !dynFields.Contains(orderByField)) dynFields.Add(orderByField);
            #endregion
            // ProcessDynamicField receives the command after every condition has been added, and
            // runs only when at least one dynamic field was collected.
            if (dynFields.Count > 0) ProcessDynamicField(cmd, dynFields, true);
            // Only the first asterisk with whitespace on both sides is replaced by strFields.
            // Asterisks that appear later in the text are left as they are.
            cmd.CommandText = new Regex(@"\s+\*\s+").Replace(cmd.CommandText, " " + strFields + " ", 1);
            // The sort clause is appended last, so it follows every condition added above.
            if (orderByField != null) cmd.CommandText += MakeSortSQL(orderByField, sort.SortDirection, null);
            return cmd;
        }
        #endregion
    }
}
