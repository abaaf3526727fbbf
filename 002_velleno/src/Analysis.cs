/*
 * Builds grouped statistical reports from form records. BuildReport copies the filtered records
 * into a randomly named temporary table with one SELECT … INTO, adding layered subqueries for
 * dynamic fields and left joins for cross-table unions. It then prepares one summary command per
 * group level and, if details are shown, one detail command. GetData walks the group levels
 * recursively, storing each parent's value or range in the shared ReportContext and binding it
 * into the next level's parameters. Null group values are replaced by the MaxTime/MaxNumber
 * sentinels so they form their own bucket, which is later shown with a null group value; the
 * temporary table is dropped in a finally block.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Web.UI.WebControls;
using System.Web.SessionState;
using System.Linq;

namespace velleno
{
    /// <summary>
    /// 报表统计、分析功能
    /// </summary>
    public static partial class Analysis
    {
        /// <summary>
        /// Sentinel date written into null date group columns of the temporary table. Min/max
        /// queries exclude it, and a group item whose value or range start equals it gets a null
        /// group value.
        /// </summary>
        private static readonly DateTime MaxTime = new DateTime(9998, 12, 29, 1, 13, 31);
        /// <summary>
        /// Numeric sentinel for null numeric group values, used like MaxTime. It is also an upper
        /// limit: a numeric group whose maximum exceeds it makes GetData throw.
        /// </summary>
        private static readonly decimal MaxNumber = new decimal(999999999927836);

		/// <summary>
		/// 生成报表数据
		/// </summary>
		/// <param name="rs">报表定义</param>
		/// <param name="setting">数据检索设置</param>
		/// <returns></returns>
		public static ReportData BuildReport(Report rs, getData_setting setting)
		{
			DataIndexCache indexes;
			HttpSessionState session = HttpContext.Current.Session;
			object obj = session == null ? null : session["CurObjIndexes"];
			indexes = obj as DataIndexCache;
			// The session's cached index set is reused only when it was built for this same
			// setting. A missing session, a non-DataIndexCache object or any other setting gives a
			// fresh cache.
			if (indexes == null || indexes.DataReader != setting)
			{
				indexes = new DataIndexCache(setting, null);
			}
			return BuildReport(rs, indexes);
		}

        /// <summary>
        /// 取得报表所依赖的跨表组合(忽略已被删除或失效的组合)
        /// </summary>
		public static List<UnionQuery> UnionsOfReport(Templet t, Report report)
		{
			// Collects the template IDs that the report reaches through union-field syntax in
			// group-by fields, view fields, the detail sort field and each group's order-by field;
			// the set drops duplicates.
			HashSet<string> unionIds = new HashSet<string>();
			// The detail sort field is checked together with the group order-by fields in the
			// third loop, where null or empty entries are skipped.
			List<string> orderbys = new List<string>() { report.DetailSortField };
			foreach (ReportGroup g in report.Groups)
			{
				Match m = Regs.UnionField.Match(g.GroupBy);
				if (m.Success)
					unionIds.Add(m.Groups["tid"].Value);
				orderbys.Add(g.OrderBy);
			}
			foreach (string viewfield in report.ViewFields)
			{
				Match m = Regs.UnionField.Match(viewfield);
				if (m.Success)
					unionIds.Add(m.Groups["tid"].Value);
			}
			foreach (string orderby in orderbys)
			{
				if (!string.IsNullOrEmpty(orderby))
				{
					Match m = Regs.UnionField.Match(orderby);
					if (m.Success)
						unionIds.Add(m.Groups["tid"].Value);
				}
			}
			string myID = t.ID.ToString();
			// Fields of the report's own template need no union, so its ID is removed before any
			// union definition is matched.
			unionIds.Remove(myID);
			List<UnionQuery> queries = t.ViewSetting.UnionQueries;
			// With no union definitions at all, any remaining foreign reference means a definition
			// was deleted; otherwise the report needs no unions.
			if (queries == null)
			{
				if (unionIds.Count > 0)
				{
					throw new Exception("该报表涉及的组合定义已被删除！");
				}
				return new List<UnionQuery>();
			}
			List<UnionQuery> rt = new List<UnionQuery>();
			// Keeps only unions whose target template still exists and is referenced by the
			// report.
			foreach (UnionQuery union in queries)
			{
				Templet targetT = Templets.getTemplet(union.TempletTable);
				if (targetT != null)
				{
					if (unionIds.Contains(targetT.ID.ToString()))
						rt.Add(union);
				}
			}
			// A shortfall means a referenced union no longer exists. Example: the report
			// references templates {5, 7} but only the union to 5 is still defined, so rt has 1
			// entry against 2 IDs and the call throws.
			if (rt.Count < unionIds.Count)
			{
				throw new Exception("该报表涉及的组合定义已被删除！");
			}
			return rt;
		}

		/// <summary>
		/// Groups dynamic fields by their owning template ID, creating the list on first use and
		/// skipping a field already listed, so each template's subquery selects a field once.
		/// </summary>
		private static void AddOrNewField(Dictionary<int, List<Field>> subReportFields, Field field)
		{
			List<Field> fds2;
			if (subReportFields.TryGetValue(field.TempletId, out fds2))
			{
				if (!fds2.Contains(field))
					fds2.Add(field);
			}
			else
			{
				subReportFields.Add(field.TempletId, new List<Field> { field });
			}
		}

		/// <summary>
		/// 生成报表数据
		/// </summary>
		/// <param name="report">报表</param>
		/// <param name="cache">数据对象缓存</param>
		/// <returns>报表数据</returns>
		public static ReportData BuildReport(Report report, DataIndexCache cache)
		{
			#region 生成查询数据的Sql语句

			int tid = report.TempletID;
			// A missing template is fatal, because its table name and its fields drive every later
			// SQL step.
			Templet t = Templets.getTempletById(tid) ?? throw new Exception("报表所依赖的模板已被删除！");
			DbParameterCollection parameters = null;
			string whereCond = null;
			// Random five-character suffix so concurrent reports get separate temporary tables;
			// the finally block drops the table.
			string reportTableName = "Temp_" + Util.RanCode(5);
			// Permission filtering is skipped when there is no HTTP context or when the request
			// carries true under "IgnorePower".
			bool ignorePower = HttpContext.Current == null || (HttpContext.Current.Items["IgnorePower"] is bool ip && ip);

			// Asks for a command that selects the IDs of the records passing the cached data
			// filter (and permissions). When it has a real condition, it becomes a "t.ID in (…)"
			// subquery, and its parameters are copied onto the insert command at the end of SQL
			// building.
			DbCommand cmd = Data.getCommand(tid, "ID", cache.DataReader, null, !ignorePower, false, null);
			if (!DbHelper.NoCond(cmd.CommandText))
			{
				whereCond = "t.ID in (" + cmd.CommandText + ")";
				parameters = cmd.Parameters;
			}

			// selectfields collects ",column" fragments for the SELECT … INTO. detailFields is
			// filled later with the detail column list.
			StringBuilder selectfields = new StringBuilder();
			StringBuilder detailFields = new StringBuilder();
			int groupCount = report.Groups.Count;
			Dictionary<int, List<Field>> subReportFields = new Dictionary<int, List<Field>>();
			List<FieldItem> fieldItems = new List<FieldItem>(report.ViewFields.Count);
			// dbTypes is index-aligned with report.Groups and is reused for null replacement,
			// range splitting and parameter types.
			List<DbType> dbTypes = new List<DbType>(groupCount);

			//依赖的跨表组合
			List<UnionQuery> unions = UnionsOfReport(t, report);
			bool hasUnions = unions != null && unions.Count > 0;

			// Group fields come first. Each one's DbType is recorded. Dynamic fields are deferred
			// to the subquery step, and static fields are selected through their qualified name
			// (union-aware when unions exist).
			for (int i = 0; i < groupCount; i++)
			{
				Field groupField = Fields.getUnionField(tid, report.Groups[i].GroupBy);
				if (groupField == null)
				{
					throw new Exception("报表中指定的分组字段已不存在！请重新设置报表。");
				}
				dbTypes.Add(Fields.getDbtype(groupField));
				if (groupField.IsDynamicType)
					AddOrNewField(subReportFields, groupField);
				else if (groupField.FieldName != "ID" || groupField.TempletId != tid) // t.ID is selected anyway
					selectfields.Append("," + Fields.getLimitedName(hasUnions, tid, groupField));
			}

			// View fields that are not also group fields; their order in fieldItems becomes the
			// column order of the detail select and detail table.
			foreach (string field in report.ViewFields)
			{
				if (report.Groups.Exists(g => g.GroupBy == field))
					continue;
				Field viewField = Fields.getUnionField(tid, field);
				if (viewField == null)
					continue;
				DbType ty = Fields.getDbtype(viewField);
				// A decimal shown as permillage or percent is treated as a string, so it is never
				// aggregated and its detail column is text.
				if (ty == DbType.Decimal && Util.Is(Fields.getNumFormat(viewField).SpecialFormat, NumSpecialFormat.Permillage, NumSpecialFormat.Percent))
				{
					ty = DbType.String;
				}
				// Without details, only aggregatable decimal fields not listed in Except are
				// copied, since nothing else is read from the temporary table.
				if (!report.ShowDetail)
				{
					if (ty != DbType.Decimal)
						continue;
					if (report.Except != null && report.Except.Contains(field))
						continue;
				}
				// The form's ID is selected anyway (t.ID) and is the detail table's last column.
				if (viewField.FieldName == "ID" && viewField.TempletId == tid)
					continue;
				// FieldItem keeps the field's string as written in the report; that string is also
				// the temporary table column name used in later SQL.
				fieldItems.Add(new FieldItem(field, ty));
				if (viewField.IsDynamicType)
					AddOrNewField(subReportFields, viewField);
				else
					selectfields.Append("," + Fields.getLimitedName(hasUnions, tid, viewField));
			}

			// Each union's join conditions are the main source/target pair plus any MoreCond
			// pairs. Source fields belong to the union template and target fields to the report
			// template; a missing field or template throws.
			List<UnionContext> unionContexts = new List<UnionContext>();
			if (hasUnions)
			{
				foreach (UnionQuery union in unions)
				{
					Templet unionTable = Templets.getTemplet(union.TempletTable);
					if (unionTable == null)
					{
						throw new Exception("《" + t.Name + "》报表视图定义的跨表组合已失效！");
					}
					List<MapItem> maps = new List<MapItem>()
					{
						new MapItem(union.SourceField, union.TargetField)
					};
					if (union.MoreCond != null)
					{
						maps.AddRange(union.MoreCond);
					}
					List<MapItem> finalMaps = new List<MapItem>();
					foreach (MapItem map in maps)
					{
						Field sourceField = Fields.getField(unionTable.ID, map.Source);
						Field targetField = Fields.getField(tid, map.Target);
						if (sourceField == null || targetField == null)
						{
							throw new Exception("《" + t.Name + "》报表视图定义的跨表组合已失效！");
						}
						if (sourceField.IsDynamicType)
						{
							AddOrNewField(subReportFields, sourceField);
						}
						if (targetField.IsDynamicType)
						{
							AddOrNewField(subReportFields, targetField);
						}
						// A dynamic source column is referenced as t{id}_Name, the same prefix the
						// dynamic subquery of that union template gives its columns.
						finalMaps.Add(new MapItem { Source = (sourceField.IsDynamicType ? "t" + unionTable.ID + "_" : "") + sourceField.FieldName, Target = targetField.FieldName });
					}
					unionContexts.Add(new UnionContext(unionTable, finalMaps));
				}
			}

			Database db = Sys.db;
			// Base statement for the case without dynamic fields; it is rebuilt once dynamic
			// subqueries exist.
			string sql = "select t.ID" + selectfields.ToString() + " into " + reportTableName + " from " + t.TableName + " as t" + Comm.Nolock;
			string layerSql = "";
			string fromCond = "";
			// Placeholder text; the final SQL is assigned later. The command exists now so the
			// dynamic-field parameters can be put on it first.
			DbCommand insertCmd = db.GetSqlStringCommand("null");
			Dictionary<int, string> subQueries = new Dictionary<int, string>();

			// Dynamic fields are read through nested derived tables, one nesting step per layer
			// returned by Data.Layered. Each template ends as a subquery aliased t (the report
			// template) or t{id} (a union template).
			if (subReportFields.Count > 0)
			{
				List<DbParameter> dynParams = new List<DbParameter>();
				List<Templet> sortedTemplets = new List<Templet>();
				foreach (int id in subReportFields.Keys)
				{
					Templet st = Templets.getTempletById(id);
					if (st != null)
						sortedTemplets.Add(st);
				}
				if (hasUnions)
				{
					// Orders the templates as the unions are listed; the report template matches
					// no union (index -1), so it sorts first.
					sortedTemplets.Sort((x, y) => unions.FindIndex(u => u.TempletTable == x.TableName).CompareTo(unions.FindIndex(u => u.TempletTable == y.TableName)));
				}

				foreach (Templet df in sortedTemplets)
				{
					// Union templates' dynamic columns get a t{id}_ prefix so they cannot collide
					// with the report template's columns in the flat temporary table.
					string prefix = !hasUnions || df.ID == tid ? "" : "t" + df.ID + "_";
					List<Field> fds = subReportFields[df.ID];
					var lay = Data.Layered(fds, true);
					string asName = df.ID != tid ? "t" + df.ID : "t";
					#region 拼组联接SQL语句
					// Layer 0 reads the template table as t{id}_0. Every later layer reads
					// "(select * <previous layer>) as t{id}_{layer}", so layerSql always holds the
					// latest layer's select tail.
					foreach (KeyValuePair<int, List<Field>> lv in lay)
					{
						string layerAlias = "t" + df.ID + "_" + lv.Key;
						DynPart result = Data.getDynamicSql(lv.Value, layerAlias, prefix);
						dynParams.AddRange(result.Params);
						if (lv.Key == 0)
						{
							fromCond = df.TableName + " as " + layerAlias + Comm.Nolock;
						}
						else
						{
							fromCond = "(select *" + layerSql + ") as " + layerAlias;
						}
						layerSql = result.Sql + " from " + fromCond;
					}
					#endregion
					foreach (Field field in fds)
					{
						if (!field.IsDynamicType)
							continue;
						string selectstr = asName + "." + prefix + field.FieldName;
						// Count-mode query fields are cast to float outside Access. Decimal fields
						// from union templates are null-coalesced to 0, since a left join with no
						// match yields nulls that would otherwise drop out of sums.
						if (field.DataType == DataType.Query && field.Query.Value.ResultMode == QueryResultMode.Count)
						{
							if (!Sys.IsAccess)
								selectstr = "cast(" + selectstr + " as float) as " + prefix + field.FieldName;
						}
						else if (field.TempletId != tid && Fields.getDbtype(field) == DbType.Decimal)
						{
							if (Sys.IsAccess)
								selectstr = "iif(IsNull(" + selectstr + "),0," + selectstr + ") as " + prefix + field.FieldName;
							else
								selectstr = "IsNull(" + selectstr + ",0) as " + prefix + field.FieldName;
						}
						selectfields.Append("," + selectstr);
					}
					subQueries[df.ID] = "(select *" + layerSql + ") as " + asName;
				}
				// The parameters gathered for all dynamic layers go onto the insert command ahead
				// of the filter parameters added after SQL building.
				Data.PreappendParams(insertCmd, dynParams);
				// When the report template has dynamic fields, its layered subquery replaces the
				// plain table as the FROM source.
				if (!subQueries.TryGetValue(t.ID, out fromCond))
				{
					fromCond = t.TableName + " as t" + Comm.Nolock;
				}
				sql = "select t.ID" + selectfields.ToString() + " into " + reportTableName + " from " + fromCond;
			}

			if (hasUnions)
			{
				int unionCount = unions.Count;
				//Access中多个联接须用括号嵌套
				bool nestJoins = Sys.IsAccess && unionCount > 1;
				// Access needs nested parentheses for several joins. insertPos marks where the
				// main table reference starts, so each join but the last is wrapped. Example with
				// three unions: "from ((T as t left join A on …) left join B on …) left join C on
				// …".
				int insertPos = nestJoins ? sql.LastIndexOf(t.TableName + " as t") : 0;
				for (int i = 0; i < unionContexts.Count; i++)
				{
					UnionContext context = unionContexts[i];
					string unionAlias = "t" + context.Templet.ID;
					// A union template with dynamic fields is joined through its layered subquery;
					// otherwise its table is joined directly under the alias t{id}.
					if (!subQueries.TryGetValue(context.Templet.ID, out fromCond))
					{
						fromCond = context.Templet.TableName + " as " + unionAlias;
					}
					sql += " left join " + fromCond;
					bool first = true;
					foreach (MapItem map in context.Maps)
					{
						sql += first ? " on" : " and";
						// Each mapping compares the report template column (alias t) with the
						// union template column, and all mappings are ANDed into the ON clause.
						sql += " t." + map.Target + " = " + unionAlias + "." + map.Source;
						first = false;
					}
					if (nestJoins && i < unionCount - 1)
					{
						sql = sql.Insert(insertPos, "(") + ")";
					}
				}
			}

			if (!string.IsNullOrEmpty(whereCond))
			{
				sql += " where " + whereCond;
			}
			insertCmd.CommandText = sql;
			// The filter's parameters from the ID subquery are added last, matching the where
			// clause appended at the end of the SQL.
			Data.AddParams(insertCmd, parameters, false);
			insertCmd.CommandTimeout = Comm.CommandTimeout;

			#endregion

            try
            {
				// Creates and fills the temporary table. Every query below reads only this table.
				db.ExecuteNonQuery(insertCmd);

                //创建结果表
                StringBuilder selectFields = new StringBuilder();
                List<string> colNames = new List<string>();
                // Every field item is a detail column. An aggregate column is added only for a
                // decimal that is not a group field, not SecLevel or ID, not listed in Except, and
                // only when statistics are enabled. colNames keeps the aggregate column order.
                foreach (FieldItem item in fieldItems)
                {
                    detailFields.Append(item.UniqueName + ",");
                    if (item.DbType != DbType.Decimal || report.DontStatistics)
                        continue;
                    if (report.Groups.Exists(g => g.GroupBy == item.UniqueName) || Util.Is(item.UniqueName, "SecLevel", "ID"))
                        continue;
                    if (report.Except != null && report.Except.Contains(item.UniqueName))
                        continue;
                    colNames.Add(item.UniqueName);
                    selectFields.Append(Data.SqlFunction(report.ComputeFunction) + "(" + item.UniqueName + "),");
                }

                // A count(*) column goes last when the count is shown or a group sorts by Count.
                // It is also added when there is no aggregate, so the select list is never empty.
                bool needCountColumn = report.ShowCount || report.Groups.Exists(g => g.OrderBy == "Count");
                if (needCountColumn || selectFields.Length == 0)
                    selectFields.Append("count(*),");
                string summarySelect = selectFields.ToString().TrimEnd(',');
                // ColumnCount counts the group value column, the aggregates and the count column
                // if any. DetailFieldCount adds the trailing ID column to the detail fields.
                ReportContext rc = new ReportContext()
                {
                    TableName = reportTableName,
                    GroupCommands = new DbCommand[groupCount],
                    GroupValues = new object[groupCount],
                    NeedMergeGroup = new bool[groupCount],
                    DbTypes = dbTypes,
                    SortFieldIndex = new int[groupCount],
                    HasCountColumn = needCountColumn,
                    DetailFieldCount = fieldItems.Count + 1,
                    ColumnCount = colNames.Count + (needCountColumn ? 2 : 1)
                };

                // Before grouping, nulls in each group column are replaced by a comparable value:
                // strings become '', dates become MaxTime, and numeric columns are first changed
                // to a floating type and then set to MaxNumber.
                for (int i = 0; i < groupCount; i++)
                {
                    DbType type = dbTypes[i];
                    ReportGroup rg = report.Groups[i];
                    if (type == DbType.String)
                    {
                        db.ExecuteNonQuery(CommandType.Text, "update " + reportTableName + " set " + rg.GroupBy + " = '' where " + rg.GroupBy + " is null");
                    }
                    else if (type == DbType.DateTime)
                    {
                        db.ExecuteNonQuery(CommandType.Text, "update " + reportTableName + " set " + rg.GroupBy + " = " + Time.getSqlTime(MaxTime) + " where " + rg.GroupBy + " is null");
                    }
                    else if (type == DbType.Decimal)
                    {
                        db.ExecuteNonQuery(CommandType.Text, "ALTER TABLE [" + reportTableName + "] ALTER COLUMN [" + rg.GroupBy + "] " + (Sys.IsAccess ? "DOUBLE" : "float"));
                        db.ExecuteNonQuery(CommandType.Text, "update " + reportTableName + " set " + rg.GroupBy + " = " + MaxNumber + " where " + rg.GroupBy + " is null");
                    }
                    // ORDER BY text for exact-value groups: an aggregate column ordinal, the count
                    // column ordinal, or the group field, with desc when needed.
                    string sortstr = GetByFieldOrCol(rg, colNames);
                    // Date and numeric groups are split into ranges unless the mode is All;
                    // other types group by exact value.
                    rc.NeedMergeGroup[i] = NeedMerge(rg.GroupMode, type);
                    // Range-split levels select aggregates only, without the group column, and are
                    // sorted in memory. SortFieldIndex is the sort column's position in
                    // ReportItem.Values, with 0 when the order-by field is neither an aggregate
                    // nor Count.
                    if (rc.NeedMergeGroup[i])
                    {
                        sql = "select " + summarySelect + " from " + reportTableName;
                        int index = colNames.IndexOf(rg.OrderBy);
                        if (index > -1)
                        {
                            rc.SortFieldIndex[i] = index;
                        }
                        else if (rg.OrderBy == "Count")
                        {
                            rc.SortFieldIndex[i] = colNames.Count;
                        }
                        else
                        {
                            rc.SortFieldIndex[i] = 0;
                        }
                    }
                    else
                    {
                        sql = "select " + rg.GroupBy + "," + summarySelect + " from " + reportTableName;
                    }
                    DbCommand groupCmd = db.GetSqlStringCommand(sql);
                    // The WHERE clause repeats every level up to this one. Range levels use
                    // GroupStart/GroupEnd parameters, exact parent levels use GroupValue, and this
                    // level, if exact, adds GROUP BY and ORDER BY. Example for groups [Date range,
                    // Dept]: level 1 is "select Dept, sums from T where Date >= @GroupStart0 and
                    // Date < @GroupEnd0 group by Dept order by …".
                    for (int j = 0; j <= i; j++)
                    {
                        type = dbTypes[j];
                        rg = report.Groups[j];
                        if (NeedMerge(rg.GroupMode, type))
                        {
                            sql += (j == 0 ? " where " : " and ");
                            sql += rg.GroupBy + " >= @GroupStart" + j + " and " + rg.GroupBy + " < @GroupEnd" + j;
                            db.AddInParameter(groupCmd, "GroupStart" + j, type);
                            db.AddInParameter(groupCmd, "GroupEnd" + j, type);
                        }
                        else if (j < i)
                        {
                            sql += (j == 0 ? " where " : " and ");
                            sql += rg.GroupBy + " = @GroupValue" + j;
                            db.AddInParameter(groupCmd, "GroupValue" + j, type);
                        }
                        else
                        {
                            sql += " group by " + rg.GroupBy + " order by " + sortstr;
                        }
                    }
                    groupCmd.CommandText = sql;
                    // Commands are built once with empty parameters; GetData sets the parameter
                    // values for each parent value before running them.
                    rc.GroupCommands[i] = groupCmd;
                }

                if (report.ShowDetail)
                {
                    rc.DetailTable = CreateDetailTable(fieldItems);
                    // The ID column is selected last, matching the ID column CreateDetailTable
                    // appends, so rows load by position.
                    sql = "select " + detailFields.ToString() + "ID from " + reportTableName;
                    DbCommand detailCmd = db.GetSqlStringCommand(sql);
                    // The detail command filters on every group level, so it returns only the rows
                    // of one deepest-level group.
                    for (int i = 0; i < groupCount; i++)
                    {
                        if (NeedMerge(report.Groups[i].GroupMode, dbTypes[i]))
                        {
                            sql += (i == 0 ? " where " : " and ");
                            sql += report.Groups[i].GroupBy + " >= @GroupStart" + i + " and " + report.Groups[i].GroupBy + " < @GroupEnd" + i;
                            db.AddInParameter(detailCmd, "GroupStart" + i, dbTypes[i]);
                            db.AddInParameter(detailCmd, "GroupEnd" + i, dbTypes[i]);
                        }
                        else
                        {
                            sql += (i == 0 ? " where " : " and ");
                            sql += report.Groups[i].GroupBy + " = @GroupValue" + i;
                            db.AddInParameter(detailCmd, "GroupValue" + i, dbTypes[i]);
                        }
                    }
                    // The detail sort is applied only when the sort field still exists on the
                    // report template.
                    if (Fields.getField(tid, report.DetailSortField) != null)
                    {
                        sql += " order by " + report.DetailSortField;
                        if (report.DetailSortDirection == SortDirection.Descending)
                        {
                            sql += " desc";
                        }
                    }
                    detailCmd.CommandText = sql;
                    rc.DetailCommand = detailCmd;
                }

                // GetData starts at level 0 and reads report.Groups[0], so at least one group is
                // expected.
                List<ReportItem> rows = GetData(report, rc, 0);
                List<decimal> summaryValues = new List<decimal>();
                // Grand totals run the same aggregate list over the whole temporary table. The
                // count column is dropped unless it is shown, and null or non-numeric results
                // become 0.
                using (IDataReader reader = db.ExecuteReader(CommandType.Text, "select " + summarySelect + " from " + reportTableName))
                {
                    if (reader.Read())
                    {
                        int count = reader.FieldCount;
                        if (!report.ShowCount && rc.HasCountColumn)
                            count--;
                        for (int i = 0; i < count; i++)
                        {
                            object value = reader[i];
                            decimal num;
                            if (value is decimal || value is int)
                            {
                                num = Convert.ToDecimal(value);
                            }
                            else if (Util.IsDbNullOrNull(value))
                            {
                                num = 0;
                            }
                            else if (!decimal.TryParse(Util.AsText(value), out num))
                            {
                                num = 0;
                            }
                            summaryValues.Add(num);
                        }
                    }
                }
                return new ReportData(rows, summaryValues, rc.DetailTable);
            }
            catch
            {
                throw;
            }
            finally
            {
                // The temporary table is dropped whether or not building succeeded.
                DbHelper.TryExecute(db, "drop table " + reportTableName);
            }
        }

		public static TimeSpanUnit? DetermineTimeSpan(DateTime min, DateTime max)
        {
            // Uses the absolute day span, so argument order does not matter. Up to 1 day or over
            // 30×365 days gives null; up to 30 days gives Day; up to 730 gives Month; beyond that
            // Year. Example: a 45-day span gives Month.
            TimeSpan ts = max.Subtract(min);
            double days = Math.Abs(ts.TotalDays);
            if (days <= 1 || days > 365 * 30)
            {
                return null;
            }
            else if (days <= 30)
            {
                return TimeSpanUnit.Day;
            }
            else if (days <= 365 * 2)
            {
                return TimeSpanUnit.Month;
            }
            else
            {
                return TimeSpanUnit.Year;
            }
        }

        private static List<ReportItem> GetData(Report report, ReportContext rc, int groupIndex)
        {
            Database db = Sys.db;
            ReportItem item;
            ReportGroup group = report.Groups[groupIndex];
            DbCommand cmd = rc.GroupCommands[groupIndex];
            DbCommand detailCmd = rc.DetailCommand;
            List<ReportItem> items = new List<ReportItem>();
            // True when a deeper group level exists. Then each item's Details is the child item
            // list; at the deepest level it is a detail-row index range.
            bool hasStartGroup = groupIndex < rc.GroupCommands.Length - 1;
            // Exact-value level: the prepared command groups in SQL, and each returned row becomes
            // one item.
            if (!rc.NeedMergeGroup[groupIndex])
            {
                using (IDataReader reader = db.ExecuteReader(cmd))
                {
                    while (reader.Read())
                    {
                        // The current value must be stored before the child or detail command is
                        // bound, because SetGroupParams reads it from rc.GroupValues.
                        rc.GroupValues[groupIndex] = reader[0];
                        item = NewReportItem(reader, rc.ColumnCount);
                        if (hasStartGroup)
                        {
                            SetGroupParams(rc.GroupCommands[groupIndex + 1], rc, groupIndex);
                            item.Details = GetData(report, rc, groupIndex + 1);
                        }
                        else if (detailCmd != null && (!rc.HasCountColumn || item.Values.LastOrDefault() > 0))
                        {
                            SetGroupParams(detailCmd, rc, groupIndex);
                            int startIndex = rc.DetailTable.Rows.Count;
                            using (IDataReader dr = db.ExecuteReader(detailCmd))
                            {
                                LoadData(dr, rc.DetailTable, rc.DetailFieldCount);
                            }
                            // Details holds the inclusive start and end indexes of this group's
                            // rows in the shared detail table. A group that loads no rows gets an
                            // end one less than its start.
                            item.Details = new KeyValuePair<int, int>(startIndex, rc.DetailTable.Rows.Count - 1);
                        }
                        items.Add(item);
                    }
                }

                #region 如果分组后排序字段与分组字段相同，则按排序方向将空值(GroupValue=DbNull.Value)放在首行或末行
                // NewReportItem has already turned sentinel groups into null. Re-inserting at
                // items.Count after the removal places that row at the end.
                if (group.OrderBy == group.GroupBy)
                {
                    //将无分组项(Nothing)的行找出来
                    ReportItem nul = items.Find(r => Util.IsDbNullOrNull(r.GroupValue));
                    if (nul != null)
                    {
                        items.Remove(nul);
                        items.Insert(group.SortDirection == SortDirection.Ascending ? 0 : items.Count, nul);
                    }
                }
                #endregion
            }
            else
            {
                DbType type = rc.DbTypes[groupIndex];
                object minObj = null, maxObj = null;

                // Min and max of this level within the current parent scope, ignoring the
                // sentinel. The 4-argument SetGroupParams appends "and" conditions for the parent
                // levels to this where clause.
                string mmStr = "select min(" + group.GroupBy + "), max(" + group.GroupBy + ") from " + rc.TableName
                    + " where " + group.GroupBy + " <> " + (type == DbType.DateTime ? Time.getSqlTime(MaxTime) : MaxNumber.ToString());
                DbCommand mmCmd = db.GetSqlStringCommand(mmStr);
                SetGroupParams(mmCmd, rc, report.Groups, groupIndex);
                using (IDataReader mmReader = db.ExecuteReader(mmCmd))
                {
                    if (mmReader.Read())
                    {
                        minObj = mmReader[0];
                        maxObj = mmReader[1];
                    }
                }
                if (type == DbType.Decimal)
                {
                    decimal min, max = decimal.MinValue;
                    List<decimal> splitValues;
                    if (!Util.IsDbNullOrNull(maxObj) && Convert.ToDecimal(maxObj) > MaxNumber)
                    {
                        throw new Exception("分组字段的最大值过大(超过了15位)，报表无法处理！");
                    }
                    // When every value in scope is the sentinel, the only split is MaxNumber, so
                    // the loop runs just the final null-bucket step.
                    if (Util.IsDbNullOrNull(minObj) || Util.IsDbNullOrNull(maxObj))
                    {
                        splitValues = new List<decimal> { MaxNumber };
                    }
                    else
                    {
                        min = Convert.ToDecimal(minObj);
                        max = Convert.ToDecimal(maxObj);
                        //如果提供了自定义的分割点，则以此为准，否则进行自然分组
                        if (group.GroupMode == GroupMode.Auto || group.SplitValues == null || group.SplitValues.Count == 0)
                        {
                            splitValues = NaturalSplit(min, max);
                        }
                        else
                        {
                            splitValues = new List<decimal>(group.SplitValues.Count + 1) { min };
                            group.SplitValues.ForEach(obj =>
                            {
                                decimal d = (decimal)obj;
                                if (d > min && d <= max)
                                    splitValues.Add(d);
                            });
                            splitValues.Add(max + 1);
                        }
                    }
                    decimal value1, value2;
                    for (int groupNum = 0; groupNum < splitValues.Count; groupNum++)
                    {
                        // Adjacent boundaries form half-open ranges [value1, value2). The extra
                        // final step checks for a null bucket instead of using the last boundary
                        // as a range start.
                        if (groupNum < splitValues.Count - 1)
                        {
                            value1 = splitValues[groupNum];
                            value2 = splitValues[groupNum + 1];
                        }
                        else
                        {
                            // The update reports how many rows in scope are null or the sentinel;
                            // none means there is no null bucket, so the loop ends. Otherwise the
                            // bucket covers exactly MaxNumber.
                            mmCmd = db.GetSqlStringCommand("update [" + rc.TableName + "] set " + group.GroupBy + " = " + MaxNumber + " where (" + group.GroupBy + " is null or " + group.GroupBy + " = " + MaxNumber + ")");
                            SetGroupParams(mmCmd, rc, report.Groups, groupIndex);
                            if (db.ExecuteNonQuery(mmCmd) == 0)
                            {
                                break;
                            }
                            value1 = MaxNumber;
                            value2 = MaxNumber + 1;
                        }
                        ItemLocation loc = groupNum == 0 ? ItemLocation.First : ItemLocation.Betwixt;
                        // The last real range is the one ending above max; the sentinel bucket is
                        // excluded from it.
                        if (value2 > max && value2 < MaxNumber - 1)
                        {
                            loc = ItemLocation.Last;
                        }
                        // Parameters of the prepared group command are reused in place for each
                        // range.
                        cmd.Parameters[velleno.Comm.ParamPrefix + "GroupStart" + groupIndex].Value = value1;
                        cmd.Parameters[velleno.Comm.ParamPrefix + "GroupEnd" + groupIndex].Value = value2;
                        rc.GroupValues[groupIndex] = new KeyValuePair<object, object>(
                        value1,
                        value2);
                        using (IDataReader reader = db.ExecuteReader(cmd))
                        {
                            if (reader.Read())
                            {
                                // The last real range's end is shown as value2 − 1, its real upper
                                // limit. Example: range [20, 41) from max 40 displays as 20 to 40.
                                item = NewReportItem(reader, rc.ColumnCount - 1, value1, groupNum < splitValues.Count - 2 ? value2 : value2 - 1, loc);
                                if (hasStartGroup)
                                {
                                    SetGroupParams(rc.GroupCommands[groupIndex + 1], rc, groupIndex);
                                    List<ReportItem> subItems = GetData(report, rc, groupIndex + 1);
                                    // An aggregate without GROUP BY returns a row even for an
                                    // empty range, so a range with no child rows is dropped here.
                                    // At the deepest level, empty ranges stay with zero values.
                                    if (subItems.Count == 0)
                                        continue;
                                    item.Details = subItems;
                                }
                                else if (detailCmd != null && (!rc.HasCountColumn || item.Values.LastOrDefault() > 0))
                                {
                                    SetGroupParams(detailCmd, rc, groupIndex);
                                    int startIndex = rc.DetailTable.Rows.Count;
                                    using (IDataReader dr = db.ExecuteReader(detailCmd))
                                    {
                                        LoadData(dr, rc.DetailTable, rc.DetailFieldCount);
                                    }
                                    item.Details = new KeyValuePair<int, int>(startIndex, rc.DetailTable.Rows.Count - 1);
                                }
                                items.Add(item);
                            }
                        }
                    }
                }
                else if (type == DbType.DateTime)
                {
                    DateTime min, max = DateTime.MinValue;
                    TimeSpanUnit? timeSpanUnit = null;
                    List<DateTime> splitValues;
                    // With no non-sentinel dates, only the null-bucket step runs.
                    if (Util.IsDbNullOrNull(minObj) || Util.IsDbNullOrNull(maxObj))
                    {
                        splitValues = new List<DateTime> { MaxTime };
                    }
                    else
                    {
                        min = (DateTime)minObj;
                        max = (DateTime)maxObj;
                        // Auto dates use the group's AutoTimeSpan or DetermineTimeSpan, capped at
                        // 200 boundaries. When neither gives a unit, NaturalSplit chooses one and
                        // timeSpanUnit stays null, so getTimeGroupText infers the text from the
                        // range.
                        if (group.GroupMode == GroupMode.Auto || !Util.Have(group.SplitValues))
                        {
                            TimeSpanUnit? autoTimeSpanUnit = group.AutoTimeSpan ?? DetermineTimeSpan(min, max);
                            if (autoTimeSpanUnit != null)
                            {
                                splitValues = SplitByTimeSpan(min, max, autoTimeSpanUnit.Value, 200);
                                timeSpanUnit = autoTimeSpanUnit;
                            }
                            else
                            {
                                splitValues = NaturalSplit(min, max);
                            }
                        }
                        else
                        {
                            // Custom date splits become open-ended ranges: from Time.MinTime to
                            // the first split, and from the last split up to MaxTime. Splits
                            // outside (min, max) are ignored.
                            splitValues = new List<DateTime>(group.SplitValues.Count + 2) { Time.MinTime };
                            group.SplitValues.ForEach(obj =>
                            {
                                DateTime d = (DateTime)obj;
                                if (d > min && d < max)
                                    splitValues.Add(d);
                            });
                            splitValues.Add(MaxTime);
                        }
                    }
                    DateTime value1, value2;
                    for (int i = 0; i < splitValues.Count; i++)
                    {
                        if (i < splitValues.Count - 1)
                        {
                            value1 = splitValues[i];
                            value2 = splitValues[i + 1];
                        }
                        else
                        {
                            // Same null-bucket check as for numbers, using the MaxTime sentinel
                            // and a one-second range.
                            mmCmd = db.GetSqlStringCommand("update [" + rc.TableName + "] set " + group.GroupBy + " = " + Time.getSqlTime(MaxTime) + " where (" + group.GroupBy + " is null or " + group.GroupBy + " = " + Time.getSqlTime(MaxTime) + ")");
                            SetGroupParams(mmCmd, rc, report.Groups, groupIndex);
                            if (db.ExecuteNonQuery(mmCmd) == 0)
                            {
                                break;
                            }
                            value1 = MaxTime;
                            value2 = MaxTime.AddSeconds(1);
                        }
                        ItemLocation loc = i == 0 ? ItemLocation.First : ItemLocation.Betwixt;
                        if (value2 > max && value2 < MaxTime)
                        {
                            loc = ItemLocation.Last;
                        }
                        cmd.Parameters[velleno.Comm.ParamPrefix + "GroupStart" + groupIndex].Value = value1;
                        cmd.Parameters[velleno.Comm.ParamPrefix + "GroupEnd" + groupIndex].Value = value2;
                        rc.GroupValues[groupIndex] = new KeyValuePair<object, object>(value1, value2);
                        using (IDataReader reader = db.ExecuteReader(cmd))
                        {
                            if (reader.Read())
                            {
                                // Date ranges keep value2 as shown; getTimeGroupText uses the
                                // location and unit to format it.
                                item = NewReportItem(reader, rc.ColumnCount - 1, value1, value2, loc, timeSpanUnit);
                                if (hasStartGroup)
                                {
                                    SetGroupParams(rc.GroupCommands[groupIndex + 1], rc, groupIndex);
                                    List<ReportItem> subItems = GetData(report, rc, groupIndex + 1);
                                    if (subItems.Count == 0)
                                        continue;
                                    item.Details = subItems;
                                }
                                else if (detailCmd != null && (!rc.HasCountColumn || item.Values.LastOrDefault() > 0))
                                {
                                    SetGroupParams(detailCmd, rc, groupIndex);
                                    int startIndex = rc.DetailTable.Rows.Count;
                                    using (IDataReader dr = db.ExecuteReader(detailCmd))
                                    {
                                        LoadData(dr, rc.DetailTable, rc.DetailFieldCount);
                                    }
                                    item.Details = new KeyValuePair<int, int>(startIndex, rc.DetailTable.Rows.Count - 1);
                                }
                                items.Add(item);
                            }
                        }
                    }
                }

                // Ranges are generated in ascending order, so ascending by group value needs
                // nothing and descending only a reversal. Any other order sorts in memory by the
                // aggregate at SortFieldIndex, when the items hold that many values.
                if (group.OrderBy != group.GroupBy || group.SortDirection != SortDirection.Ascending)
                {
                    if (group.OrderBy == group.GroupBy)
                    {
                        items.Reverse();
                    }
                    else
                    {
                        int sortFieldIndex = rc.SortFieldIndex[groupIndex];
                        int orderByValue;
                        if (items.Count > 0 && items[0].Values.Count > sortFieldIndex)
                        {
                            orderByValue = group.SortDirection == SortDirection.Ascending ? 1 : -1;
                            items.Sort(delegate (ReportItem item1, ReportItem item2)
                            {
                                return item1.Values[sortFieldIndex].CompareTo(item2.Values[sortFieldIndex]) * orderByValue;
                            });
                        }
                    }
                }

                #region 如果分组后排序字段与分组字段相同，则按排序方向将空值放在首行或末行
                if (group.OrderBy == group.GroupBy)
                {
                    //将无分组项(Nothing)的行找出来
                    ReportItem nul = items.Find(r => r.GroupValue is GroupInfo info
                        ? Util.IsDbNullOrNull(info.StartValue) || Util.IsDbNullOrNull(info.EndValue)
                        : Util.IsDbNullOrNull(r.GroupValue));
                    if (nul != null)
                    {
                        items.Remove(nul);
                        items.Insert(group.SortDirection == SortDirection.Ascending ? 0 : items.Count, nul);
                    }
                }
                #endregion
            }
            // The count column is removed only after it served the detail check and any Count
            // sort. Each recursion level strips its own items.
            if (!report.ShowCount && rc.HasCountColumn)
            {
                items.ForEach(ri => ri.Values.RemoveAt(ri.Values.Count - 1));
            }
            return items;
        }

        /// <summary>
        /// 为命令追加上级分组的筛选条件及对应参数
        /// </summary>
        /// <param name="cmd">The command.</param>
        /// <param name="rc">The report context.</param>
        /// <param name="groups">The groups.</param>
        /// <param name="groupCount">The group count.</param>
		private static void SetGroupParams(DbCommand cmd, ReportContext rc, List<ReportGroup> groups, int groupCount)
        {
            Database db = Sys.db;
            for (int i = 0; i < groupCount; i++)
            {
                object objVal = rc.GroupValues[i];

                // Range levels store a KeyValuePair of start and end; exact levels store the plain
                // value.
                if (objVal is KeyValuePair<object, object> pp)
                {
                    // Conditions are appended with "and", so the command text must already have a
                    // where clause. Parameters are added, not updated, so each call needs a fresh
                    // command.
                    cmd.CommandText += " and " + groups[i].GroupBy + " >= @GroupStart" + i + " and " + groups[i].GroupBy + " < @GroupEnd" + i;
                    db.AddInParameter(cmd, "GroupStart" + i, rc.DbTypes[i], pp.Key);
                    db.AddInParameter(cmd, "GroupEnd" + i, rc.DbTypes[i], pp.Value);
                }
                else
                {
                    cmd.CommandText += " and " + groups[i].GroupBy + " = @GroupValue" + i;
                    db.AddInParameter(cmd, "GroupValue" + i, rc.DbTypes[i], objVal);
                }
            }
        }

        /// <summary>
        /// 取得时间分组的显示文本
        /// </summary>
        /// <param name="dt1"></param>
        /// <param name="dt2"></param>
        /// <returns></returns>
        public static string getTimeGroupText(DateTime dt1, DateTime dt2, ItemLocation location, TimeSpanUnit? spanUnit)
        {
            // The MaxTime start marks the null bucket, which has no text.
            if (dt1 == MaxTime)
            {
                return "";
            }
            else if (dt1 <= Time.MinTime)
            {
                return "< " + dt2.ToString(Util.onlyDatePart(dt2) ? "yyyy-M-d" : "yy-M-d H:mm");
            }
            else if (dt2 >= Time.MaxTime || dt2 == MaxTime)
            {
                return "≥ " + dt1.ToString(Util.onlyDatePart(dt1) ? "yyyy-M-d" : "yy-M-d H:mm");
            }
            else
            {
                TimeSpan span;
                //如果未设置TimeSpan，则自动判定应该使用的单位
                if (spanUnit != null)
                {
                    switch (spanUnit.Value)
                    {
                        case TimeSpanUnit.Month:
                            return dt1.ToString("yyyy年M月");
                        case TimeSpanUnit.Year:
                            return dt1.ToString("yyyy年");
                        case TimeSpanUnit.Day:
                            return dt1.ToString("yyyy年M月d日");
                        case TimeSpanUnit.Week:
                            // Weeks start on Monday, and a week belongs to the year holding at
                            // least four of its days. Early-January dates in week 51 or later
                            // count toward the previous year. Example: Friday 2021-01-01 is week
                            // 53, shown as "2020第53周".
                            var weekNum = new System.Globalization.GregorianCalendar().GetWeekOfYear(dt1, System.Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday);
                            if (weekNum > 50 && dt1 < new DateTime(dt1.Year, 1, 8))
                                return (dt1.Year - 1).ToString() + "第" + weekNum + "周";
                            return dt1.ToString("yyyy第") + weekNum + "周";
                        case TimeSpanUnit.Quarter:
                            // Q is not a format specifier, so it is copied literally and the
                            // quarter number is appended. Example: May 2021 gives "2021年Q2".
                            return dt1.ToString("yyyy年Q") + ((int)Math.Ceiling(dt1.Month / 3d)).ToString();
                        case TimeSpanUnit.Hour:
                            return dt1.ToString("yyyy年M月d日H时");
                        case TimeSpanUnit.Minute:
                            return dt1.ToString("yyyy-MM-dd HH:mm");
                        default:
                            return dt1.ToString("yyyy-M-d H:mm:ss");
                    }
                }
                else
                {
                    // Without a unit, the text comes from the span and boundary alignment. The
                    // location lets a first or last range that is shorter or longer than one unit
                    // still show as that unit, for example a first range 3:00–5:00 shown as its
                    // starting hour. Cases that match nothing fall through to the range format
                    // below.
                    span = dt2.Subtract(dt1);
                    if (span.TotalSeconds <= 1)
                    {
                        return dt1.ToString(Util.onlyDatePart(dt1) ? "yyyy-M-d" : "yy-M-d H:mm:ss");
                    }
                    else if (span.TotalMinutes <= 1)
                    {
                        //间隔为1分钟
                        if (span.TotalMinutes == 1 && dt1.Second == 0)
                        {
                            //2011-1-1 3:2-3:3
                            return dt1.ToString(Util.onlyDatePart(dt1) ? "yyyy-M-d" : "yy-M-d H:mm");
                        }
                        else if (location == ItemLocation.First && dt2.Second == 0)
                        {
                            //2011-1-1 3:0-3:3
                            return dt1.ToString(Util.onlyDatePart(dt1) ? "yyyy-M-d" : "yy-M-d H:mm");
                        }
                        else if (location == ItemLocation.Last && dt1.Second == 0)
                        {
                            //2011-1-1 3:2-3:4
                            return dt1.ToString(Util.onlyDatePart(dt1) ? "yyyy-M-d" : "yy-M-d H:mm");
                        }
                    }
                    else if (span.TotalHours <= 1)
                    {
                        //间隔为1小时
                        if (span.TotalHours == 1 && dt1.Second == 0 && dt1.Minute == 0)
                        {
                            //2011-1-1 3:00-4:00
                            return dt1.ToString("yy-M-d H时");
                        }
                        else if (location == ItemLocation.First && dt2.Second == 0 && dt2.Minute == 0)
                        {
                            //2011-1-1 3:00-5:00
                            return dt1.ToString("yy-M-d H时");
                        }
                        else if (location == ItemLocation.Last && dt1.Second == 0 && dt1.Minute == 0)
                        {
                            //2011-1-1 5:00-6:00
                            return dt1.ToString("yy-M-d H时");
                        }
                    }
                    else if (span.TotalDays <= 1)
                    {
                        //间隔为1日
                        if (span.TotalDays == 1 && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0)
                        {
                            //2011-1-1-2011-1-2
                            return dt1.ToString("yyyy-M-d");
                        }
                        else if (location == ItemLocation.First && dt2.Hour == 0 && dt2.Minute == 0 && dt2.Second == 0)
                        {
                            //2011-1-1-2011-1-3
                            return dt1.ToString("yyyy-M-d");
                        }
                        else if (location == ItemLocation.Last && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0)
                        {
                            //2011-1-2-2011-1-3
                            return dt1.ToString("yyyy-M-d");
                        }
                    }
                    else
                    {
                        //间隔1个月
                        if (dt1.AddMonths(1) >= dt2)
                        {
                            if (dt1.AddMonths(1) == dt2 && dt1.Day == 1 && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0)
                            {
                                //2011-1-1-2011-2-1
                                return dt1.ToString("yyyy年M月");
                            }
                            else if (location == ItemLocation.First && dt2.Day == 1 && dt2.Hour == 0 && dt2.Minute == 0 && dt2.Second == 0)
                            {
                                //2011-1-1-2011-3-1
                                return dt1.ToString("yyyy年M月");
                            }
                            else if (location == ItemLocation.Last && dt1.Day == 1 && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0)
                            {
                                //2011-2-1-2011-3-1
                                return dt1.ToString("yyyy年M月");
                            }
                        }
                        //间隔1年
                        else if (dt1.AddYears(1) >= dt2)
                        {
                            if (dt1.AddYears(1) == dt2 && dt1.Month == 1 && dt1.Day == 1 && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0)
                            {
                                //2011-1-1-2012-1-1
                                return dt1.ToString("yyyy年");
                            }
                            else if (location == ItemLocation.First && dt2.Month == 1 && dt2.Day == 1 && dt2.Hour == 0 && dt2.Minute == 0 && dt2.Second == 0)
                            {
                                //2011-1-1-2013-1-1
                                return dt1.ToString("yyyy年");
                            }
                            else if (location == ItemLocation.Last && dt1.Month == 1 && dt1.Day == 1 && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0)
                            {
                                //2012-1-1-2013-1-1
                                return dt1.ToString("yyyy年");
                            }
                        }
                    }

                    // The fallback shows both ends in the coarsest format both align to. Example:
                    // 2010-1-1 to 2010-3-1 as a middle range is month-aligned, giving
                    // "10年1月～10年3月".
                    string formatstr;
                    if (dt1.Month == 1 && dt1.Day == 1 && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0
                        && dt2.Month == 1 && dt2.Day == 1 && dt2.Hour == 0 && dt2.Minute == 0 && dt2.Second == 0)
                    {
                        //2010-1-1-2011-1-1
                        formatstr = "yyyy";
                    }
                    else if (dt1.Day == 1 && dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0 && dt2.Day == 1 && dt2.Hour == 0 && dt2.Minute == 0 && dt2.Second == 0)
                    {
                        //2010-1-1-2010-2-1
                        formatstr = "yy年M月";
                    }
                    else if (dt1.Hour == 0 && dt1.Minute == 0 && dt1.Second == 0 && dt2.Hour == 0 && dt2.Minute == 0 && dt2.Second == 0)
                    {
                        //2010-1-1-2010-1-2
                        formatstr = "yy-MM-dd";
                    }
                    else if (dt1.Minute == 0 && dt1.Second == 0 && dt2.Minute == 0 && dt2.Second == 0)
                    {
                        //2010-1-1 3:00-2010-1-1
                        formatstr = "yy-M-d H时";
                    }
                    else if (dt1.Second == 0 && dt2.Second == 0)
                    {
                        //2010-1-1 3:1-2010-1-1 3:2
                        formatstr = "yy-M-d H:mm";
                    }
                    else
                    {
                        //2010-1-1 3:1:0-2010-1-1 3:2:2
                        formatstr = "yy-M-d H:mm:ss";
                    }
                    return dt1.ToString(formatstr) + "～" + dt2.ToString(formatstr);
                }
            }
        }

        /// <summary>
        /// 将数值范围自动分为几个区间
        /// </summary>
        /// <param name="min">最小值</param>
        /// <param name="max">最大值</param>
        /// <returns></returns>
        public static List<decimal> NaturalSplit(decimal min, decimal max)
        {
            // Returns ascending boundaries whose last entry is max+1, so max falls inside the
            // final half-open range [x, max+1).
            List<decimal> items = new List<decimal> { min };
            if (min > max)
                Util.Swap(ref min, ref max);

            string text;
            int dot, digits;
            decimal value;
            //跨度较大时按10的幂分组
            bool logScale = min * max < 0;
            if (!logScale)
            {
                if (min < 0)
                    logScale = min / max > 10;
                else if (min > 0)
                    logScale = max / min > 10;
                else
                    logScale = Math.Abs(max) > 10;
            }
            if (logScale)
            {
                decimal absMin = Math.Abs(min);
                if (absMin >= 1)
                {
                    // digits is the number of integer digits of |min|. Example: min 2, max 500
                    // gives digits 1, boundaries 10 and 100 (1000 exceeds max), and the result [2,
                    // 10, 100, 501].
                    text = absMin.ToString();
                    dot = text.IndexOf(".");
                    digits = dot > 0 ? dot : text.Length;
                    // A negative min steps toward zero by tenths, passes through 0, and then grows
                    // by tens. Example: min −350, max 20 gives [−350, −100, −10, 0, 10, 21].
                    if (min < 0)
                    {
                        value = (decimal)Math.Pow(10, digits - 1) * -1;
                        if (value <= min)
                            value *= 0.1m;
                        while (value <= max)
                        {
                            items.Add(value);
                            if (value < -10)
                                value *= 0.1m;
                            else if (value == -10)
                                value = 0;
                            else if (value == 0)
                                value = 10;
                            else
                                value *= 10;
                        }
                    }
                    else
                    {
                        value = (decimal)Math.Pow(10, digits);
                        if (value <= min)
                            value *= 10;
                        while (value <= max)
                        {
                            items.Add(value);
                            value *= 10;
                        }
                    }
                }
                else
                {
                    // For |min| below 1 the exponent comes from scientific text. Example: 0.004
                    // formats as "4E-3", which splits to exponent 3, so the steps start at 0.001
                    // and then 0.01. With max 2 this gives [0.004, 0.01, 0.1, 1, 3].
                    text = absMin.ToString("0.#E-0");
                    string[] parts = text.Split('E', '-');
                    digits = int.Parse(parts[parts.Length - 1]);
                    if (min < 0)
                    {
                        if (max < 0)
                        {
                            value = (decimal)Math.Pow(10, -digits) * -1;
                            if (value <= min)
                                value *= 0.1m;
                            while (value <= max)
                            {
                                items.Add(value);
                                value *= 0.1m;
                            }
                        }
                        else
                        {
                            value = 0;
                            while (value <= max)
                            {
                                items.Add(value);
                                if (value == 0)
                                    value = 10;
                                else
                                    value *= 10;
                            }
                        }
                    }
                    else
                    {
                        value = (decimal)Math.Pow(10, -digits);
                        if (value <= min)
                            value *= 10;
                        while (value <= max)
                        {
                            items.Add(value);
                            value *= 10;
                        }
                    }
                }
            }
            else
            {
                //按等距分组
                decimal step;
                // Even steps are a power of ten just below the range's magnitude, or one power
                // lower when the range's leading digit is 1. Example: min 20, max 95 gives range
                // 75, step 10, and [20, 30, …, 90, 96]; a range of 150 would use step 10, not 100.
                decimal range = max - min;
                if (range >= 1)
                {
                    text = range.ToString();
                    dot = text.IndexOf(".");
                    digits = dot > 0 ? dot : text.Length;
                    if (range.ToString().Substring(0, 1) == "1")
                        step = (decimal)Math.Pow(10, digits - 2);
                    else
                        step = (decimal)Math.Pow(10, digits - 1);
                    value = Math.Ceiling(min / step) * step;
                }
                else
                {
                    // For ranges below 1 the exponent comes from scientific text. Example: min
                    // 0.2, max 0.5 gives range 0.3 ("3E-1"), step 0.1, and [0.2, 0.3, 0.4, 0.5,
                    // 1.5].
                    text = range.ToString("0.#E-0");
                    string[] parts = text.Split('E', '-');
                    digits = int.Parse(parts[parts.Length - 1]);
                    if (text.Substring(0, 1) == "1")
                        step = (decimal)Math.Pow(10, -(digits + 1));
                    else
                        step = (decimal)Math.Pow(10, -digits);
                    value = Math.Ceiling(min * (decimal)Math.Pow(10, digits)) / (decimal)Math.Pow(10, digits);
                }
                // The first inner boundary must lie above min, or the first range would be empty.
                if (value <= min)
                    value += step;
                while (value <= max)
                {
                    items.Add(value);
                    value += step;
                }
            }
            items.Add(max + 1);
            return items;
        }

        /// <summary>
        /// 将记录日期自动分为几个区间
        /// </summary>
        /// <param name="min">统计记录的开始日期</param>
        /// <param name="max">统计记录的结束日期</param>
        /// <returns></returns>
        public static List<DateTime> NaturalSplit(DateTime min, DateTime max)
        {
            // Picks the interval from the span (years counted as 365 days). The first boundary is
            // min aligned down to that interval, and the last is the first boundary past max.
            // Example: 2020-03-15 to 2020-07-02 spans 109 days, so the boundaries are monthly from
            // 3-1 through 8-1.
            List<DateTime> items = new List<DateTime>();

            if (min > max)
                Util.Swap(ref min, ref max);

            DateTime time;
            TimeSpan sp = max.Subtract(min);
            int cnt1 = 365;
            if (sp.Days > 50 * cnt1)
            {
                //十年为一区间
                int start = min.Year / 10 * 10;
                time = new DateTime(start, 1, 1);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddYears(10);
                }
            }
            else if (sp.Days > 20 * cnt1)
            {
                //五年为一区间
                int start = min.Year / 5 * 5;
                time = new DateTime(start, 1, 1);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddYears(5);
                }
            }
            else if (sp.Days > 2 * cnt1)
            {
                //一年为一区间
                time = new DateTime(min.Year, 1, 1);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddYears(1);
                }
            }
            else if (sp.Days > 60)
            {
                //一月为一区间
                time = new DateTime(min.Year, min.Month, 1);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddMonths(1);
                }
            }
            else if (sp.Days > 20)
            {
                //一周为一区间
                time = min;
                // Moves back to the Monday of min's week and truncates it to midnight.
                while (time.DayOfWeek != DayOfWeek.Monday)
                {
                    time = time.AddDays(-1);
                }
                time = new DateTime(time.Year, time.Month, time.Day, 0, 0, 0);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddDays(7);
                }
            }
            else if (sp.Days > 2)
            {
                //一日为一区间
                time = new DateTime(min.Year, min.Month, min.Day);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddDays(1);
                }
            }
            else if (sp.TotalHours > 2)
            {
                //一时为一区间
                time = new DateTime(min.Year, min.Month, min.Day, min.Hour, 0, 0);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddHours(1);
                }
            }
            else if (sp.TotalMinutes > 20)
            {
                //十分钟为一区间
                int tenMin = min.Minute;
                // For minutes 50 and above the hour start is used instead.
                if (tenMin >= 50)
                {
                    time = new DateTime(min.Year, min.Month, min.Day, min.Hour, 0, 0);
                }
                else
                {
                    tenMin = (int)Math.Floor(tenMin / 10d) * 10;
                    time = new DateTime(min.Year, min.Month, min.Day, min.Hour, tenMin, 0);
                }
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddMinutes(10);
                }
            }
            else if (sp.TotalSeconds > 120)
            {
                //一分钟为一区间
                time = new DateTime(min.Year, min.Month, min.Day, min.Hour, min.Minute, 0);
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddMinutes(1);
                }
            }
            else if (sp.TotalSeconds > 30)
            {
                //十秒钟为一区间
                int tenSec = min.Second;
                if (tenSec >= 50)
                {
                    time = new DateTime(min.Year, min.Month, min.Day, min.Hour, min.Minute, 0);
                }
                else
                {
                    tenSec = (int)Math.Floor(tenSec / 10d) * 10;
                    time = new DateTime(min.Year, min.Month, min.Day, min.Hour, min.Minute, tenSec);
                }
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddSeconds(10);
                }
            }
            else
            {
                //一秒钟为一区间
                time = min;
                while (time <= max)
                {
                    items.Add(time);
                    time = time.AddSeconds(1);
                }
            }
            // time is now the first boundary past max, so max lies in the final range.
            items.Add(time);
            return items;
        }

        /// <summary>
        /// 按指定单位划分日期区间
        /// </summary>
        /// <param name="minDate"></param>
        /// <param name="maxDate"></param>
        /// <param name="timeSpanUnit"></param>
        /// <param name="maxGroups"></param>
        /// <returns></returns>
        public static List<DateTime> SplitByTimeSpan(DateTime minDate, DateTime maxDate, TimeSpanUnit timeSpanUnit, int maxGroups)
        {
            // The first boundary is minDate itself, unaligned; later ones sit on unit starts after
            // it, and the final one is the first past maxDate. Example by Month: 2021-01-15 to
            // 2021-04-03 gives [1-15, 2-1, 3-1, 4-1, 5-1].
            List<DateTime> values = new List<DateTime> { minDate };
            DateTime date2;
            switch (timeSpanUnit)
            {
                case TimeSpanUnit.Day:
                    date2 = minDate.AddDays(1);
                    date2 = new DateTime(date2.Year, date2.Month, date2.Day, 0, 0, 0);
                    while (date2 <= maxDate)
                    {
                        values.Add(date2);
                        // The check runs after each add, so at most maxGroups boundaries exist
                        // before the final one is appended.
                        if (values.Count > maxGroups)
                        {
                            throw new Exception("分组项过多，请筛除部份数据再试，或修改统计方法！");
                        }
                        date2 = date2.AddDays(1);
                    }
                    break;
                case TimeSpanUnit.Month:
                    date2 = minDate.AddMonths(1);
                    date2 = new DateTime(date2.Year, date2.Month, 1, 0, 0, 0);
                    while (date2 <= maxDate)
                    {
                        values.Add(date2);
                        if (values.Count > maxGroups)
                        {
                            throw new Exception("分组项过多，请筛除部份数据再试，或修改统计方法！");
                        }
                        date2 = date2.AddMonths(1);
                    }
                    break;
                case TimeSpanUnit.Year:
                    date2 = minDate.AddYears(1);
                    date2 = new DateTime(date2.Year, 1, 1, 0, 0, 0);
                    while (date2 <= maxDate)
                    {
                        values.Add(date2);
                        if (values.Count > maxGroups)
                        {
                            throw new Exception("分组项过多，请筛除部份数据再试，或修改统计方法！");
                        }
                        date2 = date2.AddYears(1);
                    }
                    break;
                case TimeSpanUnit.Quarter:
                    // The start of the quarter holding minDate. If that is not after minDate, it
                    // moves to the next quarter. Example: 2021-05-10 gives 2021-04-01, which
                    // becomes 2021-07-01.
                    date2 = new DateTime(minDate.Year, ((int)Math.Ceiling(minDate.Month / 3d) - 1) * 3 + 1, 1, 0, 0, 0);
                    if (date2 <= minDate)
                        date2 = date2.AddMonths(3);
                    while (date2 <= maxDate)
                    {
                        values.Add(date2);
                        if (values.Count > maxGroups)
                        {
                            throw new Exception("分组项过多，请筛除部份数据再试，或修改统计方法！");
                        }
                        date2 = date2.AddMonths(3);
                    }
                    break;
                case TimeSpanUnit.Week:
                    // Converts DayOfWeek (Sunday = 0) to days since Monday, with Sunday mapped to
                    // 6, to find the Monday of minDate's week.
                    int dayIndex = (int)minDate.DayOfWeek;
                    if (dayIndex == 0)
                        dayIndex = 6;
                    else
                        dayIndex--;
                    date2 = minDate.AddDays(dayIndex * -1);
                    date2 = new DateTime(date2.Year, date2.Month, date2.Day, 0, 0, 0);
                    if (date2 <= minDate)
                        date2 = date2.AddDays(7);
                    while (date2 <= maxDate)
                    {
                        values.Add(date2);
                        if (values.Count > maxGroups)
                        {
                            throw new Exception("分组项过多，请筛除部份数据再试，或修改统计方法！");
                        }
                        date2 = date2.AddDays(7);
                    }
                    break;
                // Units other than these five, such as Hour or Minute, are rejected here.
                default:
                    throw new Exception("不支持的分组时段：" + timeSpanUnit.ToString());
            }
            values.Add(date2);
            return values;
        }

        /// <summary>
        /// Updates values of parameters already on a prepared command for levels 0 through
        /// groupIndex, and ignores any parameter it does not name. A level bound through
        /// GroupStart/GroupEnd must hold a KeyValuePair in GroupValues, or the cast throws.
        /// </summary>
        private static void SetGroupParams(DbCommand cmd, ReportContext rc, int groupIndex)
        {
            for (int i = 0; i <= groupIndex; i++)
            {
                foreach (DbParameter pm in cmd.Parameters)
                {
                    if (pm.ParameterName == velleno.Comm.ParamPrefix + "GroupValue" + i)
                    {
                        pm.Value = rc.GroupValues[i];
                    }
                    else if (pm.ParameterName == velleno.Comm.ParamPrefix + "GroupStart" + i)
                    {
                        pm.Value = ((KeyValuePair<object, object>)rc.GroupValues[i]).Key;
                    }
                    else if (pm.ParameterName == velleno.Comm.ParamPrefix + "GroupEnd" + i)
                    {
                        pm.Value = ((KeyValuePair<object, object>)rc.GroupValues[i]).Value;
                    }
                }
            }
        }

        private static bool NeedMerge(GroupMode groupMode, DbType type)
        {
            // All (按所有值分组, the first commit's OnlyCorpse, 原值) groups dates and numbers by exact value too; Specified
            // (手动分组) splits them at its values, or as Auto where it has none (the data calendar).
            if (groupMode == GroupMode.All)
            {
                return false;
            }
            return type == DbType.DateTime || type == DbType.Decimal;
        }

        private static DataTable CreateDetailTable(List<FieldItem> itemsList)
        {
            // Columns follow fieldItems order with types from their DbType, and ID is appended as
            // the last column. This order must match the detail select, because LoadData fills
            // rows by position.
            DataTable tb = new DataTable("ReportDetail");
            Type type;
            foreach (FieldItem item in itemsList)
            {
                switch (item.DbType)
                {
                    case DbType.Decimal:
                        type = typeof(decimal);
                        break;
                    case DbType.DateTime:
                        type = typeof(DateTime);
                        break;
                    case DbType.Boolean:
                        type = typeof(bool);
                        break;
                    default:
                        type = typeof(string);
                        break;
                }
                DataColumn dc = new DataColumn(item.UniqueName, type);
                tb.Columns.Add(dc);
            }
            tb.Columns.Add(new DataColumn("ID", typeof(int)));
            return tb;
        }

        private static ReportItem NewReportItem(IDataReader reader, int columnCount)
        {
            // Column 0 is the group value and columns 1 to columnCount−1 are aggregates. A value
            // that cannot be converted, such as DBNull, is stored as 0.
            ReportItem item = new ReportItem(reader[0]);
            for (int i = 1; i < columnCount; i++)
            {
                try
                {
                    item.Values.Add(Convert.ToDecimal(reader[i]));
                }
                catch
                {
                    item.Values.Add(0);
                }
            }
            // A group value equal to a sentinel becomes null, so the null-row handling in GetData
            // can find it. Numbers may arrive as double because numeric group columns were changed
            // to a floating type.
            object groupValue = item.GroupValue;
            if (groupValue is DateTime time)
            {
                if (time != MaxTime)
                {
                    return item;
                }
            }
            else if (groupValue is decimal num)
            {
                if (num != MaxNumber)
                {
                    return item;
                }
            }
            else
            {
                // Other values, including the '' that replaced null strings, are kept as read.
                if (!(groupValue is double num2))
                    return item;
                if (num2 != (double)MaxNumber)
                {
                    return item;
                }
            }
            item.GroupValue = null;
            return item;
        }

        /// <summary>
        /// Range queries have no group column, so the values start at reader column 0. A sentinel
        /// start gives null start and end values, marking the item as the null bucket.
        /// </summary>
        private static ReportItem NewReportItem(IDataReader reader, int columnCount, object start, object end, ItemLocation location, TimeSpanUnit? timeSpanUnit = null)
        {
            GroupInfo key = new GroupInfo()
            {
                TimeSpanUnit = timeSpanUnit
            };
            if (start is DateTime)
            {
                DateTime time = (DateTime)start;
                if (time == MaxTime)
                {
                    key.StartValue = null;
                    key.EndValue = null;
                }
                else
                {
                    key.StartValue = start;
                    key.EndValue = end;
                }
            }
            else if (start is decimal)
            {
                decimal number = (decimal)start;
                if (number == MaxNumber)
                {
                    key.StartValue = null;
                    key.EndValue = null;
                }
                else
                {
                    key.StartValue = start;
                    key.EndValue = end;
                }
            }
            else if (start is double)
            {
                double number = (double)start;
                if (number == (double)MaxNumber)
                {
                    key.StartValue = null;
                    key.EndValue = null;
                }
                else
                {
                    key.StartValue = start;
                    key.EndValue = end;
                }
            }
            else
            {
                key.StartValue = start;
                key.EndValue = end;
            }
            key.Location = location;
            ReportItem item = new ReportItem(key);
            for (int i = 0; i < columnCount; i++)
            {
                try
                {
                    item.Values.Add(Convert.ToDecimal(reader[i]));
                }
                catch
                {
                    item.Values.Add(0);
                }
            }
            return item;
        }

        private static string GetByFieldOrCol(ReportGroup g, List<string> usedFields)
        {
            string ret;
            // Returns an ORDER BY column ordinal: the group column is 1 and aggregates start at 2,
            // with the count column after them. Example: colNames [Amount, Qty] gives "3" for Qty
            // and "4" for Count; any other order-by field sorts by the group field.
            int i = usedFields.IndexOf(g.OrderBy);
            if (i > -1)
            {
                ret = (i + 2).ToString();
            }
            else if (g.OrderBy == "Count")
            {
                ret = (usedFields.Count + 2).ToString();
            }
            else
            {
                ret = g.GroupBy;
            }
            if (g.SortDirection == SortDirection.Descending)
            {
                ret += " desc";
            }
            return ret;
        }

        private static void LoadData(IDataReader source, DataTable dt, int fieldCount)
        {
            // Each detail row is copied by position, so fieldCount must equal both the detail
            // select's column count and the table's column count.
            while (source.Read())
            {
                object[] values = new object[fieldCount];
                source.GetValues(values);
                DataRow dr = dt.NewRow();
                dr.ItemArray = values;
                dt.Rows.Add(dr);
            }
        }
    }
}
