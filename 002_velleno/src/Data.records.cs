/*
 * Gives the record pages short overloads with defaults, and batch work over a range of one
 * templet's records. getRangeIndexes turns the range into that templet's indexes; the range may be
 * comma-separated ID text, a reader, a list of indexes or a Filter (null for all). BatchUpdate,
 * BatchOpera and ReAutoFill then write each record through Update or the ID-list ReAutoFill, and
 * set the last updated time when any record was touched. MapRecords builds unsaved records from a
 * generator's field map, and saveObjItems later splits the edited rows into updates and new
 * records.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using velleno.Model;

namespace velleno
{
    // Members the record pages (004: table, rows, detail, dir, summary, search, advSearch, adv_Search) call on Data:
    // the forms they call existing members in, batch work on a range of records (the selected IDs as text, a reader
    // or a filter), condition value checks, and the records a generator maps before they are saved.
    public static partial class Data
    {
        /// <summary>
        /// Passes true as the second flag, where the batch methods below and ComputeFields2 pass
        /// false.
        /// </summary>
        public static List<ObjIndex> GetObjIndexes(getData_setting setting)
        {
            return GetObjIndexes(setting, true);
        }

        /// <summary>
        /// 当前浏览的第一条记录；serial 为当前数据读取设置的散列值
        /// </summary>
        public static ObjIndex getFirstObjIndex(out int serial)
        {
            // The first record is read before serial is taken from the last reader's hash code.
            ObjIndex first = getFirstObjIndex();
            serial = GetLastReader(null).GetHashCode();
            return first;
        }

        public static string getIdenString(Templet t, ObjItem objItem, bool emptyAsTempletName = true)
        {
            return getIdenString(t, objItem, emptyAsTempletName, true);
        }

        public static int saveObjItem(ObjItem objItem, WorkFlow flow, FormFlowAttrs flowAttrs, DateTime now)
        {
            return saveObjItem(objItem, flow, flowAttrs, now, null);
        }

        /// <summary>
        /// 批量操作后，已缓存的记录须重新读取
        /// </summary>
        public static void UpdateCache()
        {
            // Outside a web request there is no session, and nothing is removed.
            if (HttpContext.Current != null) HttpContext.Current.Session.Remove("CurObjItems");
        }

        public static Records ToRecords(int tid, List<ObjIndex> indexes)
        {
            // Indexes of other templets are dropped; the remaining IDs keep their order.
            return new Records(tid, indexes.FindAll(i => i.TempletID == tid).ConvertAll(i => i.RecordID));
        }

        /// <summary>
        /// 记录是否存在
        /// </summary>
        public static bool ExistObjItem(int tid, int rid)
        {
            string table = Templets.getTableName(tid);
            // An unknown templet has no table name, so the answer is false and no query runs.
            if (string.IsNullOrEmpty(table)) return false;
            var cmd = Sys.db.GetSqlStringCommand("select count(*) from [" + table + "] where ID = @ID");
            Sys.db.AddInParameter(cmd, "ID", DbType.Int32, rid);
            return Convert.ToInt32(Sys.db.ExecuteScalar(cmd)) > 0;
        }

        /// <summary>
        /// 记录的签名字段是否已签名（已有值）
        /// </summary>
        public static bool Signed(Templet t, int rid, Field f)
        {
            // A field counts as signed as soon as its stored value is not empty by
            // Util.IsNullOrEmpty.
            return !Util.IsNullOrEmpty(getValue(t.ID, f.FieldName, rid));
        }

        /// <summary>
        /// 自定义操作不受模板的修改保护限制
        /// </summary>
        public static bool DiyActionNoProtect()
        {
            return true;
        }

        /// <summary>
        /// 条件值是否为有效的数字（空值表示“为空”的条件；“属于”等多值条件以逗号分隔）
        /// </summary>
        public static bool IsValidDecimal(CondOperator op, string value)
        {
            // A blank value, or one that parses whole as a number, passes at once. Otherwise it is
            // split on ASCII and full-width commas, and every piece must parse: "3, 4.5，6" passes,
            // "3,x" fails. Empty pieces are removed, so "," alone passes.
            if (string.IsNullOrWhiteSpace(value) || decimal.TryParse(value.Trim(), out decimal d)) return true;
            foreach (string v in value.Split(new[] { ',', '，' }, StringSplitOptions.RemoveEmptyEntries))
                if (!decimal.TryParse(v.Trim(), out d)) return false;
            return true;
        }

        /// <summary>
        /// 条件值是否为有效的日期时间（空值表示“为空”的条件）
        /// </summary>
        public static bool IsValidDatetime(CondOperator op, string value)
        {
            // Only a single trimmed value is checked here; there is no comma split as there is for
            // numbers.
            return string.IsNullOrWhiteSpace(value) || Util.TryParseDateTime(value.Trim(), out DateTime dt);
        }

        /// <summary>
        /// 操作范围内的记录：选中记录的ID（逗号分隔的文本）、数据读取设置或过滤器
        /// </summary>
        private static List<ObjIndex> getRangeIndexes(int tid, object range, bool ignorePower)
        {
            // The type checks run in this order. Text is read as record IDs through Util.getInts,
            // and ignorePower does not apply to it.
            if (range is string) return new Records(tid, Util.getInts(range)).ToIndexes();
            if (range is getData_setting) return GetObjIndexes((getData_setting)range, false, ignorePower).FindAll(i => i.TempletID == tid);
            if (range is List<ObjIndex>) return ((List<ObjIndex>)range).FindAll(i => i.TempletID == tid);
            // Any other range is cast to Filter, so an object of another type throws
            // InvalidCastException here. A null range passes a null list to Search and selects all
            // records.
            return Search(tid, null, range == null ? null : new List<Filter> { (Filter)range }, ignorePower);
        }

        /// <summary>
        /// 把范围内的记录的字段设为指定值，返回更新的记录数
        /// </summary>
        public static int BatchUpdate(Field f, object value, object range, bool ignorePower)
        {
            Templet t = Templets.getTempletById(f.TempletId);
            List<ObjIndex> indexes = getRangeIndexes(f.TempletId, range, ignorePower);
            // Each record goes through Update on its own; the last updated time is set once, after
            // the loop.
            foreach (ObjIndex index in indexes)
                Update(f, t, value, index.RecordID, null);
            if (indexes.Count > 0) Time.SetLastUpdatedTime();
            return indexes.Count;
        }

        /// <summary>
        /// 把范围内的记录的字段设为同一记录中另一字段的值
        /// </summary>
        public static int BatchUpdate(Field f, Field source, object range, bool ignorePower)
        {
            Templet t = Templets.getTempletById(f.TempletId);
            List<ObjIndex> indexes = getRangeIndexes(f.TempletId, range, ignorePower);
            foreach (ObjIndex index in indexes)
                Update(f, t, getValue(f.TempletId, source.FieldName, index.RecordID), index.RecordID, null);
            if (indexes.Count > 0) Time.SetLastUpdatedTime();
            return indexes.Count;
        }

        /// <summary>
        /// 重新填充范围内的记录的自动填充字段；actionDone 为所填充字段的名称
        /// </summary>
        public static int ReAutoFill(int tid, List<int> fids, object range, out string actionDone)
        {
            // ignorePower is false here, so a reader or filter range keeps to the records the user
            // may reach.
            List<ObjIndex> indexes = getRangeIndexes(tid, range, false);
            actionDone = string.Join("、", fids.ConvertAll(fid => { Field f = Fields.getFieldById(fid); return f == null ? "" : "“" + f.Name + "”"; }));
            if (indexes.Count == 0) return 0;
            return ReAutoFill(tid, fids, string.Join(",", indexes.ConvertAll(index => index.RecordID.ToString())), out string reFilled, null, false);
        }

        public static int ReAutoFill(Field f, object range)
        {
            return ReAutoFill(f.TempletId, new List<int> { f.ID }, range, out string actionDone);
        }

        /// <summary>
        /// 对范围内符合操作条件的记录执行自定义操作（把各动作的字段设为其值），返回操作的记录数
        /// </summary>
        public static int BatchOpera(Templet t, Operation o, object range)
        {
            // With no actions, the result is 0 and the range is never read.
            if (o.Actions == null || o.Actions.Count == 0) return 0;
            int count = 0;
            foreach (ObjIndex index in getRangeIndexes(t.ID, range, false))
            {
                ObjItem item = getObjItem(t.ID, index.RecordID, false);
                // A record that cannot be read is skipped. So is one whose operation condition is
                // set and not met by MatchFilter.
                if (item == null || o.Condition != null && !MatchFilter(item, o.Condition)) continue;
                foreach (var action in o.Actions)
                {
                    Field f = Fields.getField(t.ID, action.Field);
                    // An action that names an unknown field is skipped; the others still run on
                    // this record.
                    if (f != null) Update(f, t, toFieldValue(f, action.Value), item.ID, null);
                }
                // The count is of records acted on, not of actions.
                count++;
            }
            if (count > 0) Time.SetLastUpdatedTime();
            return count;
        }

        /// <summary>
        /// 动作的值（文本）转为字段的值：now/today 为当前时间
        /// </summary>
        private static object toFieldValue(Field f, string value)
        {
            // Empty text gives null. Text that decimal.Parse or DateTime.Parse cannot read throws
            // and stops BatchOpera, after earlier records are already updated.
            if (string.IsNullOrEmpty(value)) return null;
            switch (Fields.getDbtype(f))
            {
                case DbType.Decimal:
                    return decimal.Parse(value);
                case DbType.DateTime:
                    // Both now and today give DateTime.Now, with its time of day.
                    if (Util.LaxEquals(value, "now") || Util.LaxEquals(value, "today")) return DateTime.Now;
                    return DateTime.Parse(value);
                case DbType.Boolean:
                    // Only "1", true (as Util.LaxEquals matches it) and 是 give true; "0" or any
                    // other text gives false.
                    return value == "1" || Util.LaxEquals(value, "true") || value == "是";
                default:
                    return value;
            }
        }

        /// <summary>
        /// 读取的记录中字段的不重复的非空值（如批量发送的收件人）
        /// </summary>
        public static List<string> getDistinctValues(Field f, getData_setting reader)
        {
            var values = new List<string>();
            foreach (ObjIndex index in GetObjIndexes(reader, false))
            {
                string v = Util.AsText(getValue(index.TempletID, f.FieldName, index.RecordID));
                // Duplicates are dropped by a linear search, and first appearances keep their
                // order: "a", "", "a", "b" gives ["a", "b"].
                if (!string.IsNullOrEmpty(v) && !values.Contains(v)) values.Add(v);
            }
            return values;
        }

        /// <summary>
        /// 按生成器把源记录映射为目标模板的新记录（未保存），供多行录入页编辑后保存
        /// </summary>
        public static List<ObjItem> MapRecords(Templet target, GeneratorContext gc)
        {
            if (gc == null) throw new Exception("操作已超时，请重新生成！");
            Templet source = Templets.getTempletById(gc.SourceTempletID);
            if (source == null) throw new Exception("源模板已被删除！");
            // The first generator whose source table is the source templet's is used.
            Generator gener = target.Generators == null ? null : target.Generators.Find(g => g.SourceTemplet == source.TableName);
            if (gener == null) throw new Exception("《" + target.Name + "》中，该生成方法已被删除或已失效！");
            // A list of indexes is used as it is; any other source data is resolved like a batch
            // range.
            List<ObjIndex> indexes = gc.SourceData is List<ObjIndex> ? (List<ObjIndex>)gc.SourceData : getRangeIndexes(source.ID, gc.SourceData, false);
            List<Field> fields = Fields.getFields(target.ID, false, false);
            Field foreign = gc.ForeignFieldID > 0 ? Fields.getFieldById(gc.ForeignFieldID) : null;
            string user = Util.getUserName();
            var items = new List<ObjItem>();
            foreach (ObjIndex index in indexes)
            {
                ObjItem src = getObjItem(source.ID, index.RecordID, false);
                if (src == null) continue;
                // Each new record has ID 0, the target's default directory and security level, and
                // the current user as both builder and last mender.
                var item = new ObjItem(target.ID, 0, target.DefaultDir, target.DefaultSecLevel, user, user, DateTime.Now, fields.Count);
                foreach (Field f in fields)
                {
                    object value = null;
                    string srcName;
                    // The foreign field takes the master record's key value, even where the map
                    // also names it.
                    if (foreign != null && f.ID == foreign.ID) value = gc.KeyFieldValue;
                    else if (gener.Maps.TryGetValue(f.FieldName, out srcName))
                    {
                        Field sf = Fields.getField(source.ID, srcName);
                        // A map entry whose source field no longer exists leaves the value null.
                        if (sf != null) value = getFieldValue(src, sf);
                    }
                    // Every target field gets an entry in Data, with null where nothing is mapped.
                    item.Data[f] = value;
                }
                items.Add(item);
            }
            // The count leaves out source records that could not be read.
            gc.Count = items.Count;
            return items;
        }

        /// <summary>
        /// 多行录入页的保存：载入的记录（ID 在 oriIDs 中）更新该记录，其余为新记录（关联字段取主记录的值）；返回保存的记录，失败时 TempletID 为0
        /// </summary>
        public static Records saveObjItems(Templet t, KeyValuePair<int, string>? keyFieldValue, Dictionary<string, object>[] records,
            List<int> oriIDs, int? genSourceTid, CompactObj? main, int? dirid, bool ignorePower, ref bool deledPrompted, out string msg,
            DateTime now, bool editSubFromFlow)
        {
            // A row loaded from a record (its ID among oriIDs) updates that record; the other rows are new records.
            var news = new List<Dictionary<string, object>>();
            var ids = new List<int>();
            foreach (var rec in records)
            {
                object idValue;
                int id;
                // A row updates a record only if its ID parses as an int and is among oriIDs; any
                // other row, with or without an ID, becomes a new record.
                if (oriIDs != null && rec.TryGetValue("ID", out idValue) && int.TryParse(Util.AsText(idValue), out id) && oriIDs.Contains(id))
                {
                    ObjItem item = getObjItem(t.ID, id, editSubFromFlow); // a flow's record its flow lets be edited: whatever the form's rights
                    // A loaded record that no longer exists drops its row: it is neither updated
                    // nor added.
                    if (item == null) continue;
                    if (!ignorePower && !editSubFromFlow && !Power.AllowOperate(item, Operate.Edit, Power.getTempletPower(t.ID), t))
                        throw new Exception("没有权限编辑该记录！");
                    foreach (var kv in rec)
                    {
                        int fid;
                        // Keys are field IDs as text; "ID" and fields of other templets are
                        // ignored.
                        Field f = int.TryParse(kv.Key, out fid) ? Fields.getFieldById(fid) : null;
                        if (f != null && f.TempletId == t.ID) item.Data[f] = ParseFieldValue(f, Util.AsText(kv.Value));
                    }
                    // Each update is saved at once, so a rights error on a later row leaves the
                    // earlier rows saved.
                    saveObjItem(item, null, null, now, null);
                    ids.Add(id);
                }
                else news.Add(rec);
            }
            msg = "";
            if (news.Count > 0)
            {
                // The add right is checked once, for all the new rows together.
                if (!ignorePower && !editSubFromFlow && !Power.Addable(t.ID, false)) throw new Exception("没有权限！");
                List<ObjIndex> saved = saveObjItems(t.ID, keyFieldValue, news, dirid, out msg, now);
                // If the new rows save nothing, an empty Records is returned, although the updated
                // rows are already saved.
                if (saved == null || saved.Count == 0) return new Records();
                // The new records are found by their builder and save time, which the records updated above share.
                ids.AddRange(saved.ConvertAll(i => i.RecordID).FindAll(i => !ids.Contains(i)));
            }
            return ids.Count == 0 ? new Records() : new Records(t.ID, ids);
        }
    }
}
