/*
 * Creates templates from a supplied schema and serves cached template lookups. AddTempletSchema
 * inserts a template under a unique name and adds each field, mapping old field ids to new ones.
 * It then uses that map, the new template id and the new table name to rewrite the references held
 * in the settings, and only after that calls Update and saves the workflow. Lookups go through
 * getTempletById, which reads dic first; on a miss it builds a Templet from a row of Table through
 * Init and caches it. getTableName, getAttribute and PowerAs all build on it, while
 * getTempletByTableName scans only what is already cached.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Data;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
using System.Collections.Concurrent;
using System.Collections.Specialized;


namespace velleno
{
    public static partial class Templets
    {
        public static int AddTempletSchema(Templet t, List<Field> fields, int folderid, bool forRestore)
        {
            // The permission check runs before anything is written: the caller must be a system
            // admin or hold EnCreatTemplet, or nothing is created.
            RolePower power = Power.getRolePower();
            if (!power.SysAdmin && !power.EnCreatTemplet)
                throw new Exception("没有权限！");
            t.Name = getNoDupName(t.Name);
            t.FolderID = folderid;
            // addTemplet returns the new template id, and the row is then read back so the table
            // name that was actually stored can be compared with the requested one.
            int newTid = addTemplet(t.Name, t.TableName, folderid);
            Templet newTemplet = getTempletById(newTid);
            // When the stored table name differs from the requested one, field settings that point
            // at the old table name must be retargeted to the new one.
            bool renamed = t.TableName != newTemplet.TableName;
            // Maps each source field id to the id of the field created from it; every later step
            // that rewrites field ids relies on this map.
            var dictFGSourceFid = new Dictionary<int, int>();

            #region 添加字段
            int newfid;

            foreach (var f in fields)
            {
                f.TempletId = newTid;
                //【系统克隆类→导出→字段属性中有指向模板/字段的源属性→导入/克隆时，需识别模板表名为新模板的表，源属性字段对应的ID（不匹配时用第一个同名ID）做自动调整】
                if (renamed)
                {
                    // Only Query-typed fields have their query retargeted, while InnerLink and
                    // AutoComplete below are checked on any data type.
                    if (f.DataType == DataType.Query
                        && f.Query != null
                        && f.Query.Value.TempletTable == t.TableName)
                    {
                        // Query is a nullable struct, so the value is copied out, changed and
                        // assigned back; changing .Value in place is not possible.
                        var query = f.Query.Value;
                        query.TempletTable = newTemplet.TableName;
                        f.Query = query;
                    }
                    if (f.InnerLink != null
                        && f.InnerLink.Value.TempletTable == t.TableName)
                    {
                        var innerLink = f.InnerLink.Value;
                        innerLink.TempletTable = newTemplet.TableName;
                        innerLink.FieldID = f.ID;
                        f.InnerLink = innerLink;
                    }
                    if (f.AutoComplete != null
                        && f.AutoComplete.Value.TempletTable == t.TableName)
                    {
                        var ac = f.AutoComplete.Value;
                        ac.TempletTable = newTemplet.TableName;
                        f.AutoComplete = ac;
                    }
                }

                // Numeric fields end up with DbType.Decimal whether the argument was missing or
                // was Double; any other argument is left as it is.
                if (f.DataType == DataType.Numeric && f.Argument == null) //v1.2 数值字段增加“小数位数”参数
                    f.Argument = DbType.Decimal;
                else if (f.DataType == DataType.Numeric && f.Argument is DbType && (DbType)f.Argument == DbType.Double) //v1.3 数值字段改用Decimal
                    f.Argument = DbType.Decimal;

                if (f.DataType == DataType.Text && !forRestore)
                    f.ContentLen = -1; //总是置为-1，表示最大长度（2或4G），避免保存xml时报源串长度超过限定值（剪贴板整块模板字段时）

                // addField returns the new field id, which becomes the value side of the
                // source-to-new map.
                newfid = Fields.addField(f, newTid, true, false);
                // Only source ids above zero are recorded, so fields that arrive with ID 0 cannot
                // be remapped in layouts, table columns or workflow nodes.
                if (f.ID > 0)
                    dictFGSourceFid[f.ID] = newfid;
            }

            //如果新增了字段，删除模板再添加&恢复时会报错，所以这里需要刷新Fields的内存缓存
            Comm.RefreshGlobalDs("Fields");
            #endregion

            #region 更新生成目标的源模板名

            if (t.Generators != null)
            {
                foreach (Generator g in t.Generators)
                {
                    if (g.SourceTemplet == t.TableName)
                    {
                        g.SourceTemplet = newTemplet.TableName;
                        // The is Filter test also skips a null Condition, since is is false for
                        // null; the same test guards each condition below.
                        if (g.Condition is Filter)
                        {
                            g.Condition.TempletID = newTid;
                        }
                    }
                }
            }

            #endregion

            // From here on t carries the new id and table name, so the t.ID used for reports below
            // equals newTid.
            t.ID = newTid;
            t.TableName = newTemplet.TableName;

            #region 【系统克隆类→导出→视图属性特定类型字段排序表、模块页下自定义html布局中有指向字段的属性→导入/克隆时，需识别模块ID非系统内置（Guid格式时不处理）做自动调整】

            if (t.ViewSetting != null)
            {
                #region 过滤条件

                if (t.ViewSetting.CondFormats != null)
                    foreach (CondFormat c in t.ViewSetting.CondFormats)
                    {
                        if (c.Condition is Filter)
                        {
                            c.Condition.TempletID = newTid;
                        }
                    }

                if (t.ViewSetting.ReportSetting != null && t.ViewSetting.ReportSetting.Reports != null)
                    foreach (Report r in t.ViewSetting.ReportSetting.Reports)
                    {
                        r.TempletID = t.ID;
                    }
                #endregion

                #region 自定义html布局
                // Matches a whitespace-preceded fid attribute with quoted digits, in any letter
                // case. For example, " fid=\"12\"" with 12 mapped to 87 becomes " fid=\"87\"".
                Regex rx = new Regex("\\s+fid=['\"](?<fid>\\d+)['\"]", RegexOptions.IgnoreCase);
                if (t.ViewSetting.DetailSetting != null)
                {
                    if (t.ViewSetting.DetailSetting.HtmlTemplets != null)
                        foreach (FreeLayout l in t.ViewSetting.DetailSetting.HtmlTemplets)
                        {
                            l.HtmlTemplet = rx.Replace(l.HtmlTemplet, match =>
                            {
                                var text = match.Value;
                                // Digits too long for an int fail TryParse, and ids with no entry
                                // in the map are left untouched in the HTML.
                                if (!int.TryParse(match.Groups["fid"].Value, out var oidx) || !dictFGSourceFid.TryGetValue(oidx, out var nidx))
                                    return text;
                                // The fid digits are rewritten whether the attribute uses single
                                // or double quotes.
                                return text.Replace(match.Groups["fid"].Value, nidx.ToString());
                            });
                        }

                    if (t.ViewSetting.DetailSetting.DefaultLayoutRules != null)
                        foreach (DefaultLayoutRule d in t.ViewSetting.DetailSetting.DefaultLayoutRules)
                        {
                            if (d.Condition is Filter)
                                d.Condition.TempletID = newTid;
                        }
                }
                #endregion

                #region 表格
                if (t.ViewSetting.TableSetting != null)
                    if (t.ViewSetting.TableSetting.Layouts != null)
                        foreach (TableLayout tl in t.ViewSetting.TableSetting.Layouts)
                        {
                            // The column map is rebuilt keyed by new field ids; a column whose
                            // source id has no mapping is dropped rather than carried over with a
                            // stale id.
                            SerializableDictionary<int, ColPosition> nfields = new SerializableDictionary<int, ColPosition>();
                            foreach (int oidx in tl.Fields.Keys)
                            {
                                if (!dictFGSourceFid.TryGetValue(oidx, out newfid))
                                    continue;
                                nfields.Add(newfid, tl.Fields[oidx]);
                            }
                            tl.Fields = nfields;
                        }
                #endregion

                #region 统计报表
                if (t.ViewSetting.ReportSetting != null)
                    if (t.ViewSetting.ReportSetting.Reports != null)
                        foreach (Report r in t.ViewSetting.ReportSetting.Reports)
                        {
                            r.TempletID = newTid;
                        }
                #endregion
            }
            #endregion

            #region SecOptions
            if (t.SecOptions != null)
                if (t.SecOptions.Condition is Filter)
                    t.SecOptions.Condition.TempletID = newTid;
            #endregion

            #region Carryovers
            if (t.Carryovers != null)
                foreach (Carryover c in t.Carryovers)
                {
                    if (c.Condition is Filter)
                        c.Condition.TempletID = newTid;
                }
            #endregion

            #region Filters
            if (t.Filters != null && t.Filters.Count > 0)
                foreach (Filter f in t.Filters)
                    f.TempletID = newTid;
            #endregion

            #region Validator
            // Validator is a single condition, so the type test alone decides whether it is
            // retargeted.
            if (t.Validator is Filter)
                t.Validator.TempletID = newTid;
            #endregion

            #region 固定操作
            if (t.Operations != null && t.Operations.Count > 0)
                foreach (Operation oper in t.Operations)
                {
                    if (oper.Condition is Filter)
                        oper.Condition.TempletID = newTid;
                }
            #endregion

            #region 关联查询
            if (t.Search != null)
                if (t.Search.Layouts != null)
                    foreach (SearchLayout s in t.Search.Layouts)
                    {
                        if (s.Filter is Filter)
                            s.Filter.TempletID = newTid;
                    }
            #endregion

            #region Relations
            if (t.Relations != null)
                foreach (Relation r in t.Relations)
                {
                    if (r.ProtectCondition is Filter)
                        r.ProtectCondition.TempletID = newTid;
                }
            #endregion

            // Update persists the template only after every id and table-name rewrite above, so
            // the stored settings point at the new template and its new fields.
            Update(t);

            #region WorkFlow
            if (t.WorkFlow != null)
            {
                var flow = t.WorkFlow;
                // Resetting the id makes wf.Save store the workflow as a separate record tied to
                // newTid rather than touching the source template's flow.
                flow.ID = 0; //新增
                flow.TempletID = newTid;

                foreach (var node in flow.FlowNodes)
                {
                    //FlowNode信息及引用的模板字段ID换成新ID
                    if (node.Power.EditableFieldIds != null && node.Power.EditableFieldIds.Count > 0)
                    {
                        // The ids are copied first because the same list is cleared and refilled
                        // in place. Order is kept and unmapped ids vanish; for example [3, 9] with
                        // only 3→41 mapped becomes [41].
                        var fids = new List<int>(node.Power.EditableFieldIds);
                        node.Power.EditableFieldIds.Clear();
                        foreach (int oldfid in fids)
                            if (dictFGSourceFid.TryGetValue(oldfid, out newfid))
                                node.Power.EditableFieldIds.Add(newfid);
                    }
                    if (node.Power.HiddenFieldIds != null && node.Power.HiddenFieldIds.Count > 0)
                    {
                        var fids = new List<int>(node.Power.HiddenFieldIds);
                        node.Power.HiddenFieldIds.Clear();
                        foreach (int oldfid in fids)
                            if (dictFGSourceFid.TryGetValue(oldfid, out newfid))
                                node.Power.HiddenFieldIds.Add(newfid);
                    }

                    if (node.Nexts != null)
                        foreach (var next in node.Nexts)
                            if (next.FlowCondition != null && next.FlowCondition.Filter != null)
                                next.FlowCondition.Filter.TempletID = newTid;//过滤条件可能引用了模板的其他字段，但若其他字段的ID不变则延后执行报错

                    // Both AutoProcess and its Condition are null-checked before the template id
                    // is set.
                    if (node.AutoProcess != null)
                        if (node.AutoProcess.Condition != null)
                            node.AutoProcess.Condition.TempletID = newTid;
                }

                wf.Save(flow);
            }
            #endregion

            // The new id is returned; t itself has been updated in place with the new id and table
            // name.
            return newTid;
        }

        /// <summary>
        /// Builds a name no template uses yet. For example, "Orders(3)" is stripped to "Orders"; if
        /// "Orders" and "Orders(1)" exist, the result is "Orders(2)".
        /// </summary>
        static string getNoDupName(string name)
        {
            int i = 1;
            // Only one trailing "(digits)" group is removed, so repeated copies keep counting from
            // the base name instead of growing "(1)(1)".
            name = Regex.Replace(name, @"\(\d+\)$", "");
            string newName = name;
            while (Comm.Exists("select ID from Templets where Name=@Name", "Name", newName))
            {
                newName = name + "(" + i + ")";
                i++;
            }
            return newName;
        }

        #region TempletOrders
        public static SortSetting getTempletSort(int folderid, TempletOrders templetOrders, bool isAdmin)
        {
            // Admins, and users with no order saved for this folder, get the system-wide order;
            // others get their own. The result is passed through Util.FullClone before it is
            // returned.
            return Util.FullClone<SortSetting>((isAdmin || !templetOrders.Exists(folderid)) ? Sys.TempletOrders.GetOrders(folderid) : templetOrders.GetOrders(folderid));
        }
        #endregion

        #region 缓存
        /// <summary>
        /// Returns null when the id is neither cached nor found in Table; a row that is found is
        /// built once through Init and then served from dic.
        /// </summary>
        public static Templet getTempletById(int tid)
        {
            Templet t = getTempletFromCache(tid);

            if (t == null)
            {
                // Rows.Find looks the row up by the table's key, so Table must have a primary key
                // on the template id.
                DataRow dr = Table.Rows.Find(tid);
                if (dr != null)
                {
                    t = Init(dr);
                    SetCache(t);
                }
            }
            return t;
        }

        static Templet getTempletFromCache(int tid)
        {
            if (dic.TryGetValue(tid, out var t))
            {
                return t;
            }
            return null;
        }
        /// <summary>
        /// Only templates already loaded into dic are scanned, so a template that has never been
        /// fetched by id is not found here; the first match wins.
        /// </summary>
        internal static Templet getTempletByTableName(string tableName)
        {
            foreach (var t in dic.Values)
            {
                if (t.TableName == tableName)
                {
                    return t;
                }
            }
            return null;
        }
        static void SetCache(Templet t)
        {
            // An existing entry for the same id is replaced by t.
            dic.AddOrUpdate(t.ID, t, (tid, t1) => t);
        }

        /// <summary>
        /// Removing an entry makes the next getTempletById rebuild the template from Table, which
        /// picks up changes stored since it was cached.
        /// </summary>
        public static void RemoveFromCache(int tid)
        {
            dic.TryRemove(tid, out _);
        }
        #endregion

        #region 根据Tid得到某一属性的值
        public static string getTableName(int tid)
        {
            return getTempletById(tid)?.TableName;
        }

        /// <summary>
        /// Names are matched exactly and with case; an unknown name or a missing template gives
        /// null. Value-typed properties such as FolderID come back boxed.
        /// </summary>
        public static object getAttribute(int tid, string attributeName)
        {
            Templet t = getTempletById(tid);
            if (t == null)
                return null;

            switch (attributeName)
            {
                case "Name":
                    return t.Name;
                case "TableName":
                    return t.TableName;
                case "DefaultDir":
                    return t.DefaultDir;
                case "FolderID":
                    return t.FolderID;
                case "DefaultSecLevel":
                    return t.DefaultSecLevel;
                case "FirstIdenField":
                    return t.FirstIdenField;
                case "Filters":
                    return t.Filters;
                case "ViewSetting":
                    return t.ViewSetting;
                case "WorkFlow":
                    return t.WorkFlow;
                case "SecOptions":
                    return t.SecOptions;
                case "Generators":
                    return t.Generators;
                case "Operations":
                    return t.Operations;
                case "Relations":
                    return t.Relations;
                case "UnionKeys":
                    return t.UnionKeys;
                case "PowerAs":
                    return t.PowerAs;
                case "CommentSetting":
                    return t.CommentSetting;
                case "EShop":
                    return t.EShop;
                case "PriceField":
                    return t.PriceField;
                case "Search":
                    return t.Search;
                case "Validator":
                    return t.Validator;
                case "Carryovers":
                    return t.Carryovers;
                case "LastMender":
                    return t.LastMender;

                default:
                    return null;
            }
        }
        #endregion
        /// <summary>
        /// Builds a Templet from one row of the templets table, filling the settings that are
        /// missing with defaults and loading the workflow last.
        /// </summary>
        static Templet Init(DataRow dr)
        {
            ViewSetting viewSetting;
            string tmp = IGNORE(dr, "ViewSetting") as string;
            // When the column is empty, a bare new ViewSetting is used and the sub-setting
            // defaults below are not applied.
            if (string.IsNullOrEmpty(tmp))//旧版本中没有ViewSetting字段（应该在数据库升级时为全部记录添加ViewSetting）
                viewSetting = new ViewSetting();
            else
            {
                viewSetting = Util.XmlDeserialize<ViewSetting>(tmp);

                //从旧数据结构转换ViewSetting
                if (viewSetting.ChartSetting == null)
                {
                    viewSetting.ChartSetting = new ChartSetting();
                }
                if (viewSetting.TableSetting == null)
                    viewSetting.TableSetting = new TableSetting();
                if (viewSetting.DetailSetting == null)
                    viewSetting.DetailSetting = new DetailSetting();
                if (viewSetting.ThumbSetting == null)
                    viewSetting.ThumbSetting = new ThumbSetting();

                if (viewSetting.OverViewSetting == null)
                    viewSetting.OverViewSetting = new OverViewSetting();
                if (viewSetting.EditSetting == null)
                    viewSetting.EditSetting = new EditSetting();
                if (viewSetting.ReportSetting == null)
                    viewSetting.ReportSetting = new ReportSetting();
            }

            Templet t = new Templet
            {
                ID = (int)dr["ID"],
                FolderID = (int)dr["FolderID"],
                LastMender = (string)dr["LastMender"],
            };
            t.Name = (string)dr["Name"];
            t.TableName = (string)dr["TableName"];
            t.DefaultDir = (int)IGNORE(dr, "DefaultDir");

            t.DefaultSecLevel = (byte)dr["DefaultSecLevel"];
            t.FirstIdenField = dr["FirstIdenField"] as string;

            // Filters is never null after this: a null deserialization result becomes an empty
            // list.
            t.Filters = Util.BinDeserialize<List<Filter>>(IGNORE(dr, "Filters")) ?? new List<Filter>();

            t.ViewSetting = viewSetting;
            // Relations, Generators, Operations and Search are used as deserialized, with no
            // fallback, so code reading them tests for null, as AddTempletSchema does.
            t.Relations = Util.XmlDeserialize<List<Relation>>(dr["Relations"] as string);
            t.Generators = Util.XmlDeserialize<List<Generator>>(dr["Generators"] as string);
            t.Operations = Util.XmlDeserialize<List<Operation>>(dr["Operations"] as string);
            t.Search = Util.XmlDeserialize<Search>(dr["Search"] as string);

            tmp = dr["SecOptions"] as string;
            // SecOptions is set only when the column has text; otherwise the property keeps the
            // Templet's own default.
            if (!string.IsNullOrEmpty(tmp))
                t.SecOptions = Util.XmlDeserialize<SecOptions>(tmp);

            t.PowerAs = IGNORE(dr, "PowerAs") as int?;

            #region v6.66: ExtSetting扩展至templets表上
            TempletExtSetting es = new TempletExtSetting();
            {
                // A missing ExtSetting, or one that deserializes to null, leaves the default
                // TempletExtSetting, so the reads below always have an object.
                var esStr = dr["ExtSetting"] as string;
                if (esStr != null)
                {
                    es = Util.XmlDeserialize<TempletExtSetting>(esStr) ?? es;
                }
            }

            t.EShop = es.GetEshop().Enabled;
            t.PriceField = es.Eshop.PriceField;

            t.CommentSetting = es.CommentSetting;
            t.Validator = es.Validator;
            t.ValidatorMsg = es.ValidatorMsg;
            // A form whose settings hold no carry-overs gets an empty list, never null, as a new form has.
            t.Carryovers = es.Carryovers ?? new List<Carryover>();

            t.DocTemplates = es.DocTemplates;
            t.BrokenAccess = es.BrokenAccess;
            #endregion

            tmp = dr["UnionKeys"] as string;
            if (!string.IsNullOrEmpty(tmp))
            {
                StringCollection com = new StringCollection();
                // Keys are split on '|' with empty pieces dropped, and UnionKeys is set only when
                // at least two remain. For example, "A|B" gives two keys, while "A||" gives one
                // and leaves UnionKeys unset.
                com.AddRange(tmp.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries));
                if (com.Count >= 2)
                    t.UnionKeys = com;
            }

            // With workflow disabled system-wide, WorkFlow stays null, which in turn lets PowerAs
            // take effect for this template.
            if (Sys.WorkFlow.Enabled)
            {
                t.WorkFlow = wf.getTempletWorkFlow(t.ID);//v6.9 去掉 t.PowerAs没有时再查WorkFlow
            }

            return t;
        }

        /// <summary>
        /// 获取权限等同的源模板ID（模板指定了同构模板且无工作流，而同构模板自身未再指定同构模板时）
        /// </summary>
        public static int? PowerAs(Templet t)
        {
            //ref:2012-08-02 v5.6 代替权限等同于源模板权限，忽略模板自身的权限设置
            //取同构模板的权限<<<
            var powerAs = t.PowerAs;
            // Only one step is followed. If this template has PowerAs 5 and template 5 has none, 5
            // is returned; if template 5 itself has PowerAs 7, or does not exist, the result is
            // null.
            if (powerAs != null && t.WorkFlow == null)
            {
                var asTid = powerAs.Value;
                t = getTempletById(asTid);
                if (t != null)
                {
                    powerAs = t.PowerAs;
                    if (powerAs == null)
                    {
                        return asTid;
                    }
                }
            }
            //>>>
            return null;
        }
    }
}
