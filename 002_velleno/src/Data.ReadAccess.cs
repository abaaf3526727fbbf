/*
 * Reads object item records from template tables while enforcing per-template read permissions and
 * data-protection settings. For a directory, getObjItems finds which templates hold the
 * directory's records and either delegates each one to getObjItemsByTempletIndir, or, to sort
 * across several templates, fills an in-memory DataTable of (template, record, sort value) rows
 * and sorts its DefaultView. ProcessReadProtect and ProcessDelProtect rewrite a command's SQL text
 * by splicing in "ID in (...)" or "not ID in (...)" subqueries built by getCmdByDataReader. They
 * then move those subqueries' parameters into the command, placed before the first parameter
 * reference found after the where keyword. The autocomplete methods turn a field's AutoComplete
 * settings into a Filter and run it in top-1, aggregate or count mode.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Web.UI.WebControls;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
using System.Collections.Specialized;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;

namespace velleno
{
    /// <summary>
    /// 与对象项记录存取操作相关的工具类
    /// </summary>
    public static partial class Data
    {
        /// <summary>
        /// 获取目录中的对象项记录
        /// </summary>
        /// <param name="dirid">目录ID</param>
        /// <param name="sort">排序信息</param>
        /// <param name="filters">过滤器</param>
        /// <returns>对象项记录列表</returns>
        public static List<ObjIndex> getObjItems(int dirid, SortSetting sort, List<Filter> filters)
        {
            Database d = DatabaseFactory.CreateDatabase();
            // 如果指定了筛选器, 只分析第一个筛选器的模板ID
            if (filters != null && filters.Count > 0)
                return getObjItemsByTempletIndir(dirid, filters[0].TempletID, filters, sort);
            // 不指定筛选器时, 直接获取目录中的全部记录
            List<int> tids = new List<int>();
            // 分析目录里的记录分布在哪些模板的表中
            IDataReader dr = d.ExecuteReader(CommandType.Text,
                "select DISTINCT [TempletID] from [DirIndex] a where [DirID] = " + dirid
                + " and not exists (select ID from WorkFlow where TempletID = a.TempletID and DataOpera = 0)");
            // Because of DISTINCT, tids holds each template ID once. The NOT EXISTS subquery drops
            // any template that has a WorkFlow row with DataOpera = 0.
            try
            {
                while (dr.Read())
                    tids.Add(dr.GetInt32(0));
            }
            finally { if (dr != null) dr.Dispose(); }
            // 目录中的记录分布在 1 个模板中时, 那么单模板获取就行了, 因为不需要排序
            if (tids.Count == 1)
                return getObjItemsByTempletIndir(dirid, tids[0], null, sort);
            // With no sort, records are concatenated one template at a time, in the order the
            // reader returned template IDs, and a null result counts as empty. When the directory
            // holds no records, tids is empty and this returns an empty list; with a sort, the
            // loop below adds no rows and the sorted list is also empty.
            if (sort == null)
            {
                List<ObjIndex> result = new List<ObjIndex>();
                foreach (int tid in tids)
                    result.AddRange(getObjItemsByTempletIndir(dirid, tid, null, null) ?? new List<ObjIndex>());
                return result;
            }
            // 构造一个临时的 DataTable 来做排序
            DataTable tmpTable = new DataTable();
            // tid and rid identify a record; the val column added below holds its sort key.
            tmpTable.Columns.Add(new DataColumn("tid", typeof(int)));
            tmpTable.Columns.Add(new DataColumn("rid", typeof(int)));
            // The key column defaults to string. Dates and DelFlag get real types so the DataView
            // compares values instead of text; as text, "10" would sort before "9".
            Type fieldType = typeof(string);
            // For most sort keys the enum name is used directly as the column name in the select
            // below.
            string fieldName = sort.According.ToString();
            // Creation time is sorted by the LastModified column after UpdateDirIndex runs for
            // these templates. Its column type is DateTime.
            if (sort.According == SortAccording.CreationTime)
            {
                // Templates that getTempletById cannot find are left out of the UpdateDirIndex
                // call, but their IDs stay in tids.
                List<Templet> templets = new List<Templet>();
                foreach (int tid in tids)
                {
                    Templet t = Templets.getTempletById(tid);
                    if (t != null) templets.Add(t);
                }
                UpdateDirIndex(templets);
                // From here on the LastModified column is selected, even though the caller asked
                // for creation time.
                fieldName = SortAccording.LastModified.ToString();
                fieldType = typeof(DateTime);
            }
            else if (sort.According == SortAccording.LastModified)
            {
                fieldType = typeof(DateTime);
            }
            else if (sort.According == SortAccording.DelFlag)
            {
                fieldType = typeof(byte);
            }
            // The key column's type is fixed here, so every template's value must convert to it
            // when row["val"] is assigned.
            tmpTable.Columns.Add(new DataColumn("val", fieldType));
            // 取值并构造临时表
            DbCommand cmd = null;
            // A template contributes no rows when ReadableOutFlow(t, -1) fails or its main power
            // is None, so its records are absent from the sorted result.
            foreach (int tid in tids)
            {
                Templet t = Templets.getTempletById(tid);
                if (!Templets.ReadableOutFlow(t, -1))
                    continue;
                string c;
                TempletPower tp = Power.getTempletPower(tid);
                // The switch builds the where clause c. Read limits rows to SecLevel <= ReadPower;
                // for example, ReadPower 2 in directory 5 gives "[DirID] = 5 and SecLevel <= 2".
                // All gives the whole directory.
                switch (tp.MainPower)
                {
                    case OperatePower.None:
                        continue;
                    case OperatePower.Read:
                        c = "[DirID] = " + dirid + " and SecLevel <= " + tp.ReadPower;
                        break;
                    case OperatePower.Write:
                        if (tp.ReadPower < 0) continue; // 非创建者也无只读权限
                        // Write with AdminMadeByOther sees the whole directory. Otherwise it sees
                        // rows within its read level plus rows the current user built; single
                        // quotes in the user name are doubled so the name stays one SQL string
                        // literal.
                        if (tp.AdminMadeByOther)
                            c = "[DirID] = " + dirid;
                        else
                            c = "[DirID] = " + dirid
                                + " and (SecLevel <= " + tp.ReadPower + " or Builder = '" + HttpContext.Current.User.Identity.Name.Replace("'", "''") + "')";
                        break;
                    case OperatePower.All:
                        c = "[DirID] = " + dirid;
                        break;
                    default:
                        // Any OperatePower value not handled above stops the whole listing with an
                        // exception.
                        throw new Exception("意外的模板权限枚举值！");
                }
                // fieldName is reassigned for each template, because the first identifying field
                // differs between templates. A folder's 名称 (Name) is that field.
                if (sort.According == SortAccording.FirstIdenField || sort.According == SortAccording.Name) fieldName = t.FirstIdenField;
                // The reader loop takes the last selected column as the sort value, so the sort
                // column has to be the final one in the select.
                cmd = d.GetSqlStringCommand("select ID," + fieldName + " from [" + t.TableName + "] where " + c);
                Field dynField = getSortField(sort, t);
                // For a dynamic sort field the select is reduced to ID and DirID, and
                // ProcessDynamicField is handed that field; the loop still reads whatever column
                // comes last.
                if (dynField != null && dynField.IsDynamicType)
                {
                    cmd.CommandText = "select ID,DirID from [" + t.TableName + "] where " + c;
                    ProcessDynamicField(cmd, new List<Field>(new Field[] { dynField }), true);
                }
                // Read protection is applied only after the select text is final, because it
                // inserts its conditions before any order keyword or at the end of the text.
                ProcessReadProtect(t, cmd);
                dr = d.ExecuteReader(cmd);
                try
                {
                    // fi is the index of the last column, for example 1 for "select ID,Title".
                    int fi = dr.FieldCount - 1;
                    while (dr.Read())
                    {
                        DataRow row = tmpTable.NewRow();
                        row["tid"] = tid;
                        row["rid"] = dr.GetInt32(0);
                        row["val"] = dr[fi];
                        tmpTable.Rows.Add(row);
                    }
                }
                finally { if (dr != null) dr.Dispose(); }
            }
            // The capacity is preset to the row count, since every row becomes one index.
            List<ObjIndex> indexes = new List<ObjIndex>(tmpTable.Rows.Count);
            // The sort is ascending unless Descending is requested, and rows from different
            // templates interleave purely by value.
            tmpTable.DefaultView.Sort = "val" + (sort.SortDirection == SortDirection.Descending ? " desc" : "");
            foreach (DataRowView drv in tmpTable.DefaultView)
                indexes.Add(new ObjIndex((int)drv["tid"], (int)drv["rid"]));
            return indexes;
        }

        /// <summary>
        /// Narrows a read command to the template's read conditions. Nothing changes when the main
        /// power is All, ReadPower is negative, or there are no conditions.
        /// </summary>
        private static void ProcessReadCondition(int tid, DbCommand cmd, TempletPower tp)
        {
            if (tp.MainPower == OperatePower.All)
                return;
            if (tp.ReadPower < 0)
                return;
            if (tp.ReadConditions == null || tp.ReadConditions.Count == 0)
                return;
            string sql = cmd.CommandText;
            // 首先处理关键字索引
            int whereIndex = DbHelper.getSqlKeywordIndex(sql, "where"),
                orderIndex = DbHelper.getSqlKeywordIndex(sql, "order");
            StringBuilder sqlCond = new StringBuilder();
            List<DbParameterCollection> parameters = new List<DbParameterCollection>();
            // Each condition becomes "ID in (subquery)", and the parts are joined with or; for
            // example, two conditions give "ID in (A) or ID in (B)". The parameters of each
            // subquery are collected in condition order.
            for (int i = 0; i < tp.ReadConditions.Count; i++)
            {
                KeyValuePair<string, DbParameterCollection> pair = getCmdByDataReader(tid, "ID",
                    new getData_setting(GettingDataWay.Filter, tp.ReadConditions[i]), false);
                if (i > 0) sqlCond.Append(" or ");
                sqlCond.Append("ID in (" + pair.Key + ")");
                if (pair.Value != null)
                    parameters.Add(pair.Value);
            }

            // When the text already has a where, the or-group is wrapped in parentheses so it
            // cannot bind to the existing clause. For example, "select * from T where DirID = 5
            // order by X" becomes "select * from T where DirID = 5 and (...) order by X".
            // Positions are checked with > 0, so a keyword found at index 0 counts as absent.
            if (whereIndex > 0)
            {
                if (tp.ReadConditions.Count > 1)
                    sqlCond.Insert(0, '(').Append(')');
                if (orderIndex > 0)
                    sql = sql.Substring(0, orderIndex) + "and " + sqlCond.ToString() + " " + sql.Substring(orderIndex);
                else
                    sql += " and " + sqlCond.ToString();
            }
            else if (orderIndex > 0)
                sql = sql.Substring(0, orderIndex) + "where " + sqlCond.ToString() + " " + sql.Substring(orderIndex);
            else
                sql += " where " + sqlCond.ToString();

            cmd.CommandText = sql;

            // The pattern matches either an @name token or a whole balanced in(...) or exists(...)
            // group, using the DEPTH balancing group. Because such a group is consumed as one
            // match, references inside subqueries, including the ones just added, are skipped. The
            // first @name left in the main where clause gives the insertion index.
            bool hasAdded = false;
            if (whereIndex > 0)
            {
                Regex reg = new Regex(@"(\@(?<p>\S+\b))|(((\s+in\s+)|(\s+exists\s+))\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))", RegexOptions.IgnoreCase);
                foreach (Match m in reg.Matches(cmd.CommandText, whereIndex))
                {
                    if (m.Groups["p"].Success)
                    {
                        string paraName = Comm.ParamPrefix + m.Groups["p"].Value;
                        int index = cmd.Parameters.IndexOf(paraName);

                        // The collections are reversed, and each one's parameters are inserted at
                        // the same index in reverse. For collections (a,b) and (c) before X, this
                        // yields a,b,c,X, so the original order is kept ahead of X.
                        parameters.Reverse();
                        foreach (DbParameterCollection parameter in parameters)
                        {
                            DbParameter[] paras = RemoveToArray(parameter);
                            for (int i = paras.Length - 1; i >= 0; i--)
                                cmd.Parameters.Insert(index, paras[i]);
                        }
                        hasAdded = true;
                        break;
                    }
                }
            }

            // With no original where, or no @name in the main clause, the subquery parameters are
            // added at the end through appendParams, in condition order.
            if (!hasAdded)
            {
                foreach (DbParameterCollection parameter in parameters)
                    appendParams(cmd, parameter);
            }
        }

        /// <summary>
        /// Applies the read conditions first, then the template's DisRead protection, which users
        /// in the exceptive roles bypass. With no protection condition, the command becomes a fixed
        /// query that returns no rows and its parameters are cleared. getAutoCompleteValues
        /// compares the command text with that exact string to detect this case.
        /// </summary>
        internal static void ProcessReadProtect(Templet t, DbCommand cmd)
        {
            if (t == null) return;
            ProcessReadCondition(t.ID, cmd, Power.getTempletPower(t.ID));
            if (!t.SecOptions.DisRead) return;
            if (Users.InRoles(t.SecOptions.ExceptiveRoles)) return;
            if (t.SecOptions.Condition == null)
            {
                cmd.CommandText = "select ID from Templets where 1 <> 1";
                cmd.Parameters.Clear();
                return;
            }
            // Otherwise, records matching the protection condition are excluded with "not ID in
            // (...)". The where and order positions are taken again here, so a where added by
            // ProcessReadCondition counts.
            string sql = cmd.CommandText;
            int whereIndex = DbHelper.getSqlKeywordIndex(sql, "where"),
                orderIndex = DbHelper.getSqlKeywordIndex(sql, "order");
            KeyValuePair<string, DbParameterCollection> pair = getCmdByDataReader(t.ID, "ID",
                new getData_setting(GettingDataWay.Filter, t.SecOptions.Condition), false);
            if (whereIndex > 0)
            {
                if (orderIndex > 0)
                    sql = sql.Substring(0, orderIndex) + "and not ID in (" + pair.Key + ") " + sql.Substring(orderIndex);
                else
                    sql += " and not ID in (" + pair.Key + ")";
            }
            else if (orderIndex > 0)
                sql = sql.Substring(0, orderIndex) + "where not ID in (" + pair.Key + ") " + sql.Substring(orderIndex);
            else
                sql += " where not ID in (" + pair.Key + ")";

            // The same placement rule as in ProcessReadCondition, but for one collection. The
            // search runs on cmd.CommandText before the exclusion is assigned, so only references
            // already in the statement are considered.
            if (pair.Value != null)
            {
                DbParameter[] paras = RemoveToArray(pair.Value);

                bool hasAdded = false;
                if (whereIndex > 0)
                {
                    Regex reg = new Regex(@"(\@(?<p>\S+\b))|(((\s+in\s+)|(\s+exists\s+))\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))", RegexOptions.IgnoreCase);
                    foreach (Match m in reg.Matches(cmd.CommandText, whereIndex))
                    {
                        if (m.Groups["p"].Success)
                        {
                            string paraName = Comm.ParamPrefix + m.Groups["p"].Value;
                            int index = cmd.Parameters.IndexOf(paraName);
                            for (int i = paras.Length - 1; i >= 0; i--)
                                cmd.Parameters.Insert(index, paras[i]);
                            hasAdded = true;
                            break;
                        }
                    }
                }
                if (!hasAdded)
                {
                    foreach (DbParameter para in paras)
                        cmd.Parameters.Add(para);
                }
            }
            cmd.CommandText = sql;
        }

        /// <summary>
        /// Copies the parameters into an array in collection order and then empties the source
        /// collection, so each parameter object sits in only one collection once it is moved. An
        /// empty collection gives an empty array.
        /// </summary>
        private static DbParameter[] RemoveToArray(DbParameterCollection collParams)
        {
            DbParameter[] results = new DbParameter[collParams.Count];
            collParams.CopyTo(results, 0);
            collParams.Clear();
            return results;
        }

        /// <summary>
        /// Mirrors the read protection for deletes, except that a template with DisDel set and no
        /// condition refuses the delete with an exception instead of emptying the command.
        /// </summary>
        private static void ProcessDelProtect(Templet t, DbCommand cmd)
        {
            if (t == null || !t.SecOptions.DisDel)
                return;
            if (Users.InRoles(t.SecOptions.ExceptiveRoles)) return;
            if (t.SecOptions.Condition == null)
                throw new Exception("模板的数据保护设置不允许删除数据!");
            string sql = cmd.CommandText;
            int whereIndex = DbHelper.getSqlKeywordIndex(sql, "where");
            KeyValuePair<string, DbParameterCollection> pair = getCmdByDataReader(t.ID, "ID",
                new getData_setting(GettingDataWay.Filter, t.SecOptions.Condition), false);
            // delete 不会有 order
            if (whereIndex > 0)
                sql += " and not ID in (" + pair.Key + ")";
            else
                sql += " where not ID in (" + pair.Key + ")";

            // With no parameters from the condition, only the SQL text changes.
            if (pair.Value != null)
            {
                DbParameter[] paras = RemoveToArray(pair.Value);

                bool hasAdded = false;
                // where 1<>1时也会为true
                if (whereIndex > 0)
                {
                    Regex reg = new Regex(@"(\@(?<p>\S+\b))|(((\s+in\s+)|(\s+exists\s+))\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))", RegexOptions.IgnoreCase);
                    foreach (Match m in reg.Matches(cmd.CommandText, whereIndex))
                    {
                        if (m.Groups["p"].Success)
                        {
                            string paraName = Comm.ParamPrefix + m.Groups["p"].Value;
                            int index = cmd.Parameters.IndexOf(paraName);
                            for (int i = paras.Length - 1; i >= 0; i--)
                                cmd.Parameters.Insert(index, paras[i]);
                            hasAdded = true;
                            break;
                        }
                    }
                }
                if (!hasAdded)
                {
                    foreach (DbParameter para in paras)
                        cmd.Parameters.Add(para);
                }
            }
            cmd.CommandText = sql;
        }

        /// <summary>
        /// 查询指定模板的记录
        /// 此方法用于记录指针查询器的查询
        /// filter 指定 filter条件，为空的话，指查询该模板的所有记录
        /// strField 指定查询结果集里面结果的字段
        /// count 查询总数，只做大概估计（因为有的结果集可能会存在重复数据，去重繁琐），当然结果集可以也可以少于 count
        /// 返回值：ObjItems
        /// </summary>
        public static List<ObjItem> getObjItems(Filter filter, string strField, int count)
        {
            // Returns up to count records with distinct values of one field. strField is either a
            // numeric field ID looked up among the template's fields or an attribute field name;
            // anything else, or an unknown ID, gives an empty list.
            Database d = DatabaseFactory.CreateDatabase();
            List<ObjItem> results = new List<ObjItem>(count);
            Templet t = Templets.getTempletById(filter.TempletID);
            List<Field> fields = Fields.getFields(t.ID, false, false);
            string fieldName;
            Field field;
            int fid;
            if (int.TryParse(strField, out fid))
            {
                field = fields.Find(delegate(Field f) { return f.ID == fid; });
                if (field == null)
                    return results;
                fieldName = field.FieldName;
            }
            else if (Fields.IsAttrField(strField))
            {
                fieldName = strField;
            }
            else
            {
                return results;
            }
            // sc records each value already returned. Records come newest-modified first, so the
            // most recently modified record wins for each value.
            StringCollection sc = new StringCollection();
            SortSetting ss = new SortSetting(SortAccording.LastModified, "LastModified", SortDirection.Descending);
            // Adds a "not equal to null" condition on the chosen field to the caller's filter
            // object, which the caller will see afterwards. An And operator is added only when a
            // condition already existed, keeping one operator fewer than conditions.
            FilterCondition fc = new FilterCondition();
            fc.FieldName = fieldName;
            fc.Operator = CondOperator.不等于;
            fc.Value1 = null;
            filter.Filters.Add(fc);
            if (filter.Filters.Count > 1)
                filter.LogicOperators.Add(LogicOperator.And);
            KeyValuePair<DbCommand, List<Field>> pair = GenerateCommand(d, t, ss, filter, false);
            using (DbCommand cmd = pair.Key)
            {
                ProcessDynamicField(cmd, fields, pair.Value.Count > 0);
                ProcessReadProtect(t, cmd);
                using (IDataReader dr = d.ExecuteReader(cmd))
                {
                    while (dr.Read())
                    {
                        // Duplicates are compared by their string form; for example, two records
                        // whose value is "A" produce one ObjItem.
                        string val = Util.ObjectToString(dr[fieldName]);
                        if (sc.Contains(val))
                            continue;
                        sc.Add(val);
                        // The casts require these base columns to be present with exactly these
                        // types.
                        ObjItem oi = new ObjItem(filter.TempletID, (int)dr["ID"], (int)dr["DirID"],
                            (byte)dr["SecLevel"], (string)dr["Builder"], (string)dr["LastMender"],
                            (DateTime)dr["LastModified"], fields.Count);
                        foreach (Field f in fields)
                            oi.Data.Add(f, dr[f.FieldName]);
                        results.Add(oi);
                        // The check runs after adding, so a count of 0 still returns one record
                        // when any row exists.
                        if (results.Count >= count)
                            break;
                    }
                    return results;
                }
            }
        }

        /// <summary>
        /// 根据目标字段，及它的自动完成数据源的设置计算出自动填充的值
        /// </summary>
        /// <returns>应该自动填充的值</returns>
        public static string getAutoFillValue(Field f, Dictionary<string, string> fid_condValues, int? rid = null)
        {
            // AutoComplete is nullable, and reading Value throws InvalidOperationException when
            // the field has no autocomplete settings.
            AutoComplete ac = f.AutoComplete.Value;
            Templet t = Templets.getTemplet(ac.TempletTable);

            Filter filter;
            if (string.IsNullOrEmpty(ac.Filter))
                filter = new Filter();
            else
            {
                // A named filter that the template does not have makes the whole auto-fill return
                // null.
                filter = t.Filters.Find(delegate(Filter item) { return item.Name == ac.Filter; });
                if (filter == null) return null;
                filter = Util.FullClone(filter);
            }

            filter.LogicOperators.AddRange(ac.LogicOperators);
            // Each dynamic condition resolves a value from the form values, the stored record rid,
            // or the current user, then becomes a FilterCondition on cond.SourceField. Any value
            // that cannot be resolved ends the method with null.
            foreach (DynCondition cond in ac.DynConditions)
            {
                Field sourceField = Fields.getField(f.TempletId, cond.TargetField);
                if (sourceField == null) return null;
                string finalFieldValue;
                if (sourceField.DataType == DataType.Attribute)
                {
                    switch (sourceField.Argument)
                    {
                        // Builder takes the form value, then the stored builder of an existing
                        // record, and otherwise the current user, as for a new record.
                        case BaseAttribute.Builder:
                            if (fid_condValues.TryGetValue(sourceField.FieldName, out finalFieldValue))
                                break;
                            if (rid.HasValue && rid.Value > 0)
                            {
                                finalFieldValue = Util.ObjectToString(getObjItemAttr(f.TempletId, rid.Value, BaseAttribute.Builder));
                                break;
                            }
                            finalFieldValue = Util.getCurrentUserName();
                            break;
                        case BaseAttribute.LastMender:
                            finalFieldValue = Util.getCurrentUserName();
                            break;
                        // LastModified has no fallback for a new record, so it returns null.
                        case BaseAttribute.LastModified:
                            if (fid_condValues.TryGetValue(sourceField.FieldName, out finalFieldValue))
                                break;
                            if (rid.HasValue && rid.Value > 0)
                            {
                                finalFieldValue = Util.ObjectToString(getObjItemAttr(f.TempletId, rid.Value, BaseAttribute.LastModified));
                                break;
                            }
                            return null;
                        // ID takes rid whenever it has a value, even 0 or negative, and falls back
                        // to the form value only when rid is null.
                        case BaseAttribute.ID:
                            if (rid.HasValue)
                            {
                                int value = rid.Value;
                                finalFieldValue = value.ToString();
                                break;
                            }
                            if (fid_condValues.TryGetValue(sourceField.FieldName, out finalFieldValue))
                                break;
                            return null;
                        default:
                            return null;
                    }
                }
                else
                {
                    if (sourceField.DataType == DataType.Formula)
                    {
                        if (!ComputeFormulaValue(sourceField, new DataTable(), fid_condValues, out finalFieldValue))
                            return null;
                    }
                    else if (sourceField.DataType == DataType.Query)
                    {
                        if (!ComputeQueryValue(sourceField, new DataTable(), fid_condValues, out finalFieldValue))
                            return null;
                    }
                    else
                    {
                        // Ordinary fields are keyed by their ID string in fid_condValues, while
                        // attribute fields above are keyed by FieldName.
                        if (!fid_condValues.TryGetValue(sourceField.ID.ToString(), out finalFieldValue))
                        {
                            if (rid.HasValue && rid.Value > 0)
                                finalFieldValue = Util.ObjectToString(getValue(sourceField.ID, rid.Value));
                            else
                                return null;
                        }
                    }
                }
                FilterCondition fc = new FilterCondition();
                fc.FieldName = cond.SourceField;
                // The real field replaces the source field before its AutoComplete delimiter
                // settings and its YesNo data type are read.
                sourceField = Fields.getRealField(sourceField);
                AutoComplete? subAc = sourceField.AutoComplete;
                if (subAc != null)
                    fc.TargetAcDelimiterChars = sourceField.AutoComplete.Value.DelimiterChars;
                fc.Operator = cond.Operator;
                if (sourceField.DataType == DataType.YesNo)
                {
                    // A YesNo value is parsed into BoolValue; text that does not parse aborts with
                    // null.
                    if (!Util.TryParseBool(finalFieldValue, out fc.BoolValue))
                        return null;
                }
                else
                {
                    fc.Value1 = finalFieldValue;
                }
                filter.Filters.Add(fc);
            }

            // The query runs against the autocomplete's template, and only the first returned
            // value is used.
            filter.TempletID = t.ID;
            string[] values = getAutoCompleteValues(filter, ac);
            if (values == null || values.Length == 0) return null;
            return values[0];
        }

        /// <summary>
        /// Selects the attribute column named by the enum value from the template's table for one
        /// record. ExecuteScalar returns the first column of the first row, or null when no record
        /// matches.
        /// </summary>
        public static object getObjItemAttr(int tid, int rid, BaseAttribute ba)
        {
            Database d = DatabaseFactory.CreateDatabase();
            return d.ExecuteScalar(CommandType.Text, "select " + ba + " from " + (string)Templets.getAttribute(tid, "TableName") + " where ID = " + rid.ToString());
        }

        /// <summary>
        /// Runs the autocomplete filter in its result mode. A ResultMode not listed here returns
        /// null.
        /// </summary>
        public static string[] getAutoCompleteValues(Filter filter, AutoComplete ac)
        {
            SortSetting ss;
            switch (ac.ResultMode)
            {
                case QueryResultMode.Top1:
                    // An attribute sort field name is parsed into the SortAccording enum;
                    // otherwise CreationTime is used, with the field name passed along.
                    if (Fields.IsAttrField(ac.SortField))
                        ss = new SortSetting((SortAccording)Enum.Parse(typeof(SortAccording), ac.SortField), ac.SortField, ac.SortDirection);
                    else
                        ss = new SortSetting(SortAccording.CreationTime, ac.SortField, ac.SortDirection);//模板的非基础属性字段无法被折叠
                    return getFieldValues(filter, ac.FieldName, ss, 1, true, false);
                case QueryResultMode.Statistics:
                    Templet t = Templets.getTemplet(ac.TempletTable);
                    if (t == null) return null;
                    Field field = Fields.getField(t.ID, ac.FieldName);
                    if (field == null) return null;
                    Database d = DatabaseFactory.CreateDatabase();
                    KeyValuePair<DbCommand, List<Field>> pair = GenerateCommand(d, Templets.getTempletById(filter.TempletID), null, filter, false);
                    using (DbCommand cmd = pair.Key)
                    {
                        // The aggregated field is added to the dynamic list when needed, so that
                        // its column is available to the outer aggregate over the derived table t.
                        if (field.IsDynamicType && !pair.Value.Contains(field))
                            pair.Value.Add(field);
                        if (pair.Value.Count > 0)
                            ProcessDynamicField(cmd, pair.Value, true);
                        ProcessReadProtect(Templets.getTempletById(filter.TempletID), cmd);
                        if (cmd.CommandText == "select ID from Templets where 1 <> 1") return null;
                        // The protected query becomes a derived table t, and
                        // SqlFunction(ComputeFunction) is applied to the field. For example, an
                        // aggregate over no rows typically yields NULL, which returns null.
                        cmd.CommandText = "select " + SqlFunction(ac.ComputeFunction) + "(" + ac.FieldName + ") from (" + cmd.CommandText + ") as t";
                        object value = d.ExecuteScalar(cmd);
                        if (Util.IsDbNullOrNull(value)) return null;
                        return new string[] { Util.ObjectToString(value) };
                    }
                case QueryResultMode.Count:
                    // d and pair are the variables declared in the Statistics section, because
                    // switch sections share one scope.
                    d = DatabaseFactory.CreateDatabase();
                    pair = GenerateCommand(d, Templets.getTempletById(filter.TempletID), null, filter, false);
                    using (DbCommand cmd = pair.Key)
                    {
                        if (pair.Value.Count > 0)
                            ProcessDynamicField(cmd, pair.Value, true);
                        ProcessReadProtect(Templets.getTempletById(filter.TempletID), cmd);
                        if (cmd.CommandText == "select ID from Templets where 1 <> 1") return new string[] { "0" };
                        Regex reg = new Regex(@"^select \*", RegexOptions.None);//不能区分大小写
                        // Only a leading lowercase "select *" is rewritten to a count; any other
                        // text reaches ExecuteScalar unchanged.
                        cmd.CommandText = reg.Replace(cmd.CommandText, "select count(*)");
                        return new string[] { Util.ObjectToString(d.ExecuteScalar(cmd)) };
                    }
            }
            return null;
        }
    }
}
