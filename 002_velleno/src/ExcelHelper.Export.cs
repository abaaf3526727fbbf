/*
 * Writes template records to an .xlsx file under App_Data\Temp with MiniExcel. The main sheet
 * comes from the template's rows, and each related query can add a sheet of its own. The field
 * list is filtered by selection, layout, exclusions and debug mode. Each reader row then becomes a
 * dictionary keyed by column caption, and all sheets are saved in one call. MakeRowsXlsxHeader
 * builds a header-only import template through the same export path.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using MiniExcelLibs;
using velleno.Model;

namespace velleno
{
    public static partial class ExcelHelper
    {
        #region 导出

        /// <summary>
        /// 把记录导出为Excel文件（App_Data\Temp 下），返回文件信息
        /// </summary>
        /// <param name="exclude">不导出的字段（字段名）</param>
        /// <param name="emptyRow">不读取数据，只输出一个空行（用作导入模板）</param>
        /// <param name="debugMode">输出原始值和记录ID、保密级别，可按更新模式再导入</param>
        /// <param name="total">要导出的记录数，用于进度与分批；0表示不限</param>
        /// <param name="layout">按表格版式的列顺序并去掉隐藏列</param>
        /// <param name="rqPublish">各以一个工作表附带导出的相关查询</param>
        /// <param name="colSelected">只导出这些字段，键为字段名，值为列名</param>
        public static FileInfo ExportExcel(int tid, getData_setting setting, StringCollection exclude = null, bool emptyRow = false, bool debugMode = false,
            int total = 0, TableLayout layout = null, List<RelatedQuery> rqPublish = null, Dictionary<string, string> colSelected = null)
        {
            Templet t = Templets.getTempletById(tid) ?? throw new Exception("模板已被删除！");
            // The protection check is skipped for emptyRow, because no record data is read in that
            // case.
            if (!emptyRow && Power.Protected(t, Operate.Export))
                throw new Exception("《" + t.Name + "》的数据保护设置不允许导出数据！");

            List<Field> fields = Fields.getFields(tid, true, true);
            // colSelected takes precedence, and layout is ignored when both are given. The exclude
            // list and the debug-mode filter still apply afterwards.
            if (colSelected != null)
                fields = fields.FindAll(f => colSelected.ContainsKey(f.FieldName));
            else if (layout != null)
            {
                fields.RemoveAll(f => layout.HiddenCols.Contains(f.FieldName));
                Fields.SortTableFields(fields, layout.Fields);
            }
            if (exclude != null)
                fields.RemoveAll(f => exclude.Contains(f.FieldName));
            // An import template holds only the columns that can be imported.
            if (debugMode)
                fields.RemoveAll(f => f.IsDynamicType || f.DataType == DataType.Attribute);
            if (fields.Count == 0)
                throw new Exception("没有可导出的字段！");

            // The caption is the row key and the sheet column title. It is the colSelected value
            // when that value is non-empty, otherwise the field's Name.
            Func<Field, string> caption = f => colSelected != null && !string.IsNullOrEmpty(colSelected[f.FieldName]) ? colSelected[f.FieldName] : f.Name;
            var rows = new List<Dictionary<string, object>>();
            var items = new List<ObjItem>();
            if (emptyRow)
            {
                var row = new Dictionary<string, object>();
                // The debug-mode template carries the same ID and 保密级别 columns as the debug data
                // rows, so a filled-in template lines up with them on import.
                if (debugMode) row["ID"] = null;
                foreach (Field f in fields) row[caption(f)] = null;
                if (debugMode) row["保密级别"] = null;
                rows.Add(row);
            }
            else
            {
                DbCommand cmd = Data.getCommand(tid, "*", setting, setting.SortSetting, true, true, fields);
                // The timeout is 600 seconds, which allows long exports.
                cmd.CommandTimeout = 600;
                using (IDataReader reader = Sys.db.ExecuteReader(cmd))
                {
                    // Reading stops once rows.Count reaches total. With total 100, at most 100
                    // rows are kept, and a total of 0 or less reads every row.
                    while (reader.Read() && (total <= 0 || rows.Count < total))
                    {
                        var row = new Dictionary<string, object>();
                        if (debugMode) row["ID"] = reader["ID"];
                        // An ObjItem is built only when related queries are requested. It collects
                        // the raw, unformatted values that getRelatedSubList later works from.
                        ObjItem item = rqPublish != null ? new ObjItem(tid, (int)reader["ID"], 0, (byte)reader["SecLevel"], reader["Builder"] as string, reader["LastMender"] as string, (DateTime)reader["LastModified"], fields.Count) : null;
                        foreach (Field f in fields)
                        {
                            object v = reader[f.FieldName];
                            // Debug mode writes the raw value with DBNull turned into null so it
                            // can be imported again. Otherwise the value goes through export
                            // formatting.
                            row[caption(f)] = debugMode ? (Util.IsDbNullOrNull(v) ? null : v) : valueFormatExport(f, v, true);
                            if (item != null) item.Data.Add(f, v);
                        }
                        // The level is written the way the import reads it back: stored level / 10.
                        if (debugMode) row["保密级别"] = (byte)reader["SecLevel"] / 10;
                        rows.Add(row);
                        if (item != null) items.Add(item);
                    }
                }
            }

            // Related sheets are added to the same dictionary, so a related query whose cleaned
            // name equals an earlier sheet name replaces that sheet.
            var sheets = new Dictionary<string, object> { { SheetName(t.Name), rows } };
            if (rqPublish != null)
            {
                foreach (RelatedQuery rq in rqPublish)
                {
                    Templet rt = Templets.getTemplet(rq.TempletTable);
                    if (rt == null) continue;
                    var cols = Fields.getFields(rt.ID, true, true).ToDictionary(f => f.FieldName, f => f.Name);
                    var list = new List<Dictionary<string, object>>();
                    foreach (ObjItem item in items)
                        list.AddRange(getRelatedSubList(rq, cols, item, rt, debugMode));
                    sheets[SheetName(Util.NoneAs(rq.Name, rq.RefName))] = list;
                }
            }

            string dir = Sys.AppPath + "App_Data\\Temp\\";
            Directory.CreateDirectory(dir);
            // The RanCode(4) suffix tells apart files exported under the same description or
            // template name.
            string path = dir + Util.FilterFileName(Util.NoneAs(setting.Description, t.Name)) + "_" + Util.RanCode(4) + ".xlsx";
            MiniExcel.SaveAs(path, sheets);
            return new FileInfo(path);
        }

        /// <summary>
        /// 只有表头的Excel文件，列为指定的字段，用于多行录入
        /// </summary>
        public static FileInfo MakeRowsXlsxHeader(Templet t, List<int> fids)
        {
            var cols = new Dictionary<string, string>();
            foreach (int fid in fids)
            {
                Field f = Fields.getFieldById(fid);
                // Ids that do not resolve, or that belong to another template, are skipped. The
                // map goes from field name to display name.
                if (f != null && f.TempletId == t.ID)
                    cols[f.FieldName] = f.Name;
            }
            // emptyRow combined with debugMode yields an ID column, the chosen field columns and
            // 保密级别, with one blank row and no protection check.
            return ExportExcel(t.ID, new getData_setting(GettingDataWay.Templet, t.ID) { Description = t.Name }, emptyRow: true, debugMode: true, colSelected: cols);
        }

        private static string SheetName(string name)
        {
            // Excel allows 31 characters and none of : \ / ? * [ ].
            name = new string(name.Where(c => ":\\/?*[]".IndexOf(c) < 0).ToArray());
            return Util.TrimStr(Util.NoneAs(name, "Sheet1"), 31);
        }

        /// <summary>
        /// 导出的值：调试模式下为原始值，否则为显示格式
        /// </summary>
        private static object getFormattedNewValue(Field f, object value, bool debugMode)
        {
            // Both DBNull and null come out as an empty cell.
            if (Util.IsDbNullOrNull(value))
                return null;
            return debugMode ? value : valueFormatExport(f, value, true);
        }

        #endregion

        #region 文件

        /// <summary>
        /// 文件头两个字节的十进制值拼成的代码，如OLE复合文档（xls）为208207
        /// </summary>
        private static int GetFileHeaderCode(string path)
        {
            using (FileStream fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                // ReadByte returns -1 at end of stream, so a file shorter than two bytes yields 0.
                int b1 = fs.ReadByte(), b2 = fs.ReadByte();
                if (b1 < 0 || b2 < 0)
                    return 0;
                // The two decimal strings are joined rather than combined arithmetically: bytes
                // 208 and 207 give "208207", which parses to 208207.
                return int.Parse(b1.ToString() + b2.ToString());
            }
        }

        /// <summary>
        /// Excel模板中的标记（含“{{”的单元格文本），键为出现的次序
        /// </summary>
        private static IDictionary<int, string> ReadTemplateKeys(string path)
        {
            var keys = new Dictionary<int, string>();
            foreach (string sheet in MiniExcel.GetSheetNames(path))
            {
                // Querying without a header row means the first row is scanned as data too, so
                // markers placed in it are found.
                foreach (IDictionary<string, object> row in MiniExcel.Query(path, false, sheet).Cast<IDictionary<string, object>>())
                {
                    foreach (object v in row.Values)
                    {
                        string s = v as string;
                        if (s != null && s.Contains("{{"))
                            keys[keys.Count] = s;
                    }
                }
            }
            return keys;
        }

        /// <summary>
        /// 去掉结尾的指定文字（只去掉第一个相符的）
        /// </summary>
        private static string RemoveRight(this string s, params string[] tails)
        {
            // Tails are tried in the order given, and only the first one that matches is removed:
            // "a.xlsx".RemoveRight(".xlsx", "x") gives "a". The comparison is ordinal.
            foreach (string tail in tails)
                if (s.EndsWith(tail, StringComparison.Ordinal))
                    return s.Substring(0, s.Length - tail.Length);
            return s;
        }

        #endregion
    }
}
