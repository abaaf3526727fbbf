using System;
using System.Collections.Generic;
using System.Data;
using velleno.Model;

namespace velleno
{
    public static partial class Analysis
    {
        /// <summary>
        /// The data of a chart: for each record that the reader selects and the user may read, its ID, the value of the
        /// chart's category field (FieldX) and of each of its value fields (FieldY, comma-separated), in columns named
        /// after the fields and typed as the fields are (number, date, yes/no, text).
        /// </summary>
        public static DataTable getChartData(int tid, getData_setting setting, Chart cs)
        {
            var fields = new List<Field>();
            foreach (string name in (cs.FieldX + "," + cs.FieldY).Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
            {
                Field f = Fields.getField(tid, name);
                if (f != null && !fields.Exists(x => x.FieldName == f.FieldName)) fields.Add(f);
            }
            var table = new DataTable("ChartData");
            table.Columns.Add("ID", typeof(int));
            foreach (Field f in fields)
            {
                DbType t = Fields.getDbtype(f);
                table.Columns.Add(f.FieldName, t == DbType.Decimal ? typeof(decimal) : t == DbType.DateTime ? typeof(DateTime) : t == DbType.Boolean ? typeof(bool) : typeof(string));
            }
            foreach (ObjItem o in Data.getObjItemsByIndexes(Data.GetObjIndexes(setting, false), false))
            {
                DataRow row = table.NewRow();
                row["ID"] = o.ID;
                foreach (Field f in fields)
                {
                    object v = Data.getFieldValue(o, f);
                    if (v == null || v is DBNull) continue;
                    DataColumn col = table.Columns[f.FieldName];
                    try { row[col] = col.DataType == typeof(string) ? Util.AsText(v) : Convert.ChangeType(v, col.DataType); }
                    catch (Exception) { }
                }
                table.Rows.Add(row);
            }
            return table;
        }
    }
}
