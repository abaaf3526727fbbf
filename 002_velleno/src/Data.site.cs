using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace velleno
{
    /// <summary>
    /// The search keys of the site's list and search pages (ui.getKeys): the filter of the keys chosen so far, and the
    /// range or the values that a field takes among the records it selects; full search across all forms.
    /// </summary>
    public static partial class Data
    {
        /// <summary>
        /// The keys chosen, as JSON {"field id or name": "value" or ["value", ...]}: a value "a~b" is a range (either end
        /// may be left out), several values of a field are alternatives; the fields' conditions all hold.
        /// </summary>
        public static Filter MakeFilter(int tid, string json)
        {
            var filter = new Filter(tid);
            if (string.IsNullOrWhiteSpace(json)) return filter;
            foreach (JProperty p in JObject.Parse(json).Properties())
            {
                Field f = int.TryParse(p.Name, out int fid) ? Fields.getFieldById(fid) : Fields.getField(tid, p.Name);
                if (f == null) continue;
                List<string> values = p.Value is JArray array ? array.Select(v => (string)v).ToList() : new List<string> { (string)p.Value };
                values.RemoveAll(string.IsNullOrEmpty);
                if (values.Count == 0) continue;
                var fc = new FilterCondition { FieldName = f.FieldName, DataType = Fields.getDataType(f), CondIndex = filter.Filters.Count + 1 };
                string v0 = values[0];
                int sep = v0.IndexOf('~');
                if (values.Count > 1)
                {
                    fc.Operator = CondOperator.包含于;
                    fc.Value1 = string.Join("|", values);
                }
                else if (sep < 0)
                {
                    fc.Operator = CondOperator.等于;
                    if (fc.DataType == DataType.YesNo) fc.BoolValue = v0 == "是" || Util.TryParseBool(v0, out bool b) && b;
                    else fc.Value1 = v0;
                }
                else
                {
                    string a = v0.Substring(0, sep), z = v0.Substring(sep + 1);
                    fc.Operator = a.Length == 0 ? CondOperator.小于等于 : z.Length == 0 ? CondOperator.大于等于 : CondOperator.介于;
                    fc.Value1 = a.Length == 0 ? z : a;
                    fc.Value2 = a.Length == 0 || z.Length == 0 ? null : z;
                }
                if (filter.Filters.Count > 0) filter.LogicOperators.Add(LogicOperator.And);
                filter.Filters.Add(fc);
            }
            return filter;
        }

        /// <summary>The values of the field in the records that the filter selects and the user may read (nulls left out).</summary>
        static IEnumerable<object> ValuesOf(Filter filter, Field f)
        {
            var setting = new getData_setting(GettingDataWay.Filter, filter);
            foreach (ObjItem o in getObjItemsByIndexes(GetObjIndexes(setting, false), false))
            {
                object v = getFieldValue(o, f);
                if (v != null && !(v is DBNull)) yield return v;
            }
        }

        /// <summary>The earliest and latest date of the field among the records that the filter selects (nulls when none).</summary>
        public static KeyValuePair<DateTime?, DateTime?> getTimeEdge(Filter filter, Field f)
        {
            DateTime? min = null, max = null;
            foreach (object v in ValuesOf(filter, f))
            {
                if (!(v is DateTime d)) continue;
                if (min == null || d < min) min = d;
                if (max == null || d > max) max = d;
            }
            return new KeyValuePair<DateTime?, DateTime?>(min, max);
        }

        /// <summary>The least and greatest number of the field among the records that the filter selects (nulls when none).</summary>
        public static KeyValuePair<decimal?, decimal?> getDecimalEdge(Filter filter, Field f)
        {
            decimal? min = null, max = null;
            foreach (object v in ValuesOf(filter, f))
            {
                decimal d;
                try { d = Convert.ToDecimal(v); }
                catch (Exception) { continue; }
                if (min == null || d < min) min = d;
                if (max == null || d > max) max = d;
            }
            return new KeyValuePair<decimal?, decimal?>(min, max);
        }

        /// <summary>The field's distinct values among the records that the filter selects, the most frequent first, at most max.</summary>
        public static List<string> getSuggestion(Filter filter, Field f, int max, out bool hasMore)
        {
            var counts = new Dictionary<string, int>();
            foreach (object v in ValuesOf(filter, f))
            {
                string s = Util.AsText(v);
                if (string.IsNullOrWhiteSpace(s)) continue;
                counts[s] = counts.TryGetValue(s, out int n) ? n + 1 : 1;
            }
            hasMore = counts.Count > max;
            return counts.OrderByDescending(kv => kv.Value).Take(max).Select(kv => kv.Key).ToList();
        }

        /// <summary>
        /// Whether a search runs across all forms where the setting FullSearch says "auto": on SQL Server; on Access a
        /// search of every form's table is left to the search of one form.
        /// </summary>
        public static bool AllowFullSearch()
        {
            return !Sys.IsAccess;
        }
    }
}
