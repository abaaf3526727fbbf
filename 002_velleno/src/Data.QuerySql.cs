/*
 * Builds SQL text for fields whose values come from a query on another templet's table, together
 * with the condition and sort fragments that this query building relies on. getQuerySql combines
 * an optional named filter with the query's dynamic conditions. Through AddToList it collects
 * computed (dynamic) fields in one list and plain columns in a comma-prefixed string, then wraps
 * the table in a derived table when computed columns are needed and finishes with MakeSortSQL.
 * addQueryCondSql writes conditions whose right side is an SQL expression, while addQueryCond
 * binds the right side as parameters and escapes LIKE patterns through escapeLikeValue. The two
 * public methods run lookups directly: one counts rows that mention a file name, the other lists a
 * templet's objects inside one directory.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;
using velleno.Model;
using System.Data.Common;
using System.Text;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// Returns the SQL of the query attached to field, which is a top 1 select, an aggregate or
        /// a count and so yields one value, paired with the parameters that SQL needs. mainTabAlias
        /// is the alias of the outer table the text is placed in; conditions whose target is a
        /// plain column of field's templet refer to it as mainTabAlias.Column. When a condition's
        /// target is itself a query field, the method calls itself for that field and nests the
        /// result.
        /// </summary>
        private static KeyValuePair<string, List<DbParameter>> getQuerySql(Field field, string mainTabAlias)
        {
            // A field without a query setting is treated as an error, not as an empty result.
            Query? query = field.Query;
            if (query == null)
            {
                throw new Exception("字段“" + field.Name + "”的查询设置无效！");
            }
            Query q = field.Query.Value;
            Templet t = Templets.getTemplet(q.TempletTable);
            // An unknown templet table yields the SQL literal null with no parameters, so the
            // expression that embeds this text evaluates to null instead of failing.
            if (t == null)
            {
                return new KeyValuePair<string, List<DbParameter>>("null", new List<DbParameter>());
            }
            // strCondPart collects the where condition and fieldNames collects plain columns as
            // comma-prefixed entries such as ",Price,Qty"; dynamic fields go to dynfs instead,
            // because they have no physical column.
            StringBuilder strCondPart = new StringBuilder();
            StringBuilder fieldNames = new StringBuilder();
            List<DbParameter> paras = new List<DbParameter>();

            bool hasFilter = !string.IsNullOrEmpty(q.Filter);
            List<Field> dynfs;
            if (hasFilter)
            {
                // The filter is matched by exact name against the queried templet's filters, and
                // the first match wins.
                Filter filter = t.Filters.Find(
                    delegate(Filter item) { return item.Name == q.Filter; }
                    );
                if (filter == null)
                {
                    throw new Exception("不存在名为“" + q.Filter + "”的过滤器！");
                }

                // The filter is turned into a full command only so that its where clause can be
                // cut out; the field list returned with it becomes the starting dynfs.
                var c_df = GenerateCommand(null, t, null, filter, true);
                int wp = DbHelper.getSqlKeywordIndex(c_df.Key.CommandText, "where");
                if (wp < 0)
                {
                    throw new Exception("意外错误：GenerateCommand函数生成的命令中不包括where子句！");
                }
                // wp + 6 skips the five letters of "where" and the character after it, so "select
                // * from [T] where X = @p" yields "X = @p", wrapped here as "(X = @p)".
                strCondPart.Append("(" + c_df.Key.CommandText.Substring(wp + 6) + ")");
                dynfs = c_df.Value;
                // Each field the filter tests is added so that it is exposed by the inner select
                // when a derived table is built below.
                foreach (var fItem in filter.Filters)
                {
                    AddToList(dynfs, fieldNames, t.ID, fItem.FieldName);
                }
                // The filter's parameters are moved into paras and the generated command's
                // collection is emptied, which leaves paras as their only holder.
                if (c_df.Key.Parameters != null && c_df.Key.Parameters.Count > 0)
                {
                    foreach (DbParameter para in c_df.Key.Parameters)
                    {
                        paras.Add(para);
                    }
                    c_df.Key.Parameters.Clear();
                }
            }
            else
            {
                dynfs = new List<Field>(3);
            }

            Field f;
            // selectPart starts as the bare source column; only the Top1 mode may wrap it in a
            // conversion.
            string selectPart = q.SourceField;
            switch (q.ResultMode)
            {
                case QueryResultMode.Top1:
                    // Top1 needs both the source column and the sort column available, because the
                    // outer query selects one and orders by the other.
                    f = Fields.getField(t.ID, q.SourceField);
                    AddToList(dynfs, fieldNames, t.ID, q.SourceField);
                    AddToList(dynfs, fieldNames, t.ID, q.SortField);
                    if (f != null)
                    {
                        // The source value is converted per database type for numeric, photo, file
                        // and long or unbounded text fields. On SQL Server, for example, a text
                        // field with ContentLen 0 or 8000 becomes convert(nvarchar(4000),Notes).
                        // When the source field is not found, selectPart stays unchanged.
                        if (Comm.Vars.DatabaseType == DatabaseType.MySql)
                        {
                            if (f.DataType == DataType.Numeric || f.DataType == DataType.Photo || f.DataType == DataType.File ||
                                f.DataType == DataType.File ||
                                (f.DataType == DataType.Text && (f.ContentLen > 255 || f.ContentLen < 1))
                              )
                            {
                                selectPart = "cstr(" + q.SourceField + ")";
                            }
                        }
                        else if (Comm.Vars.DatabaseType == DatabaseType.SQLServer)
                        {
                            if (f.IsFilePhoto || (f.DataType == DataType.Text &&
                                                  (f.ContentLen < 1 || f.ContentLen > 4000))
                                )
                            {
                                selectPart = "convert(nvarchar(4000)," + q.SourceField + ")";
                            }
                        }
                    }
                    break;
                // Statistics only aggregates the source column, so only that column is added;
                // Count adds nothing because count(*) reads no column.
                case QueryResultMode.Statistics:
                    AddToList(dynfs, fieldNames, t.ID, q.SourceField);
                    break;
            }

            DynCondition dynCond;
            if (q.DynConditions != null && q.DynConditions.Count > 0)
            {
                // Each dynamic condition compares a column of the queried templet (SourceField)
                // with a target from field's own templet (TargetField). Every condition is
                // appended to strCondPart, joined to the previous ones by the matching logic
                // operator.
                for (int i = 0; i < q.DynConditions.Count; i++)
                {
                    dynCond = q.DynConditions[i];
                    Field f1 = Fields.getField(t.ID, dynCond.SourceField);
                    if (f1 == null)
                    {
                        throw new Exception("在《" + t.Name + "》中找不到指定的字段！可能由于公式或查询中所引用的这个字段已被删除。");
                    }

                    // This branch repeats AddToList for f1, so that the column is exposed by the
                    // inner select when one is built.
                    if (f1.IsDynamicType)
                    {
                        if (!dynfs.Contains(f1))
                        {
                            dynfs.Add(f1);
                        }
                    }
                    else if (!Regex.IsMatch(fieldNames.ToString(), "," + dynCond.SourceField + @"\b"))
                    {
                        fieldNames.Append("," + dynCond.SourceField);
                    }

                    // The target is resolved in field's templet, not in the queried one, and a
                    // missing target invalidates the whole query setting.
                    Field f2 = Fields.getField(field.TempletId, dynCond.TargetField);
                    if (f2 == null)
                    {
                        throw new Exception("字段“" + field.Name + "”的查询设置已失效！");
                    }

                    // When the query reads from field's own templet, the target column is also
                    // pulled into the inner select list.
                    if (field.TempletId == t.ID)
                    {
                        AddToList(dynfs, fieldNames, t.ID, dynCond.TargetField);
                    }

                    string condTarget;
                    if (f2.IsDynamicType)
                    {
                        KeyValuePair<string, List<DbParameter>> kvp;
                        // For an auto-number target, the first balanced parenthesised group of its
                        // generated dynamic part replaces the bare formula, and then bracketed
                        // names are qualified with the outer alias. The empty List<int> is passed
                        // as the third argument of getDynamicFieldPart.
                        if (f2.DataType == DataType.AutoNumber)
                        {
                            //由于自动编号字段的公式使用上是非常特殊，不一定是查询另外一个模版的那个，也有可能是引用于本模版的，要注意查询的特殊性。
                            kvp = getDynamicFieldPart(new List<Field>(1) { f2 }, mainTabAlias, new List<int>());
                            condTarget = "(" + f2.Formula + ")";
                            // The pattern uses .NET balancing groups: each "(" pushes DEPTH, each
                            // ")" pops it, and (?(DEPTH)(?!)) rejects an unbalanced match. In "x
                            // (a+(b)) as y" the first match is "(a+(b))".
                            var m_tc = new System.Text.RegularExpressions.Regex(@"\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\)").Matches(kvp.Key);
                            if (m_tc.Count > 0)
                            {
                                condTarget = m_tc[0].Value;
                            }
                            // m.Value keeps its brackets, so with mainTabAlias "m" the token
                            // "[Year]" becomes "m.[Year]".
                            condTarget = System.Text.RegularExpressions.Regex.Replace(condTarget, @"\[(?<fn>\w+)\]", m => mainTabAlias + "." + m.Value);
                        }
                        else
                        {
                            // A query-type target is embedded as a nested subquery built by a
                            // recursive call with the same outer alias.
                            kvp = getQuerySql(f2, mainTabAlias);
                            condTarget = "(" + kvp.Key + ")";
                        }
                        // Reversing and then inserting each item at index 0 puts the nested
                        // parameters in front in their original order: for [p1,p2] before [q], p2
                        // goes in first and then p1, giving [p1,p2,q]. Reverse changes kvp.Value
                        // in place.
                        kvp.Value.Reverse();
                        foreach (var para in kvp.Value)
                        {
                            paras.Insert(0, para);
                        }
                    }
                    else
                    {
                        // A plain target is read straight from the outer row through mainTabAlias.
                        condTarget = mainTabAlias + "." + dynCond.TargetField;
                    }

                    // Terms nest to the left: A, then (A and B), then ((A and B) or C), so each
                    // operator binds everything before it.
                    if (strCondPart.Length > 0)
                    {
                        strCondPart.Insert(0, "(");
                        // With a filter, its clause is the first term, so condition i is joined by
                        // LogicOperators[i]. Without one, condition 0 starts the chain and
                        // condition i uses LogicOperators[i - 1]. The list must therefore hold
                        // DynConditions.Count entries in the first case and Count - 1 in the
                        // second. The enum member's name is written into the SQL as is.
                        LogicOperator lo = (hasFilter ? q.LogicOperators[i] : q.LogicOperators[i - 1]);
                        strCondPart.Append(" " + lo.ToString() + " ");
                        // f2.AutoComplete carries the target's delimiter characters, which are
                        // used only by the 包含于 and 不包含于 operators.
                        addQueryCondSql(strCondPart, f1, dynCond.Operator, condTarget, f2.AutoComplete);
                        strCondPart.Append(")");
                    }
                    else
                    {
                        addQueryCondSql(strCondPart, f1, dynCond.Operator, condTarget, f2.AutoComplete);
                    }
                }
            }

            string sql;
            // Computed fields exist only as expressions in a select list, so the table is wrapped
            // as "select ID, computed..., plain... from [table] as xABCD". The outer where, order
            // by and aggregate can then refer to those values by column name.
            if (dynfs.Count > 0)
            {
                // The inner alias "x" and the derived-table alias "N" each get a random
                // four-character suffix.
                string extAlias = "x" + Util.RanCode(4);
                var d_fgcp = getDynamicFieldPart(dynfs, extAlias);
                // dynFields is appended directly after "select ID". Statistics has no ID column
                // before it, so it trims the leading comma.
                string dynFields = d_fgcp.Key + fieldNames.ToString();
                if (strCondPart.Length == 0)
                {
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1:
                            // For example, Top1 gives "select top 1 Price from (select
                            // ID,Price,Date from [Orders] as xk3Fa) as N9qZ2 where not Price is
                            // null order by [Date], ID". Null values are skipped, and ID breaks
                            // ties between rows with equal sort values.
                            sql = "select ID" + dynFields + " from [" + q.TempletTable + "] as " + extAlias;
                            sql = "select top 1 " + selectPart + " from (" + sql + ") as N" + Util.RanCode(4) +
                                  " where not " + q.SourceField + " is null" + MakeSortSQL(t.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:
                            sql = "select " + dynFields.TrimStart(',') + " from [" + q.TempletTable + "] as " + extAlias;
                            sql = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from (" + sql + ") as N" + Util.RanCode(4);
                            break;
                        case QueryResultMode.Count:
                            sql = "select ID" + dynFields + " from [" + q.TempletTable + "] as " + extAlias;
                            sql = "select count(*) from (" + sql + ") as N" + Util.RanCode(4);
                            break;
                        default:
                            // The default branch throws for any QueryResultMode value other than
                            // Top1, Statistics and Count.
                            throw new Exception("意外的QueryResultMode枚举值！");
                    }
                }
                else
                {
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1:
                            sql = "select ID" + dynFields + " from [" + q.TempletTable + "] as " + extAlias;
                            sql = "select top 1 " + selectPart + " from (" + sql + ") as N" + Util.RanCode(4) +
                                  " where " + strCondPart.ToString() + " and not " + q.SourceField + " is null" + MakeSortSQL(t.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:
                            sql = "select " + dynFields.ToString().TrimStart(',') + " from [" + q.TempletTable + "] as " + extAlias;
                            sql = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from (" + sql + ") as N" + Util.RanCode(4)
                                + " where " + strCondPart.ToString();
                            break;
                        case QueryResultMode.Count:
                            sql = "select ID" + dynFields.ToString() + " from [" + q.TempletTable + "] as " + extAlias;
                            sql = "select count(*) from (" + sql + ") as N" + Util.RanCode(4) +
                                      " where " + strCondPart.ToString();
                            break;
                        default:
                            throw new Exception("意外的QueryResultMode枚举值！");
                    }
                }

                // The parameters of the computed columns are put ahead of all others in paras.
                paras.InsertRange(0, d_fgcp.Value);
            }
            else
            {
                // Without computed fields, the table is queried directly with no alias, and
                // columns in the condition are left unqualified.
                if (strCondPart.Length == 0)
                {
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1:
                            sql = "select top 1 " + selectPart + " from [" + q.TempletTable + "] where not " + q.SourceField + " is null" + MakeSortSQL(t.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:
                            sql = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from [" + q.TempletTable + "]";
                            break;
                        case QueryResultMode.Count:
                            sql = "select count(*) from [" + q.TempletTable + "]";
                            break;
                        default:
                            throw new Exception("意外的QueryResultMode枚举值！");
                    }
                }
                else
                {
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1:
                            sql = "select top 1 " + selectPart + " from [" + q.TempletTable + "] where " + strCondPart.ToString() + " and not " + q.SourceField + " is null" + MakeSortSQL(t.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:
                            sql = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from [" + q.TempletTable + "] where " + strCondPart.ToString();
                            break;
                        case QueryResultMode.Count:
                            sql = "select count(*) from [" + q.TempletTable + "] where " + strCondPart.ToString();
                            break;
                        default:
                            throw new Exception("意外的QueryResultMode枚举值！");
                    }
                }
            }

            return new KeyValuePair<string, List<DbParameter>>(sql, paras);
        }

        /// <summary>
        /// Resolves sortField in templet tid. A known field is handled by the Field overload; an
        /// unknown or empty one falls back to otherSortPart alone, with its leading commas trimmed:
        /// ",ID" gives " order by ID". With no other part at all, the result is "".
        /// </summary>
        private static string MakeSortSQL(int tid, string sortField, SortDirection sortDirection, string otherSortPart = null)
        {
            Field f = Fields.getField(tid, sortField);
            if (f != null)
            {
                return MakeSortSQL(f, sortDirection, otherSortPart);
            }

            if (string.IsNullOrEmpty(otherSortPart))
            {
                return "";
            }

            return " order by "+otherSortPart.TrimStart(',');
        }

        private static string MakeSortSQL(Field f, SortDirection sortDirection, string otherSortPart = null)
        {
            // Auto numbers are ordered by length first and then by value, so "9" sorts before
            // "10". The plain string order would put "10" before "9".
            if (f.DataType == DataType.AutoNumber)
            {
                if (sortDirection == SortDirection.Descending)
                {
                    return " order by len([" + f.FieldName + "]) desc,[" + f.FieldName + "] desc" + otherSortPart;
                }
                else
                {
                    return " order by len([" + f.FieldName + "]),[" + f.FieldName + "]" + otherSortPart;
                }
            }
            return MakeSortSQL(f.FieldName, sortDirection, otherSortPart);
        }

        private static string MakeSortSQL(string sortFieldName, SortDirection sortDirection, string otherSortPart = null)
        {
            // otherSortPart is expected to start with a comma, because it is appended directly
            // after the sort column. Without it, ID is added as a tie breaker unless the sort
            // column is ID itself.
            if (sortDirection == SortDirection.Descending)
            {
                if (string.IsNullOrEmpty(otherSortPart))
                {
                    if ("ID".Equals(sortFieldName, StringComparison.OrdinalIgnoreCase))
                    {
                        return " order by ID desc";
                    }
                    else
                    {
                        // For example, "Price" gives " order by [Price] desc, ID desc".
                        return " order by [" + sortFieldName + "] desc, ID desc";
                    }
                }
                else
                {
                    // If the extra sort part already names the sort field, only the extra part is
                    // used, with that field marked descending, so the same column does not appear
                    // twice in order by. Its commas are trimmed at both ends.
                    if (Regex.IsMatch(otherSortPart, @"\b" + sortFieldName + @"\b", RegexOptions.IgnoreCase))
                    {
                        return " order by " + Regex.Replace(otherSortPart.Trim(','), @"\b" + sortFieldName + @"\b", "$0 desc", RegexOptions.IgnoreCase);
                    }
                    // For example, "Date" with ",ID" gives " order by [Date] desc,ID", so only
                    // Date is descending.
                    return " order by [" + sortFieldName + "] desc" + otherSortPart;
                }
            }
            else
            {
                if (string.IsNullOrEmpty(otherSortPart))
                {
                    if ("ID".Equals(sortFieldName, StringComparison.OrdinalIgnoreCase))
                    {
                        return " order by ID";
                    }
                    else
                    {
                        return " order by [" + sortFieldName + "], ID";
                    }
                }
                else
                {
                    // An ascending order needs no marker, so an extra part that already names the
                    // field is used alone. Sort field "ID" with ",ID" gives " order by ID".
                    if (Regex.IsMatch(otherSortPart, @"\b" + sortFieldName + @"\b", RegexOptions.IgnoreCase))
                    {
                        return " order by " + otherSortPart.Trim(',');
                    }
                    return " order by [" + sortFieldName + "]" + otherSortPart;
                }
            }
        }

        /// <summary>
        /// Routes one field of templet tid into the proper collection: dynamic fields go to dynfs
        /// once each, and plain fields go into fieldNames as ",Name". An unknown name throws an
        /// error that carries the templet's name.
        /// </summary>
        private static void AddToList(List<Field> dynfs, StringBuilder fieldNames, int tid, string fieldName)
        {
            Field f1 = Fields.getField(tid, fieldName);
            if (f1 == null)
            {
                throw new Exception("在《" + Templets.getAttribute(tid, "Name") + "》中找不到指定的字段！可能由于公式或查询中所引用的这个字段已被删除。");
            }
            if (f1.IsDynamicType)
            {
                if (!dynfs.Contains(f1))
                {
                    dynfs.Add(f1);
                }
            }
            else if (!Regex.IsMatch(fieldNames.ToString(), "," + fieldName + @"\b"))
            {
                // The \b check keeps prefixes apart: with ",Price" already present, "Pri" is still
                // appended because "c" continues the word, while "Price" is skipped. The match is
                // case-sensitive.
                fieldNames.Append("," + fieldName);
            }
        }

        /// <summary>
        /// Maps a condition operator to its SQL comparison text. 包含, 始于 and 止于 all map to like, so
        /// the caller must add the wildcards.
        /// </summary>
        private static string getQueryOperator(CondOperator Operator)
        {
            switch (Operator)
            {
                case CondOperator.等于:
                    return " = ";
                case CondOperator.不等于:
                    return " <> ";
                case CondOperator.大于:
                    return " > ";
                case CondOperator.小于:
                    return " < ";
                case CondOperator.大于等于:
                    return " >= ";
                case CondOperator.小于等于:
                    return " <= ";
                case CondOperator.包含:
                case CondOperator.始于:
                case CondOperator.止于:
                    return " like ";
                case CondOperator.不包含:
                    return " not like ";
                // Operators not listed here, such as 包含于 and 不包含于, throw.
                default:
                    throw new Exception("不支持的查询条件操作符！");
            }
        }

        /// <summary>
        /// Appends one condition to strCondPart. condTarget is an SQL expression (a column or
        /// subquery), not a value, so patterns are built with SQL string concatenation using "+"
        /// and wildcards are not escaped. acTarget holds the target's delimiter settings.
        /// </summary>
        private static void addQueryCondSql(StringBuilder strCondPart, Field srcField,
            CondOperator condOperator, string condTarget, AutoComplete? acTarget)
        {
            switch (condOperator)
            {
                case CondOperator.等于:
                    strCondPart.Append(srcField.FieldName + " = " + condTarget);
                    break;
                case CondOperator.不等于:
                    strCondPart.Append(srcField.FieldName + " <> " + condTarget);
                    break;
                case CondOperator.大于:
                    strCondPart.Append(srcField.FieldName + " > " + condTarget);
                    break;
                case CondOperator.小于:
                    strCondPart.Append(srcField.FieldName + " < " + condTarget);
                    break;
                case CondOperator.大于等于:
                    strCondPart.Append(srcField.FieldName + " >= " + condTarget);
                    break;
                case CondOperator.小于等于:
                    strCondPart.Append(srcField.FieldName + " <= " + condTarget);
                    break;
                case CondOperator.包含:
                case CondOperator.不包含:
                    // When the source field holds a delimited list, 包含 matches a whole element:
                    // the value equals the target, starts with it, ends with it, or has it between
                    // two delimiters. The delimiters are placed inside a LIKE [...] character
                    // class.
                    if (srcField.AutoComplete != null && !string.IsNullOrEmpty(srcField.AutoComplete.Value.DelimiterChars))
                    {
                        string acdelchars = srcField.AutoComplete.Value.DelimiterChars;
                        string sf = srcField.FieldName;
                        if (condOperator == CondOperator.不包含)
                        {
                            strCondPart.Append("not ");
                        }
                        // With delimiters ",;" and a field value "a,b;c", the target 'b' matches
                        // through the last pattern, '%[,;]' + 'b' + '[,;]%'. A value such as "ab"
                        // does not match, because a delimiter is required around the target.
                        strCondPart.Append("(" + sf + " = " + condTarget + " or " +
                                           sf + " like " + condTarget + " + '[" + acdelchars + "]%' or " +
                                           sf + " like '%[" + acdelchars + "]' + " + condTarget + " or " +
                                           sf + " like '%[" + acdelchars + "]' + " +
                                           condTarget + " + '[" + acdelchars + "]%')");
                    }
                    else
                    {
                        // Without delimiters, this is a plain substring test, Field like '%' +
                        // target + '%'.
                        strCondPart.Append(srcField.FieldName + (condOperator == CondOperator.不包含 ? " not" : "") +
                            " like " + "'%' + " + condTarget + " + '%'");
                    }
                    break;
                case CondOperator.包含于:
                case CondOperator.不包含于:
                    // 包含于 reverses the roles: the source value must be one element of the target's
                    // delimited list, so the target's delimiter settings are used and the target
                    // is the string being matched.
                    if (acTarget != null && !string.IsNullOrEmpty(acTarget.Value.DelimiterChars))
                    {
                        string acdelchars = acTarget.Value.DelimiterChars;
                        string sf = srcField.FieldName;
                        if (condOperator == CondOperator.不包含于)
                        {
                            strCondPart.Append("not ");
                        }
                        strCondPart.Append("(" + sf + " = " + condTarget + " or " +
                                           condTarget + " like " + sf + " + '[" + acdelchars + "]%' or " +
                                           condTarget + " like '%[" + acdelchars + "]' + " + sf + " or " +
                                           condTarget + " like '%[" + acdelchars + "]' + " +
                                           sf + " + '[" + acdelchars + "]%')");
                    }
                    else
                    {
                        // Without delimiters, the target must contain the source value as a
                        // substring.
                        strCondPart.Append(condTarget + (condOperator == CondOperator.不包含于 ? " not" : "") +
                            " like " + "'%' + " + srcField.FieldName + " + '%'");
                    }
                    break;
                case CondOperator.始于:
                    // For dates and numbers, 始于 and 止于 become range bounds (>= and <=) instead of
                    // text patterns.
                    switch (Fields.getDbtype(srcField))
                    {
                        case DbType.DateTime:
                        case DbType.Double: case DbType.Decimal:
                            strCondPart.Append(srcField.FieldName + " >= " + condTarget);
                            break;
                        default:
                            if (Fields.getDataType(srcField) == DataType.File)
                            {
                                // For file fields, the target must come right after a '|'
                                // character.
                                strCondPart.Append(srcField.FieldName + " like '|' + " + condTarget + " + '%'");
                            }
                            else
                            {
                                strCondPart.Append(srcField.FieldName + " like " + condTarget + " + '%'");
                            }
                            break;
                    }
                    break;
                case CondOperator.止于:
                    switch (Fields.getDbtype(srcField))
                    {
                        case DbType.DateTime:
                        case DbType.Double: case DbType.Decimal:
                            strCondPart.Append(srcField.FieldName + " <= " + condTarget);
                            break;
                        default:
                            if (Fields.getDataType(srcField) == DataType.File)
                            {
                                // For file fields, the target must come right before a '|'
                                // character.
                                strCondPart.Append(srcField.FieldName + " like '%' + " + condTarget + " + '|'");
                            }
                            else
                            {
                                strCondPart.Append(srcField.FieldName + " like '%' + " + condTarget);
                            }
                            break;
                    }
                    break;
                default:
                    throw new Exception("不支持的查询条件操作符！");
            }
        }

        private static void addQueryCond(StringBuilder strCondPart, Field srcField,
            CondOperator condOperator, string condTarget, AutoComplete? acTarget, Database db, DbCommand cmd)
        {
            string condPara = "P" + Util.RanCode(4);
            switch (condOperator)
            {
                case CondOperator.等于:
                    strCondPart.Append(srcField.FieldName + " = @" + condPara);
                    db.AddInParameter(cmd, condPara, Fields.getDbtype(srcField), condTarget);
                    break;
                case CondOperator.不等于:
                    strCondPart.Append(srcField.FieldName + " <> @" + condPara);
                    db.AddInParameter(cmd, condPara, Fields.getDbtype(srcField), condTarget);
                    break;
                case CondOperator.大于:
                    strCondPart.Append(srcField.FieldName + " > @" + condPara);
                    db.AddInParameter(cmd, condPara, Fields.getDbtype(srcField), condTarget);
                    break;
                case CondOperator.小于:
                    strCondPart.Append(srcField.FieldName + " < @" + condPara);
                    db.AddInParameter(cmd, condPara, Fields.getDbtype(srcField), condTarget);
                    break;
                case CondOperator.大于等于:
                    strCondPart.Append(srcField.FieldName + " >= @" + condPara);
                    db.AddInParameter(cmd, condPara, Fields.getDbtype(srcField), condTarget);
                    break;
                case CondOperator.小于等于:
                    strCondPart.Append(srcField.FieldName + " <= @" + condPara);
                    db.AddInParameter(cmd, condPara, Fields.getDbtype(srcField), condTarget);
                    break;
                case CondOperator.包含:
                case CondOperator.不包含:
                    // t is the LIKE-escaped target, used only inside patterns. The equality test
                    // below binds the raw condTarget.
                    string t = escapeLikeValue(condTarget);
                    if (srcField.AutoComplete != null && !string.IsNullOrEmpty(srcField.AutoComplete.Value.DelimiterChars))
                    {
                        string acdelchars = srcField.AutoComplete.Value.DelimiterChars;
                        string sf = srcField.FieldName;
                        if (condOperator == CondOperator.不包含)
                        {
                            strCondPart.Append("not ");
                        }
                        string likePara2 = "P" + Util.RanCode(4);
                        string likePara3 = "P" + Util.RanCode(4);
                        string likePara4 = "P" + Util.RanCode(4);
                        strCondPart.Append("(" + sf + " = @" + condPara + " or " +
                                           sf + " like @" + likePara2 + " or " +
                                           sf + " like @" + likePara3 + " or " +
                                           sf + " like @" + likePara4 + ")");
                        // The equality parameter uses the source field's database type, while the
                        // three pattern parameters are strings.
                        db.AddInParameter(cmd, condPara, Fields.getDbtype(srcField), condTarget);
                        // With delimiters "," and target "a_b", the three patterns are
                        // "a[_]b[,]%", "%[,]a[_]b" and "%[,]a[_]b[,]%", so the underscore matches
                        // itself only.
                        db.AddInParameter(cmd, likePara2, DbType.String, t + "[" + acdelchars + "]%");
                        db.AddInParameter(cmd, likePara3, DbType.String, "%[" + acdelchars + "]" + t);
                        db.AddInParameter(cmd, likePara4, DbType.String, "%[" + acdelchars + "]" + t + "[" + acdelchars + "]%");
                    }
                    else
                    {
                        strCondPart.Append(srcField.FieldName + (condOperator == CondOperator.不包含 ? " not" : "") +
                            " like @" + condPara);
                        db.AddInParameter(cmd, condPara, DbType.String, "%" + t + "%");
                    }

                    break;
                case CondOperator.包含于:
                case CondOperator.不包含于:
                    if (acTarget != null && !string.IsNullOrEmpty(acTarget.Value.DelimiterChars))
                    {
                        string acdelchars = acTarget.Value.DelimiterChars;
                        string sf = srcField.FieldName;
                        if (condOperator == CondOperator.不包含于)
                        {
                            strCondPart.Append("not ");
                        }
                        string condPara2 = "P" + Util.RanCode(4);
                        string condPara3 = "P" + Util.RanCode(4);
                        string condPara4 = "P" + Util.RanCode(4);
                        strCondPart.Append("(" + sf + " = @" + condPara + " or " +
                                           "@" + condPara2 + " like " + sf + " + '[" + acdelchars + "]%' or " +
                                           "@" + condPara3 + " like '%[" + acdelchars + "]' + " + sf + " or " +
                                           "@" + condPara4 + " like '%[" + acdelchars + "]' + " +
                                           sf + " + '[" + acdelchars + "]%')");
                        // The value is bound raw because here it is the string being matched, not
                        // the pattern, so wildcard characters in it are treated as plain text.
                        db.AddInParameter(cmd, condPara, DbType.String, condTarget);
                        db.AddInParameter(cmd, condPara2, DbType.String, condTarget);
                        db.AddInParameter(cmd, condPara3, DbType.String, condTarget);
                        db.AddInParameter(cmd, condPara4, DbType.String, condTarget);
                    }
                    else
                    {
                        // Without delimiters, the bound value must contain the source column's
                        // value, for example @P like '%' + Code + '%'.
                        strCondPart.Append("@" + condPara + (condOperator == CondOperator.不包含于 ? " not" : "") +
                            " like " + "'%' + " + srcField.FieldName + " + '%'");
                        db.AddInParameter(cmd, condPara, DbType.String, condTarget);
                    }
                    break;
                case CondOperator.始于:
                    DbType dbt = Fields.getDbtype(srcField);
                    // Dates and numbers become a lower bound, bound with the field's own type;
                    // text is escaped and matched as a prefix.
                    if (dbt == DbType.DateTime || dbt is DbType.Double or DbType.Decimal)
                    {
                        strCondPart.Append(srcField.FieldName + " >= @" + condPara);
                        db.AddInParameter(cmd, condPara, dbt, condTarget);
                    }
                    else
                    {
                        condTarget = escapeLikeValue(condTarget);
                        strCondPart.Append(srcField.FieldName + " like @" + condPara);
                        if (Fields.getDataType(srcField) == DataType.File)
                        {
                            // For file fields, the pattern becomes "|" + value + "%".
                            db.AddInParameter(cmd, condPara, DbType.String, "|" + condTarget + "%");
                        }
                        else
                        {
                            db.AddInParameter(cmd, condPara, DbType.String, condTarget + "%");
                        }
                    }
                    break;
                case CondOperator.止于:
                    DbType dbtt = Fields.getDbtype(srcField);
                    // Dates and numbers become an upper bound; text is escaped and matched as a
                    // suffix.
                    if (dbtt == DbType.DateTime || dbtt is DbType.Double or DbType.Decimal)
                    {
                        strCondPart.Append(srcField.FieldName + " <= @" + condPara);
                        db.AddInParameter(cmd, condPara, dbtt, condTarget);
                    }
                    else
                    {
                        condTarget = escapeLikeValue(condTarget);
                        strCondPart.Append(srcField.FieldName + " like @" + condPara);
                        if (Fields.getDataType(srcField) == DataType.File)
                        {
                            // For file fields, the pattern becomes "%" + value + "|".
                            db.AddInParameter(cmd, condPara, DbType.String, "%" + condTarget + "|");
                        }
                        else
                        {
                            db.AddInParameter(cmd, condPara, DbType.String, "%" + condTarget);
                        }
                    }
                    break;
                default:
                    throw new Exception("不支持的查询条件操作符！");
            }
        }

        /// <summary>
        /// Escapes the LIKE wildcards by putting each in a bracket class, so it matches literally;
        /// null and empty input give "".
        /// </summary>
        private static string escapeLikeValue(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return "";
            }
            // "[" must be replaced first, otherwise the brackets added for "%" and "_" would be
            // escaped again. For example, "a_b[1]" becomes "a_b[[]1]" and then "a[_]b[[]1]".
            return value.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]");
        }

        /// <summary>
        /// 检查一个文件是否被指定的字段引用
        /// </summary>
        public static bool chkFileRef(string fileName, int fid)
        {
            // The field id gives both the column and, through the field's templet, the table name
            // to search.
            Field tf = Fields.getFieldById(fid);
            Database db = DatabaseFactory.CreateDatabase();
            string sql = "select count(*) from [" +
                (string)Templets.getAttribute(tf.TempletId, "TableName") + "] where [" +
                tf.FieldName + "] like @fileName";
            using (DbCommand cmd = db.GetSqlStringCommand(sql))
            {
                // The match is a substring search on the escaped name, so a row counts when its
                // column contains the name anywhere.
                db.AddInParameter(cmd, "fileName", DbType.String, "%" + escapeLikeValue(fileName) + "%");
                // count(*) comes back as an int, and any row above zero means the file is
                // referenced.
                return (int)db.ExecuteScalar(cmd) > 0;
            }
        }

        public static List<ObjIndex> getObjItemsByTempletIndir(int dirid, int tid, List<Filter> filters, SortSetting sort)
        {
            // Returns the objects of templet tid whose DirID equals dirid, filtered by filters and
            // ordered by sort.
            Templet t = Templets.getTempletById(tid);
            // A read-only workflow returns null instead of a list, so callers must handle null.
            if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Readonly)
            {
                return null;
            }
            // When no sort is given, the templet's default view sort is used.
            if (sort == null)
            {
                sort = t.ViewSetting.DefaultSort;
            }
            var sp = GenerateCommand(null, t, sort, filters, false);
            using (DbCommand cmd = sp.Key)
            {
                // The directory condition has to go before any order by, so the positions of both
                // keywords are located first.
                int wp = DbHelper.getSqlKeywordIndex(cmd.CommandText, "where");
                int op = DbHelper.getSqlKeywordIndex(cmd.CommandText, "order");
                if (op > -1)
                {
                    // For example, "select * from [T] where A = @p order by ID" with dirid 5
                    // becomes "... where A = @p and [DirID] = 5 order by ID". Without a where
                    // clause, the condition starts one instead.
                    cmd.CommandText = cmd.CommandText.Insert(op, (wp > -1 ? "and" : "where") + " [DirID] = " + dirid + " ");
                }
                else
                {
                    cmd.CommandText = cmd.CommandText + (wp > -1 ? " and" : " where") + " [DirID] = " + dirid;
                }
                // The third argument tells ProcessDynamicField whether any dynamic fields were
                // returned for this command.
                ProcessDynamicField(cmd, sp.Value, sp.Value.Count > 0);
                // Only the first "*" in the text, the select list, is replaced with ID; a count of
                // 1 leaves any later asterisks as they are.
                cmd.CommandText = new Regex(@"\*").Replace(cmd.CommandText, "ID", 1);
                // The command stays undisposed until getObjsInTemplet returns, and the using block
                // disposes it afterwards.
                return getObjsInTemplet(t, cmd);
            }
        }
    }
}
