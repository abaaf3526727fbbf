/*
 * Builds SQL commands that select template records from filters, sorts and dynamic (computed)
 * fields. It moves parameters between commands and works out field values: formulas, queries,
 * defaults, variables, rounding and repeat checks. On stored records it checks relation
 * protection, refills auto-fill fields, validates auto-complete values and carries records over
 * into target templates inside a transaction. It also layers dynamic fields, runs related queries
 * and draws PNG snapshots. Most queries nest an ID subquery in an outer "select * from [table]
 * where ID in (...)". Parameters are moved in the order their placeholders appear, and dynamic
 * fields are expanded before the leading "select *" is rewritten.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
    public static partial class Data
    {
        #region 查询命令

        /// <summary>
        /// 根据过滤器生成查询模板记录的命令，返回的命令仍以“select * from [表] where ...”开头，
        /// 其中涉及的动态字段由调用方以 ProcessDynamicField 展开。
        /// </summary>
        /// <param name="ignorePower">不按当前用户的模板权限限制记录</param>
        /// <param name="allDynFields">模板的全部动态字段都列入待展开的字段</param>
        /// <param name="filterLogic">多个过滤器的组合方式，如“{0} or {1}”；为空时全部以 and 组合</param>
        /// <param name="fields">另需读取的字段，其中的动态字段列入待展开的字段</param>
        public static Command getCommand(Templet t, SortSetting sort, Filter filter, bool ignorePower, bool allDynFields, string filterLogic = null, List<Field> fields = null)
        {
            // A null filter becomes an empty list, so the list overload sees no filters rather
            // than a null list and still applies power and sort.
            return getCommand(t, sort, filter == null ? new List<Filter>() : new List<Filter> { filter }, ignorePower, allDynFields, filterLogic, fields);
        }

        /// <summary>
        /// Returns a Command pairing the DbCommand with the dynamic fields the caller must still
        /// expand. With no filterLogic, or fewer than two filters, GenerateCommand builds filters,
        /// sort and power together. Otherwise a base command carrying only the power limit is
        /// extended with one combined condition built from the separately rendered filters.
        /// </summary>
        public static Command getCommand(Templet t, SortSetting sort, List<Filter> filters, bool ignorePower, bool allDynFields, string filterLogic = null, List<Field> fields = null)
        {
            Database db = Sys.db;
            KeyValuePair<DbCommand, List<Field>> kvp;
            // A logic string is only worth using when at least two filters can be combined. A
            // single filter goes through the plain path even if filterLogic is set.
            if (string.IsNullOrEmpty(filterLogic) || filters == null || filters.Count < 2)
                kvp = GenerateCommand(db, t, sort, filters, ignorePower);
            else
            {
                // Each filter is rendered on its own, without power or sort, and the pieces are
                // put into the logic expression in list order: "{0} or {1}" with two filters gives
                // "(cond0) or (cond1)".
                kvp = GenerateCommand(db, t, null, null, ignorePower);
                // cmd and dyn start as the base command's text, parameters and dynamic fields.
                // Each filter piece below adds to them.
                DbCommand cmd = kvp.Key;
                List<Field> dyn = kvp.Value;
                // parts[i] holds the bracketed condition of filters[i], so placeholder {i} in
                // filterLogic refers to the filter at index i.
                object[] parts = new object[filters.Count];
                for (int i = 0; i < filters.Count; i++)
                {
                    // Each piece ignores power because the base command already carries the power
                    // limit. Sort is also left out, so the piece's text holds conditions only.
                    KeyValuePair<DbCommand, List<Field>> p = GenerateCommand(db, t, null, filters[i], true);
                    // Substring(w + 6) skips the five letters of "where" and the one character
                    // after them. For "select * from [T] where [A] = @p0" the piece becomes "([A]
                    // = @p0)". A filter with no where clause becomes "(1 = 1)", which is always
                    // true.
                    int w = DbHelper.getSqlKeywordIndex(p.Key.CommandText, "where");
                    parts[i] = "(" + (w < 0 ? "1 = 1" : p.Key.CommandText.Substring(w + 6)) + ")";
                    // With the default remove = true the piece's parameters are taken out of its
                    // own command and appended to cmd, following the order of the filter list.
                    AddParams(cmd, p.Key.Parameters);
                    // dyn is passed by ref, so the merge can hand back a different list. Later
                    // steps use the variable, not the original list.
                    Util.ListMerge(ref dyn, p.Value);
                }
                // The combined expression is joined with " and", so it only narrows what the base
                // command already selects. With "{0} or {1}" this appends " and ((cond0) or
                // (cond1))". string.Format throws a FormatException when a placeholder index
                // exceeds the number of filters.
                cmd.CommandText += " and (" + string.Format(filterLogic, parts) + ")";
                // Sorting is added after all conditions, so the order by clause ends the text.
                if (sort != null)
                {
                    Field sf = getSortField(sort, t);
                    if (sf != null)
                    {
                        // A dynamic sort field has no physical column until it is expanded, so it
                        // must be in the dynamic list for the order by to resolve.
                        if (sf.IsDynamicType && !dyn.Contains(sf))
                            dyn.Add(sf);
                        cmd.CommandText += MakeSortSQL(sf, sort.SortDirection);
                    }
                }
                kvp = new KeyValuePair<DbCommand, List<Field>>(cmd, dyn);
            }

            // The extra lists only add dynamic fields. Non-dynamic fields in them never reach the
            // returned Command.
            List<Field> dynFields = kvp.Value;
            if (allDynFields)
                AddDynFields(dynFields, Fields.getFields(t.ID, false, false));
            if (fields != null)
                AddDynFields(dynFields, fields);
            // The command is not yet executable when dynamic fields remain. Callers such as
            // getIndexes run ProcessDynamicField on it first.
            return new Command(kvp.Key, dynFields);
        }

        /// <summary>
        /// Appends each non-null dynamic field not already present, keeping first-seen order. Nulls
        /// and static fields are skipped, so passing a full field list is harmless.
        /// </summary>
        private static void AddDynFields(List<Field> dynFields, IEnumerable<Field> fields)
        {
            foreach (Field f in fields)
            {
                if (f != null && f.IsDynamicType && !dynFields.Contains(f))
                    dynFields.Add(f);
            }
        }

        /// <summary>
        /// 根据取数据的设置生成查询命令
        /// </summary>
        /// <param name="strFields">要查询的列，如“ID”、“count(*)”或“*”</param>
        /// <param name="sort">排序；为null时不排序</param>
        /// <param name="protectProcess">按当前用户的权限及模板的读保护限制记录</param>
        /// <param name="withDynFields">fields 中的动态字段作为列展开</param>
        public static DbCommand getCommand(int tid, string strFields, getData_setting setting, SortSetting sort = null, bool protectProcess = false, bool withDynFields = false, List<Field> fields = null)
        {
            // Returns a DbCommand ready to run. Unlike the Templet overloads, its dynamic columns
            // are already expanded when requested or needed for sorting. It throws when the
            // template id no longer resolves.
            Templet t = Templets.getTempletById(tid);
            if (t == null)
                throw new Exception("相关的模板已被删除！");
            Database db = Sys.db;
            // The setting is cloned so that changing IgnorePower and SortSetting below never
            // alters the caller's setting.
            getData_setting s = (getData_setting)setting.FullClone();
            // Without protectProcess the records are read with no user-power limit at all.
            if (!protectProcess)
                s.IgnorePower = true;
            // Only when withDynFields is set do the dynamic entries of fields become columns to
            // expand. Null entries and static fields are ignored.
            List<Field> dyn = withDynFields && fields != null ? fields.FindAll(f => f != null && f.IsDynamicType) : new List<Field>();
            DbCommand cmd;
            KeyValuePair<string, DbParameterCollection> kvp;
            // Fast path: with nothing to sort on the outer query and no dynamic columns,
            // getCmdByDataReader's SQL is used as it is.
            if (sort == null && dyn.Count == 0)
            {
                // Only a full row read keeps the reader's own sort; a count or an ID list must not
                // carry an order by.
                if (strFields != "*")
                    s.SortSetting = null;
                // getCmdByDataReader returns the SQL text and its parameter collection. The
                // parameters are copied onto the new command below by moving them.
                kvp = getCmdByDataReader(tid, strFields, s, protectProcess);
                cmd = db.GetSqlStringCommand(kvp.Key);
                AddParams(cmd, kvp.Value);
                return cmd;
            }

            // The records are selected by an ID subquery; the sort and the dynamic columns are put
            // on the outer query, whose dynamic parameters ProcessDynamicField places in front.
            s.SortSetting = null;
            // Only IDs are selected here, and the reader's own sort is dropped. Ordering is
            // applied to the outer query instead.
            kvp = getCmdByDataReader(tid, "ID", s, protectProcess);
            // The outer query starts with "select * from", the shape that ProcessDynamicField and
            // the SelectAll rewrite at the end both work on.
            cmd = db.GetSqlStringCommand("select * from [" + t.TableName + "] where ID in (" + kvp.Key + ")");
            AddParams(cmd, kvp.Value);
            // A sort whose field getSortField cannot find is skipped silently, so the rows come
            // back unordered.
            if (sort != null)
            {
                Field sf = getSortField(sort, t);
                if (sf != null)
                {
                    if (sf.IsDynamicType && !dyn.Contains(sf))
                        dyn.Add(sf);
                    cmd.CommandText += MakeSortSQL(sf, sort.SortDirection);
                }
            }
            // The 3-argument overload is used. false signals that no dynamic field appears in the
            // where clause, since conditions live inside the ID subquery.
            if (dyn.Count > 0)
                ProcessDynamicField(cmd, dyn, false);
            // Only the first "select *" match is replaced, which is the outer query's. With
            // strFields "count(*)" the text becomes "select count(*) from [T] where ID in (...)".
            if (strFields != "*")
                cmd.CommandText = Regs.SelectAll.Replace(cmd.CommandText, "select " + strFields, 1);
            return cmd;
        }

        /// <summary>
        /// 展开动态字段
        /// </summary>
        /// <param name="hasDynFieldInCondition">是否有动态字段作为筛选条件</param>
        /// <param name="withDepends">动态字段所引用的动态字段也作为列展开</param>
        public static void ProcessDynamicField(DbCommand cmd, IEnumerable<Field> fields, bool hasDynFieldInCondition, bool withDepends)
        {
            // Builds a de-duplicated list in first-seen order and then hands it to the 3-argument
            // overload. Null entries are dropped and static fields stay in the list. With
            // withDepends, each dynamic field is followed by the dynamic fields getRefedFields
            // returns for it, unless they are already present.
            List<Field> list = new List<Field>();
            foreach (Field f in fields)
            {
                if (f == null || list.Contains(f))
                    continue;
                list.Add(f);
                if (withDepends && f.IsDynamicType)
                {
                    foreach (Field r in Fields.getRefedFields(f))
                    {
                        if (r.IsDynamicType && !list.Contains(r))
                            list.Add(r);
                    }
                }
            }
            ProcessDynamicField(cmd, list, hasDynFieldInCondition);
        }

        /// <summary>
        /// 将参数集合并到命令中
        /// </summary>
        /// <param name="remove">从原集合中取出参数对象；否则复制参数，原命令不受影响</param>
        public static void AddParams(DbCommand cmd, DbParameterCollection collParams, bool remove = true)
        {
            // A null or empty collection leaves cmd untouched in both modes.
            if (collParams == null || collParams.Count == 0)
                return;
            if (remove)
            {
                // appendParams moves the parameter objects into cmd. A parameter object can belong
                // to only one collection, so the source command loses them.
                appendParams(cmd, collParams);
                return;
            }
            // Each parameter is rebuilt on cmd's provider, so the source command stays usable.
            foreach (DbParameter p in collParams)
                cmd.Parameters.Add(CopyParameter(cmd, p));
        }

        /// <summary>
        /// 将参数按原顺序插入到命令参数的最前面
        /// </summary>
        public static void PreappendParams(DbCommand cmd, List<DbParameter> ps)
        {
            // Inserting at index 0 from the last item backwards keeps ps in its own order. With ps
            // = [a, b] and existing [x] the result is [a, b, x].
            for (int i = ps.Count - 1; i >= 0; i--)
                cmd.Parameters.Insert(0, ps[i]);
        }

        /// <summary>
        /// Creates a new parameter through cmd and copies name, DbType, direction, size and value.
        /// Other properties such as precision and scale keep the new parameter's defaults.
        /// </summary>
        private static DbParameter CopyParameter(DbCommand cmd, DbParameter p)
        {
            DbParameter np = cmd.CreateParameter();
            np.ParameterName = p.ParameterName;
            np.DbType = p.DbType;
            np.Direction = p.Direction;
            np.Size = p.Size;
            np.Value = p.Value;
            return np;
        }

        /// <summary>
        /// 两个条件表达式的逻辑组合
        /// </summary>
        internal static string sqlLogicExp(LogicOperator logic, string exp1, string exp2)
        {
            // Each side is bracketed so operator precedence inside it cannot leak. (And, "a = 1",
            // "b = 2 or c = 3") gives "(a = 1) and (b = 2 or c = 3)".
            return "(" + exp1 + ")" + logicToString(logic) + "(" + exp2 + ")";
        }

        internal static string logicToString(LogicOperator logic)
        {
            // Any operator other than And yields " or ". The spaces around it let the result be
            // concatenated directly.
            return logic == LogicOperator.And ? " and " : " or ";
        }

        internal static string operationToString(CondOperator op)
        {
            // Delegates to getQueryOperator, so both names give the same SQL operator text.
            return getQueryOperator(op);
        }

        /// <summary>
        /// 在取数据的设置上附加一个过滤器
        /// </summary>
        private static void addCondition(getData_setting setting, Filter condition)
        {
            // A null condition changes nothing. A missing Filters list is created first, so the
            // filter is always appended to the end.
            if (condition == null)
                return;
            if (setting.Filters == null)
                setting.Filters = new List<Filter>();
            setting.Filters.Add(condition);
        }

        /// <summary>
        /// 逗号分隔的记录ID转为记录索引；没有ID时返回null
        /// </summary>
        private static List<ObjIndex> toObjIndexList(int tid, string ids)
        {
            // An empty normalised list gives null rather than an empty list. Callers such as
            // ReAutoFill test for null. Each remaining piece goes through int.Parse, which throws
            // on a non-numeric piece.
            string s = normalizeIdList(ids);
            if (s.Length == 0)
                return null;
            return s.Split(',').Select(id => new ObjIndex(tid, int.Parse(id))).ToList();
        }

        /// <summary>
        /// 按ID倒序取刚添加的 rows 条记录，并按添加的顺序返回其ID
        /// </summary>
        private static DbCommand getOrderStatement(Templet t, int rows)
        {
            // The inner query takes the rows highest IDs and the outer query re-sorts them
            // ascending. With IDs 1 to 10 and rows = 3 it returns 8, 9, 10.
            return Sys.db.GetSqlStringCommand("select ID from (select top " + rows.ToString() + " ID from [" + t.TableName + "] order by ID desc) as x order by ID");
        }

        /// <summary>
        /// 统计联合键值组合数的命令；模板未设置（两个以上有效的）联合键时返回null
        /// </summary>
        private static DbCommand getUnionKeysCountCmd(Templet t)
        {
            // Fewer than two configured keys means no union key at all, so null is returned before
            // any field lookup.
            if (t.UnionKeys == null || t.UnionKeys.Count < 2)
                return null;
            List<string> keys = new List<string>();
            foreach (string key in t.UnionKeys)
            {
                Field f = Fields.getField(t.ID, key);
                // Keys naming missing fields, dynamic fields or fields MayasUnionKey rejects are
                // dropped. If fewer than two remain, the result is null as well.
                if (f != null && !f.IsDynamicType && Fields.MayasUnionKey(f))
                    keys.Add("[" + f.FieldName + "]");
            }
            if (keys.Count < 2)
                return null;
            string cols = string.Join(",", keys);
            // Counts distinct combinations. With keys [A] and [B] and rows (1,x), (1,x) and (1,y)
            // the count is 2.
            return Sys.db.GetSqlStringCommand("select count(*) from (select distinct " + cols + " from [" + t.TableName + "]) as x");
        }

        #endregion

        #region 字段值

        /// <summary>
        /// 检查字段值是否已被其他记录使用
        /// </summary>
        /// <param name="oriRowId">排除的记录</param>
        public static bool IsRepeated(DbTransaction trans, Field f, object value, int? oriRowId = null)
        {
            // The value is compared as text from ValueText, so DateTime values use Time.Default
            // formatting and match the stored text form.
            return IsRepeated(Sys.db, trans, f, ValueText(value), oriRowId);
        }

        public static bool IsRepeated(Field f, object value, int? oriRowId)
        {
            // A null transaction means the check runs outside any transaction.
            return IsRepeated(null, f, value, oriRowId);
        }

        /// <summary>
        /// 值的文本形式，时间以 Time.Default 格式表示
        /// </summary>
        private static string ValueText(object value)
        {
            // Dates are formatted explicitly. All other values, null included, go through
            // Util.AsText.
            if (value is DateTime)
                return ((DateTime)value).ToString(Time.Default);
            return Util.AsText(value);
        }

        /// <summary>
        /// 将数值按字段的小数位数舍入；不是数值时原样返回
        /// </summary>
        public static object limitDecimal(object value, NumberFormat format)
        {
            // Null, DBNull or a missing format returns the value unchanged. So does a string that
            // does not parse or an object Convert.ToDecimal rejects. A number that converts comes
            // back as a boxed decimal whatever its input type.
            if (Util.IsDbNullOrNull(value) || format == null)
                return value;
            decimal d;
            if (value is string)
            {
                if (!decimal.TryParse((string)value, out d))
                    return value;
            }
            else
            {
                try { d = Convert.ToDecimal(value); }
                catch { return value; }
            }
            // AwayFromZero rounds a midpoint outward. With DecimalBitLength 2, 2.345 becomes 2.35
            // and -2.345 becomes -2.35, where banker's rounding would give 2.34.
            return Math.Round(d, format.DecimalBitLength, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// 用作条件参数的字段值文本：时间按字段的时间精度截取，与 Time.AsText 生成的表达式相比较
        /// </summary>
        public static string getCondValue(Field f, object value)
        {
            // Null or DBNull gives null. DateTime-typed fields are cut to the field's own
            // precision through Time.AsValue, so they compare equal to expressions built by
            // Time.AsText.
            if (Util.IsDbNullOrNull(value))
                return null;
            if (Fields.getDbtype(f) == DbType.DateTime)
                return Time.AsValue(ValueText(value), Fields.getDateTimeType(f));
            return Util.AsText(value);
        }

        /// <summary>
        /// 字段的默认值，其中的变量替换为当前的值
        /// </summary>
        public static string getDefaultValue(Field f)
        {
            // An empty or null DefaultVal yields null rather than an empty string. Otherwise
            // ReplaceVarValue substitutes the variables in the text.
            return string.IsNullOrEmpty(f.DefaultVal) ? null : ReplaceVarValue(f.DefaultVal);
        }

        /// <summary>
        /// 变量的值。时间变量取 arg 中的时间（缺省为当前时间），按 type 的精度格式化
        /// </summary>
        public static string getVariableValue(Variable varType, object arg, DateTimeType? type = null)
        {
            // Now formats arg when it is a DateTime and the current time otherwise. UserMail reads
            // the current user's Email and returns null when no user info is found. Any variable
            // type not listed returns arg as text.
            switch (varType)
            {
                case Variable.Now:
                    DateTime t = arg is DateTime ? (DateTime)arg : DateTime.Now;
                    return t.ToString(type == null ? Time.Default : Time.getFormat(type.Value));
                case Variable.UserMail:
                    UserInfo u = Users.getUserInfo(Util.getCurrentUserName(), false);
                    return u == null ? null : u.Email;
                case Variable.UserName:
                case Variable.UserRealName:
                case Variable.UserUnit:
                case Variable.UserIP:
                    // The cast to DateTime? selects the other overload. Passing arg as object
                    // would resolve back to this method and recurse without end.
                    return getVariableValue(varType, (DateTime?)null);
                default:
                    return Util.AsText(arg);
            }
        }

        /// <summary>
        /// 字段的最新值：动态字段按记录中其他字段的当前值重新计算
        /// </summary>
        private static object getFreshValue(ObjItem objItem, Field f)
        {
            // Static fields are read straight from the item. Dynamic fields are recomputed against
            // an empty DataTable. A failed computation gives null.
            if (!f.IsDynamicType)
                return getFieldValue(objItem, f);
            object value;
            // An unsaved item (ID 0 or less) passes rid null, so no stored values are read and
            // only the item's own data feeds the computation.
            int? rid = objItem.ID > 0 ? (int?)objItem.ID : null;
            // Any dynamic field that is not a Formula is computed as a query field.
            if (f.DataType == DataType.Formula)
                return ComputeFormula(null, f, new DataTable(), objItem, rid, out value) ? value : null;
            return ComputeQuery(null, f, new DataTable(), objItem, rid, out value) ? value : null;
        }

        /// <summary>
        /// 计算公式字段的值，其引用的字段取自记录（缺少的从库中读取）
        /// </summary>
        public static bool ComputeFormula(DbTransaction trans, Field f, DataTable dt, ObjItem objItem, int? rid, out object value)
        {
            return ComputeFormula(trans, f, dt, CondValues(objItem), rid, out value);
        }

        /// <summary>
        /// 计算公式字段的值，其引用的字段取自命令参数（以字段名为参数名）
        /// </summary>
        public static bool ComputeFormula(DbTransaction trans, Field f, DataTable dt, DbParameterCollection ps, int? rid, out object value)
        {
            return ComputeFormula(trans, f, dt, CondValues(f.TempletId, ps), rid, out value);
        }

        /// <summary>
        /// Stored values fill referenced fields the caller did not supply, then the formula is
        /// evaluated as text and parsed to the field's type. On failure it returns false and value
        /// stays null.
        /// </summary>
        private static bool ComputeFormula(DbTransaction trans, Field f, DataTable dt, Dictionary<string, string> condValues, int? rid, out object value)
        {
            value = null;
            AddStoredValues(f, condValues, rid);
            string s;
            if (!ComputeFormulaValue(f, dt, condValues, out s))
                return false;
            value = ParseFieldValue(f, s);
            return true;
        }

        /// <summary>
        /// 计算查询字段的值，其条件引用的字段取自记录（缺少的从库中读取）
        /// </summary>
        public static bool ComputeQuery(DbTransaction trans, Field f, DataTable dt, ObjItem objItem, int? rid, out object value)
        {
            return ComputeQuery(trans, f, dt, CondValues(objItem), rid, out value);
        }

        public static bool ComputeQuery(DbTransaction trans, Field f, DataTable dt, DbParameterCollection ps, int? rid, out object value)
        {
            return ComputeQuery(trans, f, dt, CondValues(f.TempletId, ps), rid, out value);
        }

        /// <summary>
        /// Same sequence as the formula path, using ComputeQueryValue. A false result leaves value
        /// null.
        /// </summary>
        private static bool ComputeQuery(DbTransaction trans, Field f, DataTable dt, Dictionary<string, string> condValues, int? rid, out object value)
        {
            value = null;
            AddStoredValues(f, condValues, rid);
            string s;
            if (!ComputeQueryValue(f, dt, condValues, out s))
                return false;
            value = ParseFieldValue(f, s);
            return true;
        }

        /// <summary>
        /// 记录中各字段值的文本，以字段ID为键，基础属性另以字段名为键
        /// </summary>
        private static Dictionary<string, string> CondValues(ObjItem objItem)
        {
            // Keys are field IDs as strings, with Builder, LastMender and LastModified added under
            // their names. A null item gives an empty dictionary, so stored values must supply
            // everything.
            Dictionary<string, string> values = new Dictionary<string, string>();
            if (objItem == null)
                return values;
            foreach (KeyValuePair<Field, object> kv in objItem.Data)
                values[kv.Key.ID.ToString()] = ValueText(kv.Value);
            values["Builder"] = objItem.Builder;
            values["LastMender"] = objItem.LastMender;
            values["LastModified"] = objItem.LastModified.ToString(Time.Default);
            return values;
        }

        private static Dictionary<string, string> CondValues(int tid, DbParameterCollection ps)
        {
            Dictionary<string, string> values = new Dictionary<string, string>();
            if (ps == null)
                return values;
            foreach (DbParameter p in ps)
            {
                // Leading provider prefixes are stripped, so "@Amount", ":Amount" and "?Amount"
                // all look up field Amount. Parameters matching no field keep their bare name as
                // the key, as Builder does.
                string name = p.ParameterName.TrimStart('@', ':', '?');
                Field f = Fields.getField(tid, name);
                if (f != null)
                    values[f.ID.ToString()] = ValueText(p.Value);
                else
                    values[name] = ValueText(p.Value);
            }
            return values;
        }

        /// <summary>
        /// 字段所引用而未给出值的字段，从已保存的记录中取值
        /// </summary>
        private static void AddStoredValues(Field f, Dictionary<string, string> condValues, int? rid)
        {
            // Needs a saved record: a null or non-positive rid adds nothing.
            if (rid == null || rid.Value <= 0)
                return;
            // Only static referenced fields missing from the dictionary are read with getValue. A
            // value the caller supplied always wins over the stored one.
            foreach (Field r in Fields.getRefedFields(f))
            {
                if (!r.IsDynamicType && !condValues.ContainsKey(r.ID.ToString()))
                    condValues[r.ID.ToString()] = ValueText(getValue(r.TempletId, r.FieldName, rid.Value));
            }
        }

        /// <summary>
        /// 记录是否符合过滤器
        /// </summary>
        public static bool MatchFilter(ObjItem objItem, Filter filter)
        {
            // Delegates to IsSatisfyFilter.
            return IsSatisfyFilter(objItem, filter);
        }

        /// <summary>
        /// 模板有效性验证失败时的提示
        /// </summary>
        internal static string getInvalidMsg(Templet t)
        {
            // A template's own ValidatorMsg is used when it has one. Otherwise a default message
            // naming the template is built.
            return Util.NoneAs(t.ValidatorMsg, "数据无法通过《" + t.Name + "》的有效性验证！");
        }

        /// <summary>
        /// 由一个条件构成的过滤器
        /// </summary>
        public static Filter BuildFilter(int tid, string fieldName, DataType dataType, CondOperator op, string value1, string value2 = null)
        {
            // The single condition gets CondIndex 1, which is the index of the only entry in
            // filter.Filters.
            Filter filter = new Filter(tid);
            FilterCondition fc = BuildCondition(fieldName, op, value1, dataType, value2);
            fc.CondIndex = 1;
            filter.Filters.Add(fc);
            return filter;
        }

        public static FilterCondition BuildCondition(string fieldName, CondOperator op, string value1, DataType dataType, string value2 = null)
        {
            FilterCondition fc = new FilterCondition();
            fc.FieldName = fieldName;
            fc.Operator = op;
            fc.DataType = dataType;
            // For YesNo the parsed boolean goes to BoolValue, while Value1 keeps the original
            // text. If parsing fails, BoolValue is whatever TryParseBool leaves in it.
            if (dataType == DataType.YesNo)
                Util.TryParseBool(value1, out fc.BoolValue);
            fc.Value1 = value1;
            fc.Value2 = value2;
            return fc;
        }

        #endregion

        #region 记录

        public static ObjItem getObjItem(Templet t, int rid)
        {
            // Passes false as the third argument of the id-based overload.
            return getObjItem(t.ID, rid, false);
        }

        /// <summary>
        /// 按索引读取记录，只带指定的字段（fields为null时带全部字段）
        /// </summary>
        public static List<ObjItem> getObjItemsByIndexes(Templet t, List<ObjIndex> indexes, List<Field> fields, bool needOrder)
        {
            // When fields is given, each item keeps only those fields. The keys are copied into a
            // new list first, because removing from the dictionary while enumerating it would
            // throw.
            List<ObjItem> items = getObjItemsByIndexes(indexes, needOrder);
            if (fields != null)
            {
                foreach (ObjItem item in items)
                    foreach (Field f in new List<Field>(item.Data.Keys))
                        if (!fields.Contains(f))
                            item.Data.Remove(f);
            }
            return items;
        }

        /// <summary>
        /// 执行查询命令，取得符合条件的记录ID
        /// </summary>
        /// <param name="limitRead">按当前用户的读条件和模板的读保护限制记录</param>
        public static Records getIndexes(Templet t, Command command, bool limitRead = true)
        {
            // Expands dynamic fields with the flag saying they may appear in conditions. It then
            // rewrites the first "select *" to "select ID", adds read limits and collects the
            // first column of each row in reader order.
            DbCommand cmd = command.DbCommand;
            if (command.DynFields.Count > 0)
                ProcessDynamicField(cmd, command.DynFields, true, false);
            // This rewrite runs after expansion, so it acts on whatever select list
            // ProcessDynamicField leaves at the front.
            cmd.CommandText = Regs.SelectAll.Replace(cmd.CommandText, "select ID", 1);
            if (limitRead)
                LimitRead(t, cmd, null);
            Records rs = new Records();
            using (IDataReader reader = Sys.db.ExecuteReader(cmd))
            {
                while (reader.Read())
                    rs.Ids.Add(Convert.ToInt32(reader[0]));
            }
            return rs;
        }

        /// <summary>
        /// 按当前用户的读条件和模板的读保护限制查询命令，返回需要展开的动态字段
        /// </summary>
        /// <param name="alias">命令中模板表的别名</param>
        public static List<Field> LimitRead(Templet t, DbCommand cmd, string alias)
        {
            // The limits are ID subqueries whose own dynamic fields are already expanded, so the
            // outer command gets no further dynamic fields; ID stays unambiguous with an alias.
            ProcessReadProtect(t, cmd);
            // The result is always an empty list. Callers can merge it into their dynamic fields
            // without adding anything.
            return new List<Field>();
        }

        /// <summary>
        /// 记录的操作是否未被流程或保护阻止
        /// </summary>
        public static bool Operatable(Templet t, ObjItem objItem, Operate om, int? flowTempletId = null)
        {
            // A null item is checked as record ID 0.
            return Operatable(t, objItem == null ? 0 : objItem.ID, om, flowTempletId);
        }

        /// <summary>
        /// 把文本中的字段代码（如[Name]）替换为指定记录的值
        /// </summary>
        /// <param name="hasCode">文本中是否含有字段代码</param>
        public static string CodeToValue(string text, int tid, int rid, out bool hasCode)
        {
            hasCode = false;
            // Text with no field code returns unchanged with hasCode false, skipping the
            // replacement pass.
            if (string.IsNullOrEmpty(text) || !Regs.HasFieldCode.IsMatch(text))
                return text;
            bool found = false;
            // Codes naming no field in the template are kept as typed. Known codes become the
            // record's display value, or an empty string when rid is 0 or less. "Total: [Amount]"
            // with Amount 12 gives "Total: 12".
            string result = Regs.FieldInFormula.Replace(text, m =>
            {
                Field f = Fields.getField(tid, m.Groups["fn"].Value);
                if (f == null)
                    return m.Value;
                found = true;
                return rid > 0 ? getValueString(f, getValue(tid, f.FieldName, rid)) : "";
            });
            // hasCode is true only when at least one code matched a real field, not merely when
            // the pattern matched.
            hasCode = found;
            return result;
        }

        /// <summary>
        /// 字段值的显示宽度（字符数）；255表示不限长度的长文本
        /// </summary>
        public static int GetDisplayLength(Field f)
        {
            // Works on the real field behind f. Plain text uses ContentLen when it is between 1
            // and 255 and not rich text; 0, 300 or rich text all give 255. Other values: 19 for
            // date-time, 2 for yes/no, 50 for any other type.
            f = Fields.getRealField(f);
            switch (f.DataType)
            {
                case DataType.Text:
                    return f.ContentLen < 1 || f.ContentLen > 255 || f.IsRichText ? 255 : f.ContentLen;
                case DataType.SpecialText:
                case DataType.Photo:
                case DataType.File:
                case DataType.HyperLink:
                case DataType.Signature:
                    return 255;
                case DataType.DateTime:
                    return 19;
                case DataType.YesNo:
                    return 2;
                default:
                    return 50;
            }
        }

        #endregion

        #region 自动编号

        internal static void setLastSerialValue(DbTransaction trans, Dictionary<int, int> fieldLastSerial, DateTime now)
        {
            // Uses the shared database; the transaction and serial map pass through unchanged.
            setLastSerialValue(Sys.db, trans, fieldLastSerial, now);
        }

        #endregion

        #region 自动填充

        /// <summary>
        /// 自动填充的条件所引用的本模板字段
        /// </summary>
        private static List<Field> getAutoFillRefFields(int tid, AutoComplete ac)
        {
            // Only target fields of the template tid that exist are listed, each once. With no
            // DynConditions the list is empty.
            List<Field> list = new List<Field>();
            if (ac.DynConditions == null)
                return list;
            foreach (DynCondition dc in ac.DynConditions)
            {
                Field f = Fields.getField(tid, dc.TargetField);
                if (f != null && !list.Contains(f))
                    list.Add(f);
            }
            return list;
        }

        /// <summary>
        /// 排序自动填充字段：被其他自动填充字段引用的字段排在前面
        /// </summary>
        private static void SortByAutofill(List<Field> fields)
        {
            // A depth-first ordering in which each field comes after the listed fields its
            // auto-fill conditions refer to. With [A, B] where A's condition uses B, the result is
            // [B, A]. References to fields outside the list are ignored.
            List<Field> sorted = new List<Field>(fields.Count);
            HashSet<Field> visiting = new HashSet<Field>();
            foreach (Field f in fields)
                AddAfterRefs(f, fields, sorted, visiting);
            fields.Clear();
            fields.AddRange(sorted);
        }

        /// <summary>
        /// For fields that refer to each other, the one reached first while recursing is placed
        /// first, so neither waits on the other.
        /// </summary>
        private static void AddAfterRefs(Field f, List<Field> fields, List<Field> sorted, HashSet<Field> visiting)
        {
            // visiting guards against fields that refer to each other.
            if (sorted.Contains(f) || !visiting.Add(f))
                return;
            if (f.AutoComplete != null)
                foreach (Field r in getAutoFillRefFields(f.TempletId, f.AutoComplete.Value))
                    if (fields.Contains(r))
                        AddAfterRefs(r, fields, sorted, visiting);
            sorted.Add(f);
        }

        /// <summary>
        /// 把检查所需的字段（及其引用的字段）加入待读取的字段
        /// </summary>
        private static void AddFieldState(HashSet<Field> fieldStates, int tid, string fieldName)
        {
            // Unknown names are ignored. A dynamic field also brings in the fields it references,
            // and the HashSet keeps each one once.
            Field f = Fields.getField(tid, fieldName);
            if (f == null)
                return;
            fieldStates.Add(f);
            if (f.IsDynamicType)
                foreach (Field r in Fields.getRefedFields(f))
                    fieldStates.Add(r);
        }

        /// <summary>
        /// 值（按分隔符拆开的每一项）是否存在于自动完成的来源字段中
        /// </summary>
        private static bool IsValueInSource(Field f, AutoComplete ac, object value)
        {
            // An empty value counts as found. A missing source template or source field counts as
            // not found. With delimiters ";", the value "a;b" runs one count query per piece, and
            // any piece with no match returns false.
            string text = Util.AsText(value);
            if (string.IsNullOrEmpty(text))
                return true;
            Templet src = Templets.getTemplet(ac.TempletTable);
            Field sf = src == null ? null : Fields.getField(src.ID, ac.FieldName);
            if (sf == null)
                return false;
            // RemoveEmptyEntries drops blanks between delimiters, so "a;;b" checks only "a" and
            // "b".
            string[] vals = string.IsNullOrEmpty(ac.DelimiterChars) ? new string[] { text } : text.Split(ac.DelimiterChars.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            Database db = Sys.db;
            foreach (string v in vals)
            {
                using (DbCommand cmd = db.GetSqlStringCommand("select count(*) from [" + src.TableName + "] where [" + sf.FieldName + "] = @value"))
                {
                    db.AddInParameter(cmd, "value", Fields.getDbtype(sf), ParseFieldValue(sf, v));
                    if (Util.GetInt(db.ExecuteScalar(cmd)) == 0)
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// 检查记录中的自动完成字段的值能否在其来源（按动态条件筛选后）中找到
        /// </summary>
        /// <returns>不符合时返回提示，全部符合时返回null</returns>
        public static string CheckAcLimit(Dictionary<Field, AutoComplete> dictAcFields, ObjItem objItem, DbTransaction trans)
        {
            // Fields missing from the item or holding an empty value are skipped. The first
            // invalid piece returns a message naming the field, so later fields are not checked.
            foreach (KeyValuePair<Field, AutoComplete> kv in dictAcFields)
            {
                Field field = kv.Key;
                AutoComplete ac = kv.Value;
                object val;
                if (!objItem.Data.TryGetValue(field, out val) || Util.IsNullOrEmpty(val))
                    continue;
                // Same filter format as the import check: "_" and then "key:base64value|" for each
                // target field, keyed by ID, or by name for system fields.
                string acFilter = "_";
                // added keeps a target that appears in several conditions from being written twice
                // into the filter string.
                HashSet<string> added = new HashSet<string>();
                if (Util.Have(ac.DynConditions))
                {
                    foreach (DynCondition dc in ac.DynConditions)
                    {
                        Field target = Fields.getField(field.TempletId, dc.TargetField);
                        if (target == null)
                            continue;
                        // Attribute fields are keyed by name and other fields by ID. Target ID 17
                        // holding "X" appends "17:" plus the Base64 of "X" and "|".
                        string key = target.DataType != DataType.Attribute ? target.ID.ToString() : target.FieldName;
                        if (!added.Add(key))
                            continue;
                        // The target's value is fresh, so a dynamic target is recomputed from the
                        // item's current data rather than read from storage.
                        object targetVal = getFreshValue(objItem, target);
                        acFilter += key + ":" + Util.EncodeBase64(Util.AsText(targetVal)) + "|";
                    }
                }
                string text = Util.AsText(val);
                string[] vals = string.IsNullOrEmpty(ac.DelimiterChars) ? new string[] { text } : text.Split(ac.DelimiterChars.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                foreach (string v in vals)
                {
                    // Each delimited piece must produce at least one completion under the filter.
                    // A null or empty list returns the message at once.
                    string[] list = GetCompletionList(v, 2, field.ID.ToString(), acFilter);
                    if (list == null || list.Length < 1)
                        return "字段\"" + field.Name + "\"的值无效！";
                }
            }
            return null;
        }

        #endregion

        #region 关联保护

        /// <summary>
        /// 以本模板为子表、设置了保护条件的关联
        /// </summary>
        public static List<TempletRelationKey> getRelationProtected(Templet t)
        {
            // Scans every template's relations for ones whose child table is t and that have a
            // ProtectCondition. Relations whose key field or foreign key field no longer exists
            // are left out.
            List<TempletRelationKey> list = new List<TempletRelationKey>();
            foreach (Templet pt in Templets.getTemplets())
            {
                if (pt.Relations == null)
                    continue;
                foreach (Relation r in pt.Relations)
                {
                    if (r.TempletTable != t.TableName || r.ProtectCondition == null)
                        continue;
                    Field key = Fields.getField(pt.ID, r.KeyField), foriKey = Fields.getField(t.ID, r.ForeignKeyField);
                    if (key != null && foriKey != null)
                        list.Add(new TempletRelationKey(pt, r, key, foriKey));
                }
            }
            return list;
        }

        /// <summary>
        /// 记录所对应的父记录是否处于保护（锁定）状态
        /// </summary>
        /// <param name="protectTableName">锁定它的父模板名称</param>
        public static bool RelationProtected(Templet t, ObjItem objItem, out string protectTableName)
        {
            return RelationProtected(objItem, getRelationProtected(t), out protectTableName);
        }

        public static bool RelationProtected(ObjItem objItem, List<TempletRelationKey> keys, out string protectTableName)
        {
            // The foreign key value comes from the item's data for each relation.
            return RelationProtected(keys, trk => getFieldValue(objItem, trk.ForiKeyField), out protectTableName);
        }

        /// <summary>
        /// 外键值取自命令中以字段名命名的参数
        /// </summary>
        public static bool RelationProtected(DbCommand cmd, List<TempletRelationKey> keys, out string protectTableName)
        {
            return RelationProtected(keys, trk =>
            {
                // The parameter is looked up by prefix plus field name. A missing parameter gives
                // null, which the shared check skips.
                string name = Comm.ParamPrefix + trk.ForiKeyField.FieldName;
                return cmd.Parameters.Contains(name) ? cmd.Parameters[name].Value : null;
            }, out protectTableName);
        }

        /// <summary>
        /// Checks relations in list order. Empty foreign values are skipped. The first parent table
        /// holding a protected matching row sets protectTableName to that template's Name and
        /// returns true. If none match it returns false and the name stays null.
        /// </summary>
        private static bool RelationProtected(List<TempletRelationKey> keys, Func<TempletRelationKey, object> foreignValue, out string protectTableName)
        {
            protectTableName = null;
            Database db = Sys.db;
            foreach (TempletRelationKey trk in keys)
            {
                object value = foreignValue(trk);
                if (Util.IsNullOrEmpty(value))
                    continue;
                // The parent is locked when a parent row with this key matches the protect
                // condition.
                DbCommand inCmd = getSqlInCommand(trk);
                using (DbCommand cmd = db.GetSqlStringCommand("select count(*) from [" + trk.Templet.TableName + "] where [" + trk.Relation.KeyField + "] = @key and [" + trk.Relation.KeyField + "] in (" + inCmd.CommandText + ")"))
                {
                    // @key is added before the subquery's parameters because it appears earlier in
                    // the text.
                    db.AddInParameter(cmd, "key", Fields.getDbtype(trk.KeyField), value);
                    AddParams(cmd, inCmd.Parameters);
                    if (Util.GetInt(db.ExecuteScalar(cmd)) > 0)
                    {
                        protectTableName = trk.Templet.Name;
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// 生成规则中从指定源表生成时的字段映射；没有这样的规则时返回null
        /// </summary>
        private static SerializableDictionary<string, string> getGeneratorFieldMap(List<Generator> generators, string sourceTable)
        {
            // The first generator whose SourceTemplet equals sourceTable wins. A null generator
            // list or no match gives null.
            Generator g = generators == null ? null : generators.Find(item => item.SourceTemplet == sourceTable);
            return g == null ? null : g.Maps;
        }

        #endregion

        #region 重新填充

        /// <summary>
        /// 按记录的当前值重新计算指定的自动填充字段
        /// </summary>
        /// <param name="fids">要重新填充的字段</param>
        /// <param name="rids">逗号分隔的记录ID</param>
        /// <param name="reFillId">已重新填充的记录ID</param>
        /// <param name="checkRepeat">新值违反“不允许重复值”时终止</param>
        /// <returns>重新填充的记录数</returns>
        public static int ReAutoFill(int tid, List<int> fids, string rids, out string reFillId, DbTransaction trans, bool checkRepeat)
        {
            // Unknown or foreign field IDs and non-auto-fill fields are dropped. A missing
            // template, no IDs or no remaining fields returns 0 with reFillId empty. Each record
            // is read, its chosen fields are recomputed in dependency order and it is written back
            // with one update.
            reFillId = "";
            Templet t = Templets.getTempletById(tid);
            List<ObjIndex> indexes = toObjIndexList(tid, rids);
            if (t == null || indexes == null)
                return 0;
            List<Field> fields = fids.ConvertAll(fid => Fields.getFieldById(fid)).FindAll(f => f != null && f.TempletId == tid && f.IsAutoFill);
            if (fields.Count == 0)
                return 0;
            // Ordering first lets a field that depends on another refilled field see the new
            // value.
            SortByAutofill(fields);

            Database db = Sys.db;
            List<Field> statics = Fields.getStaticFields(tid);
            List<string> done = new List<string>();
            foreach (ObjIndex index in indexes)
            {
                int rid = index.RecordID;
                Dictionary<string, string> condValues = new Dictionary<string, string>();
                // A missing record is skipped. Leaving the using block early still disposes the
                // reader.
                DbCommand read = db.GetSqlStringCommand("select * from [" + t.TableName + "] where ID = @ID");
                db.AddInParameter(read, "ID", DbType.Int32, rid);
                using (IDataReader reader = trans == null ? db.ExecuteReader(read) : db.ExecuteReader(read, trans))
                {
                    if (!reader.Read())
                        continue;
                    // Condition values come from the stored row: static fields keyed by ID, plus
                    // Builder and LastModified by name.
                    foreach (Field f in statics)
                        condValues[f.ID.ToString()] = ValueText(reader[f.FieldName]);
                    condValues["Builder"] = Util.AsText(reader["Builder"]);
                    condValues["LastModified"] = ValueText(reader["LastModified"]);
                }

                // The text is filled in after the loop. Until then the command only collects
                // parameters as each field is added.
                DbCommand cmd = db.GetSqlStringCommand("null");
                StringBuilder sets = new StringBuilder();
                foreach (Field f in fields)
                {
                    // Each new value joins the condition values, so a later field that depends on
                    // an earlier one sees its refilled value.
                    string text = getAutoFillValue(f, condValues, rid);
                    object value = ParseFieldValue(f, text);
                    // Decimal fields are rounded to their format before the repeat check, so the
                    // check compares the value that will be stored.
                    if (Fields.getDbtype(f) == DbType.Decimal)
                        value = limitDecimal(value, f.NumberFormat);
                    condValues[f.ID.ToString()] = text;
                    // The own row rid is excluded from the repeat check. A throw abandons all
                    // records, and rolling back the transaction is left to its owner.
                    if (checkRepeat && !f.AllowRepeat && IsRepeated(trans, f, value, rid))
                        throw new Exception("重新填充的“" + f.Name + "”已重复！");
                    sets.Append("[" + f.FieldName + "] = @" + f.FieldName + ",");
                    // A null value is stored as DBNull so the parameter is always set.
                    db.AddInParameter(cmd, f.FieldName, Fields.getDbtype(f), value ?? Convert.DBNull);
                }
                cmd.CommandText = "update [" + t.TableName + "] set " + sets.ToString().TrimEnd(',') + " where ID = @ID";
                db.AddInParameter(cmd, "ID", DbType.Int32, rid);
                // Only records whose update touched a row are counted and listed in reFillId.
                if ((trans == null ? db.ExecuteNonQuery(cmd) : db.ExecuteNonQuery(cmd, trans)) > 0)
                    done.Add(rid.ToString());
            }
            // reFillId is comma-separated, such as "3,7". The last-updated time moves only when at
            // least one record changed.
            reFillId = string.Join(",", done);
            if (done.Count > 0)
                Time.SetLastUpdatedTime();
            return done.Count;
        }

        /// <summary>
        /// 重新填充引用了指定字段（为null时为全部可更新）的自动填充字段
        /// </summary>
        public static int toRefill(int tid, string rids, List<int> fids = null, DbTransaction trans = null, Field changed = null)
        {
            // When fids is omitted, it is chosen from the updatable auto-fill fields. With changed
            // null that is all of them; otherwise only those referencing changed. The refill
            // always runs with the repeat check on.
            if (fids == null)
                fids = getRefillFields(tid, changed == null ? null : new HashSet<Field> { changed });
            if (fids.Count == 0)
                return 0;
            string reFillId;
            return ReAutoFill(tid, fids, rids, out reFillId, trans, true);
        }

        /// <summary>
        /// 可更新的自动填充字段中，引用了 changed 中某个字段的（changed为null时为全部）
        /// </summary>
        private static List<int> getRefillFields(int tid, HashSet<Field> changed)
        {
            List<int> fids = new List<int>();
            foreach (Field f in Fields.getStaticFields(tid))
            {
                // Non-auto-fill and non-updatable fields are never refilled here.
                if (!f.IsAutoFill || !f.AutoComplete.Value.Updatable)
                    continue;
                // With changed null every updatable auto-fill field qualifies. Otherwise a field
                // qualifies when it references at least one non-null changed field.
                if (changed == null || changed.Any(c => c != null && Fields.IsRefed(f, c)))
                    fids.Add(f.ID);
            }
            return fids;
        }

        /// <summary>
        /// 同步修改子表后，重新填充其引用了被修改字段的自动填充字段。
        /// 被同步的记录以修改人和修改时间识别。
        /// </summary>
        private static void reAutoFillRelated(Templet t, HashSet<Field> changedFields, string userName, DateTime now, DbTransaction trans)
        {
            // Does nothing when no field qualifies, or when no record carries the given mender and
            // time.
            List<int> fids = getRefillFields(t.ID, changedFields);
            if (fids.Count == 0)
                return;
            string rids = getModifiedIds(t, userName, now, trans);
            string reFillId;
            if (rids.Length > 0)
                ReAutoFill(t.ID, fids, rids, out reFillId, trans, true);
        }

        /// <summary>
        /// Records are matched by an exact LastMender and LastModified pair. The now passed in must
        /// equal the stamp written, and other records saved by the same user with that same stamp
        /// match too.
        /// </summary>
        private static string getModifiedIds(Templet t, string userName, DateTime now, DbTransaction trans)
        {
            Database db = Sys.db;
            List<string> ids = new List<string>();
            using (DbCommand cmd = db.GetSqlStringCommand("select ID from [" + t.TableName + "] where LastMender = @LastMender and LastModified = @LastModified"))
            {
                db.AddInParameter(cmd, "LastMender", DbType.String, userName);
                db.AddInParameter(cmd, "LastModified", DbType.DateTime, now);
                using (IDataReader reader = trans == null ? db.ExecuteReader(cmd) : db.ExecuteReader(cmd, trans))
                    while (reader.Read())
                        ids.Add(reader.GetInt32(0).ToString());
            }
            return string.Join(",", ids);
        }

        /// <summary>
        /// 同步修改子表后，更新其“编辑时更新”的变量字段，并重新填充引用了被修改字段的自动填充字段
        /// </summary>
        private static void UpdateVarFields(Templet t, HashSet<Field> changedFields, string updator, DateTime lastModified, DbTransaction trans)
        {
            // Only variable fields with UpdateOnEdit are set. A Now variable takes lastModified so
            // it agrees with the stamp used to find the rows; other variables use their own
            // Argument.
            Database db = Sys.db;
            DbCommand cmd = db.GetSqlStringCommand("null");
            StringBuilder sets = new StringBuilder();
            foreach (Field vf in Fields.getVarFields(t.ID))
            {
                VarSetting v = (VarSetting)vf.Argument;
                if (!v.UpdateOnEdit)
                    continue;
                sets.Append("[" + vf.FieldName + "] = @" + vf.FieldName + ",");
                db.AddInParameter(cmd, vf.FieldName, Fields.getDbtype(vf), getVariableValue(v.VariableType, v.VariableType == Variable.Now ? (object)lastModified : v.Argument));
            }
            // The update runs only when there is at least one variable field. The refill below
            // runs either way.
            if (sets.Length > 0)
            {
                cmd.CommandText = "update [" + t.TableName + "] set " + sets.ToString().TrimEnd(',') + " where LastMender = @LastMender and LastModified = @LastModified";
                db.AddInParameter(cmd, "LastMender", DbType.String, updator);
                db.AddInParameter(cmd, "LastModified", DbType.DateTime, lastModified);
                db.ExecuteNonQuery(cmd, trans);
            }
            reAutoFillRelated(t, changedFields, updator, lastModified, trans);
        }

        #endregion

        #region 结转

        /// <summary>
        /// 正在自动收集（结转）的结转项，键为结转的 UniqueKey，值为开始的时间
        /// </summary>
        private static readonly ConcurrentDictionary<string, DateTime> CollectingCarryovers = new ConcurrentDictionary<string, DateTime>();

        /// <summary>
        /// 自动收集只结转上次结转之后修改过的记录
        /// </summary>
        private const bool LimitChanged = true;

        /// <summary>
        /// 结转项的设置
        /// </summary>
        private static Carryover CarryoverSettings(Carryover c)
        {
            // Returns the same instance, not a copy, so changes through the result change c.
            return c;
        }

        /// <summary>
        /// 该时刻之后数据又有改动，本次收集已被后来的改动取代
        /// </summary>
        private static bool IsArchived(DateTime time)
        {
            // A time equal to Time.LastUpdated is not archived; only a strictly earlier time is.
            return time < Time.LastUpdated;
        }

        /// <summary>
        /// 结转写入目标模板时不受目标模板的添加保护限制
        /// </summary>
        public static bool CarryoverNoProtect()
        {
            // Always true, whatever the template or carryover.
            return true;
        }

        /// <summary>
        /// 自动收集：按结转项的条件结转数据
        /// </summary>
        /// <param name="onlyChanged">只结转上次结转之后修改过的记录</param>
        private static bool AutoCollectData(Templet t, Carryover c, bool onlyChanged)
        {
            // When only changed records are wanted and the carryover has run before, a
            // LastModified-after-LastRun filter is added. LastRun then moves to the current time
            // and is saved with the template's settings.
            getData_setting setting = new getData_setting(GettingDataWay.Templet, t.ID);
            if (onlyChanged && c.LastRun > Time.MinTime)
                addCondition(setting, BuildFilter(t.ID, BaseAttribute.LastModified.ToString(), DataType.DateTime, CondOperator.大于, c.LastRun.ToString(Time.Default)));
            string msg = Carryover(t, c, setting, Sys.Identity.UserName);
            c.LastRun = DateTime.Now;
            Templets.UpdateExtSetting(t);
            // Carryover's message always begins with "结转：", so this returns true whenever
            // Carryover finishes without throwing.
            return !string.IsNullOrEmpty(msg);
        }

        private static void addClctLog(string templetName)
        {
            // The log text is the fixed prefix, a "|" and the template name.
            Users.SystemLog("自动收集|" + templetName);
        }

        /// <summary>
        /// 结转：把符合条件的记录统计后（StatMap）或逐条（DetailMap）写入目标模板
        /// </summary>
        /// <param name="setting">要结转的记录；结转项的条件另外附加</param>
        /// <param name="trans">在调用方的事务中结转，由调用方提交</param>
        /// <returns>结转结果的说明，以“结转：”开头</returns>
        public static string Carryover(Templet t, Carryover c, getData_setting setting, string userName, DbTransaction trans = null)
        {
            // Throws when the carryover is no longer valid or not allowed. The setting is cloned
            // so that adding the carryover's own condition leaves the caller's setting alone.
            if (!Power.Carryoverable(t, c))
                throw new Exception("该结转已失效，或没有权限！");
            getData_setting s = (getData_setting)setting.FullClone();
            addCondition(s, c.Condition);
            Database db = Sys.db;
            DateTime now = DateTime.Now;
            DbConnection conn = null;
            DbTransaction tran = trans;
            // Without a caller transaction, a connection and transaction are opened here. This
            // method then commits, rolls back and disposes them; otherwise the caller does.
            if (tran == null)
            {
                conn = db.CreateConnection();
                conn.Open();
                tran = conn.BeginTransaction();
            }
            int statRows = 0, listRows = 0;
            try
            {
                if (c.StatMap.Enabled)
                    statRows = CarryStat(t, c.StatMap, s, userName, now, tran);
                if (c.DetailMap.Enabled)
                    listRows = CarryDetail(t, c.DetailMap, s, userName, now, tran);
                if (c.DelSource)
                    delObjItems(t.ID, new DataIndexCache(s, null), false, false, tran, true);
                if (trans == null)
                    tran.Commit();
            }
            catch
            {
                // Only an owned transaction is rolled back, and only while it still has a
                // connection. ADO.NET clears Connection once a transaction has completed.
                if (trans == null && tran.Connection != null)
                    tran.Rollback();
                throw;
            }
            finally
            {
                if (conn != null)
                    conn.Dispose();
            }
            // The last-updated time is set only after a successful carry, never after a rethrown
            // failure.
            Time.SetLastUpdatedTime();
            string msg = "结转：";
            if (c.StatMap.Enabled)
                msg += "《" + Templets.getTemplet(c.StatMap.Target).Name + "》" + statRows + "条；";
            if (c.DetailMap.Enabled)
                msg += "《" + Templets.getTemplet(c.DetailMap.Target).Name + "》" + listRows + "条；";
            Users.OperaLog("结转《" + t.Name + "》" + msg);
            // The trailing full-width semicolon is trimmed. A stat carry of 3 rows into 《Target》
            // gives "结转：《Target》3条".
            return msg.TrimEnd('；');
        }

        /// <summary>
        /// Clears the target first when configured. It then builds one insert-select from the
        /// grouping columns and one aggregate per mapped field. Missing source or target fields
        /// throw before anything is inserted.
        /// </summary>
        private static int CarryStat(Templet t, StatMap map, getData_setting s, string userName, DateTime now, DbTransaction trans)
        {
            Templet target = Templets.getTemplet(map.Target);
            if (target == null)
                throw new Exception("结转的目标模板已被删除！");
            if (map.ClearData)
                ClearCarryTarget(target, map.ClearRange, trans);
            List<string> targets = new List<string>(), selects = new List<string>(), groups = new List<string>();
            List<Field> dyn = new List<Field>();
            if (map.GroupBy != null)
            {
                foreach (MapItem g in map.GroupBy)
                {
                    Field sf = Fields.getField(t.ID, g.Source);
                    if (sf == null || Fields.getField(target.ID, g.Target) == null)
                        throw new Exception("结转的分组字段已被删除！");
                    if (sf.IsDynamicType) dyn.Add(sf);
                    targets.Add("[" + g.Target + "]");
                    selects.Add("[" + g.Source + "]");
                    groups.Add("[" + g.Source + "]");
                }
            }
            foreach (KeyValuePair<string, StatSource> kv in map.Maps)
            {
                Field sf = Fields.getField(t.ID, kv.Value.Source);
                if (sf == null || Fields.getField(target.ID, kv.Key) == null)
                    throw new Exception("结转映射的字段已被删除！");
                if (sf.IsDynamicType && !dyn.Contains(sf)) dyn.Add(sf);
                targets.Add("[" + kv.Key + "]");
                selects.Add(StatExpression(kv.Value.Compute, "[" + sf.FieldName + "]"));
            }
            // {0} is left for ExecuteCarry to fill with the source query. Grouping Dept plus sum
            // of Amount gives "... select @DirID,...,[Dept],sum([Amount]) from ({0}) as x group by
            // [Dept]".
            string sql = "insert into [" + target.TableName + "] (DirID,SecLevel,Builder,LastMender,LastModified," + string.Join(",", targets)
                + ") select @DirID,@SecLevel,@Builder,@LastMender,@LastModified," + string.Join(",", selects)
                + " from ({0}) as x" + (groups.Count > 0 ? " group by " + string.Join(",", groups) : "");
            return ExecuteCarry(t, target, sql, s, dyn, null, userName, now, trans);
        }

        /// <summary>
        /// 统计方式在SQL中的函数名。枚举有同值的别名（如 求和 = sum），ToString() 不一定给出函数名
        /// </summary>
        public static string SqlFunction(ComputeFunction fun)
        {
            // Aliases share a SQL function: LatestDate gives max, EarliestDate gives min and
            // CountData gives count. Any other value falls back to its enum name.
            switch (fun)
            {
                case ComputeFunction.sum: return "sum";
                case ComputeFunction.avg: return "avg";
                case ComputeFunction.max: case ComputeFunction.LatestDate: return "max";
                case ComputeFunction.min: case ComputeFunction.EarliestDate: return "min";
                case ComputeFunction.count: case ComputeFunction.CountData: return "count";
                case ComputeFunction.var: return "var";
                case ComputeFunction.stdev: return "stdev";
                default: return fun.ToString();
            }
        }

        /// <summary>
        /// count counts rows, CountData counts non-null values and DistinctCount counts distinct
        /// values of the column. Any function not listed here yields sum of the column.
        /// </summary>
        private static string StatExpression(ComputeFunction fun, string col)
        {
            switch (fun)
            {
                case ComputeFunction.DistinctCount: return "count(distinct " + col + ")";
                case ComputeFunction.CountData: return "count(" + col + ")";
                case ComputeFunction.count: return "count(*)";
                case ComputeFunction.avg: return "avg(" + col + ")";
                case ComputeFunction.max:
                case ComputeFunction.LatestDate: return "max(" + col + ")";
                case ComputeFunction.min:
                case ComputeFunction.EarliestDate: return "min(" + col + ")";
                default: return "sum(" + col + ")";
            }
        }

        /// <summary>
        /// Each target column takes a source field, the literal "TID", or a "$Name$" variable.
        /// Variables are evaluated once for the whole carry, using now, and passed as parameters
        /// V0, V1 and so on in map order.
        /// </summary>
        private static int CarryDetail(Templet t, DetailMap map, getData_setting s, string userName, DateTime now, DbTransaction trans)
        {
            Templet target = Templets.getTemplet(map.Target);
            if (target == null)
                throw new Exception("结转的目标模板已被删除！");
            if (map.ClearData)
                ClearCarryTarget(target, map.ClearRange, trans);
            List<string> targets = new List<string>(), selects = new List<string>();
            List<Field> dyn = new List<Field>();
            Dictionary<string, object> vars = new Dictionary<string, object>();
            foreach (KeyValuePair<string, string> kv in map.Maps)
            {
                Field tf = Fields.getField(target.ID, kv.Key);
                if (tf == null)
                    throw new Exception("结转映射的字段已被删除！");
                targets.Add("[" + kv.Key + "]");
                Variable v;
                // Besides fields a source may be "TID", the source template's ID, or a "$Name$"
                // variable.
                if (kv.Value == "TID")
                    selects.Add(t.ID.ToString());
                else if (kv.Value.StartsWith("$") && Enum.TryParse(kv.Value.Trim('$'), true, out v))
                {
                    string p = "V" + vars.Count;
                    vars[p] = ParseFieldValue(tf, getVariableValue(v, (object)now));
                    selects.Add("@" + p);
                }
                else
                {
                    Field sf = Fields.getField(t.ID, kv.Value);
                    if (sf == null)
                        throw new Exception("结转映射的字段已被删除！");
                    if (sf.IsDynamicType && !dyn.Contains(sf)) dyn.Add(sf);
                    selects.Add("[" + sf.FieldName + "]");
                }
            }
            // order by ID inserts the detail rows in source ID order.
            string sql = "insert into [" + target.TableName + "] (DirID,SecLevel,Builder,LastMender,LastModified," + string.Join(",", targets)
                + ") select @DirID,@SecLevel,@Builder,@LastMender,@LastModified," + string.Join(",", selects) + " from ({0}) as x order by ID";
            return ExecuteCarry(t, target, sql, s, dyn, vars, userName, now, trans);
        }

        /// <summary>
        /// 执行结转的插入语句：{0} 处为源记录的查询，参数按在语句中出现的顺序添加
        /// </summary>
        private static int ExecuteCarry(Templet t, Templet target, string sql, getData_setting s, List<Field> dyn, Dictionary<string, object> vars, string userName, DateTime now, DbTransaction trans)
        {
            // Records are chosen by an ID subquery with read protection on, and dynamic source
            // columns are expanded on the wrapping select. Parameters are added in text order: the
            // five fixed ones, then the variables, then the source query's own.
            Database db = Sys.db;
            // Passing true as protectProcess limits the source rows by the current user's power
            // and the template's read protection.
            DbCommand ids = getCommand(t.ID, "ID", s, null, true);
            DbCommand src = db.GetSqlStringCommand("select * from [" + t.TableName + "] where ID in (" + ids.CommandText + ")");
            AddParams(src, ids.Parameters);
            if (dyn.Count > 0)
                ProcessDynamicField(src, dyn, false);
            DbCommand cmd = db.GetSqlStringCommand(string.Format(sql, src.CommandText));
            db.AddInParameter(cmd, "DirID", DbType.Int32, target.DefaultDir);
            db.AddInParameter(cmd, "SecLevel", DbType.Byte, target.DefaultSecLevel);
            db.AddInParameter(cmd, "Builder", DbType.String, userName);
            db.AddInParameter(cmd, "LastMender", DbType.String, userName);
            db.AddInParameter(cmd, "LastModified", DbType.DateTime, now.ToString(Time.Default));
            if (vars != null)
                foreach (KeyValuePair<string, object> v in vars)
                    db.AddInParameter(cmd, v.Key, v.Value is DateTime ? DbType.DateTime : DbType.String, v.Value ?? Convert.DBNull);
            AddParams(cmd, src.Parameters);
            return db.ExecuteNonQuery(cmd, trans);
        }

        /// <summary>
        /// 结转前清除目标模板中的数据：range 为目标模板中过滤器的名称，为空或 All（结转设置的“全部”）时清除全部
        /// </summary>
        private static void ClearCarryTarget(Templet target, string range, DbTransaction trans)
        {
            // An empty range or "All" clears the whole target. Any other range must name an
            // existing filter of the target, or an exception is thrown.
            getData_setting setting;
            if (string.IsNullOrEmpty(range) || range == "All")
                setting = new getData_setting(GettingDataWay.Templet, target.ID);
            else
            {
                Filter f = target.Filters == null ? null : target.Filters.Find(item => item.Name == range);
                if (f == null)
                    throw new Exception("《" + target.Name + "》中不存在名为“" + range + "”的过滤器！");
                setting = new getData_setting(GettingDataWay.Filter, f);
            }
            delObjItems(target.ID, new DataIndexCache(setting, null), true, true, trans, false);
        }

        #endregion

        #region 分层的动态字段

        /// <summary>
        /// 按引用关系把动态字段分层：第0层只引用有物理列的字段，第n层引用到第n-1层的字段
        /// </summary>
        /// <param name="withDepends">动态字段所引用的动态字段也列入</param>
        public static SortedDictionary<int, List<Field>> Layered(List<Field> fields, bool withDepends)
        {
            // Collects the distinct dynamic fields, plus their dynamic references when asked, and
            // groups them by depth. A field referencing only physical columns is layer 0; B using
            // such an A is layer 1; C using B is layer 2. The sorted keys give lower layers first.
            List<Field> dyn = new List<Field>();
            foreach (Field f in fields)
            {
                if (f == null || !f.IsDynamicType || dyn.Contains(f))
                    continue;
                dyn.Add(f);
                if (withDepends)
                    foreach (Field r in Fields.getRefedFields(f))
                        if (r.IsDynamicType && !dyn.Contains(r))
                            dyn.Add(r);
            }
            Dictionary<Field, int> levels = new Dictionary<Field, int>();
            SortedDictionary<int, List<Field>> layers = new SortedDictionary<int, List<Field>>();
            foreach (Field f in dyn)
            {
                // levels is shared across fields so each depth is computed once. visiting is new
                // for each top-level field.
                int level = LayerOf(f, dyn, levels, new HashSet<Field>());
                List<Field> list;
                if (!layers.TryGetValue(level, out list))
                    layers[level] = list = new List<Field>();
                list.Add(f);
            }
            return layers;
        }

        /// <summary>
        /// A field's layer is one more than the deepest layer among the dynamic fields it
        /// references in dyn. Self-references are ignored, and a field met again within its own
        /// chain counts as 0.
        /// </summary>
        private static int LayerOf(Field f, List<Field> dyn, Dictionary<Field, int> levels, HashSet<Field> visiting)
        {
            int level;
            if (levels.TryGetValue(f, out level))
                return level;
            // visiting stops at fields that refer to each other.
            if (!visiting.Add(f))
                return 0;
            level = 0;
            foreach (Field r in Fields.getRefedFields(f))
                if (r.IsDynamicType && dyn.Contains(r) && !r.Equals(f))
                    level = Math.Max(level, LayerOf(r, dyn, levels, visiting) + 1);
            levels[f] = level;
            return level;
        }

        /// <summary>
        /// 动态字段的列表达式片段（每项以逗号开头），列名加上前缀
        /// </summary>
        /// <param name="alias">外层表的别名，查询字段的子查询以它关联当前行</param>
        public static DynPart getDynamicSql(List<Field> fields, string alias, string prefix)
        {
            // The column alias of each field is prefixed. With prefix "p_", ") as Total" becomes
            // ") as p_Total" where it is followed by ",(" or ends the text. Field names are
            // regex-escaped.
            KeyValuePair<string, List<DbParameter>> part = getDynamicFieldPart(fields, alias);
            string sql = part.Key;
            if (!string.IsNullOrEmpty(prefix))
                foreach (Field f in fields)
                    sql = Regex.Replace(sql, @"\) as " + Regex.Escape(f.FieldName) + @"(?=,\(|$)", ") as " + prefix + f.FieldName);
            return new DynPart(sql, part.Value);
        }

        #endregion

        #region 相关查询

        /// <summary>
        /// 相关查询：目标模板中按查询的过滤器和动态条件（取自主记录的字段值）找到的记录
        /// </summary>
        /// <param name="fields">记录只带这些字段；为null时带全部字段</param>
        /// <param name="flowContext">在流程中查看时不受目标模板的权限限制</param>
        /// <param name="brokenAccess">允许越权查看相关记录</param>
        public static List<ObjItem> Query(RelatedQuery rq, ObjItem oi, List<Field> fields, FlowContext flowContext, bool brokenAccess = false)
        {
            // A missing target template or named filter returns null. A missing host field returns
            // an empty list. The named filter is cloned so that appending conditions leaves the
            // template's filter unchanged.
            Templet t = Templets.getTemplet(rq.TempletTable);
            if (t == null)
                return null;
            Filter filter;
            if (string.IsNullOrEmpty(rq.Filter))
                filter = new Filter(t.ID);
            else
            {
                Filter named = t.Filters.Find(item => item.Name == rq.Filter);
                if (named == null)
                    return null;
                filter = named.FullClone();
            }
            // The conditions continue the filter's CondIndex numbering. They are joined to the
            // existing conditions by one And when the filter already has any.
            if (rq.DynConditions != null && rq.DynConditions.Count > 0)
            {
                // The conditions follow the filter's own, joined by the query's operators; a
                // condition whose host field is gone makes the query find nothing.
                if (filter.Filters.Count > 0)
                    filter.LogicOperators.Add(LogicOperator.And);
                foreach (DynCondition dc in rq.DynConditions)
                {
                    FilterCondition fc = new FilterCondition();
                    fc.CondIndex = filter.Filters.Count + 1;
                    fc.FieldName = dc.SourceField;
                    fc.Operator = dc.Operator;
                    // With no host field, the condition's fixed CondValue is used. Otherwise the
                    // main record's current value of that field becomes Value1.
                    if (string.IsNullOrEmpty(dc.TargetField))
                        fc.Value1 = dc.CondValue;
                    else
                    {
                        Field hf = oi == null ? null : Fields.getField(oi.TempletId, dc.TargetField);
                        if (hf == null)
                            return new List<ObjItem>();
                        fc.Value1 = ValueText(getFieldValue(oi, hf));
                    }
                    // Data type and YesNo parsing come from the target template's source field. An
                    // unknown source field leaves them at their defaults.
                    Field sf = Fields.getField(t.ID, dc.SourceField);
                    if (sf != null)
                    {
                        fc.DataType = sf.DataType;
                        if (sf.DataType == DataType.YesNo)
                            Util.TryParseBool(fc.Value1, out fc.BoolValue);
                    }
                    filter.Filters.Add(fc);
                }
                if (rq.LogicOperators != null)
                    filter.LogicOperators.AddRange(rq.LogicOperators);
            }
            // An unset sort field falls back to the target template's default sort.
            SortSetting sort = string.IsNullOrEmpty(rq.SortField) ? t.ViewSetting.DefaultSort : new SortSetting(SortAccording.Field, rq.SortField, rq.SortDirection);
            getData_setting setting = new getData_setting(GettingDataWay.Filter, filter, sort, true, int.MaxValue, 0, brokenAccess || flowContext != null);
            int total;
            return getObjItems(t, setting, fields, false, true, out total, setting.IgnorePower);
        }

        #endregion

        #region 快照

        /// <summary>
        /// 符合条件的记录的快照图片（data:URL），用于随提醒发送：报表、图表或明细。
        /// 出错时返回说明文字。
        /// </summary>
        /// <param name="name">报表或图表的名称</param>
        public static string getSnapshot(Templet t, Filter filter, Incident incident, string name)
        {
            // Report flags are checked first, then chart, and anything else draws a detail table.
            // Any exception becomes a message string, so callers always get text back.
            try
            {
                // Reminders run without a user, so the snapshot reads all matching records.
                getData_setting setting = new getData_setting(GettingDataWay.Filter, filter ?? new Filter(t.ID)) { IgnorePower = true };
                List<string> heads = new List<string>();
                List<List<string>> rows = new List<List<string>>();
                string title = t.Name;
                if ((incident & Incident.Report) != 0)
                {
                    Report report = t.ViewSetting.Reports == null ? null : t.ViewSetting.Reports.Find(r => r.Name == name);
                    if (report == null)
                        return "报表“" + name + "”已不存在！";
                    // Each group becomes a row of its label and values formatted "0.##": 3.456
                    // shows as "3.46" and 2.0 as "2". A totals row labelled "合计" follows when
                    // totals exist.
                    ReportData data = Analysis.BuildReport(report, new DataIndexCache(setting, null));
                    title += " - " + report.Name;
                    heads.Add("分组");
                    foreach (ReportItem item in data.ReportItems)
                    {
                        List<string> row = new List<string> { Util.AsText(item.GroupValue) };
                        row.AddRange(item.Values.ConvertAll(v => v.ToString("0.##")));
                        rows.Add(row);
                    }
                    if (data.TotalValues != null)
                    {
                        List<string> row = new List<string> { "合计" };
                        row.AddRange(data.TotalValues.ConvertAll(v => v.ToString("0.##")));
                        rows.Add(row);
                    }
                    // Header count follows the widest row. Rows of 3 cells give the headers "分组",
                    // "值1" and "值2".
                    int cols = rows.Count == 0 ? 1 : rows.Max(r => r.Count);
                    for (int i = 1; i < cols; i++)
                        heads.Add("值" + i);
                    return SnapshotTable(title, heads, rows);
                }
                if ((incident & Incident.Chart) != 0)
                {
                    Chart chart = t.ViewSetting.Charts == null ? null : t.ViewSetting.Charts.Find(c => c.Name == name);
                    if (chart == null)
                        return "图表“" + name + "”已不存在！";
                    Field fx = Fields.getField(t.ID, chart.FieldX), fy = Fields.getField(t.ID, chart.FieldY);
                    if (fx == null)
                        return "图表“" + name + "”的分类字段已被删除！";
                    // The chart groups the matching records by the category field. With no value
                    // field it counts rows, otherwise it applies the chart's function. "order by
                    // 1" sorts by the category column, and a null aggregate counts as 0.
                    DbCommand ids = getCommand(t.ID, "ID", setting);
                    string y = fy == null ? "count(*)" : StatExpression(chart.ComputeFunction, "[" + fy.FieldName + "]");
                    DbCommand cmd = Sys.db.GetSqlStringCommand("select [" + fx.FieldName + "]," + y + " from [" + t.TableName + "] where ID in (" + ids.CommandText + ") group by [" + fx.FieldName + "] order by 1");
                    AddParams(cmd, ids.Parameters);
                    List<string> labels = new List<string>();
                    List<decimal> values = new List<decimal>();
                    using (IDataReader reader = Sys.db.ExecuteReader(cmd))
                        while (reader.Read())
                        {
                            labels.Add(getValueString(fx, reader[0]));
                            values.Add(Util.IsDbNullOrNull(reader[1]) ? 0 : Convert.ToDecimal(reader[1]));
                        }
                    return SnapshotBars(t.Name + " - " + chart.Name, labels, values);
                }
                // Details: the visible fields of the matching records, as a table.
                List<Field> fields = Fields.getFields(t.ID, false, true).FindAll(f => !f.IsFilePhoto);
                heads.AddRange(fields.ConvertAll(f => f.Name));
                int total;
                foreach (ObjItem item in getObjItems(t, setting, fields, false, true, out total, true))
                    rows.Add(fields.ConvertAll(f => Util.TrimStr(Util.ClearHtmlTags(getValueString(f, getFieldValue(item, f)), false), 40)));
                return SnapshotTable(title, heads, rows);
            }
            catch (Exception ex)
            {
                return "生成快照时出错：" + ex.Message;
            }
        }

        private static string SnapshotTable(string title, List<string> heads, List<List<string>> rows)
        {
            // Only the first 50 rows are drawn. Each column is as wide as its widest text plus 12
            // pixels, capped at 300. The image is at least as wide as the title. Height covers a
            // title band, the header and the rows, so 3 rows give 24 × 5 + 1 = 121 pixels.
            const int rowHeight = 24, pad = 6, maxRows = 50;
            if (rows.Count > maxRows)
                rows = rows.GetRange(0, maxRows);
            using (var font = new System.Drawing.Font("Droid Sans Fallback", 10f))
            using (var bold = new System.Drawing.Font("Droid Sans Fallback", 11f, System.Drawing.FontStyle.Bold))
            using (var measure = new System.Drawing.Bitmap(1, 1))
            using (var mg = System.Drawing.Graphics.FromImage(measure))
            {
                // A row with more cells than headers still gets columns; cells missing from a
                // shorter row are left blank.
                int cols = Math.Max(heads.Count, rows.Count == 0 ? 0 : rows.Max(r => r.Count));
                int[] widths = new int[cols];
                for (int c = 0; c < cols; c++)
                {
                    float w = c < heads.Count ? mg.MeasureString(heads[c], font).Width : 0;
                    foreach (var r in rows)
                        if (c < r.Count) w = Math.Max(w, mg.MeasureString(r[c] ?? "", font).Width);
                    widths[c] = Math.Min((int)w + pad * 2, 300);
                }
                int width = Math.Max(widths.Sum() + 1, (int)mg.MeasureString(title, bold).Width + pad * 2);
                int height = rowHeight * (rows.Count + 2) + 1;
                using (var bmp = new System.Drawing.Bitmap(width, height))
                using (var g = System.Drawing.Graphics.FromImage(bmp))
                {
                    g.Clear(System.Drawing.Color.White);
                    g.DrawString(title, bold, System.Drawing.Brushes.Black, pad, pad / 2);
                    int top = rowHeight;
                    // i = -1 draws the header row on a shaded background before the data rows.
                    for (int i = -1; i < rows.Count; i++)
                    {
                        List<string> cells = i < 0 ? heads : rows[i];
                        if (i < 0)
                            g.FillRectangle(System.Drawing.Brushes.Gainsboro, 0, top, width - 1, rowHeight);
                        int left = 0;
                        for (int c = 0; c < cols; c++)
                        {
                            g.DrawRectangle(System.Drawing.Pens.Gray, left, top, widths[c], rowHeight);
                            if (c < cells.Count)
                                g.DrawString(cells[c] ?? "", font, System.Drawing.Brushes.Black, new System.Drawing.RectangleF(left + pad, top + 4, widths[c] - pad, rowHeight - 4));
                            left += widths[c];
                        }
                        top += rowHeight;
                    }
                    return PngDataUrl(bmp);
                }
            }
        }

        private static string SnapshotBars(string title, List<string> labels, List<decimal> values)
        {
            // Bars are 40 pixels wide with 20-pixel gaps, and the image is never narrower than 300
            // pixels; 5 bars give 5 × 60 + 20 = 320. The tallest bar reaches 220 pixels.
            const int barWidth = 40, gap = 20, chartHeight = 240, top = 30, labelHeight = 40;
            int width = Math.Max(300, labels.Count * (barWidth + gap) + gap);
            decimal max = values.Count == 0 ? 0 : values.Max();
            using (var font = new System.Drawing.Font("Droid Sans Fallback", 9f))
            using (var bold = new System.Drawing.Font("Droid Sans Fallback", 11f, System.Drawing.FontStyle.Bold))
            using (var bmp = new System.Drawing.Bitmap(width, top + chartHeight + labelHeight))
            using (var g = System.Drawing.Graphics.FromImage(bmp))
            {
                g.Clear(System.Drawing.Color.White);
                g.DrawString(title, bold, System.Drawing.Brushes.Black, 6, 4);
                int baseLine = top + chartHeight;
                g.DrawLine(System.Drawing.Pens.Gray, 0, baseLine, width, baseLine);
                for (int i = 0; i < labels.Count; i++)
                {
                    // Heights scale against the largest value: with max 50, a value of 25 gives 25
                    // / 50 × 220 = 110 pixels. A max of zero or less draws every bar flat.
                    int h = max <= 0 ? 0 : (int)(values[i] / max * (chartHeight - 20));
                    int x = gap + i * (barWidth + gap);
                    g.FillRectangle(System.Drawing.Brushes.SteelBlue, x, baseLine - h, barWidth, h);
                    g.DrawString(values[i].ToString("0.##"), font, System.Drawing.Brushes.Black, x, baseLine - h - 16);
                    // Labels are cut to 8 characters and centred under their bar within the bar
                    // width plus one gap.
                    g.DrawString(Util.TrimStr(labels[i] ?? "", 8), font, System.Drawing.Brushes.Black, new System.Drawing.RectangleF(x - gap / 2, baseLine + 4, barWidth + gap, labelHeight - 4));
                }
                return PngDataUrl(bmp);
            }
        }

        private static string PngDataUrl(System.Drawing.Bitmap bmp)
        {
            using (var ms = new System.IO.MemoryStream())
            {
                // The bitmap is encoded as PNG and returned as a Base64 data URL that can be
                // embedded directly.
                bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                return "data:image/png;base64," + Convert.ToBase64String(ms.ToArray());
            }
        }

        #endregion
    }
}
