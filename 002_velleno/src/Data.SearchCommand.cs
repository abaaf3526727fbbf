/*
 * Builds parameterised search SQL for a templet's table and runs carryover data collection in the
 * background. getCommand starts from the templet's base command and appends folder, single-field
 * or all-field keyword conditions as ' and ' clauses, then a sort. It returns the command together
 * with the dynamic fields those clauses touch. getCountCmds builds, for each templet related to a
 * source templet, a count query over rows linked to source rows with a given Builder and
 * LastModified; newFilter expresses those two conditions as a Filter. DataDeleted and
 * QueueCollection push collection onto the thread pool, and the shared CollectingCarryovers map
 * lets a carryover key be claimed once until it is removed, as CarryoverUpdated does.
 */
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// Returns null for a null templet. Otherwise it returns a Command whose text is the
        /// templet's base query narrowed by ss and ordered by st, paired with the dynamic fields it
        /// uses. Operator and keyword combinations that cannot form a condition throw Exception
        /// rather than giving a no-match command.
        /// </summary>
        private static Command getCommand(SearchSetting ss, Templet t, SortSetting st, List<Filter> fcs)
        {
            Microsoft.Practices.EnterpriseLibrary.Data.Database db = Sys.db;
            // No templet gives no command, as getSearchCmd gives none. A read-only workflow with a
            // folder restriction yields a query that never matches any row.
            if (t == null) return null;
            if (t.WorkFlow != null && t.WorkFlow.DataOpera == velleno.Model.DataOpera.Readonly && ss.RestrictDir)
                return new Command(db.GetSqlStringCommand("select * from [" + t.TableName + "] where 1 <> 1"), new List<Field>());

            // Every clause appended below begins with ' and ', so this base command text must
            // already end in a where condition.
            Command cmd = getCommand(t, null, fcs, false, false, null, null);
            DbCommand dbc = cmd.DbCommand;
            // Searched, matched and sort fields that are dynamic are added to this same list
            // without duplicates, and the list is returned in the result.
            List<Field> dynamicFields = cmd.DynFields;
            if (ss.RestrictDir)
            {
                // Folder 0 together with all lower folders means any folder, which is expressed as
                // DirID > -1.
                if (ss.DirId == 0 && ss.InAllLowerDir)
                    dbc.CommandText = dbc.CommandText + " and DirID > -1";
                else
                {
                    string dirIDs = "";
                    // With lower folders the sub-folder ID list is used; otherwise the single
                    // folder counts only if the user has read power on it.
                    if (ss.InAllLowerDir)
                        dirIDs = Dirs.getSubDirIDs(ss.DirId);
                    else if (Power.chkDirPower(ss.DirId, OperatePower.Read))
                        dirIDs = ss.DirId.ToString();

                    // When no folder is readable the list is empty, and an empty 'in ()' is not
                    // valid SQL, so a never-true condition is appended instead.
                    if (dirIDs == "")
                        dbc.CommandText = dbc.CommandText + " and 1 <> 1";
                    else
                        dbc.CommandText = dbc.CommandText + " and DirID in (" + dirIDs + ")";
                }
            }

            string kw = ss.KeyWord;
            bool emptyKeyWord = string.IsNullOrWhiteSpace(kw);
            string[] kws = null;
            if (!emptyKeyWord)
            {
                kw = kw.Trim();
                // Tokens are split on ASCII spaces and the ideographic space U+3000; runs of
                // separators produce no empty tokens.
                kws = kw.Split(" \u3000".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                // Date merging runs only when there are at least two tokens and the first one is a
                // date or time, so a plain word list is left as split.
                if (kws.Length > 1 && Util.IsDateTime(kws[0]))
                {
                    StringCollection sc = new StringCollection();
                    // Steps by one and consumes a date together with a following time token; any
                    // other token is kept separately.
                    for (int i = 0; i < kws.Length; i++)
                    {
                        // The next token must look like H:mm or H:mm:ss with an hour from 0 to 23.
                        // For example, tokens D, 8:30, x become 'D 8:30' and 'x', so a date and
                        // its time are searched as one value.
                        if (Util.IsDate(kws[i]) && i < kws.Length - 1 && Regex.IsMatch(kws[i + 1], @"^((20|21|22|23|[0-1]?\d):[0-5]?\d(:[0-5]?\d)?)$"))
                        {
                            sc.Add(kws[i] + " " + kws[i + 1]);
                            i++;
                        }
                        else
                            sc.Add(kws[i]);
                    }
                    kws = Util.StringCollToArray(sc);
                }
            }

            // Single-field mode matches the keyword against one named field using ss.CondOperator.
            // The branch is chosen first by an empty keyword, then by the operator, then by the
            // field's DbType.
            if (ss.RestrictField)
            {
                Field searchField = Fields.getField(t.ID, ss.FieldName);
                // An unknown field name gives a command that matches no row and has no dynamic
                // fields.
                if (searchField == null)
                    return new Command(db.GetSqlStringCommand("select * from [" + t.TableName + "] where 1 <> 1"), new List<Field>());

                DbType type = Fields.getDbtype(searchField);
                CondOperator co = ss.CondOperator;
                // 包含全部 builds the same per-token clause as 包含. It differs only when tokens are
                // joined, where the unchanged ss.CondOperator selects ' and ' instead of ' or '.
                if (co == CondOperator.包含全部)
                    co = CondOperator.包含;

                // With an empty keyword, only 等于 and 不等于 add a clause, testing for a missing or a
                // present value; every other operator leaves the field unconstrained.
                if (emptyKeyWord)
                {
                    if (co == CondOperator.等于)
                    {
                        // For string fields an empty string counts as missing along with null, and
                        // the not-equal test '> ''' matches only non-empty text.
                        if (type == DbType.String)
                            dbc.CommandText = dbc.CommandText + " and (" + searchField.FieldName + " is null or " + searchField.FieldName + " like '')";
                        else
                            dbc.CommandText = dbc.CommandText + " and " + searchField.FieldName + " is null";
                    }
                    else if (co == CondOperator.不等于)
                    {
                        if (type == DbType.String)
                            dbc.CommandText = dbc.CommandText + " and " + searchField.FieldName + " > ''";
                        else
                            dbc.CommandText = dbc.CommandText + " and " + searchField.FieldName + " is not null";
                    }
                }
                else if ((co == CondOperator.最大的 || co == CondOperator.最小的) && Util.IsNumeric(ss.KeyWord))
                {
                    // Top-N: the numeric keyword is the row count. For example, keyword 5 with 最大的
                    // on Price appends 'and ID in (select top 5 ID from [T] where [Price] is not
                    // null order by [Price] desc,ID desc)'. A non-numeric keyword skips this
                    // branch.
                    string order = co == CondOperator.最大的 ? " order by [" + searchField.FieldName + "] desc" : " order by [" + searchField.FieldName + "]";
                    // ID is added as a tiebreaker so that equal values still select a fixed set of
                    // N rows; sorting by ID itself needs no tiebreaker.
                    if (!searchField.FieldName.Equals("ID", StringComparison.OrdinalIgnoreCase))
                        order += co == CondOperator.最大的 ? ",ID desc" : ",ID";

                    if (searchField.IsDynamicType)
                    {
                        string select = "select ID from [" + t.TableName + "] where [" + searchField.FieldName + "] is not null";
                        DbCommand dbcSub = db.GetSqlStringCommand(select);
                        // The subquery for a dynamic field is first passed through
                        // ProcessDynamicField, so that the field reference is handled the same way
                        // as in other dynamic-field queries.
                        ProcessDynamicField(dbcSub, new List<Field>() { searchField }, true, false);
                        // Only the first '*' of the processed text is replaced by 'top N ID'. The
                        // parameters the subquery gained are then copied into dbc so that the
                        // embedded SQL still binds.
                        select = new Regex(@"\*").Replace(dbcSub.CommandText, "top " + ss.KeyWord + " ID", 1);
                        dbc.CommandText = dbc.CommandText + " and ID in (" + select + order + ")";
                        AddParams(dbc, dbcSub.Parameters, false);
                    }
                    else
                        dbc.CommandText = dbc.CommandText + " and ID in (select top " + ss.KeyWord + " ID from [" + t.TableName + "] where [" + searchField.FieldName + "] is not null" + order + ")";
                }
                else if (co == CondOperator.介于)
                {
                    // 介于 needs exactly two tokens, a lower and an upper bound. kws is always set
                    // here, because an empty keyword was taken by the first branch.
                    if (kws.Length != 2)
                        throw new Exception("不符合逻辑的搜索条件！");

                    if (type == DbType.Decimal)
                    {
                        string p1 = "P" + Util.RanCode(-1), p2 = "P" + Util.RanCode(-1);
                        if (!decimal.TryParse(kws[0], out decimal d1) || !decimal.TryParse(kws[1], out decimal d2))
                            throw new Exception("不符合逻辑的搜索条件！");

                        dbc.CommandText = dbc.CommandText + " and [" + searchField.FieldName + "] between @" + p1 + " and @" + p2;
                        db.AddInParameter(dbc, p1, type, d1);
                        db.AddInParameter(dbc, p2, type, d2);
                    }
                    else if (type == DbType.DateTime)
                    {
                        string s1 = kws[0], s2 = kws[1];
                        // The lower bound uses the false time point of the first token and the
                        // upper bound the true point of the second. If that gives an inverted
                        // range, the tokens swap roles, so 'B A' behaves like 'A B'.
                        DateTime dt1 = Time.getTimePoint(s1, false), dt2 = Time.getTimePoint(s2, true);
                        if (dt1 > dt2)
                        {
                            dt1 = Time.getTimePoint(s2, false);
                            dt2 = Time.getTimePoint(s1, true);
                        }
                        dbc.CommandText = dbc.CommandText + " and [" + searchField.FieldName + "] between " + Time.getSqlTime(dt1) + " and " + Time.getSqlTime(dt2);
                    }
                    else
                    {
                        // Other types are checked on the real field behind searchField. Only the
                        // listed types, and Text without EnEditor, accept a range; both bounds are
                        // bound and compared as strings.
                        Field sfield = Fields.getRealField(searchField);
                        bool ok = false;
                        switch (sfield.DataType)
                        {
                            case DataType.Text:
                                ok = sfield.DataType == DataType.Text && !sfield.EnEditor;
                                break;
                            case DataType.AutoNumber:
                            case DataType.SingleList:
                            case DataType.SpecialText:
                            case DataType.Variable:
                            case DataType.HyperLink:
                            case DataType.MultipleList:
                                ok = true;
                                break;
                        }
                        if (!ok)
                            throw new Exception("不符合逻辑的搜索条件！");

                        string p1 = "P" + Util.RanCode(-1), p2 = "P" + Util.RanCode(-1);
                        dbc.CommandText = dbc.CommandText + " and [" + searchField.FieldName + "] between @" + p1 + " and @" + p2;
                        db.AddInParameter(dbc, p1, DbType.String, kws[0]);
                        db.AddInParameter(dbc, p2, DbType.String, kws[1]);
                    }
                }
                else if (type == DbType.Boolean)
                {
                    // Ordering comparisons on a boolean throw, as does a keyword that
                    // Util.TryParseBool cannot read.
                    if (co == CondOperator.大于 || co == CondOperator.小于 || co == CondOperator.大于等于 || co == CondOperator.小于等于)
                        throw new Exception("不符合逻辑的搜索条件！");

                    if (!Util.TryParseBool(kw, out bool bl))
                        throw new Exception("不符合逻辑的搜索条件！");

                    // Access gets a literal true or false in the SQL, other databases a Boolean
                    // parameter. In both cases 不等于 and 不包含 also match rows where the field is
                    // null.
                    if (Sys.IsAccess)
                    {
                        if (co == CondOperator.不等于 || co == CondOperator.不包含)
                            dbc.CommandText = dbc.CommandText + " and (" + searchField.FieldName + " <> " + bl.ToString().ToLower() + " or " + searchField.FieldName + " is null)";
                        else
                            dbc.CommandText = dbc.CommandText + " and [" + searchField.FieldName + "] = " + bl.ToString().ToLower();
                    }
                    else
                    {
                        string p = "P" + Util.RanCode(-1);
                        if (co == CondOperator.不等于 || co == CondOperator.不包含)
                            dbc.CommandText = dbc.CommandText + " and (" + searchField.FieldName + " <> @" + p + " or " + searchField.FieldName + " is null)";
                        else
                            dbc.CommandText = dbc.CommandText + " and [" + searchField.FieldName + "] = @" + p;

                        db.AddInParameter(dbc, p, DbType.Boolean, bl);
                    }
                }
                else
                {
                    DataType sType = Fields.getDataType(searchField);
                    bool isMultiSelect = sType == DataType.MultipleList;
                    // Photo and Signature fields accept only 包含 and 不包含; any other operator throws
                    // before any clause is built.
                    if (sType == DataType.Photo || sType == DataType.Photo || sType == DataType.Signature)
                    {
                        if (co != CondOperator.不包含 && co != CondOperator.包含)
                            throw new Exception("指定的字段只能使用“包含”或“不包含”的搜索模式！");
                    }

                    // For dates and numbers, 始于 and 止于 become inclusive lower and upper bounds.
                    // This runs before the token check below, so the whole keyword is then treated
                    // as one value.
                    if (type == DbType.DateTime || type == DbType.Decimal)
                    {
                        if (co == CondOperator.始于)
                            co = CondOperator.大于等于;
                        else if (co == CondOperator.止于)
                            co = CondOperator.小于等于;
                    }

                    StringBuilder sb = new StringBuilder(" and (");
                    // Operators whose name contains 等于, such as 等于, 不等于, 大于等于 and 小于等于, treat the
                    // whole trimmed keyword as one value. For example, 'a b' with 等于 matches 'a
                    // b', not 'a' or 'b'.
                    if (co.ToString().Contains("等于") && kws.Length > 1)
                        kws = new string[] { kw };
                    for (int i = 0; i < kws.Length; i++)
                    {
                        string keyword = kws[i];
                        // DateTime tokens are validated and replaced by the normalised text that
                        // CheckInputTime returns; invalid input throws.
                        if (type == DbType.DateTime && !Time.CheckInputTime(keyword, out keyword, out _))
                            throw new Exception("必须输入有效的日期或时间值！");

                        // tempStr is the LIKE-escaped token, used for pattern parameters. Equality
                        // and comparison parameters bind the raw keyword instead.
                        string tempStr = Util.filterForLikeSQL(keyword);
                        string p = "P" + Util.RanCode(-1);
                        string fName = searchField.FieldName;
                        switch (co)
                        {
                            case CondOperator.包含:
                            case CondOperator.不包含:
                                // For dates, the column is turned into text by Time.AsText using
                                // the field's date-time type, and the unescaped keyword is bound
                                // as the parameter.
                                if (type == DbType.DateTime)
                                {
                                    if (co == CondOperator.包含)
                                        fName = "@" + p + " like '%' + " + Time.AsText(searchField.FieldName, Fields.getDateTimeType(searchField)) + " + '%'";
                                    else
                                        fName = fName + " is null or @" + p + " not like '%' + " + Time.AsText(searchField.FieldName, Fields.getDateTimeType(searchField)) + " + '%'";

                                    db.AddInParameter(dbc, p, DbType.String, keyword);
                                }
                                else
                                {
                                    // Text containment binds '%token%'. 不包含 also matches null and
                                    // is wrapped in parentheses, so its 'or' stays inside this
                                    // token's clause when tokens are joined.
                                    if (co == CondOperator.包含)
                                        fName += " like @" + p;
                                    else
                                        fName = searchField.FieldName + " is null or " + searchField.FieldName + " not like @" + p;

                                    db.AddInParameter(dbc, p, DbType.String, "%" + tempStr + "%");

                                    if (co == CondOperator.不包含)
                                        fName = "(" + fName + ")";
                                }
                                break;
                            case CondOperator.等于:
                            case CondOperator.不等于:
                                if (type == DbType.DateTime)
                                {
                                    // Date equality covers the span between the keyword's two time
                                    // points, so a date-only value matches any time within it. 不等于
                                    // takes the complement of that span plus null.
                                    DateTime dt1 = Time.getTimePoint(keyword, false), dt2 = Time.getTimePoint(keyword, true);
                                    if (co == CondOperator.等于)
                                        fName = fName + " between " + Time.getSqlTime(dt1) + " and " + Time.getSqlTime(dt2);
                                    else
                                        fName = "(" + searchField.FieldName + " not between " + Time.getSqlTime(dt1) + " and " + Time.getSqlTime(dt2) + " or " + searchField.FieldName + " is null)";
                                }
                                else if (type == DbType.Decimal)
                                {
                                    if (co == CondOperator.等于)
                                        fName = fName + " = @" + p;
                                    else
                                        fName = "(" + searchField.FieldName + " <> @" + p + " or " + searchField.FieldName + " is null)";

                                    // The clause text is written before parsing, but a non-numeric
                                    // keyword throws, so no command with an unbound parameter is
                                    // returned.
                                    if (!decimal.TryParse(keyword, out decimal d))
                                        throw new Exception("指定的字段只能输入数字作为搜索关键字！");

                                    db.AddInParameter(dbc, p, DbType.Decimal, d);
                                }
                                else
                                {
                                    if (co == CondOperator.等于)
                                        fName = fName + " = @" + p;
                                    else
                                        fName = "(" + searchField.FieldName + " <> @" + p + " or " + searchField.FieldName + " is null)";

                                    // Multi-select fields are compared in the |value| form; for
                                    // example, red is bound as |red|.
                                    db.AddInParameter(dbc, p, DbType.String, isMultiSelect ? "|" + keyword + "|" : keyword);
                                }
                                break;
                            case CondOperator.大于:
                            case CondOperator.小于:
                            case CondOperator.大于等于:
                            case CondOperator.小于等于:
                                if (type == DbType.DateTime)
                                {
                                    // The time-point flag is true for 大于 and 小于等于, so '> D' and
                                    // '<= D' use D's true point, while '< D' and '>= D' use its
                                    // false point.
                                    DateTime dt1 = Time.getTimePoint(keyword, co == CondOperator.大于 || co == CondOperator.小于等于);
                                    fName = fName + getQueryOperator(co) + "@" + p;
                                    db.AddInParameter(dbc, p, DbType.DateTime, dt1);
                                }
                                else if (type == DbType.Decimal)
                                {
                                    if (!decimal.TryParse(keyword, out decimal d))
                                        throw new Exception("指定的字段只能输入数字作为搜索关键字！");

                                    fName = fName + getQueryOperator(co) + "@" + p;
                                    db.AddInParameter(dbc, p, DbType.Decimal, d);
                                }
                                else
                                {
                                    fName = fName + getQueryOperator(co) + "@" + p;
                                    db.AddInParameter(dbc, p, DbType.String, isMultiSelect ? "|" + keyword + "|" : keyword);
                                }
                                break;
                            case CondOperator.始于:
                            case CondOperator.止于:
                                // For multi-select fields, 始于 binds |token% and 止于 binds %token|,
                                // anchoring at the pipe. Other fields use the escaped token as a
                                // prefix or suffix pattern.
                                if (isMultiSelect)
                                {
                                    fName = fName + " like @" + p;
                                    string s = co == CondOperator.始于 ? "|" + keyword + "%" : "%" + keyword + "|";
                                    db.AddInParameter(dbc, p, DbType.String, s);
                                }
                                else
                                {
                                    fName = fName + " like @" + p;
                                    db.AddInParameter(dbc, p, DbType.String, co == CondOperator.始于 ? tempStr + "%" : "%" + tempStr);
                                }
                                break;
                        }
                        sb.Append(fName);
                        // Tokens are joined with ' and ' for 不包含, 不等于 and 包含全部, so all of them
                        // must hold, and with ' or ' otherwise. For example, 包含 with tokens a and
                        // b gives (F like @Px or F like @Py).
                        if (i < kws.Length - 1)
                        {
                            if (ss.CondOperator == CondOperator.不包含 || ss.CondOperator == CondOperator.不等于 || ss.CondOperator == CondOperator.包含全部)
                                sb.Append(" and ");
                            else
                                sb.Append(" or ");
                        }
                    }
                    sb.Append(")");
                    dbc.CommandText += sb.ToString();
                }

                // A dynamic search field is recorded once, so the caller can process it together
                // with the base command's own dynamic fields.
                if (searchField.IsDynamicType && !dynamicFields.Contains(searchField))
                    dynamicFields.Add(searchField);
            }
            else if (!emptyKeyWord)
            {
                // Free-text mode searches the fields of ss.TempletId, with Text and HyperLink
                // fields removed.
                List<Field> fields = Fields.getFields(ss.TempletId, true, true);
                fields.RemoveAll(f => f.DataType == DataType.Text || f.DataType == DataType.HyperLink);
                // When there are more than 15 fields and several tokens, only string-typed fields
                // are kept, which limits the fields × tokens clauses.
                if (fields.Count > 15 && kws.Length > 1)
                    fields.RemoveAll(f => Fields.getDbtype(f) != DbType.String);
                // If no field is left, a command that matches no row is returned.
                if (fields.Count == 0)
                    return new Command(db.GetSqlStringCommand("select * from [" + t.TableName + "] where 1 <> 1"), new List<Field>());

                // Each token becomes an escaped %token% pattern, and the same pattern is reused
                // for every field.
                for (int i = 0; i < kws.Length; i++)
                    kws[i] = "%" + Util.filterForLikeSQL(kws[i]) + "%";
                StringBuilder sb = new StringBuilder(" and (");
                for (int i = 0; i < fields.Count; i++)
                {
                    Field f = fields[i];
                    if (f.IsDynamicType && !dynamicFields.Contains(f))
                        dynamicFields.Add(f);
                    // DateTime fields are matched through their text form, converted with the
                    // field's date-time type.
                    string fName = Fields.getDbtype(f) == DbType.DateTime ? Time.AsText(f.FieldName, Fields.getDateTimeType(f)) : f.FieldName;
                    for (int j = 0; j < kws.Length; j++)
                    {
                        // The names p{i}_{j} are unique per field and token. For example, 2 fields
                        // and 2 tokens bind p0_0, p0_1, p1_0 and p1_1 in four like clauses joined
                        // by or.
                        string p = "p" + i.ToString() + "_" + j.ToString();
                        sb.Append(fName + " like @" + p + " or ");
                        db.AddInParameter(dbc, p, DbType.String, kws[j]);
                    }
                }
                // The trailing ' or ' left by the loop is replaced by the closing parenthesis.
                dbc.CommandText = dbc.CommandText + Regex.Replace(sb.ToString(), " or $", ")");
            }

            if (st != null)
            {
                // The sort is appended last so that its order by follows every where clause. If no
                // sort field is found, the command stays unsorted.
                Field sField = getSortField(st, t);
                if (sField != null)
                {
                    if (sField.IsDynamicType && !dynamicFields.Contains(sField))
                        dynamicFields.Add(sField);
                    dbc.CommandText += MakeSortSQL(sField, st.SortDirection, null);
                }
            }

            return new Command(dbc, dynamicFields);
        }

        /// <summary>
        /// For each templet with a relation pointing at source, builds a count command keyed by
        /// that templet's Name; Dictionary.Add throws if two templets share a name. Relations whose
        /// key or foreign-key field fails MayasKey or MayasForeignKey are skipped.
        /// </summary>
        private static Dictionary<string, DbCommand> getCountCmds(Templet source, string wbName, DateTime fetchTime)
        {
            Templet tTarget = source;
            Dictionary<string, DbCommand> counts = new Dictionary<string, DbCommand>();

            foreach (Templet t in Templets.getTemplets())
            {
                if (Util.Have(t.Relations))
                {
                    // Only the first relation of a templet that targets source is used.
                    int index = t.Relations.FindIndex(r => r.TargetTempletId == tTarget.ID);
                    if (index >= 0)
                    {
                        Relation r = t.Relations[index];
                        Field kf = Fields.getField(t.ID, r.KeyField), tfkf = Fields.getField(tTarget.ID, r.ForeignKeyField);
                        if (Fields.MayasKey(kf) && Fields.MayasForeignKey(tfkf))
                        {
                            // The base command includes the relation's ProtectCondition, and its
                            // dynamic fields are processed immediately because this command is
                            // complete once counted.
                            Command cmd = getCommand(t, null, r.ProtectCondition, true, false, null, null);
                            DbCommand dbc = cmd.DbCommand;
                            if (cmd.DynFields.Count > 0)
                                ProcessDynamicField(dbc, cmd.DynFields, true, false);

                            string builderParam = "P" + Util.RanCode(-1);
                            // The extra clause keeps rows whose key field appears among the
                            // foreign-key values of target rows with Builder equal to wbName and
                            // LastModified exactly equal to fetchTime.
                            string sqlText = dbc.CommandText, part = " and [" + r.KeyField + "] in (select [" + r.ForeignKeyField + "] from [" + tTarget.TableName + "] where Builder = @" + builderParam + " and LastModified = " + Time.getSqlTime(fetchTime) + ")";
                            // The clause is inserted before any order keyword, because a where
                            // condition after order by is not valid SQL; otherwise it is appended
                            // at the end.
                            int index1 = DbHelper.getSqlKeywordIndex(sqlText, "order");
                            if (index1 > -1)
                                sqlText = sqlText.Insert(index1, part + " ");
                            else
                                sqlText = sqlText + part;

                            // Regs.SelectAll turns the select list into count(*). The builder name
                            // is bound as a parameter, while the time is written inline by
                            // getSqlTime.
                            dbc.CommandText = Regs.SelectAll.Replace(sqlText, "select count(*)");
                            Sys.db.AddInParameter(dbc, builderParam, DbType.String, wbName);
                            counts.Add(t.Name, dbc);
                        }
                    }
                }
            }

            return counts;
        }

        /// <summary>
        /// Builds a Filter for templet tid matching rows whose Builder equals wbName and whose
        /// LastModified equals fetchTime formatted with Time.Default. The single And joins the two
        /// conditions, so LogicOperators holds one entry fewer than Filters.
        /// </summary>
        private static Filter newFilter(int tid, string wbName, DateTime fetchTime)
        {
            Filter f = new Filter(tid);
            FilterCondition fc;
            fc = new FilterCondition();
            fc.FieldName = BaseAttribute.Builder.ToString();
            fc.DataType = DataType.Text;
            fc.Operator = CondOperator.等于;
            fc.Value1 = wbName;
            f.Filters.Add(fc);
            fc = new FilterCondition();
            fc.FieldName = BaseAttribute.LastModified.ToString();
            fc.DataType = DataType.DateTime;
            fc.Operator = CondOperator.等于;
            fc.Value1 = fetchTime.ToString(Time.Default);
            f.Filters.Add(fc);
            f.LogicOperators.Add(LogicOperator.And);
            return f;
        }

        /// <summary>
        /// Queues a collection for each carryover of t that is enabled in CarryoverSettings and set
        /// to run on change. A null Carryovers list does nothing.
        /// </summary>
        internal static void DataDeleted(Templet t)
        {
            if (t.Carryovers != null)
            {
                foreach (Carryover c in t.Carryovers)
                {
                    if (CarryoverSettings(c).Enabled && c.CarryMoment.OnChange)
                    {
                        if (c.StatMap.Enabled)
                            QueueCollection(t, c);
                        else if (CarryoverSettings(c).Enabled)
                            QueueCollection(t, c);
                    }
                }
            }
        }

        /// <summary>
        /// Removes the carryover's key from CollectingCarryovers, so the next queued collection for
        /// it can claim the key again.
        /// </summary>
        public static void CarryoverUpdated(int tid, Carryover c)
        {
            CollectingCarryovers.TryRemove(c.UniqueKey(tid), out _);
        }

        /// <summary>
        /// Does nothing if either argument is null. Otherwise it runs Collect on a thread-pool
        /// thread, so the caller returns at once.
        /// </summary>
        private static void QueueCollection(Templet t, Carryover c)
        {
            if (c != null && t != null)
            {
                void Collect()
                {
                    DateTime now = DateTime.Now;
                    // If there is no process info for the templet, nothing is collected.
                    ProcessInfo pi = Sys.Procedurator.Seek(t.ID);
                    if (pi != null)
                    {
                        pi.SetSleepTime(0);
                        int left = 0, min = 0;
                        // LeftCount is decremented under a lock on pi because several queued
                        // collections can run at once; its absolute value and MinCount are copied
                        // out for the checks below.
                        lock (pi)
                        {
                            pi.LeftCount--;
                            left = Math.Abs(pi.LeftCount);
                            min = pi.MinCount;
                        }
                        if (pi.Report)
                        {
                            // When IsArchived(now) holds and MinCount is positive, collection is
                            // skipped while the count left exceeds it; for example, min 3 and left
                            // 5 returns early.
                            if (IsArchived(now) && min > 0 && left > min)
                                return;
                            // TryAdd lets only one worker claim a carryover key, and while the key
                            // stays in the map, later workers for it do nothing. A true
                            // AutoCollectData result is logged with addClctLog.
                            if (CollectingCarryovers.TryAdd(c.UniqueKey(t.ID), now))
                            {
                                if (AutoCollectData(t, c, LimitChanged))
                                    addClctLog(t.Name);
                            }
                        }
                    }
                }

                ThreadPool.QueueUserWorkItem(delegate
                {
                    Collect();
                });
            }
        }
    }
}
