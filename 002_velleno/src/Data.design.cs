/*
 * Runs the design pages' bulk changes on one templet's records, plus a few lookups. The
 * BatchUpdate and ReAutoFill overloads wrap an optional Filter in a one-item list for Search. They
 * then call Update once per record found, send parameterized SQL in chunks, or pass the found IDs,
 * joined by commas, to the ID-list ReAutoFill. ClearFieldData writes straight to the templet's
 * table. getFilterRefs scans every field of every templet for settings that name a filter.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Web;
using velleno.Model;

namespace velleno
{
    // Members the design pages (004: templets, templet, Filters) call on Data: batch update, refill, carry-over
    // buttons, filter references and date texts.
    public static partial class Data
    {
        /// <summary>
        /// 批量更新：把符合条件（为null时为全部）的记录的字段设为指定值，返回更新的记录数
        /// </summary>
        public static int BatchUpdate(Field f, object value, Filter filter, bool ignorePower)
        {
            Templet t = Templets.getTempletById(f.TempletId);
            // A null filter passes a null list, which the summary says selects all records;
            // ignorePower goes to Search unchanged.
            List<ObjIndex> indexes = Search(f.TempletId, null, filter == null ? null : new List<Filter> { filter }, ignorePower);
            foreach (ObjIndex index in indexes)
                Update(f, t, value, index.RecordID, null);
            // The count is of the records found, whatever Update does with each one.
            return indexes.Count;
        }

        /// <summary>
        /// 批量更新：把所有记录的字段设为指定值（新字段的默认值）
        /// </summary>
        public static int BatchUpdate(Field f, object value)
        {
            // With a null third argument, C# picks the Filter overload over the one that takes
            // object, because Filter is the more specific type; ignorePower true reaches every
            // record whatever the user's rights.
            return BatchUpdate(f, value, null, true);
        }

        /// <summary>
        /// 批量更新：把符合条件的记录的字段设为同一记录中另一字段的值
        /// </summary>
        public static int BatchUpdate(Field f, Field source, Filter filter, bool ignorePower)
        {
            List<ObjIndex> indexes = Search(f.TempletId, null, filter == null ? null : new List<Filter> { filter }, ignorePower);
            if (indexes.Count == 0) return 0;
            string table = Templets.getTableName(f.TempletId);
            int count = 0;
            // Works in chunks of at most 500 IDs: 1,200 records give three commands, for indexes
            // 0–499, 500–999 and 1,000–1,199.
            for (int i = 0; i < indexes.Count; i += 500)
            {
                // The command text is set below, after this chunk's parameters are added.
                DbCommand cmd = Sys.db.GetSqlStringCommand("null");
                var ids = new List<string>();
                foreach (ObjIndex index in indexes.GetRange(i, Math.Min(500, indexes.Count - i)))
                {
                    // Parameter names restart at @ID0 in each chunk, because ids is created anew
                    // for every command.
                    ids.Add("@ID" + ids.Count);
                    Sys.db.AddInParameter(cmd, "ID" + (ids.Count - 1), DbType.Int32, index.RecordID);
                }
                // The copy runs inside the database, so no value is read into memory; table and
                // field names are bracketed, and only the IDs are parameters.
                cmd.CommandText = "update [" + table + "] set [" + f.FieldName + "] = [" + source.FieldName + "] where ID in (" + string.Join(",", ids) + ")";
                // The count adds up the rows the database reports as changed.
                count += Sys.db.ExecuteNonQuery(cmd);
            }
            if (count > 0) Time.SetLastUpdatedTime();
            return count;
        }

        /// <summary>
        /// 清空字段在所有记录中的值
        /// </summary>
        public static void ClearFieldData(Field f)
        {
            // There is no filter and no rights check: the field is set to null in every row of the
            // table.
            Sys.db.ExecuteNonQuery(CommandType.Text, "update [" + Templets.getTableName(f.TempletId) + "] set [" + f.FieldName + "] = null");
            Time.SetLastUpdatedTime();
        }

        /// <summary>
        /// 重新填充符合条件（为null时为全部）的记录的自动填充字段；actionDone 为所填充字段的名称
        /// </summary>
        public static int ReAutoFill(int tid, List<int> fids, Filter filter, out string actionDone)
        {
            List<ObjIndex> indexes = Search(tid, null, filter == null ? null : new List<Filter> { filter }, false);
            // The names are built before the empty check, so actionDone is set even when nothing
            // matches; an unknown field ID adds an empty part between the separators.
            actionDone = string.Join("、", fids.ConvertAll(fid => { Field f = Fields.getFieldById(fid); return f == null ? "" : "“" + f.Name + "”"; }));
            if (indexes.Count == 0) return 0;
            string reFilled;
            return ReAutoFill(tid, fids, string.Join(",", indexes.ConvertAll(index => index.RecordID.ToString())), out reFilled, null, false);
        }

        /// <summary>
        /// 重新填充符合条件的记录的一个自动填充字段
        /// </summary>
        public static int ReAutoFill(Field f, Filter filter)
        {
            string actionDone;
            return ReAutoFill(f.TempletId, new List<int> { f.ID }, filter, out actionDone);
        }

        /// <summary>
        /// 当前是否处于结转时段（不论本周期是否已结转）
        /// </summary>
        public static bool InMoment(CarryMoment moment)
        {
            return CarryoverDue(moment, Time.MinTime, DateTime.Now);
        }

        /// <summary>
        /// 引用了模板的过滤器的地方（HTML 列表）：模板的默认过滤器，及各模板字段的引用、内部链接和自动完成；没有时为null
        /// </summary>
        public static string getFilterRefs(Templet t, string filterName)
        {
            var refs = new List<string>();
            if (t.ViewSetting != null && t.ViewSetting.DefaultFilter == filterName)
                refs.Add("《" + t.Name + "》的默认过滤器");
            foreach (Templet x in Templets.getTemplets())
            {
                foreach (Field f in Fields.getFields(x.ID, false, false))
                {
                    // && binds tighter than ||, so a field counts when any one of its query, inner
                    // link or auto-complete names t's table together with this filter; t's own
                    // fields are checked too.
                    if (f.Query != null && f.Query.Value.TempletTable == t.TableName && f.Query.Value.Filter == filterName
                        || f.InnerLink != null && f.InnerLink.Value.TempletTable == t.TableName && f.InnerLink.Value.Filter == filterName
                        || f.AutoComplete != null && f.AutoComplete.Value.TempletTable == t.TableName && f.AutoComplete.Value.Filter == filterName)
                        refs.Add("《" + x.Name + "》的字段“" + f.Name + "”");
                }
            }
            if (refs.Count == 0) return null;
            // Each entry is HTML-encoded before joining: two entries A and B give
            // <ul><li>A</li><li>B</li></ul>.
            return "<ul><li>" + string.Join("</li><li>", refs.ConvertAll(r => HttpUtility.HtmlEncode(r))) + "</li></ul>";
        }

        /// <summary>
        /// 日期范围的位置文字：上一、本、下一、最近、未来、之前、之后（按天时为昨、今、明）
        /// </summary>
        public static string getDatePartText(DatePart part, DateSection section)
        {
            bool day = section == DateSection.Day;
            // Positions 0–2 are relative periods, which become single-character words for a day
            // section; 6 and any other value fall to the default.
            switch ((int)part)
            {
                case 0: return day ? "昨" : "上一";
                case 1: return day ? "今" : "本";
                case 2: return day ? "明" : "下一";
                case 3: return "最近";
                case 4: return "未来";
                case 5: return "之前";
                default: return "之后";
            }
        }
    }
}
