/*
 * Builds and runs SQL over per-template record tables to search records, load full or compact
 * objects from (template ID, record ID) index lists, aggregate field values and follow a link
 * field into another template. Index lists are grouped by template with getTemplet_ids into
 * comma-joined ID strings that become `where ID in (...)` clauses, one query per template table.
 * Dynamic fields are handed to ProcessDynamicField only after the base command text exists.
 * Loaders re-sort their results into the order of the input index list. ComputeFields and
 * GetObjIndexes can take the current index list from the web session key "CurObjIndexes".
 */
using System;
using System.Text;
using System.Data;
using System.Data.Common;
using System.Data.SqlTypes;
using System.Collections.Generic;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Text.RegularExpressions;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// 表示模板数据的类
    /// </summary>
    public static partial class Data
    {
        /// <summary>
        /// 为列表展示服务：搜索对象
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="sort">排序设置，若为null，则采用模板展示视图针对列表展示的默认排序设置</param>
        /// <param name="filters"></param>
        /// <returns></returns>
        public static List<ObjIndex> Search(int tid, SortSetting sort, object filters, bool ignorePower)
        {
            // When power checks apply and the template is not readable, an empty list comes back
            // rather than null, so callers can iterate without a check.
            if (!ignorePower && !Templets.ReadableOutFlow(tid))
            {
                return new List<ObjIndex>();
            }
            Templet t = Templets.getTempletById(tid);

            //参数结构与TempletsBLL.getData相同
            KeyValuePair<DbCommand, List<velleno.Model.Field>> tmp = GenerateCommand(null, t, sort, filters, ignorePower);
            // The using block disposes the command once getObjsInTemplet has read the matching
            // indexes.
            using (DbCommand cmd = tmp.Key)
            {
                // The flag is true only when GenerateCommand returned at least one field alongside
                // the command.
                ProcessDynamicField(cmd, tmp.Value, tmp.Value.Count > 0);  //处理动态字段
                // Only the first '*' in the text left by ProcessDynamicField is replaced, so
                // "select * from [T] where ..." becomes "select ID from [T] where ..." and later
                // asterisks stay as they are.
                cmd.CommandText = new Regex("\\*").Replace(cmd.CommandText, "ID", 1);

                //根据命令对象，从库中检索出符合条件的对象索引
                return getObjsInTemplet(t, cmd);
            }
        }

        /// <summary>
        /// 需要考虑读写权限
        /// getData处理逻辑：
        /// 1.构建符合过滤器要求的SQL命令
        /// </summary>
        /// <returns></returns>
        public static List<ObjItem> getObjItems(Filter filter, SortSetting sort, bool ignorePower)
        {
            // The filter supplies the template ID and is also passed to GenerateCommand as the
            // filter object.
            int tid = filter.TempletID;
            velleno.Model.Templet t = Templets.getTempletById(tid);

            //参数结构与TempletsBLL.getData相同
            KeyValuePair<DbCommand, List<velleno.Model.Field>> tmp = GenerateCommand(null, t, sort, filter, ignorePower);
            // Read protection is applied to the command before it runs; the last argument of
            // getObjsInTemplet says whether GenerateCommand returned any fields.
            using (DbCommand cmd = tmp.Key)
            {
                //只读保护
                ProcessReadProtect(t, cmd);

                List<ObjItem> result = getObjsInTemplet(tid, cmd, tmp.Value.Count > 0);
                return result;
            }
        }

        public static List<ObjItem> getObjItemsByIndexes(List<ObjIndex> indexes, bool needOrder)
        {
            // One `select *` runs per template table, so items arrive grouped by template in
            // dictionary order, not in input order.
            Dictionary<int, StringBuilder> tsIDs = getTemplet_ids(indexes);

            List<ObjItem> result = new List<ObjItem>(indexes.Count);
            Database db = DatabaseFactory.CreateDatabase();
            foreach (KeyValuePair<int, StringBuilder> pair in tsIDs)
            {
                DbCommand cmd = db.GetSqlStringCommand("select * from [" + (string)Templets.getAttribute(pair.Key, "TableName") + "] where ID in (" + pair.Value.ToString() + ")");
                result.AddRange(getObjsInTemplet(pair.Key, cmd, false));
            }

            if (needOrder)
            {
                // Each item's position is found by IndexOf on a freshly built ObjIndex, so this
                // relies on ObjIndex equality matching template and record ID; every comparison
                // scans the whole index list.
                result.Sort((x, y) => indexes.IndexOf(new ObjIndex(x.TempletId, x.ID)).CompareTo(indexes.IndexOf(new ObjIndex(y.TempletId, y.ID))));
            }
            return result;
        }

        /// <summary>
        /// 获取精简对象集合，支持精准排序
        /// </summary>
        /// <param name="indexes"></param>
        /// <param name="sortSetting"></param>
        /// <returns></returns>
        public static List<CompactObj> getCompactObjsByIndexes(List<ObjIndex> indexes, SortSetting sortSetting)
        {
            List<CompactObj> result = new List<CompactObj>(indexes.Count);
            // An empty index list returns an empty result before any database access.
            if (indexes.Count == 0)
            {
                return result;
            }

            // The cap keeps each `ID in (...)` list at 1000 IDs or fewer.
            if (indexes.Count > 1000)
            {
                throw new Exception("读取精简对象时，不支持处理超过1000条记录！");
            }
            Database db = DatabaseFactory.CreateDatabase();
            DbCommand cmd = null;
            IDataReader reader = null;

            try
            {
            // An According value with no case here leaves the result empty.
            switch (sortSetting.According)
            {
                case SortAccording.DefaultPosition:
                    // Maps template ID to (identifying field name, comma-joined record IDs); for
                    // example (5,10),(5,11),(7,3) gives 5 → (name, "10,11") and 7 → (name, "3").
                    Dictionary<int, KeyValuePair<string, string>> dict = new Dictionary<int, KeyValuePair<string, string>>(1);
                    indexes.ForEach(index =>
                        {
                            if (dict.ContainsKey(index.TempletID))
                            {
                                dict[index.TempletID] = new KeyValuePair<string, string>(dict[index.TempletID].Key, dict[index.TempletID].Value + "," + index.RecordID.ToString());
                            }
                            else
                            {
                                // The field name is looked up only when a template is first seen,
                                // taking FirstIdenField and falling back to SecondIdenField when
                                // that is empty.
                                string frontIdenFieldName = (string)Templets.getAttribute(index.TempletID, "FirstIdenField");
                                if (string.IsNullOrEmpty(frontIdenFieldName))
                                {
                                    frontIdenFieldName = (string)Templets.getAttribute(index.TempletID, "SecondIdenField");
                                }
                                dict.Add(index.TempletID, new KeyValuePair<string, string>(frontIdenFieldName, index.RecordID.ToString()));
                            }
                        });
                    foreach (KeyValuePair<int, KeyValuePair<string, string>> kvp in dict)
                    {
                        // With no identifying field, or one the user cannot read, every index of
                        // that template still appears, with a null value.
                        if (string.IsNullOrEmpty(kvp.Value.Key) || !Power.FieldReadable(kvp.Key, kvp.Value.Key))
                        {
                            List<ObjIndex> tempIndexes = indexes.FindAll(index => index.TempletID == kvp.Key);
                            result.AddRange(tempIndexes.ConvertAll<CompactObj>(index => new CompactObj(index.TempletID, index.RecordID, null)));
                            continue;
                        }
                        string fieldName = kvp.Value.Key;
                        velleno.Model.Field f = Fields.getField(kvp.Key, fieldName);
                        // When the named field does not exist, that template's records are left
                        // out of the result.
                        if (f == null)
                        {
                            continue;
                        }
                        // Only one reader and command variable exist, so the previous pair is
                        // closed before reuse; the finally block handles only the last pair.
                        if (reader != null)
                        {
                            reader.Close();
                        }
                        if (cmd != null)
                        {
                            cmd.Dispose();
                        }
                        // For a dynamic field the base query selects only ID, and
                        // reader[fieldName] below needs ProcessDynamicField to add a column with
                        // that name.
                        if (f.IsDynamicType)
                        {
                            cmd = db.GetSqlStringCommand("select ID from [" + (string)Templets.getAttribute(kvp.Key, "TableName") + "] where ID in (" + kvp.Value.Value + ")");
                            ProcessDynamicField(cmd, new List<velleno.Model.Field>() { f }, true);
                        }
                        else
                        {
                            cmd = db.GetSqlStringCommand("select ID,[" + fieldName + "] from [" + (string)Templets.getAttribute(kvp.Key, "TableName") + "] where ID in (" + kvp.Value.Value + ")");
                        }
                        reader = db.ExecuteReader(cmd);
                        while (reader.Read())
                        {
                            // The cast requires the ID column to come back as an int.
                            result.Add(new CompactObj(kvp.Key, (int)reader["ID"], reader[fieldName]));
                        }
                    }
                    break;
                case SortAccording.CreationTime:
                case SortAccording.LastModified:
                case SortAccording.Creator:
                case SortAccording.LastMender:
                    Dictionary<int, StringBuilder> tsIDs = getTemplet_ids(indexes);
                    foreach (KeyValuePair<int, StringBuilder> pair in tsIDs)
                    {
                        if (reader != null)
                        {
                            reader.Close();
                        }
                        if (cmd != null)
                        {
                            cmd.Dispose();
                        }
                        // The column name is the enum member's name, e.g.
                        // SortAccording.CreationTime gives "select ID,CreationTime from [table]
                        // where ID in (...)", so table columns must match these names.
                        cmd = db.GetSqlStringCommand(
                                "select ID," + sortSetting.According.ToString() + " from ["
                                + (string)Templets.getAttribute(pair.Key, "TableName") + "] where ID in ("
                                + pair.Value + ")");

                        reader = db.ExecuteReader(cmd);
                        while (reader.Read())
                        {
                            result.Add(new CompactObj(pair.Key, (int)reader["ID"], reader[sortSetting.According.ToString()]));
                        }
                    }
                    break;
                case SortAccording.Field:
                    tsIDs = getTemplet_ids(indexes);
                    // Sorting by a field needs one shared field, so indexes from more than one
                    // template are rejected.
                    if (tsIDs.Count > 1)
                    {
                        throw new Exception("指定的记录索引集合中包含了不只一个模板中的索引，没有共同的字段可供读取或排序！");
                    }
                    // With one template guaranteed, the first index's template is the only key in
                    // tsIDs.
                    int tid = indexes[0].TempletID;
                    velleno.Model.Field spfield = Fields.getField(tid, sortSetting.SortExpression);
                    if (spfield == null)
                    {
                        throw new Exception("指定的字段不存在!");
                    }
                    // If the field is unreadable, every index maps to a null value instead of
                    // being queried.
                    if (Power.FieldReadable(spfield))
                    {
                        if (spfield.IsDynamicType)
                        {
                            // This dynamic branch passes every field of the template to
                            // ProcessDynamicField, not only the sort field.
                            List<velleno.Model.Field> fields = Fields.getFields(tid, false, false);
                            cmd = db.GetSqlStringCommand("select ID from [" + (string)Templets.getAttribute(tid, "TableName") + "] where ID in (" + tsIDs[tid] + ")");
                            ProcessDynamicField(cmd, fields, true);
                        }
                        else
                        {
                            cmd = db.GetSqlStringCommand(
                                        "select ID,[" + sortSetting.SortExpression + "] from ["
                                        + (string)Templets.getAttribute(tid, "TableName") + "] where ID in ("
                                        + tsIDs[tid] + ")");
                        }

                        reader = db.ExecuteReader(cmd);
                        while (reader.Read())
                        {
                            result.Add(new CompactObj(tid, (int)reader["ID"], reader[sortSetting.SortExpression]));
                        }
                    }
                    else
                    {
                        // The whole result is replaced here, one entry per input index.
                        result = indexes.ConvertAll<CompactObj>(index => new CompactObj(index.TempletID, index.RecordID, null));
                    }
                    break;
            }
            }
            finally
            {
                // Runs on success and on exceptions, closing whichever reader and command were
                // opened last.
                if (reader != null)
                {
                    reader.Close();
                }
                if (cmd != null)
                {
                    cmd.Dispose();
                }
            }

            // Restores the caller's index order, which also drives sorting by the values read
            // above.
            result.Sort((x, y) => indexes.IndexOf(x.ObjIndex).CompareTo(indexes.IndexOf(y.ObjIndex)));
            return result;
        }

        /// <summary>
        /// Groups record IDs by template into comma-joined strings in first-seen order, keeping
        /// duplicates; (5,10),(7,3),(5,11) gives 5 → "10,11" and 7 → "3". An empty list gives an
        /// empty dictionary.
        /// </summary>
        internal static Dictionary<int, StringBuilder> getTemplet_ids(List<ObjIndex> indexes)
        {
            StringBuilder sb;
            Dictionary<int, StringBuilder> result = new Dictionary<int, StringBuilder>(1);
            indexes.ForEach(index =>
                {
                    if (result.TryGetValue(index.TempletID, out sb))
                    {
                        sb.Append("," + index.RecordID.ToString());
                    }
                    else
                    {
                        result.Add(index.TempletID, new StringBuilder(index.RecordID.ToString()));
                    }
                });
            return result;
        }

        #region 为统计功能服务
        /// <summary>
        /// 可读数据：分组筛选后，每组数据中可读的范围（根据对象级读权限计算，忽略用户输入的过滤条件）
        /// 可读对象内对指定字段的计算
        /// </summary>
        /// <param name="t"></param>
        /// <param name="setting"></param>
        /// <param name="fieldNames"></param>
        /// <param name="fun"></param>
        /// <returns></returns>
        public static Dictionary<string, double> ComputeFields(Templet t, TempletPower tp, getData_setting setting, List<string> fieldNames, ComputeFunction fun)
        {
            // The query is two-level: an inner select of ID plus columns, wrapped as x by an outer
            // select applying the aggregate per field as "_name"; fields Price and Qty give
            // "select FN([Price]) as _Price,FN([Qty]) as _Qty from (select ID,Price,Qty from [T])
            // as x".
            StringBuilder sbSelect = new StringBuilder("select ");
            string sqL = "ID,";
            List<velleno.Model.Field> dynamicFields = new List<velleno.Model.Field>();
            foreach (string fname in fieldNames)
            {
                velleno.Model.Field f = Fields.getField(t.ID, fname);
                if (f == null)
                {
                    // Unknown field names are dropped from both the inner and the outer select.
                    continue;
                }
                if (!f.IsDynamicType)
                {
                    sqL += fname + ",";
                }
                else
                {
                    // Dynamic fields stay out of the inner select, yet the outer select still
                    // aggregates [fname], so ProcessDynamicField must supply that column before
                    // wrapping.
                    dynamicFields.Add(f);
                }
                sbSelect.Append(SqlFunctionName(fun) + "([" + fname + "]) as _" + fname + ",");
            }
            sqL = sqL.TrimEnd(new char[] { ',' });
            string sql = "select " + sqL + " from [" + t.TableName + "]";
            Database db = DatabaseFactory.CreateDatabase();
            DbCommand cmd = null;
            // Filter mode with no filters covers all rows the user may read: ReadPower 3 adds
            // "where SecLevel <= 3", while int.MaxValue adds no condition.
            if (setting.Way == GettingDataWay.Filter && (setting.Filters == null || setting.Filters.Count == 0))
            {
                if (tp.ReadPower < int.MaxValue)
                {
                    sql += " where SecLevel <= " + tp.ReadPower;
                }
                cmd = db.GetSqlStringCommand(sql);
                if (dynamicFields.Count > 0)
                {
                    ProcessDynamicField(cmd, dynamicFields);
                }
                cmd.CommandText = sbSelect.ToString().TrimEnd(new char[] { ',' }) + " from (" + cmd.CommandText + ") as x";
                // In this branch ProcessReadProtect runs on the already wrapped command.
                ProcessReadProtect(t, cmd);
            }
            else
            {
                //若基于缓存
                // A request without a session (the REST API) has no cached index list.
                if (System.Web.HttpContext.Current.Session != null && System.Web.HttpContext.Current.Session["CurObjIndexes"] != null)
                {
                    List<ObjIndex> indexes = ((DataIndexCache)System.Web.HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;
                    // The cached list is used only with 1 to 99 entries, all from this template;
                    // otherwise cmd stays null and the fallback below runs.
                    if (indexes.Count > 0 && indexes.Count < 100)
                    {
                        Dictionary<int, StringBuilder> tids = getTemplet_ids(indexes);
                        if (tids.Count == 1 && tids.ContainsKey(t.ID))
                        {
                            sql += " where ID in (" + tids[t.ID] + ")";
                            cmd = db.GetSqlStringCommand(sql);
                            if (dynamicFields.Count > 0)
                            {
                                ProcessDynamicField(cmd, dynamicFields);
                            }
                            cmd.CommandText = sbSelect.ToString().TrimEnd(new char[] { ',' }) + " from (" + cmd.CommandText + ") as x";
                        }
                    }
                }
                if (cmd == null)
                {
                    //先搜索对象，然后将结果集作为in后的表达式
                    KeyValuePair<string, DbParameterCollection> re = getCmdByDataReader(t.ID, "ID", setting);
                    cmd = db.GetSqlStringCommand(re.Key);

                    appendParams(cmd, re.Value);
                    cmd.CommandText = sql + " where ID in (" + cmd.CommandText + ")";
                    if (dynamicFields.Count > 0)
                    {
                        ProcessDynamicField(cmd, dynamicFields);
                    }
                    cmd.CommandText = sbSelect.ToString().TrimEnd(new char[] { ',' }) + " from (" + cmd.CommandText + ") as x";
                }
            }

            Dictionary<string, double> result = new Dictionary<string, double>();
            // Only the first row is read; each alias loses its leading underscores to become the
            // key ("_Price" → "Price"), and null aggregates become 0. No row gives an empty
            // dictionary.
            using (IDataReader reader = db.ExecuteReader(cmd))
            {
                if (reader.Read())
                {
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        result.Add(reader.GetName(i).TrimStart(new char[] { '_' }), Convert.ToDouble(Util.ToNotNull(reader[i], 0d)));
                    }
                }
                return result;
            }
        }
        #endregion

        /// <summary>
        /// 根据关联字段从别的模板检索数据
        /// indexes的过滤条件主要用于对当前以及目标模板的筛选
        /// 与获取相关数据
        /// </summary>
        /// <param name="curfid">关联字段，可能属于动态字段</param>
        /// <param name="tartid">目标模板</param>
        /// <param name="tarfid">目标模板的关联字段，可能为动态字段</param>
        /// <param name="indexes">为null时自动从会话中抽取，若不存在，则默认为全部索引</param>
        /// <returns></returns>
        public static List<ObjIndex> GetObjIndexes(int curfid, int tartid, int tarfid, List<ObjIndex> indexes)
        {
            // Finds target-template records whose link field value appears among the link field
            // values of the current records, ordered by the target's default sort.
            velleno.Model.Field cf = Fields.getFieldById(curfid);
            Database db = DatabaseFactory.CreateDatabase();
            DbCommand cmd;
            Templet tarT = Templets.getTempletById(tartid);
            velleno.Model.Field tf = Fields.getFieldById(tarfid);

            // When no list is given, the session's cached index list is used if present.
            if (indexes == null && System.Web.HttpContext.Current.Session["CurObjIndexes"] != null)
            {
                indexes = ((DataIndexCache)System.Web.HttpContext.Current.Session["CurObjIndexes"]).ObjIndexes;
            }

            // With no list or more than 200 entries, the last saved reading setting builds a
            // subquery of current link values: "select ID from [Tar] where [tf] in (<query>)".
            if (indexes == null || indexes.Count > 200)
            {
                getData_setting setting = GetLastReader();
                KeyValuePair<string, DbParameterCollection> re = getCmdByDataReader(cf.TempletId, cf.FieldName, setting);
                cmd = db.GetSqlStringCommand("select ID from [" + tarT.TableName + "] where [" + tf.FieldName + "] in (" + re.Key + ")");
                appendParams(cmd, re.Value);
            }
            else
            {
                // An empty list returns null, not an empty list.
                if (indexes.Count == 0)
                {
                    return null;
                }
                StringBuilder sbIn = new StringBuilder();
                // Only record IDs are used; they are matched against the table of the current
                // field's template, whatever template each index names.
                indexes.ForEach(idx => sbIn.Append(idx.RecordID + ","));
                string _ids = sbIn.ToString().TrimEnd(new char[] { ',' });
                string curT_tableName = (string)Templets.getAttribute(cf.TempletId, "TableName");
                cmd = db.GetSqlStringCommand(
                    "select ID from [" + tarT.TableName + "] where [" + tf.FieldName + "] in (select [" + cf.FieldName
                    + "] from [" + curT_tableName + "] where ID in (" + _ids + "))");
            }

            //本处理过程为了良好支持大排序，故出现重复代码
            SortSetting ss = tarT.ViewSetting.DefaultSort;
            // The sort clause is appended before ProcessDynamicField runs, so a dynamic sort field
            // is processed against the complete command text.
            velleno.Model.Field sf = getSortField(ss, tarT);
            if (sf != null)
            {
                cmd.CommandText += MakeSortSQL(sf, ss.SortDirection);
                if (sf.IsDynamicType)
                {
                    ProcessDynamicField(cmd, new List<velleno.Model.Field>() { sf }, true);
                }
            }
            return getObjsInTemplet(tarT, cmd);
        }
    }
}
