/*
 * Keeps the cached templets in step with changes and turns an AI design into stored templets. When
 * templets change, their cached entries and cached lists are dropped and the change time is
 * recorded. CreateTemplets builds in three passes: it creates every templet, then adds the fields
 * and the settings that rely on their column names, then adds relations. Design names are matched
 * to stored objects and column names through dictionaries, and ToField, ToFilter, ToDynConditions
 * and ByName turn the design's objects into model objects.
 */
using System;
using System.Collections;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Web;
using velleno.Model;

namespace velleno
{
    public static partial class Templets
    {
        /// <summary>
        /// 取行中指定列的值；旧版本的表中没有该列时返回null
        /// </summary>
        static object IGNORE(DataRow dr, string column)
        {
            // Returning null when the column is missing lets rows from tables of older versions be
            // read without an exception.
            return dr.Table.Columns.Contains(column) ? dr[column] : null;
        }

        /// <summary>
        /// 模板已修改：从缓存中移除（tids为null时全部移除），并记下修改时间，使依赖模板的缓存失效
        /// </summary>
        /// <param name="fieldsChanged">模板的字段也已修改，一并移除字段缓存</param>
        public static void TempletChanged(IEnumerable<int> tids, bool fieldsChanged = false)
        {
            // A null tids clears every cached templet, and the field cache too when fieldsChanged
            // is set; otherwise only the listed ids are dropped.
            if (tids == null)
            {
                dic.Clear();
                if (fieldsChanged)
                    Fields.TempletFields.Clear();
            }
            else
            {
                foreach (int tid in tids)
                {
                    dic.TryRemove(tid, out _);
                    if (fieldsChanged)
                        Fields.TempletFields.TryRemove(tid, out _);
                }
            }
            // The time and the removal of the two whole-list cache entries apply in both branches,
            // so cached lists are rebuilt even when only one templet changed.
            Time.LastTempletChanged = DateTime.Now;
            HttpRuntime.Cache.Remove("AllTemplets");
            HttpRuntime.Cache.Remove("SubTemplets");
        }

        /// <summary>
        /// 清除指定用户的模板列表缓存（各权限下的模板列表按用户缓存）
        /// </summary>
        public static void ClearUserTempletCache(string userName)
        {
            if (string.IsNullOrEmpty(userName))
                return;
            // Matching keys are gathered first and read in a second loop, so the cache is not
            // being enumerated while its entries are used.
            List<string> keys = new List<string>();
            foreach (DictionaryEntry entry in HttpRuntime.Cache)
            {
                string key = entry.Key as string;
                if (key != null && key.StartsWith("Templets_"))
                    keys.Add(key);
            }
            foreach (string key in keys)
            {
                var users = HttpRuntime.Cache[key] as ConcurrentDictionary<string, KeyValuePair<DateTime, List<Templet>>>;
                // The entry may have expired, or may hold something else, by the time it is read,
                // so anything that is not the per-user dictionary is skipped.
                if (users != null)
                    users.TryRemove(userName, out _);
            }
        }

        /// <summary>
        /// 更新模板（及缓存中的同一模板）的流程
        /// </summary>
        public static void ModifyWorkflow(Templet t, WorkFlow flow)
        {
            t.WorkFlow = flow;
            Templet cached;
            // The caller's templet may be a different object from the cached one, so both are
            // given the flow.
            if (dic.TryGetValue(t.ID, out cached))
                cached.WorkFlow = flow;
        }

        /// <summary>
        /// 设有流程的模板
        /// </summary>
        public static List<Templet> getTempletWithFlow()
        {
            return getTemplets().FindAll(t => t.WorkFlow != null);
        }

        /// <summary>
        /// 关联是否仍然有效：子模板存在，主键和外键字段存在并可作为键，且类型相容
        /// </summary>
        public static bool IsValidRelation(int tid, Relation r)
        {
            Templet sub = getTemplet(r.TempletTable);
            if (sub == null)
                return false;
            // Both fields are looked up again, so a relation fails once either field is gone or
            // can no longer serve as a key.
            Field key = Fields.getField(tid, r.KeyField), foreignKey = Fields.getField(sub.ID, r.ForeignKeyField);
            if (!Fields.MayasKey(key) || !Fields.MayasForeignKey(foreignKey))
                return false;
            DbType kt = Fields.getDbtype(key), ft = Fields.getDbtype(foreignKey);
            // A string foreign key accepts a key of any type: an Int32 key with a String foreign
            // key is valid, while a String key with an Int32 foreign key is not.
            return kt == ft || ft == DbType.String;
        }

        #region AI设计的模板

        /// <summary>
        /// 按AI设计成果创建模板（放在以设计的文件夹名称新建的文件夹中）、字段和模板间的关系
        /// </summary>
        /// <returns>创建的模板数</returns>
        public static int CreateTemplets(int folderid, velleno.Dto.Design d)
        {
            if (d == null || d.Templets == null || d.Templets.Count == 0)
                return 0;
            // With no folder name, the templets go straight into the given folder.
            if (!string.IsNullOrEmpty(d.FolderName))
                folderid = addFolder(d.FolderName, folderid);

            // The templets are created first, so fields that refer to another designed templet
            // by name can be pointed at its table.
            var created = new Dictionary<string, Templet>();
            foreach (velleno.Dto.Templet dt in d.Templets)
            {
                // Templets are keyed by their design name, so two designed templets with the same
                // name are both added, but the later one replaces the earlier in the dictionary
                // and in the returned count.
                int tid = addTemplet(dt.Name, folderid);
                created[dt.Name] = getTempletById(tid);
            }
            foreach (velleno.Dto.Templet dt in d.Templets)
            {
                Templet t = created[dt.Name];
                // Maps each field's design name to the column name the field holds once it has
                // been added; formulas, keys, filters and the validator are translated through it.
                var names = new Dictionary<string, string>();
                foreach (velleno.Dto.Field df in dt.Fields ?? new List<velleno.Dto.Field>())
                {
                    Field f = ToField(df, created);
                    Fields.addField(f, t.ID, false);
                    names[df.Name] = f.FieldName;
                }
                // Formulas are written with the fields' display names and get their column names.
                foreach (Field f in Fields.getFields(t.ID, false, false))
                {
                    if (f.DataType == DataType.Formula && !string.IsNullOrEmpty(f.Formula))
                    {
                        // A match whose fn group is a designed field name becomes that field's
                        // column name in brackets; any other match is left as it was.
                        f.Formula = Regs.FieldInFormula.Replace(f.Formula, m => names.ContainsKey(m.Groups["fn"].Value) ? "[" + names[m.Groups["fn"].Value] + "]" : m.Value);
                        Fields.Update(f);
                    }
                }
                // The templet is read again after its fields were added, and the settings below
                // are applied to that copy.
                t = getTempletById(t.ID);
                if (!string.IsNullOrEmpty(dt.IdenField) && names.ContainsKey(dt.IdenField))
                    t.FirstIdenField = names[dt.IdenField];
                // Union keys are set only when the design lists more than one; names with no
                // matching field are dropped.
                if (dt.UnionKeys != null && dt.UnionKeys.Count > 1)
                {
                    t.UnionKeys = new System.Collections.Specialized.StringCollection();
                    foreach (string k in dt.UnionKeys)
                        if (names.ContainsKey(k)) t.UnionKeys.Add(names[k]);
                }
                if (dt.Filters != null)
                    foreach (velleno.Dto.Filter df in dt.Filters)
                        t.Filters.Add(ToFilter(df, t.ID, names));
                if (dt.Validator != null)
                {
                    t.Validator = ToFilter(dt.Validator, t.ID, names);
                    t.ValidatorMsg = dt.ValidatorMsg;
                }
                Update(t);
                UpdateExtSetting(t);
                // The stored copy replaces the earlier entry, so the relation pass reads each
                // templet's current state.
                created[dt.Name] = t;
            }
            if (d.Relations != null)
            {
                foreach (velleno.Dto.Relation dr in d.Relations)
                {
                    Templet main, sub;
                    // A relation naming a templet that is not part of this design is skipped.
                    if (!created.TryGetValue(dr.MainTemplet, out main) || !created.TryGetValue(dr.SubTemplet, out sub))
                        continue;
                    // Key fields are found by display name, not column name, because the design
                    // refers to fields by name.
                    Field key = Fields.getFields(main.ID, false, false).Find(f => f.Name == dr.KeyField);
                    Field fk = Fields.getFields(sub.ID, false, false).Find(f => f.Name == dr.ForeignKeyField);
                    if (key == null || fk == null)
                        continue;
                    // The main templet is read again for each relation, so a templet that is main
                    // in several relations keeps the ones saved before.
                    main = getTempletById(main.ID);
                    if (main.Relations == null)
                        main.Relations = new List<Relation>();
                    main.Relations.Add(new Relation
                    {
                        TempletTable = sub.TableName,
                        TargetTempletId = sub.ID,
                        KeyField = key.FieldName,
                        ForeignKeyField = fk.FieldName,
                        Bond = dr.OneToOne ? RelationLinkType.OneToOne : RelationLinkType.OneToMany
                    });
                    Update(main);
                }
            }
            return created.Count;
        }

        private static Field ToField(velleno.Dto.Field df, Dictionary<string, Templet> created)
        {
            Field f = new Field
            {
                Name = df.Name,
                DataType = df.DataType,
                ContentLen = df.ContentLen,
                EnEditor = df.EnEditor,
                AllowNull = df.AllowNull,
                AllowRepeat = df.AllowRepeat,
                DefaultVal = df.DefaultVal,
                Options = df.Options,
                Regex = df.Regex,
                DateTimeType = ByName(df.DateTimeType, DateTimeType.Date),
                Formula = df.Formula,
                Note = df.Note,
                Visible = true
            };
            switch (df.DataType)
            {
                case DataType.Formula:
                    // Only DateTime, Boolean and String map to matching types; any other result
                    // type becomes Decimal.
                    f.Argument = df.FormulaResultType == velleno.Dto.FormulaDbType.DateTime ? DbType.DateTime
                        : df.FormulaResultType == velleno.Dto.FormulaDbType.Boolean ? DbType.Boolean
                        : df.FormulaResultType == velleno.Dto.FormulaDbType.String ? DbType.String : DbType.Decimal;
                    f.NumberFormat = new NumberFormat();
                    break;
                case DataType.AutoNumber:
                    var r = df.AutoNumberRule;
                    // With no rule in the design, a default rule is used; otherwise every setting
                    // is copied one by one.
                    f.AutoNumberRule = r == null ? new AutoNumberRule() : new AutoNumberRule
                    {
                        Prefix = r.Prefix, RandomString = r.RandomString, TimeFormat = r.TimeFormat, SerialDigit = r.SerialDigit,
                        SerialInitValue = r.SerialInitValue, StepValue = r.StepValue, NumberPeriod = r.NumberPeriod, Suffix = r.Suffix
                    };
                    break;
                case DataType.SpecialText:
                    f.Argument = new SpecialTexts(df.SpecialTextType, null);
                    break;
                case DataType.Variable:
                    f.Argument = new VarSetting(df.VariableType, false);
                    break;
                case DataType.Numeric:
                    f.NumberFormat = new NumberFormat();
                    break;
            }
            Templet src;
            // A query is kept only when its source is a templet created by this design, because
            // the query needs that templet's table name.
            if (df.Query != null && df.Query.SrcTemplet != null && created.TryGetValue(df.Query.SrcTemplet, out src))
            {
                var q = df.Query;
                f.Query = new Query
                {
                    TempletTable = src.TableName, Filter = q.Filter, SourceField = q.SourceField, SortField = q.SortField,
                    SortDirection = q.SortDirection == velleno.Dto.SortDirection.Desc ? System.Web.UI.WebControls.SortDirection.Descending : System.Web.UI.WebControls.SortDirection.Ascending,
                    ComputeFunction = ByName(q.ComputeFunction, ComputeFunction.sum), ResultMode = q.ResultMode, GroupDynConds = q.GroupDynConds,
                    DynConditions = ToDynConditions(q.DynConditions), LogicOperators = q.LogicOperators ?? new List<LogicOperator>()
                };
            }
            var ac = df.AutoComplete;
            // As with the query, an autocomplete is linked only to a source templet created by
            // this design.
            if (ac.SrcTemplet != null && created.TryGetValue(ac.SrcTemplet, out src))
            {
                f.AutoComplete = new AutoComplete
                {
                    TempletTable = src.TableName, FieldName = ac.SourceField, Filter = ac.Filter, SortField = ac.SortField,
                    SortDirection = ac.SortDirection == velleno.Dto.SortDirection.Desc ? System.Web.UI.WebControls.SortDirection.Descending : System.Web.UI.WebControls.SortDirection.Ascending,
                    ComputeFunction = ByName(ac.ComputeFunction, ComputeFunction.sum), ResultMode = ac.ResultMode, GroupDynConds = ac.GroupDynConds, TopN = ac.TopN,
                    AutoFill = ac.AutoFill, LimitInSource = ac.LimitInSource,
                    DynConditions = ToDynConditions(ac.DynConditions), LogicOperators = ac.LogicOperators ?? new List<LogicOperator>()
                };
            }
            return f;
        }

        /// <summary>
        /// 设计成果中的枚举值按名称对应到模型的枚举；名称不同时取缺省值
        /// </summary>
        private static T ByName<T>(Enum value, T fallback) where T : struct
        {
            T result;
            // The name is parsed ignoring case, so a value named Sum would map to
            // ComputeFunction.sum; a name with no match gives the fallback.
            return Enum.TryParse(value.ToString(), true, out result) ? result : fallback;
        }

        private static List<DynCondition> ToDynConditions(List<velleno.Dto.DynCondition> list)
        {
            // A null list gives an empty list, so callers always get a list.
            var result = new List<DynCondition>();
            if (list != null)
                foreach (var c in list)
                    result.Add(new DynCondition { SourceField = c.SourceField, Operator = c.Operator, TargetField = c.TargetField });
            return result;
        }

        private static Filter ToFilter(velleno.Dto.Filter df, int tid, Dictionary<string, string> names)
        {
            Filter filter = new Filter(tid);
            filter.Name = df.Name;
            foreach (velleno.Dto.FilterCondition c in df.Filters ?? new List<velleno.Dto.FilterCondition>())
            {
                // A condition naming no designed field keeps its name as written and is treated as
                // a column name.
                string fieldName = names.ContainsKey(c.Field) ? names[c.Field] : c.Field;
                Field f = Fields.getField(tid, fieldName);
                filter.Filters.Add(new FilterCondition
                {
                    FieldName = fieldName, Operator = c.Operator, Value1 = c.Value, Value2 = c.Value2, BoolValue = c.BoolValue,
                    DataType = f == null ? DataType.Text : f.DataType, CondIndex = filter.Filters.Count + 1
                });
            }
            if (df.LogicOperators != null)
                filter.LogicOperators.AddRange(df.LogicOperators);
            return filter;
        }

        #endregion
    }
}
