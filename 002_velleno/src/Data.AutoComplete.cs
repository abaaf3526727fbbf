/*
 * Produces autocomplete candidates and computes single derived values for form fields.
 * GetCompletionList dispatches on srcId. A numeric ID selects a field whose autocomplete setting
 * names a source templet; the method turns the caller's encoded context into filter conditions,
 * then returns a value list, an aggregate or a count. Named sources go to user, unit, role,
 * handler and templet lists, and a templet|field pair goes to SearchCompletionList.
 * ComputeFormulaValue and ComputeQueryValue evaluate formula and query fields from values keyed by
 * field ID, calling each other recursively and sharing one DataTable that caches resolved
 * operands. Operatable checks workflow data rules and record protection before an operation.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Collections.Specialized;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
    public static partial class Data
    {
        // 根据 srcId 得到 keyText 的候选项
        public static string[] GetCompletionList(string keyText, int count, string srcId, string context, string inputExclude = null, DbTransaction trans = null, RolePower rolePower = null)
        {
            int fid;
            // A numeric srcId is a field ID and takes the autocomplete-setting path; any other
            // srcId is handled by the named-source switch further down.
            if (int.TryParse(srcId, out fid))
            {
                Field f = Fields.getFieldById(fid);
                // a field without an autocomplete setting has nothing to complete from, as a missing field
                if (f == null || f.AutoComplete == null)
                    return null;

                AutoComplete ac = (AutoComplete)f.AutoComplete;
                // The autocomplete setting names the templet the candidates come from; when that
                // templet can't be found there is nothing to query, so null is returned.
                Templet acTemplet = Templets.getTemplet(ac.TempletTable);
                if (acTemplet == null)
                    return null;

                // A context starting with an underscore switches to pseudo mode: the underscore is
                // removed, the read-permission check on the value field is skipped, the typed text
                // must match exactly rather than as a prefix, and refFlowRestrict is forced on.
                bool isPseudo = !string.IsNullOrEmpty(context) && context.StartsWith("_");
                if (isPseudo)
                    context = context.Remove(0, 1);

                // The named preset filter is deep-cloned with Util.FullClone so the conditions
                // appended below don't alter the instance held in acTemplet.Filters.
                Filter acFilter = null;
                if (!string.IsNullOrEmpty(ac.Filter))
                {
                    acFilter = acTemplet.Filters.Find(item => item.Name == ac.Filter);
                    if (acFilter != null)
                        acFilter = Util.FullClone(acFilter);
                }
                // With no filter name, or a name that isn't found, an empty filter is used so
                // later code can always append to it.
                if (acFilter == null)
                    acFilter = new Filter();

                // 分解环境中的条件值
                if (!string.IsNullOrEmpty(context))
                {
                    // context is a '|'-separated list of key:value pairs whose values are Base64
                    // and decoded here; keys are "ID" for the current record, a field name for
                    // attribute fields, or a field ID for other fields, matching the lookups
                    // below. A later duplicate key overwrites an earlier one.
                    string[] items = context.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries), texts;
                    Dictionary<string, string> codeMaps = new Dictionary<string, string>(items.Length);
                    string text;
                    foreach (string item in items)
                    {
                        texts = item.Split(':');
                        text = texts[1].Trim();
                        codeMaps[texts[0]] = Util.DecodeBase64(text);
                    }

                    // The setting's logic operators go in beside the dynamic conditions added next
                    // so the filter can join them; they are added only when a context was given.
                    acFilter.LogicOperators.AddRange(ac.LogicOperators);
                    // 如果上下文中包含 ID 默认值，则保存备用
                    int defaultID = 0;
                    // An ID in the context lets ordinary fields missing from the context be read
                    // from that stored record instead; a missing or non-numeric ID leaves
                    // defaultID at 0, which disables that fallback.
                    if (codeMaps.TryGetValue("ID", out text))
                        int.TryParse(text, out defaultID);
                    // 处理附加条件
                    Field realField;
                    // Each dynamic condition takes a value from cond.TargetField of the form being
                    // edited and applies it as a condition on cond.SourceField of the source
                    // templet; a condition whose value can't be obtained is skipped, not treated
                    // as a failure.
                    foreach (DynCondition cond in ac.DynConditions)
                    {
                        Field condField = Fields.getField(f.TempletId, cond.TargetField);
                        if (condField == null)
                            continue;

                        // 处理属性字段
                        if (condField.DataType == DataType.Attribute)
                            switch ((BaseAttribute)condField.Argument)
                            {
                                // Builder prefers the value in the context and falls back to the
                                // current user; LastMender and LastModified always take the
                                // current user and the present time.
                                case BaseAttribute.Builder:
                                    if (!codeMaps.TryGetValue(condField.FieldName, out text))
                                        text = Util.getCurrentUserName();
                                    break;
                                case BaseAttribute.LastMender:
                                    text = Util.getCurrentUserName();
                                    break;
                                case BaseAttribute.LastModified:
                                    text = DateTime.Now.ToString();
                                    break;
                                // SecLevel and ID come only from the context; every other
                                // attribute kind is skipped.
                                case BaseAttribute.SecLevel:
                                case BaseAttribute.ID:
                                    if (!codeMaps.TryGetValue(condField.FieldName, out text))
                                        continue;
                                    break;
                                default:
                                    continue;
                            }
                        // 处理计算字段
                        else if (condField.DataType == DataType.Formula)
                        {
                            // Formula and query fields are computed from the context values with a
                            // fresh DataTable, so no cached operands carry over between
                            // conditions; a failed computation drops the condition.
                            if (!ComputeFormulaValue(condField, new DataTable(), codeMaps, out text))
                                continue;
                        }
                        else if (condField.DataType == DataType.Query)
                        {
                            if (!ComputeQueryValue(condField, new DataTable(), codeMaps, out text))
                                continue;
                        }
                        // 处理静态字段
                        else
                        {
                            // Ordinary fields are looked up by field ID; when absent and a record
                            // ID was given, the stored value of that field in record defaultID is
                            // read through getValue.
                            if (!codeMaps.TryGetValue(condField.ID.ToString(), out text))
                            {
                                if (defaultID <= 0)
                                    continue;
                                text = Util.ObjectToString(getValue(condField.ID, defaultID));
                            }
                        }

                        // Empty values add no condition, except for single-list fields, where an
                        // empty value still becomes a condition.
                        if (!string.IsNullOrEmpty(text) || condField.DataType == DataType.SingleList)
                        {
                            FilterCondition fc = new FilterCondition();
                            fc.FieldName = cond.SourceField;

                            // Delimiter characters and the yes/no test come from the field
                            // Fields.getRealField returns, not from condField itself.
                            realField = Fields.getRealField(condField);
                            if (realField.AutoComplete != null)
                                fc.TargetAcDelimiterChars = realField.AutoComplete.Value.DelimiterChars;

                            fc.Operator = cond.Operator;

                            if (realField.DataType == DataType.YesNo)
                            {
                                // Yes/no values are parsed into BoolValue; text that isn't a
                                // recognised boolean drops the condition.
                                if (!Util.TryParseBool(text, out fc.BoolValue))
                                    continue;
                            }
                            else
                                fc.Value1 = text;
                            acFilter.Filters.Add(fc);
                        }
                    }
                }

                // The filter must name the source templet, because the field names in its
                // conditions belong to that templet.
                acFilter.TempletID = acTemplet.ID;

                // Top1 mode returns a list of values of ac.FieldName; the other modes return a
                // one-element array holding an aggregate or a count. The list needs the field to
                // exist and, outside pseudo mode, be readable by the user; otherwise control falls
                // through to return null.
                if (ac.ResultMode == QueryResultMode.Top1)     // 字段值列表
                {
                    Field valueField = Fields.getField(acTemplet.ID, ac.FieldName);
                    if (valueField != null && (isPseudo || Power.FieldReadable(valueField)))
                    {
                        // 先加上输入条件
                        if (!string.IsNullOrEmpty(keyText))
                        {
                            // The typed text becomes one more condition joined by And, using
                            // starts-with normally and equality in pseudo mode. Example: keyText
                            // "Ab" adds a condition that valueField starts with "Ab".
                            acFilter.LogicOperators.Add(LogicOperator.And);
                            FilterCondition fc = new FilterCondition();
                            fc.DataType = valueField.DataType;
                            fc.FieldName = valueField.FieldName;
                            fc.Operator = isPseudo ? CondOperator.等于 : CondOperator.始于;
                            fc.Value1 = keyText;
                            acFilter.Filters.Add(fc);
                        }

                        SortSetting ss;
                        // For an attribute field, Enum.Parse needs ac.SortField to match a
                        // SortAccording member name; other fields sort as plain fields.
                        if (Fields.IsAttrField(ac.SortField))
                            ss = new SortSetting((SortAccording)Enum.Parse(typeof(SortAccording), ac.SortField), ac.SortField, ac.SortDirection);
                        else
                            ss = new SortSetting(SortAccording.Field, ac.SortField, ac.SortDirection);

                        // refFlowRestrict is on in pseudo mode, or when the current templet's
                        // power setting references the source templet and that templet has a
                        // workflow.
                        bool refFlowRestrict = isPseudo || (Power.getTempletPower(f.TempletId).RefFrom == acTemplet.ID && acTemplet.WorkFlow != null);

                        return getFieldValues(acFilter, valueField.FieldName, ss, count, refFlowRestrict, true);
                    }
                }
                else    // 表达式结果
                {
                    // Statistics and Count modes build the full filtered select with
                    // GenerateCommand, which also returns the dynamic fields the filter uses, then
                    // rewrite its leading select * into an aggregate.
                    Database db = DatabaseFactory.CreateDatabase();
                    KeyValuePair<DbCommand, List<Field>> p = GenerateCommand(db, acTemplet, null, acFilter, true);
                    DbCommand cmd = p.Key;

                    if (ac.ResultMode == QueryResultMode.Statistics)
                    {
                        Field outputField = Fields.getField(acTemplet.ID, ac.FieldName);

                        // A dynamic output field joins that list so ProcessDynamicField handles it
                        // with the filter's own dynamic fields; a field already listed is not
                        // added twice.
                        if (outputField.IsDynamicType && !p.Value.Contains(outputField))
                            p.Value.Add(outputField);

                        if (p.Value.Count > 0)
                            ProcessDynamicField(cmd, p.Value, true);

                        // Only a select * at the very start of the command text is replaced,
                        // case-sensitively. Example: if SqlFunction returns sum and FieldName is
                        // Amount, "select * from ..." becomes "select sum(Amount) from ...".
                        cmd.CommandText = Regex.Replace(cmd.CommandText, "^select \\*", "select " + SqlFunction(ac.ComputeFunction) + "(" + ac.FieldName + ")");

                        // ExecuteScalar yields the single aggregated value, wrapped in a
                        // one-element array to fit the return type.
                        return new string[] { db.ExecuteScalar(cmd).ToString() };
                    }
                    else // QueryResultMode.Count
                    {
                        if (p.Value.Count > 0)
                            ProcessDynamicField(cmd, p.Value, true);

                        // Count mode replaces the select list with count(*) the same way, giving
                        // the number of source records that pass the filter.
                        cmd.CommandText = Regex.Replace(cmd.CommandText, "^select \\*", "select count(*)");

                        return new string[] { db.ExecuteScalar(cmd).ToString() };
                    }
                }
            }
            else 
            {
                // Non-numeric srcId values name built-in sources; each returns its own list, and
                // cases that break fall through to return null.
                switch (srcId)
                {
                    case "UserName":      // 用户登录帐号
                        // UserName yields real names when Comm.Vars.EnRealName is set, otherwise
                        // login names.
                        if (Comm.Vars.EnRealName)
                            return Users.getRealNames(count, keyText, false, inputExclude);
                        else
                            return Users.getUserNames(count, keyText, inputExclude);
                    case "UnitName":      // 部门名称
                        return Users.getUnitNames(count, keyText, false, inputExclude);
                    case "UnitNameWithID":      // 部门名称含编号
                        return Users.getUnitNames(count, keyText, true, inputExclude);
                    case "RoleName":     // 角色 
                        return Users.getRoleNames(count, keyText, inputExclude);
                    case "Exer":    // 办理人
                        // Exer needs a numeric context, passed to wf.getExers; any other context
                        // breaks to return null.
                        int tempId;
                        if (int.TryParse(context, out tempId))
                            return wf.getExers(tempId, keyText);
                        break;
                    case "UserIdenName":    // 用户登录名
                        return Users.getUserNames(count, keyText, inputExclude);
                    case "UserRealName":  // 用户真实姓名
                        return Users.getRealNames(count, keyText, true, inputExclude);
                    case "Templet":     // 模板名称 
                        // Lists names of templets readable by the user that are also Visible,
                        // matched by case-insensitive substring when text was typed; count is not
                        // applied, so every match is returned.
                        bool inputEmpty = string.IsNullOrEmpty(keyText);
                        List<string> items = new List<string>();
                        foreach (Templet t in Templets.getTemplets(OperatePower.Read, false))
                            if (inputEmpty || t.Name.IndexOf(keyText, StringComparison.OrdinalIgnoreCase) > -1)
                                if (Power.getTempletPower(t.ID).Visible)
                                    items.Add(t.Name);
                        return items.ToArray();
                    default:
                        // Any other srcId containing '|' is taken as a templet and field pair.
                        if (!string.IsNullOrEmpty(srcId) && srcId.IndexOf("|") > -1)
                            return SearchCompletionList(keyText, count, srcId);
                        break;
                }
            }
            // Reached when the value field is missing or unreadable, or no named source produced a
            // list; null means no candidates.
            return null;
        }

        /// <summary>
        /// Evaluates a formula field by loading each operand into a one-row DataTable and letting
        /// an expression column compute the result. dt is shared across recursive calls, so an
        /// operand already present as a column is reused; callers pass a new DataTable to start
        /// clean. Returns false, with value null, for non-formula fields, unknown or unresolvable
        /// operands, unparseable values or any exception.
        /// </summary>
        public static bool ComputeFormulaValue(Field f, DataTable dt, Dictionary<string, string> fid_condValues, out string value)
        {
            value = null;
            if (f.DataType != DataType.Formula)
                return false;

            // Operands are written as [FieldName]; \w+ matches only letters, digits and
            // underscores, so names with other characters are not picked up.
            MatchCollection m = Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]");
            string v;
            object realValue;
            Field currF;
            try
            {
                foreach (Match d in m)
                    if (!dt.Columns.Contains(d.Groups["fn"].Value))
                    {
                        currF = Fields.getField(f.TempletId, d.Groups["fn"].Value);
                        if (currF == null)
                            return false;

                        // An operand's value comes from fid_condValues keyed by its field ID as
                        // text; when absent only formula and query operands can be computed,
                        // recursively with the same dt, and any other operand makes the whole
                        // formula fail.
                        if (!fid_condValues.TryGetValue(currF.ID.ToString(), out v))
                        {
                            if (currF.DataType == DataType.Formula)
                            {
                                if (!ComputeFormulaValue(currF, dt, fid_condValues, out v))
                                    return false;
                            }
                            else if (currF.DataType == DataType.Query)
                            {
                                if (!ComputeQueryValue(currF, dt, fid_condValues, out v))
                                    return false;
                            }
                            else
                                return false;
                        }

                        // The text is parsed to the field's DbType and stored in a column of the
                        // matching type, so the expression does typed arithmetic and comparison
                        // rather than string work.
                        DbType dbTp = Fields.getDbtype(currF);
                        if (!Comm.TryParseValue(v, dbTp, out realValue))
                            return false;

                        DataColumn dc = new DataColumn(currF.FieldName, Fields.getColumnType(dbTp));
                        dt.Columns.Add(dc);
                        // All values live in row 0, created the first time a value is stored.
                        if (dt.Rows.Count == 0)
                            dt.Rows.Add(dt.NewRow());
                        dt.Rows[0][currF.FieldName] = realValue;
                    }

                // The formula becomes the column's Expression, which ADO.NET evaluates using the
                // same [name] column references. Example: for [Price]*[Qty] with fid_condValues
                // mapping Price's ID to "3.5" and Qty's ID to "4", row 0 holds 3.5 and 4 and the
                // expression column reads 14.
                if (!dt.Columns.Contains(f.FieldName))
                {
                    DbType dbTp = Fields.getDbtype(f);
                    DataColumn dc = new DataColumn(f.FieldName, Fields.getColumnType(dbTp));
                    dc.Expression = f.Formula;
                    dt.Columns.Add(dc);
                }
                // A formula without operands still needs a row to read the expression from.
                if (dt.Rows.Count == 0)
                    dt.Rows.Add(dt.NewRow());

                realValue = dt.Rows[0][f.FieldName];
                value = Util.ObjectToString(realValue);

                return true;
            }
            catch { return false; }
        }

        /// <summary>
        /// Builds and runs one scalar SQL query on the query's source templet table: the top value
        /// of q.SourceField, an aggregate of it, or a record count, limited by the optional preset
        /// filter and by dynamic conditions whose values come from the current form. Returns false
        /// without querying when the source templet, preset filter, a condition field or a
        /// condition value can't be found.
        /// </summary>
        public static bool ComputeQueryValue(Field f, DataTable dt, Dictionary<string, string> fid_condValues, out string strValue)
        {
            strValue = null;
            if (f.DataType != DataType.Query || f.Query == null)
                return false;

            Query q = (Query)f.Query;
            Templet sourceTemplet = Templets.getTemplet(q.TempletTable); // 数据源表单模板
            if (sourceTemplet == null)
                return false;

            StringBuilder whereSQL = new StringBuilder();
            StringBuilder valueFieldsSQL = new StringBuilder();
            Database db = DatabaseFactory.CreateDatabase();
            // The command starts with placeholder text so parameters can be added to it; its real
            // text is set once the select is built.
            DbCommand cmd = db.GetSqlStringCommand("null");
            List<Field> sourceFields;
            string v;
            bool hasFilter = !string.IsNullOrEmpty(q.Filter);
            if (hasFilter)
            {
                // 使用预设过滤规则
                Filter qFilter = sourceTemplet.Filters.Find(item => item.Name == q.Filter);
                if (qFilter == null)
                    return false;

                KeyValuePair<DbCommand, List<Field>> p = GenerateCommand(db, sourceTemplet, null, qFilter, false);
                DbCommand dc = p.Key;
                // Only the part after the where keyword of the generated filter command is kept,
                // in parentheses so dynamic conditions can be joined to it as one term; a command
                // with no where clause makes the query fail.
                int whereIdx = DbHelper.getSqlKeywordIndex(dc.CommandText, "where"); // 计算 “where” 关键字在SQL中的位置
                if (whereIdx < 0)
                    return false;
                whereSQL.Append("(" + dc.CommandText.Substring(whereIdx + 6) + ")", 0, dc.CommandText.Length - whereIdx - 6 + 2);

                // The generated command's dynamic fields seed sourceFields, and each field the
                // filter tests is registered through AddToList with both collections.
                sourceFields = p.Value;
                // 读取取值字段
                foreach (FilterCondition fc in qFilter.Filters)
                    AddToList(sourceFields, valueFieldsSQL, sourceTemplet.ID, fc.FieldName);

                // Parameters are moved: copied out, cleared from the generated command, then added
                // to cmd, so none sits in two collections.
                if (dc.Parameters != null && dc.Parameters.Count > 0)
                {
                    DbParameter[] dps = new DbParameter[dc.Parameters.Count];
                    dc.Parameters.CopyTo(dps, 0);
                    dc.Parameters.Clear();
                    foreach (DbParameter dp in dps)
                        cmd.Parameters.Add(dp);
                }
            }
            else
                sourceFields = new List<Field>(3);  // MaxFixedQueryFields

            // dbTableField is what Top1 selects: the plain column unless wrapped in a conversion
            // below.
            string dbTableField = q.SourceField;

            switch (q.ResultMode)
            {
                case QueryResultMode.Top1: // 字段值列表
                    Field sourceField = Fields.getField(sourceTemplet.ID, q.SourceField);
                    // Top1 needs both the result field and the sort field among the selected
                    // columns.
                    AddToList(sourceFields, valueFieldsSQL, sourceTemplet.ID, q.SourceField);
                    AddToList(sourceFields, valueFieldsSQL, sourceTemplet.ID, q.SortField);
                    if (sourceField != null)
                    {
                        // On Access, photo, file, multi-list, hyperlink and long or unbounded text
                        // columns are wrapped in cstr(); on SQL Server, file/photo fields and text
                        // over 4000 or unbounded go through convert to nvarchar(4000). Example:
                        // SQL Server text with ContentLen 8000 is selected as
                        // convert(nvarchar(4000),Field).
                        if (Comm.Vars.DatabaseType == DatabaseType.Access)
                        {
                            if (sourceField.DataType == DataType.Photo ||
                                sourceField.DataType == DataType.File ||
                                sourceField.DataType == DataType.MultipleList ||
                                sourceField.DataType == DataType.HyperLink ||
                                (sourceField.DataType == DataType.Text && (sourceField.ContentLen > 255 || sourceField.ContentLen < 1))
                                )
                                dbTableField = "cstr(" + q.SourceField + ")";
                        }
                        else if (Comm.Vars.DatabaseType == DatabaseType.SQLServer)
                        {
                            if (sourceField.IsFilePhoto || (sourceField.DataType == DataType.Text && (sourceField.ContentLen < 1 || sourceField.ContentLen > 4000)))
                                dbTableField = "convert(nvarchar(4000)," + q.SourceField + ")";
                        }
                    }
                    break;
                case QueryResultMode.Statistics:    // 表达式结果（SrcFieldValue 用于指代参与运算的字段名）
                    // Statistics needs only the aggregated field; Count adds no column.
                    AddToList(sourceFields, valueFieldsSQL, sourceTemplet.ID, q.SourceField);
                    break;
            }
            
            // 相关search条件
            if (q.DynConditions != null && q.DynConditions.Count > 0)
            {
                // Each dynamic condition compares condField1 in the source templet with the value
                // of condField2 from the query field's own templet.
                for (int i = 0; i < q.DynConditions.Count; i++)
                {
                    DynCondition dc = q.DynConditions[i];

                    Field condField1 = Fields.getField(sourceTemplet.ID, dc.SourceField);
                    if (condField1 == null)
                        return false;
                    // Dynamic source fields go to sourceFields; static ones are appended to the
                    // select list once, the regex looking for ,Name followed by a word boundary so
                    // an existing ,Amount2 doesn't count as ,Amount.
                    if (condField1.IsDynamicType)
                    {
                        if (!sourceFields.Contains(condField1))
                            sourceFields.Add(condField1);
                    }
                    else if (!Regex.IsMatch(valueFieldsSQL.ToString(), "," + dc.SourceField + "\\b"))
                        valueFieldsSQL.Append("," + dc.SourceField);

                    Field condField2 = Fields.getField(f.TempletId, dc.TargetField);
                    if (condField2 == null)
                        return false;
                    // When the query reads its own templet, the target field is also registered as
                    // a selected field.
                    if (f.TempletId == sourceTemplet.ID)
                        AddToList(sourceFields, valueFieldsSQL, sourceTemplet.ID, dc.TargetField);

                    // The value is computed for dynamic target fields (formula, otherwise query)
                    // with the shared dt, or read from fid_condValues by field ID; a missing value
                    // fails the whole query, unlike GetCompletionList, which drops the condition.
                    if (condField2.IsDynamicType)
                    {
                        if (condField2.DataType == DataType.Formula)
                        {
                            if (!ComputeFormulaValue(condField2, dt, fid_condValues, out v))
                                return false;
                        }
                        else if (!ComputeQueryValue(condField2, dt, fid_condValues, out v))
                            return false;
                    }
                    else if (!fid_condValues.TryGetValue(condField2.ID.ToString(), out v))
                        return false;

                    // Terms nest left to right: the existing clause gets an opening parenthesis,
                    // then the operator, the new condition and a closing one, so A, B, C give ((A
                    // op B) op C). With a preset filter, condition i uses q.LogicOperators[i], the
                    // filter being the first term; without one, the first condition stands alone
                    // and condition i uses q.LogicOperators[i - 1].
                    if (whereSQL.Length > 0)
                    {
                        whereSQL.Insert(0, "(");
                        LogicOperator lo = hasFilter ? q.LogicOperators[i] : q.LogicOperators[i - 1];
                        whereSQL.Append(" " + lo.ToString() + " ");
                        addQueryCond(whereSQL, condField1, dc.Operator, v, condField2.AutoComplete, db, cmd);
                        whereSQL.Append(")");
                    }
                    else
                        addQueryCond(whereSQL, condField1, dc.Operator, v, condField2.AutoComplete, db, cmd);
                }
            } 

            // 考虑动态字段问题
            string selectSQL;
            if (sourceFields.Count > 0)
            {
                // With dynamic fields, an inner select under a random alias adds them through
                // getDynamicFieldPart beside the static columns, and an outer select over that
                // derived table, also randomly aliased, applies the where clause, sort and
                // aggregate so conditions can name dynamic fields.
                string tempTableAlias = "x" + Util.RanCode(4);
                KeyValuePair<string, List<DbParameter>> dynamicFieldPart = getDynamicFieldPart(sourceFields, tempTableAlias);
                string innerSelectSQL = dynamicFieldPart.Key + valueFieldsSQL.ToString();
                if (whereSQL.Length == 0)
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1: // 字段值列表
                            selectSQL = "select ID" + innerSelectSQL + " from [" + q.TempletTable + "] as " + tempTableAlias;
                            // Top1 skips rows whose result is null, orders by MakeSortSQL with ID
                            // appended and keeps the first value.
                            selectSQL = "select top 1 " + dbTableField + " from (" + selectSQL + ") as N" + Util.RanCode(4) + " where not " + q.SourceField + " is null" + MakeSortSQL(sourceTemplet.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:    // 表达式结果
                            selectSQL = "select " + innerSelectSQL.TrimStart(',') + " from [" + q.TempletTable + "] as " + tempTableAlias;
                            selectSQL = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from (" + selectSQL + ") as N" + Util.RanCode(4);
                            break;
                        case QueryResultMode.Count:  // 记录个数
                            selectSQL = "select ID" + innerSelectSQL + " from [" + q.TempletTable + "] as " + tempTableAlias;
                            selectSQL = "select count(*) from (" + selectSQL + ") as N" + Util.RanCode(4);
                            break;
                        default:
                            throw new Exception("意外的QueryResultMode枚举值！");
                    }
                else
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1: // 字段值列表
                            selectSQL = "select ID" + innerSelectSQL + " from [" + q.TempletTable + "] as " + tempTableAlias;
                            selectSQL = "select top 1 " + dbTableField + " from (" + selectSQL + ") as N" + Util.RanCode(4) + " where " + whereSQL.ToString() + " and not " + q.SourceField + " is null" + MakeSortSQL(sourceTemplet.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:    // 表达式结果
                            selectSQL = "select " + innerSelectSQL.TrimStart(',') + " from [" + q.TempletTable + "] as " + tempTableAlias;
                            selectSQL = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from (" + selectSQL + ") as N" + Util.RanCode(4) + " where " + whereSQL.ToString();
                            break;
                        case QueryResultMode.Count:  // 记录个数
                            selectSQL = "select ID" + innerSelectSQL + " from [" + q.TempletTable + "] as " + tempTableAlias;
                            selectSQL = "select count(*) from (" + selectSQL + ") as N" + Util.RanCode(4) + " where " + whereSQL.ToString();
                            break;
                        default:
                            return false;
                    }
                // Dynamic-field parameters are inserted at the front in their original order,
                // because their placeholders sit in the inner select before any where-clause
                // placeholder; this matters where parameters bind by position.
                for (int i = dynamicFieldPart.Value.Count - 1; i >= 0; i--)
                    cmd.Parameters.Insert(0, dynamicFieldPart.Value[i]);
            }
            else
            {
                // Without dynamic fields the table is queried directly, with no derived table.
                if (whereSQL.Length == 0)
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1: // 字段值列表
                            selectSQL = "select top 1 " + dbTableField + " from [" + q.TempletTable + "] where not " + q.SourceField + " is null" + MakeSortSQL(sourceTemplet.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:    // 表达式结果
                            selectSQL = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from [" + q.TempletTable + "]";
                            break;
                        case QueryResultMode.Count:  // 记录个数
                            selectSQL = "select count(*) from [" + q.TempletTable + "]";
                            break;
                        default:
                            return false;
                    }
                else
                    switch (q.ResultMode)
                    {
                        case QueryResultMode.Top1: // 字段值列表
                            selectSQL = "select top 1 " + dbTableField + " from [" + q.TempletTable + "] where " + whereSQL.ToString() + " and not " + q.SourceField + " is null" + MakeSortSQL(sourceTemplet.ID, q.SortField, q.SortDirection, ",ID");
                            break;
                        case QueryResultMode.Statistics:    // 表达式结果
                            selectSQL = "select " + SqlFunction(q.ComputeFunction) + "(" + q.SourceField + ") from [" + q.TempletTable + "] where " + whereSQL.ToString();
                            break;
                        case QueryResultMode.Count:  // 记录个数
                            selectSQL = "select count(*) from [" + q.TempletTable + "] where " + whereSQL.ToString();
                            break;
                        default:
                            return false;
                    }
            }
            cmd.CommandText = selectSQL;

            try
            {
                // An aggregate over no rows yields DBNull, which becomes an empty string; a Top1
                // query that finds no row yields null, whose ToString throws, so the catch returns
                // false, as it does for any database error.
                strValue = db.ExecuteScalar(cmd).ToString();
                return true;
            }
            catch { return false; }
        }

        // srcId 为（模板ID+"|"+字段ID）
        private static string[] SearchCompletionList(string prefixText, int count, string srcId)
        {
            // The prefix is trimmed so surrounding spaces affect neither matching nor the checks
            // on whether anything was typed.
            if (prefixText != null)
                prefixText = prefixText.Trim();
            if (string.IsNullOrEmpty(srcId))
                return null;

            // srcId must split into exactly two parts: a numeric templet ID and either a numeric
            // field ID or a field name in that templet; anything else returns null.
            string[] ids = srcId.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
            if (ids.Length != 2)
                return null;

            int tid, fid;
            if (!int.TryParse(ids[0], out tid))
                return null;

            Field f;
            if (int.TryParse(ids[1], out fid))
                f = Fields.getFieldById(fid);
            else
                f = Fields.getField(tid, ids[1]);
            if (f == null)
                return null;

            // Boolean, date and numeric fields offer fixed suggestions only while nothing has been
            // typed; typed text returns null.
            DbType dbTp = Fields.getDbtype(f);
            // 布尔、日期和数值类型只在未输入时给出候选项
            if (!string.IsNullOrEmpty(prefixText) && (dbTp == DbType.Boolean || dbTp == DbType.DateTime || dbTp is DbType.Double or DbType.Decimal))
                return null;

            // 长文本不给出候选项
            if (f.DataType == DataType.Query)
            {
                // A query field is judged by the field it reads from: text longer than 50 or with
                // no length limit (0 or less) gives no candidates, the same limits applied to
                // plain text fields.
                Field srcField = Fields.getQuerySrcField(f.Query.Value);
                if (srcField.DataType == DataType.Text && (srcField.ContentLen > 50 || srcField.ContentLen <= 0))
                    return null;
            }
            else if (f.DataType == DataType.Text)
            {
                if (f.ContentLen > 50 || f.ContentLen <= 0)
                    return null;
            }

            switch (dbTp)
            {
                case DbType.Boolean:
                    return new string[] { "是", "否" };
                case DbType.DateTime:
                    // Suggests today, yesterday, first of this month, last day of last month,
                    // first of last month, first of this year, last day of last year and first of
                    // last year, formatted as dates; duplicates are dropped, so on the first of a
                    // month today and the month start give one entry.
                    DateTime today = DateTime.Now;
                    DateTime monthStart = new DateTime(today.Year, today.Month, 1);
                    DateTime yearStart = new DateTime(today.Year, 1, 1);
                    DateTime[] dates = new DateTime[] { today, today.AddDays(-1), monthStart, monthStart.AddDays(-1), monthStart.AddMonths(-1), yearStart, yearStart.AddDays(-1), yearStart.AddYears(-1) };
                    StringCollection dateTexts = new StringCollection();
                    foreach (DateTime date in dates)
                    {
                        string dateText = Time.getTimeText(date, DateTimeType.Date);
                        if (!dateTexts.Contains(dateText))
                            dateTexts.Add(dateText);
                    }
                    return Util.StringCollToArray(dateTexts);
                case DbType.Double: case DbType.Decimal:
                    // Numeric fields offer zero, one and powers of ten up to a million.
                    return new string[] { "0", "1", "10", "100", "1000", "10000", "100000", "1000000" };
                default:
                    // Single and multiple lists, for query fields the source field's list, suggest
                    // their options, filtered by case-sensitive substring when a prefix was typed.
                    DataType dataType = Fields.getDataType(f);
                    if (dataType == DataType.SingleList || dataType == DataType.MultipleList)
                    {
                        List<string> options;
                        if (f.DataType != DataType.Query)
                            options = f.Options;
                        else
                            options = Fields.getQuerySrcField(f.Query.Value).Options;
                        if (!string.IsNullOrEmpty(prefixText))
                            options = options.FindAll(item => item.Contains(prefixText));
                        return Util.StringCollToArray(options);
                    }

                    // Other fields draw candidates from stored values through getFieldValues: with
                    // no prefix the condition uses not-equal, otherwise starts-with on the prefix,
                    // with count passed on.
                    Filter filter = new Filter();
                    filter.TempletID = f.TempletId;
                    FilterCondition fc = new FilterCondition();
                    fc.DataType = f.DataType;
                    fc.FieldName = f.FieldName;
                    fc.Operator = string.IsNullOrEmpty(prefixText) ? CondOperator.不等于 : CondOperator.始于;
                    fc.Value1 = prefixText;
                    filter.Filters.Add(fc);
                    return getFieldValues(filter, f.FieldName, null, count, false, true);
            }
        }

    /// <summary>
    /// Decides whether operation om may be done on record rid of templet t. Permissions may be
    /// borrowed from another templet through Templets.PowerAs; that templet's workflow data rule
    /// can block the operation unless the call comes directly from a flow on t or on that templet.
    /// Otherwise the answer rests on Power.Protected for the record, except Read.
    /// </summary>
    public static bool Operatable(Templet t, int rid, velleno.Model.Operate om, int? flowTempletId)
    {
        int? powerAs_TID = Templets.PowerAs(t);
        // When the borrowed templet lookup returns null, powerAs_t is null and the workflow checks
        // below are skipped.
        Templet powerAs_t = powerAs_TID.HasValue ? Templets.getTempletById(powerAs_TID.Value) : t;
        // isDirectFlow holds only when flowTempletId equals t's ID or the borrowed ID; a null
        // flowTempletId means no flow context, so the workflow rule applies.
        bool isDirectFlow = flowTempletId.HasValue && (flowTempletId.Value == t.ID || (powerAs_TID.HasValue && flowTempletId.Value == powerAs_TID.Value));

        // 由于模板名称不能更改，故这里不去判断FlowTemplet字段是否存在
        switch (om)
        {
            case Model.Operate.Add:
                // Add, Delete and Read are blocked only when the rule is Disable; Edit and Save
                // are blocked by any rule other than Enable, the stricter test.
                if (!isDirectFlow && powerAs_t != null && powerAs_t.WorkFlow != null && powerAs_t.WorkFlow.DataOpera == Model.DataOpera.Disable) // 模板作为独立表单 或者 从流程添加但该流程禁止更新数据
                    return false;
                // 记录ID不是取负数 而是0 是已定义的数值 所以上传表单新增时不要直接调用这个方法
                return !Power.Protected(getObjItem(t.ID, rid, true), t.SecOptions, Model.Operate.Add);
            case Model.Operate.Edit:
                if (!isDirectFlow && powerAs_t != null && powerAs_t.WorkFlow != null && powerAs_t.WorkFlow.DataOpera != Model.DataOpera.Enable) // 模板作为独立表单 或者 从流程编辑但该流程禁止插入数据
                    return false;
                return !Power.Protected(getObjItem(t.ID, rid, true), t.SecOptions, Model.Operate.Edit);
            case Model.Operate.Save:
                if (!isDirectFlow && powerAs_t != null && powerAs_t.WorkFlow != null && powerAs_t.WorkFlow.DataOpera != Model.DataOpera.Enable) // 模板作为独立表单 或者 从流程保存但该流程禁止插入数据
                    return false;
                return !Power.Protected(getObjItem(t.ID, rid, true), t.SecOptions, Model.Operate.Save);
            case Model.Operate.Delete:
                if (!isDirectFlow && powerAs_t != null && powerAs_t.WorkFlow != null && powerAs_t.WorkFlow.DataOpera == Model.DataOpera.Disable) // 模板作为独立表单 或者 从流程删除但该流程禁止更新数据
                    return false;
                // As for Add, Edit and Save, the record loaded by getObjItem is checked by
                // Power.Protected with t.SecOptions, and the operation is allowed only when it
                // isn't protected.
                return !Power.Protected(getObjItem(t.ID, rid, true), t.SecOptions, Model.Operate.Delete);
            case Model.Operate.Read:
                if (!isDirectFlow && powerAs_t != null && powerAs_t.WorkFlow != null && powerAs_t.WorkFlow.DataOpera == Model.DataOpera.Disable) // 模板作为独立表单 或者 从流程查看但该流程禁止更新数据
                    return false;
                // Read never consults Power.Protected; passing the workflow check is enough.
                return true;
            default:
                // Any other Operate value throws instead of returning a verdict.
                throw new Exception("意外的OperateMode参数！");
        }
}
    }
}
