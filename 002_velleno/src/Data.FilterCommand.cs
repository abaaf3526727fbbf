/*
 * Turns a table's saved filter conditions into one parameterised SELECT command for SQL Server,
 * returned with the dynamic fields it touches. A base WHERE clause comes first from the caller's
 * table permissions, unless ignorePower is set. Each condition of each matching filter becomes a
 * SQL fragment, with its value either inlined or bound to a randomly named parameter on the same
 * command. The fragments are joined by the filter's logic operators, and an ORDER BY from the sort
 * setting is appended. Fields with IsDynamicType are gathered along the way and returned with the
 * command.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using Microsoft.Win32;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
    static public partial class Data
    {
        #region GenerateCommand
        /// <summary>
        /// 根据对象筛选器生成查询对象条件的sql语句
        /// </summary>
        /// <returns>参数化命令及涉及的动态字段列表</returns>
        static internal KeyValuePair<DbCommand, List<Field>> GenerateCommand(Database db, Templet t, SortSetting sort, object objFilters, bool ignorePower)
        {
            int tempid = t.ID;
            // With no database passed in, the default one from DatabaseFactory is used, so the
            // command is built against that connection's provider.
            if (db == null) db = DatabaseFactory.CreateDatabase();
            // A table whose workflow disables data operations gets "where 1 <> 1" unless
            // ignorePower is set. That query is valid SQL but matches no rows, and the field list
            // is empty.
            if (!ignorePower && t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) return new KeyValuePair<DbCommand, List<Field>>(db.GetSqlStringCommand("select * from [" + t.TableName + "] where 1 <> 1"), new List<Field>());
            List<Filter> filters;
            // objFilters may be a single Filter, null or empty as judged by Util.IsNullOrEmpty, a
            // List<Filter>, or a string naming one of the table's filters. Any other type throws.
            if (objFilters is Filter)
                filters = new List<Filter> { (Filter)objFilters };
            else if (Util.IsNullOrEmpty(objFilters))
                filters = new List<Filter>();
            else if (objFilters is List<Filter>)
                filters = (List<Filter>)objFilters;
            else if (objFilters as string != null)
            {
                string filterName = (string)objFilters;
                // An unknown name makes Find return null. The list then holds a null entry, which
                // the loop below skips, so no condition is added.
                filters = new List<Filter> { t.Filters.Find(item => item.Name == filterName) };
            }
            else
                throw new Exception("参数类型错误！");

            // The base query always has a WHERE clause, so every later condition can be appended
            // with " and ".
            string cmd;
            if (ignorePower)
                cmd = "select * from [" + t.TableName + "] where 1 = 1";
            else
            {
                TempletPower tp = Power.getTempletPower(tempid);
                // MainPower picks the base row set: None gives no rows, Read limits by security
                // level, Write also admits the user's own rows, and All gives every row.
                switch (tp.MainPower)
                {
                    case OperatePower.None: return new KeyValuePair<DbCommand, List<Field>>(db.GetSqlStringCommand("select * from [" + t.TableName + "] where 1 <> 1"), new List<Field>());
                    // Example: ReadPower 2 gives "SecLevel <= 2", so rows with SecLevel 3 are
                    // excluded.
                    case OperatePower.Read: cmd = "select * from [" + t.TableName + "] where SecLevel <= " + tp.ReadPower; break;
                    // Under Write, a ReadPower of -1 gives no rows at all. Otherwise
                    // AdminMadeByOther opens every row; if it is not set, rows at the read level
                    // or built by the current user are visible.
                    case OperatePower.Write:
                        if (tp.ReadPower > -1)
                            if (tp.AdminMadeByOther)
                                cmd = "select * from [" + t.TableName + "] where 1 = 1";
                            else
                                cmd = "select * from [" + t.TableName + "] where (SecLevel <= " + tp.ReadPower + " or Builder = '" + (System.Web.HttpContext.Current.User.Identity.Name ?? "").Replace("'", "''") + "')";
                        else
                            cmd = "select * from [" + t.TableName + "] where 1 <> 1";
                        // The user name is inlined as a SQL literal with single quotes doubled. A
                        // name a'b becomes Builder = 'a''b'.
                        break;
                    case OperatePower.All: cmd = "select * from [" + t.TableName + "] where 1 = 1"; break;
                    default: throw new Exception("意外的模板权限枚举值！");
                }
            }

            // The command exists before any condition is built so that parameters can be attached
            // to it as fragments are produced. Its text is replaced only once, at the end.
            DbCommand dbCmd = db.GetSqlStringCommand(cmd);
            // f2 and f3 hold the fields named by Value1 and Value2 of the condition being
            // processed. They are read only in branches where the same condition has just assigned
            // them.
            Field f2 = null, f3 = null;
            // Collects each dynamic field once, whether it is used as a filter column, a compared
            // field or the sort field.
            List<Field> listFields = new List<Field>();

            // Only filters belonging to this table are applied. A filter with another TempletID,
            // or a null entry, is passed over without error.
            for (int i = 0; i < filters.Count; i++)
            {
                Filter filter = filters[i];
                if (filter != null && filter.TempletID == tempid)
                {
                    // One SQL fragment is collected per condition. The fragments are combined
                    // after the inner loop.
                    StringCollection cmds = new StringCollection();
                    foreach (FilterCondition cond in filter.Filters)
                    {
                        CondOperator co = cond.Operator;
                        // Variables in both values are resolved first. Whether Value1 names a
                        // field is tested on the raw text, but the resolved v1 is what gets
                        // inlined into the SQL.
                        string v1 = ReplaceVarValue(cond.Value1), v2 = ReplaceVarValue(cond.Value2);
                        bool isV1Empty = string.IsNullOrEmpty(v1);
                        bool isV1FieldCode = !isV1Empty && Regs.FieldCode.IsMatch(cond.Value1);
                        // An empty first value is rejected for the four ordered comparisons. For a
                        // range, it is rejected only when the second value is empty too.
                        if (isV1Empty)
                        {
                            if (co == CondOperator.大于 || co == CondOperator.大于等于 || co == CondOperator.小于 || co == CondOperator.小于等于)
                                throw new Exception("条件" + cond.CondIndex + "设置不完整！");
                            if (String.IsNullOrEmpty(v2) && co == CondOperator.介于)
                                throw new Exception("条件" + cond.CondIndex + "设置不完整！");
                        }

                        // Most branches append an operator to this bracketed column. Several
                        // branches replace cm entirely, and those use the unbracketed FieldName.
                        string cm = "[" + cond.FieldName + "]";
                        // Two parameter names are drawn per condition from "P" plus four random
                        // characters. A branch uses only as many of them as it binds.
                        string p1 = "P" + Util.RanCode(4);
                        string p2 = "P" + Util.RanCode(4);
                        Field f1 = Fields.getField(tempid, cond.FieldName);
                        if (f1 == null)
                            throw new Exception("筛选条件所涉及的字段之一已不存在！");
                        // Largest and smallest conditions are left out of the list because they
                        // handle a dynamic field themselves through a subquery.
                        if (f1.IsDynamicType && co != CondOperator.最小的 && co != CondOperator.最大的 && !listFields.Contains(f1))
                            listFields.Add(f1);
                        if (isV1FieldCode)
                        {
                            // Value1 such as "[Amount]" is stripped of its brackets to look the
                            // field up.
                            f2 = Fields.getField(tempid, cond.Value1.Trim("[]".ToCharArray()));
                            if (f2 == null)
                                throw new Exception("筛选条件所使用的字段" + cond.Value1 + "已不存在！");
                            if (f2.IsDynamicType && !listFields.Contains(f2))
                                listFields.Add(f2);
                        }

                        DbType dt = Fields.getDbtype(f1);
                        // For MultipleList fields the comparison values are wrapped in "|"
                        // delimiters. For example, "a" is matched as "|a|".
                        bool isKeyWord = Fields.getDataType(f1) == DataType.MultipleList;
						// filterVal1 is spliced straight into LIKE literals, unlike the
						// parameterised values.
						string filterVal1 = Util.filterForLikeSQL(v1);
                        if (isKeyWord) filterVal1 = "|" + filterVal1 + "|";

                        switch (co)
                        {
                            // Contains and not-contains first resolve the underlying field to find
                            // any autocomplete delimiter characters.
                            case CondOperator.包含:
                            case CondOperator.不包含:
                                Field field = Fields.getRealField(f1);
                                // With a delimiter, only whole items match. For delimiter "," and
                                // value "ab", the field must equal "ab", start with "ab,", end
                                // with ",ab", or contain ",ab,".
                                if (field.AutoComplete != null && !String.IsNullOrEmpty(field.AutoComplete.Value.DelimiterChars))  // 做区分符号处理
                                {
                                    string pName = "P" + Util.RanCode(4);
                                    string delimiter = field.AutoComplete.Value.DelimiterChars;
                                    string fieldName = f1.FieldName;
                                    string not = co == CondOperator.不包含 ? "not " : "";
                                    if (isV1FieldCode)
                                        cm = not + "(" + fieldName + " = " + v1 + " or " + fieldName + " like " + v1 + " + '[" + delimiter + "]%' or " + fieldName + " like '%[" + delimiter + "]' + " + v1 + " or " + fieldName + " like '%[" + delimiter + "]' + " + v1 + " + '[" + delimiter + "]%')";
                                    else
                                    {
                                        cm = not + "(" + fieldName + " = @" + pName + " or " + fieldName + " like '" + filterVal1 + "[" + delimiter + "]%' or " + fieldName + " like '%[" + delimiter + "]" + filterVal1 + "' or " + fieldName + " like '%[" + delimiter + "]" + filterVal1 + "[" + delimiter + "]%')";
                                        db.AddInParameter(dbCmd, pName, dt, v1);
                                    }
                                    // The break here ends the case, so the plain substring test
                                    // below is skipped.
                                    break;
                                }
                                // Without a delimiter the test is a plain substring match, such as
                                // like '%ab%', negated for not-contains.
                                if (isV1FieldCode)
                                    cm += (co == CondOperator.不包含 ? " not" : "") + " like '%' + " + v1 + " + '%'";
                                else
                                    cm += (co == CondOperator.不包含 ? " not" : "") + " like '%" + filterVal1 + "%'";
                                break;
                            case CondOperator.始于:
                            case CondOperator.止于:
                                // Starts-with and ends-with turn into range comparisons for dates
                                // and numbers, and into delimited patterns for MultipleList. Any
                                // other type, or an empty value, falls through to a text LIKE.
                                if (!isV1Empty)
                                {
                                    if (isKeyWord || dt == DbType.DateTime || dt is DbType.Double or DbType.Decimal)
                                    {
                                        if (isKeyWord)
                                        {
                                            // For MultipleList, starts-with means the first item
                                            // begins with the value: like '|v%'. Ends-with means
                                            // the last item ends with it: like '%v|'.
                                            if (isV1FieldCode)
                                                cm += co == CondOperator.始于 ? " like '|' + " + v1 + " + '%'" : " like '%' + " + v1 + " + '|'";
                                            else
                                            {
                                                cm += " like @" + p1;
                                                string pValue = co == CondOperator.始于 ? "|" + v1 + "%" : "%" + v1 + "|";
                                                db.AddInParameter(dbCmd, p1, DbType.String, pValue);
                                            }

                                        }
										else if (dt == DbType.DateTime) 
										{
											if (isV1FieldCode)
											{
												// A compared field that is also a date gives a
												// direct >= or <= comparison. Any other type falls
												// back to the pipe-delimited LIKE.
												if (Fields.getDbtype(f2) == DbType.DateTime)
													cm += (co == CondOperator.始于 ? " >= " : " <= ") + v1;
												else
													cm += co == CondOperator.始于 ? " like '|' + " + v1 + " + '%'" : " like '%' + " + v1 + " + '|'";
											}
											else
											{
												DateTime date;
												if (!DateTime.TryParse(v1, out date))
													throw new Exception("条件" + cond.CondIndex + "中必须输入有效的日期或时间值！");
												// For ends-with, a date without a time is moved to
												// 23:59:59 of that day, so the whole last day is
												// included.
												if (co == CondOperator.止于 && Util.onlyDatePart(date))
													//如果只有日期部分，则截止时应在那天的最后一个时刻
													date = new DateTime(date.Year, date.Month, date.Day, 23, 59, 59);
												cm += (co == CondOperator.始于 ? " >= " : " <= ") + Time.getSqlTimeString(date);
											}
										}
                                        else //双精度型字段头尾匹配
                                        {
                                            if (isV1FieldCode)
                                            {
                                                if (Fields.getDbtype(f2) is DbType.Double or DbType.Decimal)
                                                    cm += (co == CondOperator.始于 ? " >= " : " <= ") + v1;
                                                else
                                                    cm += co == CondOperator.始于 ? " like '|' + " + v1 + " + '%'" : " like '%' + " + v1 + " + '|'";
                                            }
                                            else
                                            {
                                                double d;
                                                // For numeric fields, starts-with means ">= value"
                                                // and ends-with means "<= value". The value must
                                                // parse as a double.
                                                if (!Double.TryParse(v1, out d))
                                                    throw new Exception("条件" + cond.CondIndex + "中只能输入数字作为搜索关键字！");
                                                cm += (co == CondOperator.始于 ? " >= @" : " <= @") + p1;
                                                db.AddInParameter(dbCmd, p1, DbType.Double, d);
                                            }
                                        }
                                        break;
                                    }
                                }
                                // This is the plain text form: starts-with gives like 'v%' and
                                // ends-with gives like '%v'.
                                if (isV1FieldCode)
                                    cm += co == CondOperator.始于 ? " like " + v1 + " + '%'" : " like '%' + " + v1;
                                else
                                    cm += co == CondOperator.始于 ? " like '" + filterVal1 + "%'" : " like '%" + filterVal1 + "'";
                                break;
                            case CondOperator.等于:
                                // A field-code value is compared column to column. For
                                // MultipleList it is wrapped in '|' at query time.
                                if (isV1FieldCode)
                                    if (isKeyWord) cm += " = '|' + " + v1 + " + '|'";
                                    else cm += " = " + v1;
                                else
                                    switch (dt)
                                    {
                                        case DbType.Double: case DbType.Decimal:
                                            // For numbers, an empty value means "is null".
                                            // Otherwise it must parse as a double and is bound as
                                            // Double.
                                            if (!isV1Empty)
                                            {
                                                cm += " = @" + p1;
                                                double d;
                                                if (!Double.TryParse(v1, out d))
                                                    throw new Exception("条件" + cond.CondIndex + "中只能输入数字作为搜索关键字！");
                                                db.AddInParameter(dbCmd, p1, DbType.Double, d);
                                            }
                                            else
                                                cm += " is null";
                                            break;
										case DbType.DateTime: 
                                            if (!isV1Empty)
                                            {
                                                DateTime date;
                                                if (!DateTime.TryParse(v1, out date))
                                                    throw new Exception("条件" + cond.CondIndex + "中必须输入有效的日期或时间值！");
                                                // A date with no time matches the whole day, from
                                                // its midnight to 23:59:59, through BETWEEN.
                                                if (Util.onlyDatePart(date))
                                                    //如果指定了日期而省略了时间，则时间范围应为该日期的0：00到23：59分
                                                    cm += " between " + Time.getSqlTimeString(date) + " and " + Time.getSqlTimeString(new DateTime(date.Year, date.Month, date.Day, 23, 59, 59));
                                                else
                                                    cm += " = " + Time.getSqlTimeString(date);
                                            }
                                            else
                                                cm += " is null";
                                            break;
										// Boolean equality binds cond.BoolValue and ignores the
										// text value.
										case DbType.Boolean: cm += " = @" + p1; db.AddInParameter(dbCmd, p1, DbType.Boolean, cond.BoolValue); break;
                                        default:
                                            // An empty text value matches both NULL and the empty
                                            // string.
                                            if (isV1Empty)
                                                cm = "(" + f1.FieldName + " is null or " + f1.FieldName + " like '')";
                                            else
                                            {
                                                cm += " = @" + p1;
                                                db.AddInParameter(dbCmd, p1, DbType.String, isKeyWord ? "|" + v1 + "|" : v1);
                                            }
                                            break;
                                    }
                                break;
                            // Not-equals adds "or ... is null" in each non-empty case, so rows
                            // with no value count as different.
                            case CondOperator.不等于:
                                if (isV1FieldCode)
                                    if (isKeyWord) cm += " <> '|' + " + v1 + " + '|'";
                                    else cm += " <> " + v1;
                                else
                                    switch (dt)
                                    {
                                        case DbType.Double: case DbType.Decimal:
											if (!isV1Empty)
											{
												cm = "(" + f1.FieldName + " <> @" + p1 + " or " + f1.FieldName + " is null)";
												double d;
												if (!Double.TryParse(v1, out d))
													throw new Exception("条件" + cond.CondIndex + "中只能输入数字作为搜索关键字！");
												db.AddInParameter(dbCmd, p1, DbType.Double, d);
											}
											else cm += " is not null";
											break;
										case DbType.DateTime:
											if (!isV1Empty)
											{
												DateTime date;
												if (!DateTime.TryParse(v1, out date))
													throw new Exception("条件" + cond.CondIndex + "中必须输入有效的日期或时间值！");
												// A date with no time excludes the whole day: the
												// value must fall before its midnight, after
												// 23:59:59, or be null.
												if (Util.onlyDatePart(date))
                                                    //只指定了日期而没指定时间时，排除该日期的整天
                                                    cm = "(" + f1.FieldName + " < " + Time.getSqlTimeString(date) + " or " + f1.FieldName + " > " + Time.getSqlTimeString(new DateTime(date.Year, date.Month, date.Day, 23, 59, 59)) + " or " + f1.FieldName + " is null)";
												else
													cm = "(" + f1.FieldName + " <> " + Time.getSqlTimeString(date) + " or " + f1.FieldName + " is null)";
											}
											else cm += " is not null";
											break;
										case DbType.Boolean: cm = "(" + f1.FieldName + " <> @" + p1 + " or " + f1.FieldName + " is null)"; db.AddInParameter(dbCmd, p1, DbType.Boolean, cond.BoolValue); break;
                                        default:
                                            // An empty text value for not-equals keeps only rows
                                            // that have a non-empty value.
                                            if (isV1Empty)
                                                cm = "(" + f1.FieldName + " not like '' and " + f1.FieldName + " is not null)";
                                            else
                                            {
                                                cm = "(" + f1.FieldName + " <> @" + p1 + " or " + f1.FieldName + " is null)";
                                                db.AddInParameter(dbCmd, p1, DbType.String, isKeyWord ? "|" + v1 + "|" : v1);
                                            }
                                            break;
                                    }
                                break;
                            case CondOperator.介于:
								// The second value is tested for a field code in the same way as
								// the first. A referenced dynamic field joins the list.
								bool isV2FieldCode = !string.IsNullOrEmpty(cond.Value2) && Regs.FieldCode.IsMatch(cond.Value2);
								bool isV2Empty = string.IsNullOrEmpty(v2);
								if (isV2FieldCode)
								{
									f3 = Fields.getField(tempid, cond.Value2.Trim("[]".ToCharArray()));
									if (f3 == null)
										throw new Exception("筛选条件所使用的字段" + cond.Value2 + "已不存在！");
									if (f3.IsDynamicType && !listFields.Contains(f3))
										listFields.Add(f3);
								}

								switch (dt)
								{
									case DbType.Double: case DbType.Decimal:
										// Any parse failure in this block, from either value, is
										// reported as the same "numbers only" error.
										try
										{
											if (isV1FieldCode)
											{
												if (isV2FieldCode)
													cm += " between " + v1 + " and " + v2;
												else
												{
													cm += " between " + v1 + " and @" + p2;
													// An empty upper bound becomes double.MaxValue, so
													// the range is open above.
													double minValue = isV2Empty ? double.MaxValue : double.Parse(v2);
													db.AddInParameter(dbCmd, p2, DbType.Double, minValue);
												}
											}
											else if (isV2FieldCode)
											{
												cm += " between @" + p1 + " and " + v2;
												// Here maxValue holds the lower bound. An empty
												// first value becomes double.MinValue, so the range
												// is open below.
												double maxValue = isV1Empty ? double.MinValue : double.Parse(v1);
												db.AddInParameter(dbCmd, p1, DbType.Double, maxValue);
											}
											else
											{
												double maxValue = isV1Empty ? double.MinValue : double.Parse(v1);
												double minValue = isV2Empty ? double.MaxValue : double.Parse(v2);
												cm += " between @" + p1 + " and @" + p2;
												db.AddInParameter(dbCmd, p1, DbType.Double, maxValue);
												db.AddInParameter(dbCmd, p2, DbType.Double, minValue);
											}
										}
										catch
										{
											throw new Exception("条件" + cond.CondIndex + "中只能输入数字作为搜索关键字！");
										}
										break;
									case DbType.DateTime:
										if (isV1FieldCode)
										{
											if (isV2FieldCode)
												cm += " between " + v1 + " and " + v2;
											else
											{
												// A literal upper bound given as a date only is
												// moved to 23:59:59. An empty one becomes
												// DateTime.MaxValue.
												DateTime minValue = isV2Empty ? DateTime.MaxValue : DateTime.Parse(v2);
												if (Util.onlyDatePart(minValue))
													minValue = new DateTime(minValue.Year, minValue.Month, minValue.Day, 23, 59, 59);
												cm += " between " + v1 + " and " + Time.getSqlTimeString(minValue);
											}
										}
										else if (isV2FieldCode)
										{
											// An empty lower bound becomes Time.MinTime.
											DateTime maxValue = isV1Empty ? Time.MinTime : DateTime.Parse(v1);
											cm += " between " + Time.getSqlTimeString(maxValue) + " and " + v2;
										}
										else
										{
											DateTime maxValue, minValue;
											if (!isV1Empty)
											{
												// A first value beginning with "{" is a JSON
												// DateSpan. getDatePoints turns it into the start
												// and end pair, and the second value is then
												// ignored.
												if (v1.StartsWith("{"))
												{
													DateSpan span = (DateSpan)Util.JsonDeserialize(v1);
													KeyValuePair<DateTime,DateTime> point=getDatePoints(span);
                                                    maxValue = point.Key;
                                                    minValue = point.Value;
                                                }
                                                else
                                                {
                                                    maxValue = DateTime.Parse(v1);
                                                    if (isV2Empty) minValue = DateTime.MaxValue; else minValue = DateTime.Parse(v2);
                                                }
                                            }
                                            else
                                            {
                                                // With no start given, the end must parse as a date,
                                                // otherwise the condition is rejected.
                                                maxValue = Time.MinTime;
                                                if (!DateTime.TryParse(v2, out minValue))
                                                    throw new Exception("条件" + cond.CondIndex + "中的起始时间和截止时间至少需要输入其中之一！");
                                            }
                                            // Bounds entered in reverse order are swapped, only in
                                            // this all-literal branch. Example: start D2 and end
                                            // D1, with D1 earlier, become BETWEEN D1 AND D2.
                                            if (maxValue > minValue)
                                            {
                                                DateTime tmp = maxValue;
                                                maxValue = minValue;
                                                minValue = tmp;
                                            }
                                            // The upper bound is then widened to 23:59:59 when it
                                            // carries no time.
                                            if (Util.onlyDatePart(minValue))
                                                minValue = new DateTime(minValue.Year, minValue.Month, minValue.Day, 23, 59, 59);
                                            cm += " between " + Time.getSqlTimeString(maxValue) + " and " + Time.getSqlTimeString(minValue);
                                        }
                                        break;
									// A range over a Boolean field is rejected as illogical.
									case DbType.Boolean: throw new Exception("不符合逻辑的条件设置！");
									// Text ranges bind both values as strings, with no swapping
									// and no handling of empty bounds.
									default:
										if (isV1FieldCode)
										{
											if (isV2FieldCode)
												cm += " between " + v1 + " and " + v2;
											else
											{
												cm += " between " + v1 + " and @" + p2;
												db.AddInParameter(dbCmd, p2, DbType.String, v2);
											}
										}
										else if (isV2FieldCode)
										{
											cm += " between @" + p1 + " and " + v2;
											db.AddInParameter(dbCmd, p1, DbType.String, v1);
										}
										else
										{
											cm += " between @" + p1 + " and @" + p2;
											db.AddInParameter(dbCmd, p1, DbType.String, v1);
											db.AddInParameter(dbCmd, p2, DbType.String, v2);
										}
										break;
								}
								break;
							case CondOperator.大于:
							case CondOperator.大于等于:
							case CondOperator.小于:
							case CondOperator.小于等于:
								// getQueryOperator supplies the SQL comparison for the four
								// ordered operators. A field-code value is compared directly.
								if (isV1FieldCode)
									cm += getQueryOperator(co) + v1;
								else
									switch (dt)
									{
										case DbType.Double: case DbType.Decimal:
											double d;
											if (!Double.TryParse(v1, out d))
												throw new Exception("条件" + cond.CondIndex + "中只能输入数字作为搜索关键字！");
											cm += getQueryOperator(co) + "@" + p1; db.AddInParameter(dbCmd, p1, DbType.Double, d);
											break;
                                        case DbType.DateTime:
                                            DateTime date;
                                            if (!DateTime.TryParse(v1, out date))
                                                throw new Exception("条件" + cond.CondIndex + "中必须输入有效的日期或时间值！");
                                            // For ">" and "<=", a date without a time moves to
                                            // 23:59:59. Then "> D" skips all of day D and "<= D"
                                            // covers it. For ">=" and "<", D stays at midnight.
                                            if (co == CondOperator.大于 || co == CondOperator.小于等于)
                                            {
                                                if (Util.onlyDatePart(date))
                                                    //如果指定了日期而省略了时间，则时间范围应为该日期的0：00到23：59分
                                                    date = new DateTime(date.Year, date.Month, date.Day, 23, 59, 59);
                                            }
                                            cm += getQueryOperator(co) + Time.getSqlTimeString(date);
                                            break;
                                        case DbType.Boolean:
                                            throw new Exception("不符合逻辑的条件设置！");
                                        default:
											cm += getQueryOperator(co) + "@" + p1; db.AddInParameter(dbCmd, p1, DbType.String, v1);
											break;
									}
								break;
							// Contained-in reverses contains: the row's field value must occur
							// inside the given value.
							case CondOperator.包含于:
							case CondOperator.不包含于:
								// With TargetAcDelimiterChars, the field must equal the value or
								// be one of its delimited items. The same value is bound four
								// times under distinct names, one for each comparison.
								if (!String.IsNullOrEmpty(cond.TargetAcDelimiterChars))
								{
									string delimiter = cond.TargetAcDelimiterChars;
									string fieldName = f1.FieldName;
									string not = co == CondOperator.不包含于 ? "not " : "";
									if (isV1FieldCode)
										cm = not + "(" + fieldName + " = " + v1 + " or " + v1 + " like " + fieldName + " + '[" + delimiter + "]%' or " + v1 + " like '%[" + delimiter + "]' + " + fieldName + " or " + v1 + " like '%[" + delimiter + "]' + " + fieldName + " + '[" + delimiter + "]%')";
									else
									{
										string pName = "P" + Util.RanCode(4);
										string pName1 = pName + "_1";
										string pName2 = pName + "_2";
										string pName3 = pName + "_3";
										cm = not + "(" + fieldName + " = @" + pName + " or @" + pName1 + " like " + fieldName + " + '[" + delimiter + "]%' or @" + pName2 + " like '%[" + delimiter + "]' + " + fieldName + " or @" + pName3 + " like '%[" + delimiter + "]' + " + fieldName + " + '[" + delimiter + "]%')";
										db.AddInParameter(dbCmd, pName, dt, v1);
										db.AddInParameter(dbCmd, pName1, DbType.String, v1);
										db.AddInParameter(dbCmd, pName2, DbType.String, v1);
										db.AddInParameter(dbCmd, pName3, DbType.String, v1);
									}
								}
								else if (isV1FieldCode)
									cm = v1 + (co == CondOperator.不包含于 ? " not" : "") + " like '%' + [" + cond.FieldName + "] + '%'";
								else
								{
									string p = "P" + Util.RanCode(4);
									cm = "@" + p + (co == CondOperator.不包含于 ? " not" : "") + " like '%' + [" + cond.FieldName + "] + '%'";
									db.AddInParameter(dbCmd, p, DbType.String, v1);
								}
								break;
							case CondOperator.最小的:
							case CondOperator.最大的:
								// The first value is the row count. Example: largest with 5 gives
								// ID in (select top 5 ID ... order by [F] desc,ID desc).
								int topCount;
								if (!int.TryParse(v1, out topCount))
									throw new Exception("条件" + cond.CondIndex + "中只能输入数字作为搜索关键字！");
								string topQueryField = co == CondOperator.最大的 ? " order by [" + cond.FieldName + "] desc" : " order by [" + cond.FieldName + "]";
								// ID is added as a tiebreak, in the same direction, so ties on the
								// field resolve by ID. It is left out when the field is ID itself.
								if (!cond.FieldName.Equals("ID", StringComparison.OrdinalIgnoreCase)) topQueryField += co == CondOperator.最大的 ? ",ID desc" : ",ID";
								// For a dynamic field, the inner query is first rewritten by
								// ProcessDynamicField. The first "*" in the rewritten text is then
								// replaced by "top N ID", and its parameters are copied onto the
								// outer command.
								if (f1.IsDynamicType)
								{
									//1、构造达到排序效果的语句
									string tmpCmd = "select ID from [" + t.TableName + "] where [" + cond.FieldName + "] is not null";
									DbCommand cm2 = db.GetSqlStringCommand(tmpCmd);
									ProcessDynamicField(cm2, new List<Field>() { f1 }, true);

									//2、用以上语句代替cm中的ID返回语句
									tmpCmd = new Regex(Regex.Escape("*")).Replace(cm2.CommandText, "top " + topCount + " ID", 1);
									//3、重新构造cm
									cm = "ID in (" + tmpCmd + topQueryField + ")";

									//4、添加参数
									appendParams(dbCmd, cm2.Parameters);
								}
								else
									cm = "ID in (select top " + topCount + " ID from [" + t.TableName + "] where [" + cond.FieldName + "] is not null" + topQueryField + ")";
								break;
						}
						// Every condition contributes a fragment. An operator with no case above
						// leaves just the bracketed column.
						cmds.Add(cm);
					}

					// Fragments are nested from the left. LogicOperators[j-1] joins fragment j to
					// everything before it, and Or is the default when the list is short. Example:
					// A, B, C with only [And] gives ((A And B) Or C).
					string condition = "";
					for (int j = 0; j < cmds.Count; j++)
					{
						if (j == 0)	condition = cmds[j];
						else
						{
							LogicOperator lo = filter.LogicOperators.Count > j - 1 ? filter.LogicOperators[j - 1] : LogicOperator.Or;
							condition = "(" + condition + " " + lo + " " + cmds[j] + ")";
						}
					}
					// Conditions from separate filters are joined with " and ", so a row must
					// satisfy each filter.
					if (condition != "")
						cmd += " and " + condition;
				}
			}

			#region 排序规则
			// The sort field is resolved against the table. A dynamic sort field joins the
			// returned list before MakeSortSQL appends the ORDER BY.
			if (sort != null)
			{
				Field f = getSortField(sort, t);
				if (f != null)
				{
					if (f.IsDynamicType && !listFields.Contains(f))
						listFields.Add(f);
					cmd += MakeSortSQL(f, sort.SortDirection, null);
				}
			}
			#endregion

			// Removes the placeholder when a condition follows it. "where 1 = 1 and X" becomes
			// "where X", while a query with no conditions keeps "where 1 = 1".
			cmd = cmd.Replace(" where 1 = 1 and ", " where ");
			// The final text is assigned once. Parameters attached while the fragments were built
			// stay on the command.
			dbCmd.CommandText = cmd;
			return new KeyValuePair<DbCommand,List<Field>>(dbCmd, listFields); 
		}
		#endregion

	}
}
