using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// The members of Data that the REST API (004 src/api) calls: a reader from a search layout and one key, the
    /// maximum, minimum or count of fields that are no numbers, and the count of a record's sub-records.
    /// </summary>
    public static partial class Data
    {
        /// <summary>
        /// The reader of a search layout whose placeholders all take the one key, as the search box does; without a
        /// key the placeholders' conditions are left out.
        /// </summary>
        public static getData_setting MakeReader(SearchLayout sl, string key)
        {
            Filter tar = Util.FullClone(sl.Filter);
            for (int i = sl.PlaceHolders.Count - 1; i >= 0; i--)
            {
                int p = sl.PlaceHolders[i];
                if (!string.IsNullOrEmpty(key))
                {
                    tar.Filters[p].Value1 = key;
                    continue;
                }
                // As the search page drops an empty condition: with the operator that joins it to the one before.
                tar.Filters.RemoveAt(p);
                if (p > 0) { if (tar.LogicOperators.Count > p - 1) tar.LogicOperators.RemoveAt(p - 1); }
                else if (tar.LogicOperators.Count > 0) tar.LogicOperators.RemoveAt(0);
            }
            return new getData_setting(GettingDataWay.Filter, tar);
        }

        /// <summary>
        /// The maximum, minimum or count (fun) of fields or attributes that are no numbers, over the readable
        /// records of the reader; a null value counts for nothing.
        /// </summary>
        public static Dictionary<string, object> ComputeFields2(Templet t, TempletPower tp, getData_setting setting, List<string> fieldNames, ComputeFunction fun)
        {
            var items = getObjItemsByIndexes(GetObjIndexes(setting, false), false);
            var result = new Dictionary<string, object>();
            foreach (string name in fieldNames)
            {
                // An attribute (Builder, LastModified...) is read from the record itself, not as a field.
                bool isAttr = Enum.IsDefined(typeof(BaseAttribute), name);
                Field f = isAttr ? null : Fields.getField(t.ID, name);
                if (f == null && !isAttr) continue;
                object value = null;
                int count = 0;
                foreach (ObjItem o in items)
                {
                    object v;
                    if (isAttr) v = getObjItemAttr(o, name);
                    else if (!o.Data.TryGetValue(f, out v)) continue;
                    if (v == null || v is DBNull) continue;
                    count++;
                    int c = value == null ? 0 : Comparer.Default.Compare(v, value);
                    if (value == null || (fun == ComputeFunction.max && c > 0) || (fun == ComputeFunction.min && c < 0)) value = v;
                }
                result[name] = fun == ComputeFunction.count ? (object)count : value;
            }
            return result;
        }

        /// <summary>
        /// The SQL aggregate of a compute function: its first declared name (sum, avg, max...), as the later names
        /// (求和, Sum...) share its value and ToString may give any of them.
        /// </summary>
        internal static string SqlFunctionName(ComputeFunction fun)
        {
            foreach (var field in typeof(ComputeFunction).GetFields(System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Static))
                if ((ComputeFunction)field.GetValue(null) == fun) return field.Name;
            return fun.ToString();
        }

        static object getObjItemAttr(ObjItem o, string name)
        {
            switch ((BaseAttribute)Enum.Parse(typeof(BaseAttribute), name))
            {
                case BaseAttribute.Builder: return o.Builder;
                case BaseAttribute.LastMender: return o.LastMender;
                case BaseAttribute.LastModified: return o.LastModified;
                case BaseAttribute.SecLevel: return o.SecLevel;
                default: return o.ID;
            }
        }

        /// <summary>
        /// The number of records of the sub-form subTable that the relation r ties to record rid of t: those whose
        /// foreign key holds the record's key value.
        /// </summary>
        public static int CountSubRecords(Templet t, string subTable, Relation r, int rid)
        {
            object key = getValue(t.ID, r.KeyField, rid);
            if (key == null || key is DBNull) return 0;
            var db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("select count(*) from [" + subTable + "] where [" + r.ForeignKeyField + "] = @Key"))
            {
                db.AddInParameter(cmd, "Key", key is int ? DbType.Int32 : DbType.String, key is int ? key : Convert.ToString(key));
                return Convert.ToInt32(db.ExecuteScalar(cmd));
            }
        }
    }
}
