/*
 * Keeps the field definitions of each template. It reads them from the shared Fields table of
 * Comm.GlobalDs, turns rows into Field objects, and caches those objects by ID and, as sorted
 * lists, by template. addField, Update and delField write the Fields row and, for stored types,
 * may change the template's data table column through DbHelper.getModifySql. UpdateLayout edits
 * rows of the in-memory table directly and saves them with UpdateDataSet. After each write, the
 * affected cache entries are dropped so the next read rebuilds them. Lookups resolve Query fields
 * to their source, Formula fields to their result DbType, and attribute names to synthetic fields.
 */
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace velleno
{
    /// <summary>
    /// 此类提供字段查询功能
    /// </summary>
    public static partial class Fields
    {
        /// <summary>
        /// Taken around every Table.Select call in this class and around the row writes in
        /// UpdateLayout, so those reads and writes on the shared DataTable do not overlap. The
        /// Compute, Rows.Find and DataView reads here run without it.
        /// </summary>
        internal static object fsLock = new object();
        /// <summary>
        /// The Fields table of Comm.GlobalDs, bound once by the static constructor. Rows.Find needs
        /// the table to have a primary key, matched here against a field ID. After database writes
        /// the code calls Comm.RefreshGlobalDs("Fields") before it reads new rows.
        /// </summary>
        internal static readonly DataTable Table;
        /// <summary>
        /// Cache of converted Field objects by ID. Callers receive these shared instances, so a
        /// change to one is seen by every later lookup until ClearFieldCache removes it.
        /// </summary>
        private static readonly ConcurrentDictionary<int, Field> FieldById;

        /// <summary>
        /// Per-template lists already in design order, built by getFields. Every add, update,
        /// delete or layout change removes the template's entry with TryRemove, so the next
        /// getFields rebuilds it from Table.
        /// </summary>
        internal static readonly ConcurrentDictionary<int, List<Field>> TempletFields;

        /// <summary>
        /// Runs before the first use of Fields, so the Fields table must already exist in
        /// Comm.GlobalDs by then; otherwise Table stays null.
        /// </summary>
        static Fields()
        {
            FieldById = new ConcurrentDictionary<int, Field>();
            TempletFields = new ConcurrentDictionary<int, List<Field>>();
            Table = Comm.GlobalDs.Tables["Fields"];
        }

        /// <summary>
        /// 返回指定模板中的字段列表
        /// </summary>
        /// <param name="tid">字段所属模板的ID</param>
        /// <param name="onlyReadable">是否仅返回当前用户可以查看的字段</param>
        /// <param name="onlyVisible">是否仅返回没有被隐藏的字段</param>
        public static List<Field> getFields(int tid, bool onlyReadable, bool onlyVisible = false)
        {
            List<Field> fields;
            // The cached list is never handed out directly. On a miss it is built from Table,
            // sorted and stored.
            if (!TempletFields.TryGetValue(tid, out fields))
            {
                // IDs are collected under the lock and converted afterwards, so getFieldById,
                // which may call ToField, runs outside fsLock.
                var idList = new List<int>();
                lock (fsLock)
                {
                    foreach (DataRow dr in Table.Select("TempletId = " + tid))
                    {
                        idList.Add((int)dr["ID"]);
                    }
                }
                fields = idList.ConvertAll(fid => getFieldById(fid));
                // Design order: RowIndex_Design ascending, with -1 (no position) treated as
                // int.MaxValue, and ties broken by ID. Fields with (RowIndex_Design, ID) of
                // (2,10), (-1,11), (0,12) and (0,9) end up in the order 9, 12, 10, 11.
                fields.Sort((x, y) =>
                {
                    int xAdded = x.RowIndex_Design == -1 ? int.MaxValue : x.RowIndex_Design;
                    int yAdded = y.RowIndex_Design == -1 ? int.MaxValue : y.RowIndex_Design;
                    int result = xAdded.CompareTo(yAdded);
                    if (result == 0)
                    {
                        result = x.ID.CompareTo(y.ID);
                    }
                    return result;
                });
                // If two threads miss at the same time, both build a list and AddOrUpdate keeps
                // whichever writes last; both lists come from the same Table rows.
                TempletFields.AddOrUpdate(tid, fields, (key, value) => fields);
            }
            // The copy lets callers and the filter below remove or reorder items without touching
            // the cached list. The Field objects inside are still the cached ones.
            fields = new List<Field>(fields);
            // The single | only combines two bools here. The template's power is fetched once per
            // call, and only when onlyReadable is set.
            if (onlyReadable | onlyVisible)
            {
                TempletPower tp = onlyReadable ? Power.getTempletPower(tid) : null;
                fields.RemoveAll(f =>
                {
                    // A hidden field is dropped by onlyVisible before its readability is checked.
                    if (onlyVisible && !f.Visible)
                    {
                        return true;
                    }
                    // Power.FieldReadable decides each field against the template power. With
                    // onlyReadable false this returns false, so the field stays.
                    return onlyReadable && !Power.FieldReadable(f, tp);
                });
            }
            return fields;
        }

        /// <summary>
        /// 返回指定模板中的静态字段列表
        /// </summary>
        /// <param name="tid">字段所属模板的ID</param>
        public static List<Field> getStaticFields(int tid)
        {
            // Unlike getFields, this reads Table on every call and caches nothing. The sort string
            // orders rows by RowIndex_Design as stored, so a -1 comes before 0. Rows whose
            // DataType byte is 6 or 7 are excluded.
            var idList = new List<int>();
            lock (fsLock)
            {
                foreach (DataRow dr in Table.Select("TempletId = " + tid + " and DataType not in (6,7)", "RowIndex_Design,ID"))
                {
                    idList.Add((int)dr["ID"]);
                }
            }
            return idList.ConvertAll(fid => getFieldById(fid));
        }

        /// <summary>
        /// 返回内存中缓存的Field对象
        /// </summary>
        /// <param name="fid">字段ID</param>
        /// <returns></returns>
        private static Field ReadField(int fid)
        {
            Field f;
            // A miss returns null, and getFieldById then falls back to Table.
            if (!FieldById.TryGetValue(fid, out f))
            {
                return null;
            }
            return f;
        }

        /// <summary>
        /// 根据字段名返回内存中缓存的Field对象
        /// </summary>
        /// <param name="tid">模板ID</param>
        /// <param name="name">字段名(FieldName)</param>
        /// <returns></returns>
        private static Field ReadField(int tid, string name)
        {
            Field f = null;
            // Linear scan over every cached field of every template, matching FieldName rather
            // than Name. It only finds fields that an earlier lookup has already cached, and it
            // returns the first match in the dictionary's enumeration order.
            foreach (var field in FieldById.Values)
            {
                if (field.TempletId == tid && field.FieldName == name)
                {
                    f = field;
                    break;
                }
            }
            return f;
        }

        /// <summary>
        /// 内存缓存Field对象
        /// </summary>
        /// <param name="f"></param>
        private static void WriteField(Field f)
        {
            // Replaces any cached instance with the same ID, so the newest object wins.
            FieldById.AddOrUpdate(f.ID, f, (key, value) => f);
        }

        /// <summary>
        /// 清空内存中缓存的Field对象。当数据库结构的更改涉及到Field对象时调用此方法。
        /// </summary>
        /// <param name="fid">小于等于0表示删除所有缓存，大于0表示删除指定ID的缓存。</param>
        private static void ClearFieldCache(int fid)
        {
            // A fid of 0 or less clears the whole cache, which forces every field to be rebuilt
            // from Table on its next lookup.
            if (fid > 0)
            {
                Field f;
                FieldById.TryRemove(fid, out f);
            }
            else
            {
                FieldById.Clear();
            }
        }

        /// <summary>
        /// 检查字段名是否合法。不合法时会抛出异常。
        /// </summary>
        /// <param name="itemName"></param>
        /// <param name="templetId"></param>
        /// <returns>返回丢弃首尾空白字符和控制字符后的字段名</returns>
        public static string checkName(string itemName, int templetId)
        {
            // The name is trimmed with the FieldName character set before any check, so the
            // duplicate test and the returned name both use the trimmed form.
            itemName = Util.SpecificCharsProcess(itemName, Util.SpecificChars.FieldName,
                Util.SpecificCharsProcessMode.Trim);
            if (string.IsNullOrEmpty(itemName))
            {
                throw new Exception("字段名不能为空！");
            }
            // Uniqueness is by display Name within the template. It is checked against the
            // in-memory Table, so it reflects rows only as of the last refresh.
            if (ExistItemName(itemName, templetId))
            {
                throw new Exception("当前模板已存在字段“" + itemName + "”！");
            }
            return itemName;
        }

        /// <summary>
        /// 添加字段。
        /// </summary>
        /// <param name="f">字段对象</param>
        /// <param name="templetId">字段所属模板的ID</param>
        /// <param name="keepAttrs">是否保留字段的所有属性</param>
        /// <param name="syncCache">是否更新内存缓存</param>
        /// <returns>字段ID</returns>
        public static int addField(Field f, int templetId, bool keepAttrs, bool syncCache = true)
        {
            // The trimmed name is written back into f before the other checks, so f is already
            // changed if a later check throws.
            f.Name = checkName(f.Name, templetId);
            // When Sys.IsAccess is true, a template may hold at most 248 fields as counted in
            // Table. Adding to a template that already has 248 throws before anything is written.
            if (Sys.IsAccess)
            {
                int innerTempletCount = (int)Table.Compute("count(ID)", "TempletId = " + templetId);
                if (innerTempletCount >= 248)
                {
                    throw new Exception("当前已有" + innerTempletCount + "个字段，不能添加更多字段！");
                }
            }
            // tmp supplies the data table name for the column change below.
            var tmp = Templets.getTempletById(templetId);
            // A new FieldName of "F" plus Util.RanCode(6) is generated unless the caller keeps
            // attributes and already has a FieldName.
            if (!keepAttrs || string.IsNullOrEmpty(f.FieldName))
            {
                f.FieldName = "F" + Util.RanCode(6);
            }
            Database db = Sys.db;
            var cmds = new List<DbCommand>();
            DbCommand cmd;
            // Dynamic types get no column in the template's data table; for them only the Fields
            // row is inserted.
            if (!f.IsDynamicType)
            {
                cmd = db.GetSqlStringCommand(DbHelper.getModifySql(tmp.TableName, f, Operate.Add));
                cmds.Add(cmd);
            }
            // AutoNumber fields are forced to be required and unique with an empty default.
            // ContentLen -1 is set only for a fresh field; keepAttrs keeps the copied value. The
            // ALTER SQL was already built above, so getModifySql saw f before this change.
            if (f.DataType == DataType.AutoNumber)
            {
                if (!keepAttrs)
                {
                    f.ContentLen = -1;
                }
                f.AllowNull = false;
                f.AllowRepeat = false;
                f.DefaultVal = "";
            }
            // The column list and the value list must stay in the same order. DataType,
            // ContentLen, SecLevel and templetId are written as literals, while text and binary
            // values go through parameters.
            string sql = "[Name],FieldName,DataType,ContentLen,EnEditor,AllowNull,AllowRepeat,DefaultVal,Options,SecLevel,TempletId,InnerLink,AutoComplete,Formula,Query,Visible,[Regex],[Note],[Remark]";
            string sqltrail = "@Name,@FieldName," + (byte)f.DataType + "," + f.ContentLen + ",@EnEditor,@AllowNull,@AllowRepeat,@DefaultVal,@Options," + f.SecLevel + "," + templetId + ",@InnerLink,@AutoComplete,@Formula,@Query,@Visible,@Regex,@Note,@Remark";
            // With keepAttrs the six layout positions are copied too; otherwise they are left out
            // of the insert.
            if (keepAttrs)
            {
                sql += ",ColIndex_Display,RowIndex_Display,ColIndex_MultiRowEdit,ColWidth_MultiRowEdit,RowIndex_Design,RowIndex_SingleColEdit";
                sqltrail += "," + f.ColIndex_Display + "," + f.RowIndex_Display + "," + f.ColIndex_MultiRowEdit + "," + f.ColWidth_MultiRowEdit + "," + f.RowIndex_Design + "," + f.RowIndex_SingleColEdit;
            }
            cmd = db.GetSqlStringCommand("insert into Fields (" + sql + ") values (" + sqltrail + ")");
            db.AddInParameter(cmd, "Name", DbType.String, f.Name);
            db.AddInParameter(cmd, "FieldName", DbType.String, f.FieldName);
            db.AddInParameter(cmd, "EnEditor", DbType.Boolean, f.EnEditor);
            db.AddInParameter(cmd, "AllowNull", DbType.Boolean, f.AllowNull);
            db.AddInParameter(cmd, "AllowRepeat", DbType.Boolean, f.AllowRepeat);
            db.AddInParameter(cmd, "DefaultVal", DbType.String, f.DefaultVal);
            // Options holds a per-type serialized setting, and types not listed store an empty
            // string. ToField parses the same formats back, so the two switches must change
            // together.
            string itemOptions = "";
            switch (f.DataType)
            {
                case DataType.Formula:
                    // The Formula format is three parts joined by '|': the result DbType name, the
                    // DateTimeType name, then the NumberFormat XML, for example
                    // "Decimal|DateTime|" followed by the XML.
                    itemOptions = ((DbType)f.Argument).ToString() + "|" + f.DateTimeType.ToString() + "|" + Util.XmlSerialiaze(f.NumberFormat);
                    break;
                case DataType.AutoNumber:
                    itemOptions = Util.XmlSerialiaze(f.AutoNumberRule);
                    break;
                case DataType.SpecialText:
                    itemOptions = Util.ToJson(f.Argument, false);
                    break;
                case DataType.Variable:
                    itemOptions = Util.XmlSerialiaze(f.Argument);
                    break;
                case DataType.Signature:
                    // Signature stores the inverse of NoEdit; ToField reads it back as NoEdit =
                    // !Editable.
                    itemOptions = Util.ToJson(new SignRule(!f.NoEdit), false);
                    break;
                case DataType.SingleList:
                case DataType.MultipleList:
                    // List options are joined with '|', and ToField splits on '|', so an option's
                    // text must not contain that character.
                    itemOptions = Util.ListToString(f.Options, "|", false);
                    break;
                case DataType.Numeric:
                    itemOptions = Util.XmlSerialiaze(f.NumberFormat);
                    break;
                case DataType.DateTime:
                    DateTimeType dformat = f.DateTimeType;
                    itemOptions = dformat.ToString();
                    break;
            }
            db.AddInParameter(cmd, "Options", DbType.String, itemOptions);
            db.AddInParameter(cmd, "InnerLink", DbType.Binary, Util.BinSerialiaze(f.InnerLink));
            db.AddInParameter(cmd, "AutoComplete", DbType.Binary, Util.BinSerialiaze(f.AutoComplete));
            // Formula length is measured in GB18030 bytes, not characters: 1100 Chinese characters
            // make 2200 bytes and throw. This check and the three below run before any command
            // executes, so nothing is written when they fail.
            if (!string.IsNullOrEmpty(f.Formula) && Encoding.GetEncoding("GB18030").GetByteCount(f.Formula) > 2048)
            {
                throw new Exception("字段\"" + f.Name + "\"的公式长度超过了规定的2048个字符！");
            }
            db.AddInParameter(cmd, "Formula", DbType.String, f.Formula);
            db.AddInParameter(cmd, "Query", DbType.Binary, Util.BinSerialiaze(f.Query));
            db.AddInParameter(cmd, "Visible", DbType.Boolean, f.Visible);
            // Regex and Note may have up to 255 characters and Remark up to 2000; a longer value
            // throws with the field's name.
            if (!string.IsNullOrEmpty(f.Regex) && f.Regex.Length > 255)
            {
                throw new Exception("字段\"" + f.Name + "\"的输入规范超过了规定的255个字符！");
            }
            if (!string.IsNullOrEmpty(f.Note) && f.Note.Length > 255)
            {
                throw new Exception("字段\"" + f.Name + "\"的输入说明超过了规定的255个字符！");
            }
            if (!string.IsNullOrEmpty(f.Remark) && f.Remark.Length > 2000)
            {
                throw new Exception("字段\"" + f.Name + "\"的备忘内容超过了规定的2000个字符！");
            }
            db.AddInParameter(cmd, "Regex", DbType.String, f.Regex);
            db.AddInParameter(cmd, "Note", DbType.String, f.Note);
            db.AddInParameter(cmd, "Remark", DbType.String, f.Remark);
            cmds.Add(cmd);
            // The column change, if any, comes first and is passed together with the insert to
            // DbHelper.ExeTransaction.
            DbHelper.ExeTransaction(db, cmds);
            // With syncCache false, Table is not refreshed here, so lookups that read Table, such
            // as ExistItemName and getFieldById, do not see the new row until Fields is refreshed.
            if (syncCache)
            {
                Comm.RefreshGlobalDs("Fields");
            }
            List<Field> removed;
            // The template's sorted list is dropped even when syncCache is false.
            TempletFields.TryRemove(templetId, out removed);
            // The new ID is read back from the database as the largest ID with this FieldName in
            // the template, so it does not depend on the Table refresh above.
            DbCommand cmdId = db.GetSqlStringCommand("select max(ID) from Fields where TempletId = " + templetId + " and FieldName = @FieldName");
            db.AddInParameter(cmdId, "FieldName", DbType.String, f.FieldName);
            object obj = db.ExecuteScalar(cmdId);
            // A null or DBNull result means no row matched. This throws after the insert has
            // already run.
            if (!(obj is int))
            {
                throw new Exception("已添加字段，但获取其ID失败！");
            }
            int fid = (int)obj;
            // Query fields and fields with AutoComplete call DbHelper.AddOptimizePlan; Update does
            // the same.
            if (f.DataType == DataType.Query || f.AutoComplete.HasValue)
            {
                DbHelper.AddOptimizePlan();
            }
            Time.SetLastUpdatedTime();
            return fid;
        }

        /// <summary>
        /// 复制一个字段并添加到同一模板中
        /// </summary>
        /// <param name="srcField"></param>
        /// <returns></returns>
        public static Field CloneField(Field srcField)
        {
            // The template ID is read before cloning; the field is added back to that same
            // template.
            int tid = srcField.TempletId;
            srcField = Util.FullClone(srcField);
            srcField.ID = 0;
            // The suffix is appended until the name is free: "Age" becomes "Age-副本", and if that
            // exists too, "Age-副本-副本".
            do
            {
                srcField.Name = srcField.Name + "-副本";
            } while (ExistItemName(srcField.Name, tid));
            // keepAttrs false gives the clone a fresh FieldName and leaves out the layout
            // positions. addField's default refresh of Table lets getFieldById find the new row.
            return getFieldById(addField(srcField, tid, false));
        }

        /// <summary>
        /// 验证字段是否有效。
        /// </summary>
        /// <param name="f">字段。</param>
        public static bool IsValid(Field f)
        {
            // Each pair is a template ID and a FieldName that must resolve through getField for f
            // to be valid.
            var cons = new List<KeyValuePair<int, string>>();
            if (f.DataType == DataType.Formula)
            {
                // Formula references are word-character names in square brackets, looked up in f's
                // own template: "[F1a2b3c]*2" yields F1a2b3c.
                foreach (Match m in Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]"))
                {
                    cons.Add(new KeyValuePair<int, string>(f.TempletId, m.Groups["fn"].Value));
                }
            }
            else if (f.DataType == DataType.Query)
            {
                // A Query field without a Query definition, or whose source template is missing,
                // is invalid at once.
                if (f.Query == null)
                {
                    return false;
                }
                Query q = f.Query.Value;
                Templet srcTable = Templets.getTemplet(q.TempletTable);
                if (srcTable == null)
                {
                    return false;
                }
                // Top1 needs both the source and the sort field, and Statistics needs only the
                // source field. Other modes add no pair of their own.
                switch (q.ResultMode)
                {
                    case QueryResultMode.Top1:
                        cons.Add(new KeyValuePair<int, string>(srcTable.ID, q.SourceField));
                        cons.Add(new KeyValuePair<int, string>(srcTable.ID, q.SortField));
                        break;

                    case QueryResultMode.Statistics:
                        cons.Add(new KeyValuePair<int, string>(srcTable.ID, q.SourceField));
                        break;
                }
                // Each dynamic condition's SourceField must exist in the source template.
                if (q.DynConditions != null && q.DynConditions.Count > 0)
                {
                    for (int count = 0; count < q.DynConditions.Count; ++count)
                    {
                        cons.Add(new KeyValuePair<int, string>(srcTable.ID, q.DynConditions[count].SourceField));
                    }
                }
            }
            // A referenced field that is itself dynamic is checked recursively, so a chain of
            // formulas or queries fails if any link does not resolve.
            foreach (var pr in cons)
            {
                Field tg = getField(pr.Key, pr.Value);
                if (tg == null)
                {
                    return false;
                }
                if (tg.IsDynamicType && !IsValid(tg))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// 更新保存视图中的字段排列顺序（表格视图）
        /// </summary>
        /// <param name="fields"></param>
        /// <param name="dict"></param>
        public static void SortTableFields(List<Field> fields, SerializableDictionary<int, ColPosition> dict)
        {
            // A non-empty saved table layout decides the order; an empty or null one falls back to
            // design order.
            if (dict != null && dict.Count > 0)//表格视图
            {
                // Fields missing from dict go after all placed ones. Ties, including all unplaced
                // fields, fall back to design position and then ID. With dict {5: Index 0, 3:
                // Index 1}, fields 3, 5 and 8 sort as 5, 3, 8.
                fields.Sort((x, y) =>
                {
                    int xInt, yInt;
                    ColPosition fpx, fpy;
                    xInt = dict.TryGetValue(x.ID, out fpx) ? fpx.Index : int.MaxValue;
                    yInt = dict.TryGetValue(y.ID, out fpy) ? fpy.Index : int.MaxValue;
                    int result = xInt.CompareTo(yInt);
                    if (result == 0)
                    {
                        xInt = x.RowIndex_Design == -1 ? int.MaxValue : x.RowIndex_Design;
                        yInt = y.RowIndex_Design == -1 ? int.MaxValue : y.RowIndex_Design;
                        result = xInt.CompareTo(yInt);
                    }
                    if (result == 0)
                    {
                        result = x.ID.CompareTo(y.ID);
                    }
                    return result;
                });
            }
            else
            {
                SortFields(fields, LayoutType.Design);
            }
        }

        /// <summary>
        /// 更新某视图中字段的排列顺序。
        /// </summary>
        /// <param name="fields">要更新的字段列表。</param>
        /// <param name="layoutType">要更新的视图类型。</param>
        public static void SortFields(List<Field> fields, LayoutType layoutType)
        {
            // An empty list returns at once.
            if (fields.Count == 0)
            {
                return;
            }
            switch (layoutType)
            {
                case LayoutType.DisplayTable:
                    // Tie-break order of data types in the display table. A type not in this list
                    // gets IndexOf -1, so it sorts before every listed type.
                    var orderedTypes = new List<DataType>()
                    {
                        DataType.AutoNumber, DataType.Text, DataType.SpecialText, DataType.SingleList, DataType.DateTime,
                        DataType.Numeric, DataType.Formula, DataType.Query, DataType.MultipleList, DataType.HyperLink,
                        DataType.YesNo, DataType.Photo, DataType.File, DataType.Variable
                    };
                    // Compares ColIndex_Display, then RowIndex_Display (each -1 treated as last),
                    // then EnEditor with false before true, then the type order above, then design
                    // position, and finally ID.
                    fields.Sort((x, y) =>
                    {
                        int xAdded = x.ColIndex_Display == -1 ? int.MaxValue : x.ColIndex_Display;
                        int yAdded = y.ColIndex_Display == -1 ? int.MaxValue : y.ColIndex_Display;
                        int result = xAdded.CompareTo(yAdded);
                        if (result == 0)
                        {
                            xAdded = x.RowIndex_Display == -1 ? int.MaxValue : x.RowIndex_Display;
                            yAdded = y.RowIndex_Display == -1 ? int.MaxValue : y.RowIndex_Display;
                            result = xAdded.CompareTo(yAdded);
                        }
                        if (result == 0)
                        {
                            result = x.EnEditor.CompareTo(y.EnEditor);
                        }
                        if (result == 0)
                        {
                            result = orderedTypes.IndexOf(x.DataType).CompareTo(orderedTypes.IndexOf(y.DataType));
                        }
                        if (result == 0)
                        {
                            xAdded = x.RowIndex_Design == -1 ? int.MaxValue : x.RowIndex_Design;
                            yAdded = y.RowIndex_Design == -1 ? int.MaxValue : y.RowIndex_Design;
                            result = xAdded.CompareTo(yAdded);
                        }
                        if (result == 0)
                        {
                            result = x.ID.CompareTo(y.ID);
                        }
                        return result;
                    });
                    break;
                case LayoutType.MultiRowEdit:
                    // The saved multi-row layout is used only if at least one field has a column
                    // index above -1. When none has, the whole list uses design order instead.
                    if (fields.FindIndex(f => f.ColIndex_MultiRowEdit > -1) > -1)
                    {
                        fields.Sort((x, y) =>
                        {
                            int xAdded = x.ColIndex_MultiRowEdit == -1 ? int.MaxValue : x.ColIndex_MultiRowEdit;
                            int yAdded = y.ColIndex_MultiRowEdit == -1 ? int.MaxValue : y.ColIndex_MultiRowEdit;
                            int result = xAdded.CompareTo(yAdded);
                            if (result == 0)
                            {
                                xAdded = x.RowIndex_Design == -1 ? int.MaxValue : x.RowIndex_Design;
                                yAdded = y.RowIndex_Design == -1 ? int.MaxValue : y.RowIndex_Design;
                                result = xAdded.CompareTo(yAdded);
                            }
                            if (result == 0)
                            {
                                result = x.ID.CompareTo(y.ID);
                            }
                            return result;
                        });
                    }
                    else
                    {
                        SortFields(fields, LayoutType.Design);
                    }
                    break;
                case LayoutType.Design:
                    // Same rule as in getFields: -1 positions go last, and ties are broken by ID.
                    fields.Sort((x, y) =>
                    {
                        int xAdded = x.RowIndex_Design == -1 ? int.MaxValue : x.RowIndex_Design;
                        int yAdded = y.RowIndex_Design == -1 ? int.MaxValue : y.RowIndex_Design;
                        int result = xAdded.CompareTo(yAdded);
                        if (result == 0)
                        {
                            result = x.ID.CompareTo(y.ID);
                        }
                        return result;
                    });
                    break;
                case LayoutType.SingleColEdit:
                    // The single-column layout is used only if some field has a row index in it;
                    // otherwise design order applies.
                    if (fields.FindIndex(f => f.RowIndex_SingleColEdit > -1) > -1)
                    {
                        fields.Sort((x, y) =>
                        {
                            int xAdded = x.RowIndex_SingleColEdit == -1 ? int.MaxValue : x.RowIndex_SingleColEdit;
                            int yAdded = y.RowIndex_SingleColEdit == -1 ? int.MaxValue : y.RowIndex_SingleColEdit;
                            int result = xAdded.CompareTo(yAdded);
                            if (result == 0)
                            {
                                xAdded = x.RowIndex_Design == -1 ? int.MaxValue : x.RowIndex_Design;
                                yAdded = y.RowIndex_Design == -1 ? int.MaxValue : y.RowIndex_Design;
                                result = xAdded.CompareTo(yAdded);
                            }
                            if (result == 0)
                            {
                                result = x.ID.CompareTo(y.ID);
                            }
                            return result;
                        });
                    }
                    else
                    {
                        SortFields(fields, LayoutType.Design);
                    }
                    break;
                default:
                    // Other layout types leave the list unchanged.
                    break;
            }
        }

        /// <summary>
        /// 按照指定的key的顺序给字段列表排序
        /// </summary>
        /// <param name="fields">要排序的列表</param>
        /// <param name="sortedkeys">如："|1007|Gender|1018|Major|1028|1008|1009|1010|Account|"（系统字段用字段名标识，自定义字段用UINT32的字符串表示）</param>
        public static void SortFields(List<Field> fields, string sortedkeys)
        {
            // Null lists, lists of zero or one item, and an empty key string are left as they are.
            if (fields != null && fields.Count > 1 && !string.IsNullOrEmpty(sortedkeys))
            {
                fields.Sort((x, y) =>
                {
                    // Attribute fields are keyed by FieldName and others by ID. Searching for
                    // "|key|" with both delimiters keeps ID 7 from matching inside "|1007|". In
                    // "|1007|Gender|1018|", 1007 gets 0, Gender 5 and 1018 12; a key not found
                    // sorts last. List.Sort is not stable, so unlisted fields keep no particular
                    // order.
                    string xKey = x.DataType == DataType.Attribute ? x.FieldName : x.ID.ToString();
                    string yKey = y.DataType == DataType.Attribute ? y.FieldName : y.ID.ToString();
                    int xIdx = sortedkeys.IndexOf("|" + xKey + "|");
                    if (xIdx == -1) xIdx = int.MaxValue;
                    int yIdx = sortedkeys.IndexOf("|" + yKey + "|");
                    if (yIdx == -1) yIdx = int.MaxValue;
                    return xIdx.CompareTo(yIdx);
                });
            }
        }

        /// <summary>
        /// 获取字段的日期类型
        /// </summary>
        /// <param name="f"></param>
        public static DateTimeType getDateTimeType(Field f)
        {
            // A Query field takes the date type of its resolved source, which may be the
            // deleted-field placeholder.
            if (f.DataType == DataType.Query)
            {
                f = getRealField(f);
            }
            return f.DateTimeType;
        }

        /// <summary>
        /// 将Query属性中指定的字段的某些属性设置到f中。
        /// </summary>
        /// <param name="f"></param>
        public static Field MergeQuerySource(Field f)
        {
            // f.Query must be set; calling .Value on a null Nullable<Query> throws
            // InvalidOperationException.
            Query q = f.Query.Value;
            Field srcf = getQuerySrcField(q);
            // The changes below go to the object Util.FullClone returns. The name, ID, Query and
            // layout of f are kept, and the type-related settings come from the source.
            f = Util.FullClone(f);
            f.DataType = srcf.DataType;
            f.AllowNull = srcf.AllowNull;
            f.ContentLen = srcf.ContentLen;
            f.Regex = srcf.Regex;
            f.Note = srcf.Note;
            // getNumFormat is used instead of srcf.NumberFormat, so a null format becomes a
            // default NumberFormat.
            f.NumberFormat = getNumFormat(srcf);
            f.EnEditor = srcf.EnEditor;
            f.AutoComplete = srcf.AutoComplete;
            f.AutoNumberRule = srcf.AutoNumberRule;
            f.DateTimeType = srcf.DateTimeType;
            f.DefaultVal = srcf.DefaultVal;
            f.Argument = srcf.Argument;
            f.Formula = srcf.Formula;
            f.AllowRepeat = srcf.AllowRepeat;
            f.Options = srcf.Options;
            return f;
        }

        internal static bool IsHtmlValue(Field f)
        {
            // A Query field is resolved first, so the answer reflects the source field's formula
            // or rich-text setting.
            f = getRealField(f);
            if (f.DataType == DataType.Formula)
            {
                return Regs.formalHtml.IsMatch(f.Formula);
            }
            return f.IsRichText;
        }

        /// <summary>
        /// 删除一个字段
        /// </summary>
        /// <param name="fid">字段的ID</param>
        public static void delField(int fid)
        {
            // fid must exist: for a missing field f is null and the next line throws before
            // anything is changed.
            Field f = getFieldById(fid);
            Templet t = Templets.getTempletById(f.TempletId);
            Database db = Sys.db;
            // Slot 0 stays null for dynamic types, which have no column to drop; slot 1 deletes
            // the Fields row.
            DbCommand[] cmds = new DbCommand[2];
            if (!f.IsDynamicType)
            {
                cmds[0] = db.GetSqlStringCommand(DbHelper.getModifySql(t.TableName, f, Operate.Delete));
            }
            cmds[1] = db.GetSqlStringCommand("delete from Fields where ID = " + fid);
            // The index named Comm.IndexPrefix plus FieldName is dropped through
            // DbHelper.TryExecute before the transaction and outside it.
            DbHelper.TryExecute(db, "drop index " + Comm.IndexPrefix + f.FieldName + " on " + t.TableName);
            DbHelper.ExeTransaction(db, cmds);
            // After the transaction, Table is refreshed and both caches lose this field, so later
            // lookups no longer return it.
            Comm.RefreshGlobalDs("Fields");
            ClearFieldCache(fid);
            List<Field> removed;
            TempletFields.TryRemove(f.TempletId, out removed);
            Time.SetLastUpdatedTime();
        }

        /// <summary>
        /// 判断指定模板中是否已经存在指定名称的字段
        /// </summary>
        /// <param name="itemName">字段名</param>
        /// <param name="tid">模板的ID</param>
        /// <returns></returns>
        public static bool ExistItemName(string itemName, int tid)
        {
            // Counts rows in Table, not in the database. Single quotes are doubled for the
            // DataTable expression, so "O'Neil" is searched as 'O''Neil'. A null name is searched
            // as the empty string.
            return (int)Table.Compute("count(ID)", "TempletId = " + tid + " and Name = '" + (itemName ?? "").Replace("'", "''") + "'") > 0;
        }

        /// <summary>
        /// 判断指定模板中是否已经存在指定名称的字段(FieldName)
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="fieldName"></param>
        public static bool ExistFieldName(int tid, string fieldName)
        {
            using (DataView dv = new DataView(Table))
            {
                // Same quoting as ExistItemName, but this matches FieldName through a DataView
                // filter.
                dv.RowFilter = "TempletID = " + tid + " and [FieldName] = '" + (fieldName ?? "").Replace("'", "''") + "'";
                return dv.Count > 0;
            }
        }

        /// <summary>
        /// 根据字段ID获得Field对象的实例。
        /// </summary>
        /// <param name="fid">字段在数据表中的ID。</param>
        public static Field getFieldById(int fid)
        {
            // The cached object is tried first, then the Table row by primary key, then conversion
            // and caching. A missing row returns null and caches nothing, so a later call checks
            // Table again.
            Field equipField = ReadField(fid);
            if (equipField != null) return equipField;
            DataRow dr = Table.Rows.Find(fid);
            if (dr == null)
            {
                return null;
            }
            equipField = ToField(dr);
            if (equipField == null)
            {
                return null;
            }
            WriteField(equipField);
            return equipField;
        }

        /// <summary>
        /// 根据Fields的InDataModel行创建一个新的Field实例。
        /// </summary>
        /// <param name="dr">Fields的InDataModel行。</param>
        public static Field ToField(DataRow dr)
        {
            // Builds a new, uncached Field from a Fields row. These casts need non-null values of
            // exactly these types (DataType as byte, positions as int); DBNull in such a column
            // throws InvalidCastException.
            Field f = new Field()
            {
                TempletId = (int)dr["TempletId"],
                ID = (int)(dr["ID"]),
                FieldName = (string)dr["FieldName"],
                Name = (string)dr["Name"],
                AllowNull = (bool)dr["AllowNull"],
                AllowRepeat = (bool)(dr["AllowRepeat"]),
                ContentLen = (int)dr["ContentLen"],
                DefaultVal = dr["DefaultVal"] as string,
                EnEditor = (bool)(dr["EnEditor"]),
                DataType = (DataType)(byte)(dr["DataType"]),
            };
            // Options is read as a string or null. Each case below must parse what addField and
            // Update wrote for that type.
            string itemOptions = dr["Options"] as string;
            switch (f.DataType)
            {
                case DataType.Variable:
                    // For a Now variable, the argument text names a DateTimeType; anything that
                    // does not parse becomes DateTimeType.DateTime.
                    VarSetting varcy = Util.XmlDeserialize<VarSetting>(itemOptions);
                    if (varcy.VariableType == Variable.Now)
                    {
                        DateTimeType dtt;
                        if (!Enum.TryParse(Util.AsText(varcy.Argument), out dtt))
                        {
                            dtt = DateTimeType.DateTime;
                        }
                        f.DateTimeType = dtt;
                    }
                    f.Argument = varcy;
                    break;
                case DataType.Signature:
                    var sr = Util.ParseJson<SignRule>(itemOptions, false);
                    // A missing or unparsable rule leaves NoEdit false, which means editable.
                    f.NoEdit = sr != null && !sr.Editable;
                    break;
                case DataType.Numeric:
                    // A null result is replaced by a default NumberFormat, so Numeric fields read
                    // here always carry a format.
                    f.NumberFormat = Util.XmlDeserialize<NumberFormat>(itemOptions) ?? new NumberFormat();
                    break;
                case DataType.DateTime:
                    try
                    {
                        // Any parse failure, including null Options, falls back to
                        // DateTimeType.DateTime.
                        f.DateTimeType = (DateTimeType)Enum.Parse(typeof(DateTimeType), itemOptions);
                    }
                    catch (Exception)
                    {
                        f.DateTimeType = DateTimeType.DateTime;
                    }
                    break;
                case DataType.SingleList:
                case DataType.MultipleList:
                    f.Options = Util.SplitToList(itemOptions, new char[] { '|' }, false);
                    break;
                case DataType.Formula:
                    {
                        // Formula text is read only for Formula fields; other types do not get
                        // Formula set from the row.
                        f.Formula = dr["Formula"] as string;
                        try
                        {
                            string[] optionFlags = itemOptions.Split('|');
                            f.Argument = (DbType)Enum.Parse(typeof(DbType), optionFlags[0]);
                            f.DateTimeType = (DateTimeType)Enum.Parse(typeof(DateTimeType), optionFlags[1]);
                            // The NumberFormat XML is what remains after the two names and their
                            // two '|' separators. For "Decimal|Date|X", 7 + 4 + 2 = 13 characters
                            // are removed, leaving "X".
                            string numFormat = itemOptions.Remove(0, optionFlags[0].Length + optionFlags[1].Length + 2);
                            f.NumberFormat = Util.XmlDeserialize<NumberFormat>(numFormat) ?? new NumberFormat();
                        }
                        catch
                        {
                            // Any failure, such as null Options, fewer than three parts or an
                            // unknown name, resets all three settings together to Decimal,
                            // DateTime and a default format.
                            f.Argument = DbType.Decimal;
                            f.DateTimeType = DateTimeType.DateTime;
                            f.NumberFormat = new NumberFormat();
                        }
                    }
                    break;
                case DataType.Query:
                    // The Query definition is stored in its own binary column, not in Options.
                    f.Query = Util.BinDeserialize<Query?>(dr["Query"]);
                    break;
                case DataType.AutoNumber:
                    f.AutoNumberRule = Util.XmlDeserialize<AutoNumberRule>(itemOptions);
                    break;
                case DataType.SpecialText:
                    SpecialText st;
                    // Options may hold a bare SpecialText name, which gives a SpecialTexts with a
                    // null second argument, or the JSON that addField and Update write.
                    if (Enum.TryParse(itemOptions, out st))
                    {
                        f.Argument = new SpecialTexts(st, null);
                    }
                    else
                    {
                        f.Argument = Util.ParseJson<SpecialTexts>(itemOptions, false);
                    }
                    break;
            }
            f.SecLevel = (byte)dr["SecLevel"];
            // InnerLink is a struct, so a copy is edited and assigned back. Its host template and
            // field IDs always come from this row, not from the stored bytes.
            var iLink = Util.BinDeserialize<InnerLink?>(dr["InnerLink"]);
            if (iLink != null)
            {
                InnerLink link = iLink.Value;
                link.HostTempletID = f.TempletId;
                link.FieldID = f.ID;
                iLink = link;
            }
            f.InnerLink = iLink;
            f.AutoComplete = Util.BinDeserialize<AutoComplete?>(dr["AutoComplete"]);
            f.ColIndex_Display = (int)dr["ColIndex_Display"];
            f.RowIndex_Display = (int)dr["RowIndex_Display"];
            f.ColIndex_MultiRowEdit = (int)dr["ColIndex_MultiRowEdit"];
            f.ColWidth_MultiRowEdit = (int)dr["ColWidth_MultiRowEdit"];
            f.RowIndex_Design = (int)dr["RowIndex_Design"];
            f.RowIndex_SingleColEdit = (int)dr["RowIndex_SingleColEdit"];
            f.Visible = (bool)dr["Visible"];
            // Regex is read only for Numeric and Text, and Note for every type but AutoNumber; for
            // the other types those columns are ignored.
            if (f.DataType == DataType.Numeric || f.DataType == DataType.Text)
            {
                f.Regex = dr["Regex"] as string;
            }
            if (f.DataType != DataType.AutoNumber)
            {
                f.Note = dr["Note"] as string;
            }
            f.Remark = dr["Remark"] as string;
            return f;
        }

        /// <summary>
        /// 将对当前缓存的字段的修改同步到数据库中，必要时进行结构更新。
        /// </summary>
        /// <param name="f"></param>
        public static void Update(Field f)
        {
            // Update compares the edited object f with the stored definition to decide which
            // column changes are needed.
            Templet srct = Templets.getTempletById(f.TempletId);
            string tableName = srct.TableName;
            Database db = Sys.db;
            var cmds = new List<DbCommand>();
            // The cache is cleared before reading, so srcf is rebuilt from Table. If f came from
            // the cache, it and srcf would otherwise be the same object and no difference would be
            // found.
            ClearFieldCache(f.ID);
            Field srcf = getFieldById(f.ID);
            // The index named after f.FieldName is dropped up front, outside the transaction,
            // whether or not the type changes.
            DbHelper.TryExecute(db, "drop index " + Comm.IndexPrefix + f.FieldName + " on " + tableName);
            // Dynamic to stored adds the column, stored to dynamic drops it, and stored to stored
            // alters it; dynamic to dynamic needs no column change.
            if (f.DataType != srcf.DataType)
            {
                if (srcf.IsDynamicType && !f.IsDynamicType)
                {
                    cmds.Add(db.GetSqlStringCommand(DbHelper.getModifySql(tableName, f, Operate.Add)));
                }
                else if (!srcf.IsDynamicType && f.IsDynamicType)
                {
                    cmds.Add(db.GetSqlStringCommand(DbHelper.getModifySql(tableName, f, Operate.Delete)));
                }
                else if (!f.IsDynamicType)
                {
                    cmds.Add(db.GetSqlStringCommand(DbHelper.getModifySql(tableName, f, Operate.Edit)));
                    // Converting to MultipleList wraps each non-empty value in '|', so "A|B"
                    // becomes "|A|B|". When Sys.IsAccess is true & is the concatenation operator,
                    // otherwise +.
                    if (srcf.DataType != DataType.MultipleList && f.DataType == DataType.MultipleList)
                    {
                        string concat = Sys.IsAccess ? "&" : "+";
                        cmds.Add(db.GetSqlStringCommand("update [" + srct.TableName + "] set [" + srcf.FieldName + "] = '|' " + concat + " [" + srcf.FieldName + "] " + concat + " '|' where [" + srcf.FieldName + "] > ''"));
                    }
                    else if (srcf.DataType == DataType.MultipleList && f.DataType != DataType.MultipleList)
                    {
                        // Converting from MultipleList strips the outer bars of values that start
                        // and end with '|'. "|A|B|" (length 5) becomes the substring from position
                        // 2 of length 3, which is "A|B".
                        cmds.Add(db.GetSqlStringCommand("update [" + srct.TableName + "] set [" + srcf.FieldName + "] = " + (Sys.IsAccess ? "mid" : "substring") + "([" + srcf.FieldName + "],2, len([" + srcf.FieldName + "]) - 2) where [" + srcf.FieldName + "] like '|%|'"));
                    }
                }
                // A field newly turned into AutoNumber gets ContentLen -1 before it is saved
                // below.
                if (f.DataType == DataType.AutoNumber && srcf.DataType != DataType.AutoNumber)
                {
                    f.ContentLen = -1;
                }
            }
            else if (f.DataType == DataType.Text && f.ContentLen != srcf.ContentLen)
            {
                // When Sys.IsAccess is true, no ALTER is issued if both the old and the new length
                // lie outside 1..255. Going from 300 to 0 changes only the Fields row, while 100
                // to 300 alters the column.
                if (!(Sys.IsAccess && (srcf.ContentLen > 255 || srcf.ContentLen < 1) && (f.ContentLen > 255 || f.ContentLen < 1)))
                {
                    cmds.Add(db.GetSqlStringCommand(DbHelper.getModifySql(tableName, f, Operate.Edit)));
                }
            }
            else if (f.DataType == DataType.Variable && getVariableDbType(f.Argument) != getVariableDbType(srcf.Argument))
            {
                cmds.Add(db.GetSqlStringCommand(DbHelper.getModifySql(tableName, f, Operate.Edit)));
            }
            // Every definition and layout column is rewritten from f, TempletID included.
            string sql = "update Fields set [Name] = @Name, FieldName = @FieldName, DataType = @DataType, ContentLen = @ContentLen, EnEditor = @EnEditor, "
                + "AllowNull = @AllowNull, AllowRepeat = @AllowRepeat, DefaultVal = @DefaultVal, Options = @Options, SecLevel = @SecLevel, TempletID = @TempletId, "
                + "InnerLink = @InnerLink, AutoComplete = @AutoComplete, Formula = @Formula, Query = @Query, Visible = @Visible, [Regex] = @Regex, [Note] = @Note, [Remark] = @Remark"
                + ",ColIndex_Display=@ColIndex_Display,RowIndex_Display=@RowIndex_Display,ColIndex_MultiRowEdit=@ColIndex_MultiRowEdit,ColWidth_MultiRowEdit=@ColWidth_MultiRowEdit,"
                + "RowIndex_Design=@RowIndex_Design,RowIndex_SingleColEdit=@RowIndex_SingleColEdit"
                + " where ID = @ID";
            DbCommand cmdSelect = db.GetSqlStringCommand(sql);
            db.AddInParameter(cmdSelect, "Name", DbType.String, f.Name);
            db.AddInParameter(cmdSelect, "FieldName", DbType.String, f.FieldName);
            db.AddInParameter(cmdSelect, "DataType", DbType.Byte, (byte)f.DataType);
            int newContentLen = f.ContentLen;
            // For AutoNumber with SerialDigit above 0, the stored ContentLen is raised to
            // SerialInitValue when that is larger: ContentLen -1 with SerialInitValue 100 is saved
            // as 100. Only the saved value changes, not f.ContentLen.
            if (f.DataType == DataType.AutoNumber && f.AutoNumberRule.SerialDigit > 0 && f.AutoNumberRule.SerialInitValue > newContentLen)
            {
                newContentLen = f.AutoNumberRule.SerialInitValue;
            }
            db.AddInParameter(cmdSelect, "ContentLen", DbType.Int32, newContentLen);
            db.AddInParameter(cmdSelect, "EnEditor", DbType.Boolean, f.EnEditor);
            db.AddInParameter(cmdSelect, "AllowNull", DbType.Boolean, f.AllowNull);
            db.AddInParameter(cmdSelect, "AllowRepeat", DbType.Boolean, f.AllowRepeat);
            db.AddInParameter(cmdSelect, "DefaultVal", DbType.String, f.DefaultVal);
            // Same per-type Options formats as in addField; both must match what ToField parses.
            string itemOptions = "";
            switch (f.DataType)
            {
                case DataType.Variable:
                    itemOptions = Util.XmlSerialiaze(f.Argument);
                    break;
                case DataType.Formula:
                    itemOptions = ((DbType)(f.Argument)).ToString() + "|" + f.DateTimeType.ToString() + "|" + Util.XmlSerialiaze(f.NumberFormat);
                    break;
                case DataType.AutoNumber:
                    itemOptions = Util.XmlSerialiaze(f.AutoNumberRule);
                    break;
                case DataType.SpecialText:
                    itemOptions = Util.ToJson(f.Argument, false);
                    break;
                case DataType.Numeric:
                    itemOptions = Util.XmlSerialiaze(f.NumberFormat);
                    break;
                case DataType.SingleList:
                case DataType.MultipleList:
                    itemOptions = Util.ListToString(f.Options, "|", false);
                    break;
                case DataType.DateTime:
                    {
                        DateTimeType dformat = f.DateTimeType;
                        itemOptions = dformat.ToString();
                    }
                    break;
                case DataType.Signature:
                    itemOptions = Util.ToJson(new SignRule(!(f.NoEdit)), false);
                    break;
            }
            db.AddInParameter(cmdSelect, "Options", DbType.String, itemOptions);
            db.AddInParameter(cmdSelect, "SecLevel", DbType.Byte, f.SecLevel);
            db.AddInParameter(cmdSelect, "TempletId", DbType.Int32, f.TempletId);
            db.AddInParameter(cmdSelect, "InnerLink", DbType.Binary, Util.BinSerialiaze(f.InnerLink));
            db.AddInParameter(cmdSelect, "AutoComplete", DbType.Binary, Util.BinSerialiaze(f.AutoComplete));
            // Same GB18030 byte limit as in addField, checked before any command runs.
            if (!string.IsNullOrEmpty(f.Formula) && Encoding.GetEncoding("GB18030").GetByteCount(f.Formula) > 2048)
            {
                throw new Exception("字段“" + f.Name + "”的公式长度超过了规定的2048个字节！");
            }
            db.AddInParameter(cmdSelect, "Formula", DbType.String, f.Formula);
            db.AddInParameter(cmdSelect, "Query", DbType.Binary, Util.BinSerialiaze(f.Query));
            db.AddInParameter(cmdSelect, "Visible", DbType.Boolean, f.Visible);
            db.AddInParameter(cmdSelect, "Regex", DbType.String, f.Regex);
            db.AddInParameter(cmdSelect, "Note", DbType.String, f.Note);
            db.AddInParameter(cmdSelect, "Remark", DbType.String, f.Remark);
            db.AddInParameter(cmdSelect, "ColIndex_Display", DbType.Int32, f.ColIndex_Display);
            db.AddInParameter(cmdSelect, "RowIndex_Display", DbType.Int32, f.RowIndex_Display);
            db.AddInParameter(cmdSelect, "ColIndex_MultiRowEdit", DbType.Int32, f.ColIndex_MultiRowEdit);
            db.AddInParameter(cmdSelect, "ColWidth_MultiRowEdit", DbType.Int32, f.ColWidth_MultiRowEdit);
            db.AddInParameter(cmdSelect, "RowIndex_Design", DbType.Int32, f.RowIndex_Design);
            db.AddInParameter(cmdSelect, "RowIndex_SingleColEdit", DbType.Int32, f.RowIndex_SingleColEdit);
            db.AddInParameter(cmdSelect, "ID", DbType.Int32, f.ID);
            cmds.Add(cmdSelect);
            // Column changes come first in the list, and the Fields row update comes last.
            DbHelper.ExeTransaction(db, cmds);
            Comm.RefreshGlobalDs("Fields");
            if (f.DataType == DataType.Query || f.AutoComplete.HasValue)
            {
                DbHelper.AddOptimizePlan();
            }
            // The caches are cleared again after the refresh, so the next read builds the field
            // from the saved row.
            ClearFieldCache(f.ID);
            List<Field> removed;
            TempletFields.TryRemove(f.TempletId, out removed);
            Time.SetLastUpdatedTime();
        }

        /// <summary>
        /// 返回一个字段所引用的字段
        /// </summary>
        /// <param name="f"></param>
        /// <returns></returns>
        public static List<Field> getRefedFields(Field f)
        {
            // Only Query and Formula fields reference others; every other type returns an empty
            // list.
            var list = new List<Field>();
            if (f.DataType == DataType.Query)
            {
                // Query targets are looked up in f's own template, and a name that does not
                // resolve is skipped.
                if (((Query)f.Query).DynConditions != null)
                foreach (var dc in ((Query)f.Query).DynConditions)
                {
                    var tf = getField(f.TempletId, dc.TargetField);
                    if (tf == null)
                    {
                        continue;
                    }
                    list.Add(tf);
                    if (tf.IsDynamicType)
                    {
                        // Referenced dynamic fields are expanded recursively, so the list also
                        // holds indirect references.
                        list.AddRange(getRefedFields(tf));
                    }
                }
            }
            else if (f.DataType == DataType.Formula)
            {
                foreach (Match m in Regs.FieldInFormula.Matches(f.Formula))
                {
                    var tf = getField(f.TempletId, m.Groups["fn"].Value);
                    if (tf == null)
                    {
                        continue;
                    }
                    list.Add(tf);
                    if (tf.IsDynamicType)
                    {
                        list.AddRange(getRefedFields(tf));
                    }
                }
            }
            // Distinct drops repeats reached through several paths, using Field's equality.
            return list.Distinct().ToList();
        }

        /// <summary>
        /// 检查一个字段是否被另一个自动完成字段引用（跳过已经检查的字段）
        /// </summary>
        /// <param name="fAc">可能引用f的字段</param>
        /// <param name="f">f</param>
        /// <param name="processed"></param>
        public static bool IsRefed(Field fAc, Field f, HashSet<int> processed = null)
        {
            // Only fields with AutoComplete can reference f this way.
            if (fAc.AutoComplete == null)
            {
                return false;
            }
            if (processed == null)
            {
                processed = new HashSet<int>();
            }
            // processed holds the IDs already visited in this search. A revisit returns false,
            // which stops cycles between auto-fill fields.
            if (!processed.Add(fAc.ID))
            {
                return false;
            }
            foreach (var dc in fAc.AutoComplete.Value.DynConditions)
            {
                // A direct match compares the condition target with f's FieldName.
                if (dc.TargetField == f.FieldName)
                {
                    return true;
                }
                // Otherwise the target is looked up in f's template. It counts if its formula or
                // query references f, or if it is an updatable auto-fill field that in turn
                // references f.
                Field ft = getField(f.TempletId, dc.TargetField);
                if (ft != null)
                {
                    if (IsRefed(ft, f.FieldName))
                    {
                        return true;
                    }
                    if (ft.IsAutoFill && ft.AutoComplete.Value.Updatable && IsRefed(ft, f, processed))
                    {
                        return true;
                    }
                }
            }
            return false;
        }
        /// <summary>
        /// 检测指定字段是否引用了指定名称的字段
        /// </summary>
        /// <param name="f"></param>
        /// <param name="fieldName"></param>
        public static bool IsRefed(Field f, string fieldName)
        {
            // Follows Query condition targets and formula names in f's template, recursing into
            // each resolved field, and stops at the first match. Other types return false.
            bool result = false;
            if (f.DataType == DataType.Query)
            {
                if (((Query)f.Query).DynConditions != null)
                foreach (var dc in ((Query)f.Query).DynConditions)
                {
                    if (dc.TargetField == fieldName)
                    {
                        result = true;
                        break;
                    }
                    var tf = getField(f.TempletId, dc.TargetField);
                    if (tf != null && IsRefed(tf, fieldName))
                    {
                        result = true;
                        break;
                    }
                }
            }
            else if (f.DataType == DataType.Formula)
            {
                MatchCollection mc = Regs.FieldInFormula.Matches(f.Formula);
                foreach (Match m in mc)
                {
                    string fn = m.Groups["fn"].Value;
                    if (fn == fieldName)
                    {
                        result = true;
                        break;
                    }
                    Field tf = getField(f.TempletId, fn);
                    if (tf != null && IsRefed(tf, fieldName))
                    {
                        result = true;
                        break;
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// 获取字段依赖的所有自动完成字段
        /// </summary>
        /// <param name="f"></param>
        /// <param name="processed"></param>
        public static HashSet<Field> getDependFields(Field f, HashSet<int> processed = null)
        {
            // Stored fields without auto-fill depend on nothing.
            if (!f.IsDynamicType && !f.IsAutoFill)
            {
                return new HashSet<Field>();
            }
            if (processed == null)
            {
                processed = new HashSet<int>();
            }
            // A field already in processed yields an empty set, so shared dependencies and cycles
            // are visited once per top-level call.
            if (!processed.Add(f.ID))
            {
                return new HashSet<Field>();
            }
            var list = new HashSet<Field>();
            Field tf;
            if (f.DataType == DataType.Query)
            {
                if (((Query)f.Query).DynConditions != null)
                foreach (var dc in ((Query)f.Query).DynConditions)
                {
                    tf = getField(f.TempletId, dc.TargetField);
                    if (tf == null)
                    {
                        continue;
                    }
                    // Only auto-fill fields are collected, but every resolved field is searched
                    // further, so an auto-fill field behind a formula still appears.
                    if (tf.IsAutoFill)
                    { list.Add(tf); }
                    foreach (var field in getDependFields(tf, processed))
                    {
                        list.Add(field);
                    }
                }
            }
            else if (f.DataType == DataType.Formula)
            {
                foreach (Match m in Regs.FieldInFormula.Matches(f.Formula))
                {
                    tf = getField(f.TempletId, m.Groups["fn"].Value);
                    if (tf == null)
                    {
                        continue;
                    }
                    if (tf.IsAutoFill)
                    { list.Add(tf); }
                    foreach (var field in getDependFields(tf, processed))
                    {
                        list.Add(field);
                    }
                }
            }
            else if (f.IsAutoFill)
            {
                // This branch is reached only by auto-fill fields that are neither Query nor
                // Formula; their AutoComplete conditions are followed the same way.
                foreach (var dc in f.AutoComplete.Value.DynConditions)
                {
                    tf = getField(f.TempletId, dc.TargetField);
                    if (tf == null)
                    {
                        continue;
                    }
                    if (tf.IsAutoFill)
                    { list.Add(tf); }
                    foreach (var field in getDependFields(tf, processed))
                    {
                        list.Add(field);
                    }
                }
            }
            // A cycle back to f could have added f itself, so it is removed and only other fields
            // remain.
            list.Remove(f);
            return list;
        }

        /// <summary>
        /// 依据ID获取字段名
        /// </summary>
        /// <param name="fid">字段ID</param>
        /// <returns></returns>
        public static string getFieldNameByID(int fid)
        {
            // An unknown ID returns "" rather than null.
            DataRow dr = Table.Rows.Find(fid);
            if (dr == null)
            {
                return "";
            }
            return (string)dr["FieldName"];
        }

        /// <summary>
        /// 根据名称返回一个Field对象
        /// </summary>
        /// <param name="tid">模板的ID</param>
        /// <param name="fieldName">FieldName</param>
        public static Field getField(int tid, string fieldName)
        {
            // Cached fields are found first. Attribute names never come from Table and give a new
            // synthetic field each time. Other names are selected from Table under the lock, and
            // the first match is cached.
            Field f = ReadField(tid, fieldName);
            if (f != null)
            {
                return f;
            }
            // IsAttrField is case-sensitive, so only exact BaseAttribute names take this path.
            if (IsAttrField(fieldName))
            {
                return getAttrField(tid, fieldName);
            }
            lock (fsLock)
            {
                DataRow[] drs = Table.Select("TempletID = " + tid + " and FieldName = '" + (fieldName ?? "").Replace("'", "''") + "'");
                if (drs.Length != 0)
                {
                    f = ToField(drs[0]);
                    WriteField(f);
                }
            }
            return f;
        }

        /// <summary>
        /// 根据名称返回一个Field对象(可能是关联字段)，不存在时返回null
        /// </summary>
        /// <param name="tid">模板的ID</param>
        /// <param name="fieldName">FieldName</param>
        public static Field getUnionField(int tid, string fieldName)
        {
            // When Regs.UnionField matches, its fname group names the field and an optional tid
            // group overrides the template; otherwise the whole string is a plain FieldName in
            // tid.
            Match m = Regs.UnionField.Match(fieldName);
            if (m.Success)
            {
                var gr = m.Groups["tid"];
                if (gr.Success)
                {
                    // int.Parse throws if the tid group text is not a valid int.
                    tid = int.Parse(gr.Value);
                }
                return getField(tid, m.Groups["fname"].Value);
            }
            return getField(tid, fieldName);
        }

        /// <summary>
        /// 创建内置属性字段
        /// </summary>
        /// <param name="tid">模板的ID</param>
        /// <param name="fieldName">内置属性名</param>
        private static Field getAttrField(int tid, string fieldName)
        {
            // The name is parsed ignoring case, and an unknown name throws. The result has ID 0
            // and is not cached; its Argument holds the BaseAttribute that getDbtype and
            // IsDateField read.
            BaseAttribute attr = (BaseAttribute)Enum.Parse(typeof(BaseAttribute), fieldName, true);
            return new Field()
            {
                TempletId = tid,
                DataType = DataType.Attribute,
                FieldName = fieldName,
                Name = getBaseAttrName(attr),
                Argument = attr,
                DateTimeType = DateTimeType.DateTime,
                SecLevel = 0
            };
        }

        /// <summary>
        /// 返回查询所引用的源字段（源字段同为引用字段时继续向下查找）。源字段不存在时返回表示已删除字段的对象。
        /// </summary>
        /// <param name="q">查询定义</param>
        public static Field getQuerySrcField(Query q)
        {
            // A missing template or source field gives the deleted-field placeholder instead of
            // null, so callers can read its properties without checks.
            Templet t = Templets.getTemplet(q.TempletTable);
            if (t == null)
            {
                return getDeletedField();
            }
            // Count mode has no source field and is reported as a Numeric field of the source
            // template.
            if (q.ResultMode == QueryResultMode.Count)
            {
                return new Field()
                {
                    TempletId = t.ID,
                    DataType = DataType.Numeric
                };
            }
            Field srcf = getField(t.ID, q.SourceField);
            if (srcf == null)
            {
                return getDeletedField();
            }
            // A Query source is followed recursively until a non-Query field or a placeholder is
            // reached.
            if (srcf.DataType == DataType.Query)
            {
                return getQuerySrcField(srcf.Query.Value);
            }
            return srcf;
        }

        /// <summary>
        /// 返回表示已删除字段的对象
        /// </summary>
        private static Field getDeletedField()
        {
            // A new Text field with ID 0, template 0 and FieldName "Virtual" is built on each
            // call.
            return new Field()
            {
                DataType = DataType.Text,
                Name = "[已删除的字段]",
                TempletId = 0,
                ID = 0,
                FieldName = "Virtual"
            };
        }

        /// <summary>
        /// 获取字段类型信息。
        /// </summary>
        /// <param name="f">字段。</param>
        public static DataType getDataType(Field f)
        {
            // A Query field is resolved first. A Formula reports the type that matches its result
            // DbType, and anything other than Decimal, DateTime or Boolean counts as Text.
            f = getRealField(f);
            if (f.DataType != DataType.Formula)
            {
                return f.DataType;
            }
            switch ((DbType)f.Argument)
            {
                case DbType.Decimal:
                    return DataType.Numeric;
                case DbType.DateTime:
                    return DataType.DateTime;
                case DbType.Boolean:
                    return DataType.YesNo;
                default:
                    return DataType.Text;
            }
        }

        /// <summary>
        /// 返回模板中字段的数字格式信息（有字段为引用类型时，返回引用字段的数字格式信息）。非数字型字段时，返回默认格式。
        /// </summary>
        /// <param name="f"></param>
        public static NumberFormat getNumFormat(Field f)
        {
            // Numeric fields and Decimal formulas use their own format. Query fields in Top1 mode,
            // or in Statistics with a function other than count or DistinctCount, use the source's
            // format. Everything else, including a null format, gets a new default NumberFormat.
            NumberFormat nf = null;
            if (f.DataType == DataType.Numeric)
            {
                nf = f.NumberFormat;
            }
            else if (f.DataType == DataType.Formula)
            {
                if ((DbType)f.Argument == DbType.Decimal)
                {
                    nf = f.NumberFormat;
                }
            }
            else if (f.DataType == DataType.Query)
            {
                Query q = f.Query.Value;
                if (q.ResultMode == QueryResultMode.Top1)
                {
                    return getNumFormat(getQuerySrcField(q));
                }
                if (q.ResultMode == QueryResultMode.Statistics && q.ComputeFunction != ComputeFunction.count && q.ComputeFunction != ComputeFunction.DistinctCount)
                {
                    return getNumFormat(getQuerySrcField(q));
                }
            }
            if (nf == null)
            {
                return new NumberFormat();
            }
            return nf;
        }

        /// <summary>
        /// 返回表格中某数字字段的单位
        /// </summary>
        /// <param name="f"></param>
        public static string getUnit(Field f)
        {
            // The unit comes from the format getNumFormat picks, so a Query field reports its
            // source's unit.
            return getNumFormat(f).Unit;
        }

        /// <summary>
        /// 批量更新视图中字段的布局信息。
        /// </summary>
        /// <param name="posDict">Dictionary(fid, pos)，其中的pos为更新后的位置与宽度信息。单行编辑布局的KeyValuePair的Value的ColIndex属性将被忽略。</param>
        /// <param name="layoutType">指定要更新的视图类型。</param>
        public static void UpdateLayout(Dictionary<int, FieldPosition> posDict, LayoutType layoutType)
        {
            // index_fieldName stays null for Design and SingleColEdit, which have a single
            // position column. width_fieldName holds a width column for MultiRowEdit and a
            // row-index column for the other three layouts.
            string index_fieldName = null;
            string width_fieldName;
            switch (layoutType)
            {
                case LayoutType.MultiRowEdit:
                    {
                        index_fieldName = "ColIndex_MultiRowEdit";
                        width_fieldName = "ColWidth_MultiRowEdit";
                        break;
                    }
                case LayoutType.DisplayTable:
                    {
                        index_fieldName = "ColIndex_Display";
                        width_fieldName = "RowIndex_Display";
                        break;
                    }
                case LayoutType.Design:
                    {
                        width_fieldName = "RowIndex_Design";
                        break;
                    }
                case LayoutType.SingleColEdit:
                    {
                        width_fieldName = "RowIndex_SingleColEdit";
                        break;
                    }
                default:
                    {
                        // Any other LayoutType throws before anything is changed.
                        throw new Exception("意外的LayoutType枚举值！");
                    }
            }
            Database db = Sys.db;
            DbCommand cmdSelect;
            var hsTid = new HashSet<int>();
            // MultiRowEdit and DisplayTable update two columns per field; Design and SingleColEdit
            // update one.
            if (layoutType != LayoutType.Design && layoutType != LayoutType.SingleColEdit)
            {
                lock (Fields.fsLock)
                {
                    foreach (var pr in posDict)
                    {
                        // IDs not found in Table are skipped. Each found row is edited in memory,
                        // and its template ID is noted for cache removal.
                        DataRow dr = Table.Rows.Find(pr.Key);
                        if (dr != null)
                        {
                            dr[index_fieldName] = pr.Value.ColIndex;
                            dr[width_fieldName] = pr.Value.RowIndex_ColWidth;
                            hsTid.Add((int)dr["TempletId"]);
                        }
                    }
                }
                // Parameters are bound to source columns of the modified rows: the values come
                // from the Current row version and the ID from the Original one, so each changed
                // row gets one update.
                cmdSelect = db.GetSqlStringCommand("update Fields set " + index_fieldName + " = @ColIndexValue , " + width_fieldName + " = @RowIndex_ColWidthValue where ID = @ID");
                db.AddInParameter(cmdSelect, "ColIndexValue", DbType.Int32, index_fieldName, DataRowVersion.Current);
                db.AddInParameter(cmdSelect, "RowIndex_ColWidthValue", DbType.Int32, width_fieldName, DataRowVersion.Current);
                db.AddInParameter(cmdSelect, "ID", DbType.Int32, "ID", DataRowVersion.Original);
            }
            else
            {
                lock (fsLock)
                {
                    foreach (var pr in posDict)
                    {
                        DataRow dr = Table.Rows.Find(pr.Key);
                        if (dr != null)
                        {
                            dr[width_fieldName] = pr.Value.RowIndex_ColWidth;
                            hsTid.Add((int)dr["TempletId"]);
                        }
                    }
                }
                cmdSelect = db.GetSqlStringCommand("update Fields set " + width_fieldName + " = @RowIndex_ColWidthValue where ID = @ID");
                db.AddInParameter(cmdSelect, "RowIndex_ColWidthValue", DbType.Int32, width_fieldName, DataRowVersion.Current);
                db.AddInParameter(cmdSelect, "ID", DbType.Int32, "ID", DataRowVersion.Original);
            }
            // Only an update command is supplied. The modified Fields rows are written in one
            // transaction, then AcceptChanges marks them unchanged so they are not sent again.
            db.UpdateDataSet(Comm.GlobalDs, "Fields", null, cmdSelect, null, UpdateBehavior.Transactional);
            Table.AcceptChanges();
            // The sorted lists of every touched template and the cached objects of every requested
            // ID are dropped, including IDs that were not found.
            foreach (int tid in hsTid)
            {
                List<Field> tmp;
                TempletFields.TryRemove(tid, out tmp);
            }
            foreach (int fid in posDict.Keys)
            {
                ClearFieldCache(fid);
            }
            Time.SetLastUpdatedTime();
        }

        /// <summary>
        /// 获取字段对应的数据类型。
        /// </summary>
        /// <param name="f">指定字段。</param>
        public static DbType getDbtype(Field f)
        {
            // Attribute fields use the attribute's fixed type, Formula its stored result DbType,
            // and Variable whether it is Now. Lists, links, files and the other unlisted types
            // fall through to String.
            switch (f.DataType)
            {
                case DataType.Attribute:
                    return getAttrDbType((BaseAttribute)f.Argument);
                case DataType.Text:
                case DataType.AutoNumber:
                    return DbType.String;
                case DataType.DateTime:
                    return DbType.DateTime;
                case DataType.Numeric:
                    return DbType.Decimal;
                case DataType.Formula:
                    return (DbType)f.Argument;
                case DataType.YesNo:
                    return DbType.Boolean;
                // A missing template or source field gives String. Count mode gives Decimal, as do
                // count, DistinctCount or avg statistics over a non-Query source. Otherwise the
                // source's type is taken recursively.
                case DataType.Query:
                    Query q = f.Query.Value;
                    Templet t = Templets.getTemplet(q.TempletTable);
                    if (t == null)
                    {
                        return DbType.String;
                    }
                    if (q.ResultMode == QueryResultMode.Count)
                    {
                        return DbType.Decimal;
                    }
                    Field qf = getField(t.ID, q.SourceField);
                    if (qf == null)
                    {
                        return DbType.String;
                    }
                    if (qf.DataType != DataType.Query && q.ResultMode == QueryResultMode.Statistics
                        && (q.ComputeFunction == ComputeFunction.count || q.ComputeFunction == ComputeFunction.DistinctCount || q.ComputeFunction == ComputeFunction.avg))
                    {
                        return DbType.Decimal;
                    }
                    return getDbtype(qf);
                case DataType.Variable:
                    return getVariableDbType(f.Argument);
            }
            return DbType.String;
        }

        /// <summary>
        /// 根据按照Comm.DataType枚举型映射的DbType返回适合的列类型
        /// </summary>
        public static Type getColumnType(DbType dbType)
        {
            // Only these four DbTypes map to a column type; any other throws.
            switch (dbType)
            {
                case DbType.Decimal:
                    return typeof(decimal);
                case DbType.DateTime:
                    return typeof(DateTime);
                case DbType.Boolean:
                    return typeof(bool);
                case DbType.String:
                    return typeof(string);
            }
            throw new Exception("不支持的DbType类型：" + dbType);
        }

        /// <summary>
        /// 返回一个模板的变量字段列表。
        /// </summary>
        /// <param name="tid">模板的ID。</param>
        public static List<Field> getVarFields(int tid)
        {
            var idList = new List<int>();
            lock (fsLock)
            {
                // Variable fields are selected by their DataType byte with no sort order, unlike
                // getFields.
                foreach (DataRow dr in Table.Select("TempletId = " + tid + " and DataType = " + (byte)DataType.Variable))
                {
                    idList.Add((int)dr["ID"]);
                }
            }
            return idList.ConvertAll(fid => getFieldById(fid));
        }

        /// <summary>
        /// 判断给定字段名是否为内置属性字段
        /// </summary>
        /// <param name="fieldName"></param>
        public static bool IsAttrField(string fieldName)
        {
            if (string.IsNullOrEmpty(fieldName))
            {
                return false;
            }
            // Enum.IsDefined compares names case-sensitively; a null or empty name returns false.
            return Enum.IsDefined(typeof(BaseAttribute), fieldName);
        }

        /// <summary>
        /// 返回内置属性的中文名称
        /// </summary>
        /// <param name="attr">内置属性</param>
        public static string getBaseAttrName(BaseAttribute attr)
        {
            // The ID attribute is shown as "ID"; any member other than these five throws.
            switch (attr)
            {
                case BaseAttribute.Builder:
                    return "[创建人]";
                case BaseAttribute.LastMender:
                    return "[更新人]";
                case BaseAttribute.LastModified:
                    return "[更新时间]";
                case BaseAttribute.SecLevel:
                    return "[保密级别]";
                case BaseAttribute.ID:
                    return "ID";
                default:
                    throw new Exception("意外的BaseAttribute枚举值！");
            }
        }

        /// <summary>
        /// 返回内置属性字段对应的DbType。
        /// </summary>
        /// <param name="ba">内置属性。</param>
        public static DbType getAttrDbType(BaseAttribute ba)
        {
            // SecLevel and ID are numeric and reported as Decimal.
            switch (ba)
            {
                case BaseAttribute.Builder:
                case BaseAttribute.LastMender:
                    return DbType.String;
                case BaseAttribute.LastModified:
                    return DbType.DateTime;
                case BaseAttribute.SecLevel:
                case BaseAttribute.ID:
                    return DbType.Decimal;
            }
            throw new Exception("不支持的属性字段！");
        }

        /// <summary>
        /// 获取变量字段数据类型。
        /// </summary>
        /// <param name="objVar">变量信息。可以是VarSetting对象或变量类型的名称。</param>
        public static DbType getVariableDbType(object objVar)
        {
            // Accepts a VarSetting or a variable type name. Names match ignoring case, and
            // Enum.TryParse also accepts numeric strings. Now maps to DateTime and every other
            // variable to String; anything else, including null, throws ArgumentException.
            Variable v;
            if (objVar is VarSetting)
            {
                VarSetting var = (VarSetting)objVar;
                if (var.VariableType == Variable.Now)
                {
                    return DbType.DateTime;
                }
                return DbType.String;
            }
            if (Enum.TryParse<Variable>(objVar as string, true, out v))
            {
                if (v == Variable.Now)
                {
                    return DbType.DateTime;
                }
                return DbType.String;
            }
            throw new ArgumentException("getVariableDbType方法参数无效！");
        }

        /// <summary>
        /// 如果字段为基于容器模板指定字段的字段，返回容器模板的字段对象。
        /// </summary>
        /// <param name="f">指定字段。</param>
        public static Field getRealField(Field f)
        {
            // Only Query fields are replaced. The result may be the deleted-field placeholder or a
            // Count-mode Numeric field from getQuerySrcField.
            if (f.DataType == DataType.Query)
            {
                return getQuerySrcField(f.Query.Value);
            }
            return f;
        }

        /// <summary>
        /// 根据内容判断是否是按钮格式
        /// </summary>
        /// <param name="f">当前字段</param>
        /// <returns></returns>
        public static bool IsFormulaBtn(Field f)
        {
            // DataType is checked first, so f.Formula is read only for Formula fields.
            return f.DataType == DataType.Formula && Regs.formulaBtn.IsMatch(f.Formula);
        }

        /// <summary>
        /// 根据内容判断是否为HTML格式
        /// </summary>
        public static bool IsFormulaHtml(Field f)
        {
            // A formula without a single quote is never treated as HTML, and the regex is not run
            // for it.
            return f.DataType == DataType.Formula && f.Formula.IndexOf("'") > -1 && Regs.formalHtml.IsMatch(f.Formula);
        }

        /// <summary>
        /// 验证值得类型是否与指定的字段类型匹配
        /// </summary>
        /// <param name="f"></param>
        /// <param name="strValue"></param>
        /// <returns></returns>
        public static bool TypeMatched(Field f, string strValue)
        {
            // A missing field or an empty value never fails the type check; ValidateValue judges
            // empty values through AllowNull.
            if (f == null || string.IsNullOrEmpty(strValue))
            {
                return true;
            }
            // Decimal needs a number, DateTime a date or a Regs.Now match, and Boolean a value
            // Util.TryParseBool accepts. Other types accept any text.
            DbType dbtype = getDbtype(f);
            switch (dbtype)
            {
                case DbType.Decimal:
                    return Util.IsNumeric(strValue);
                case DbType.DateTime:
                    return Util.IsDateTime(strValue) || Regs.Now.IsMatch(strValue);
                case DbType.Boolean:
                    bool flag;
                    return Util.TryParseBool(strValue, out flag);
            }
            return true;
        }

        /// <summary>
        /// 验证一个值是否满足字段的要求。
        /// </summary>
        /// <param name="f">字段。</param>
        /// <param name="strValue">值。</param>
        public static bool ValidateValue(Field f, string strValue)
        {
            if (f == null)
            {
                return true;
            }
            if (!TypeMatched(f, strValue))
            {
                return false;
            }
            // This is reached only after the type check, which passes empty values, so an empty
            // value is valid exactly when the field allows null.
            if (string.IsNullOrEmpty(strValue))
            {
                return f.AllowNull;
            }
            // getDataType resolves Query fields and maps Formula fields to their result type
            // before the switch.
            DataType data = getDataType(f);
            switch (data)
            {
                case DataType.SingleList:
                    return f.Options.Contains(strValue);

                case DataType.MultipleList:
                    {
                        // Selections may be separated by '|' or '、', and empty parts are ignored.
                        // Every remaining part must be in f.Options: with options A, B and C,
                        // "A|B" passes and "A|D" fails.
                        string[] values = strValue.Split("|、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        for (int i = 0; i < values.Length; i++)
                        {
                            string option = values[i];
                            if (!f.Options.Contains(option))
                            {
                                return false;
                            }
                        }
                        return true;
                    }
                case DataType.Formula:
                case DataType.Variable:
                case DataType.Attribute:
                    {
                        DbType dbtype = getDbtype(f);
                        switch (dbtype)
                        {
                            case DbType.Decimal:
                                return Util.IsNumeric(strValue);
                            case DbType.DateTime:
                                return Util.IsDateTime(strValue) || Regs.Now.IsMatch(strValue);
                            case DbType.Boolean:
                                bool flag;
                                return Util.TryParseBool(strValue, out flag);
                            default:
                                return true;
                        }
                    }
                case DataType.SpecialText:
                    return ValidateSpecialText((SpecialTexts)f.Argument, strValue, f.AllowNull);
                case DataType.HyperLink:
                    {
                        // Only the text before the first '|' is checked with the KeySocialUnit
                        // rule.
                        return Util.RegexValidate(Util.ValidateType.KeySocialUnit, strValue.Split('|')[0], null, true);
                    }
                default:
                    return true;
            }
        }

        /// <summary>
        /// 检查字段是否为单位字段
        /// </summary>
        /// <param name="f"></param>
        public static bool IsUnitField(Field f)
        {
            // A Query field is judged by its source. A SpecialText of type UnitName or a Variable
            // of kind UserUnit counts as a unit field.
            f = getRealField(f);
            if (f.DataType == DataType.SpecialText)
            {
                SpecialTexts st = (SpecialTexts)f.Argument;
                if (st.Type == SpecialText.UnitName)
                {
                    return true;
                }
            }
            if (f.DataType == DataType.Variable)
            {
                VarSetting vs = (VarSetting)(f.Argument);
                if (vs.VariableType == Variable.UserUnit)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 检查一个字段是否为日期型
        /// </summary>
        /// <param name="f"></param>
        public static bool IsDateField(Field f)
        {
            // Query fields follow their source recursively. Formulas count when their result
            // DbType is DateTime, and attributes only for LastModified.
            if (f.DataType == DataType.DateTime)
            {
                return true;
            }
            if (f.DataType == DataType.Query)
            {
                return IsDateField(getQuerySrcField(f.Query.Value));
            }
            if (f.DataType == DataType.Formula)
            {
                return (DbType)f.Argument == DbType.DateTime;
            }
            if (f.DataType == DataType.Attribute)
            {
                return (BaseAttribute)f.Argument == BaseAttribute.LastModified;
            }
            return false;
        }

        /// <summary>
        /// 获取字段在联合查询中的唯一名称
        /// </summary>
        public static string getUniqueName(int tid, Field f)
        {
            // A field of the main template keeps its FieldName; any other gets "t", its template
            // ID, "_" and its FieldName. Field F1 of template 7 seen from template 5 is "t7_F1".
            if (f.TempletId == tid)
            {
                return f.FieldName;
            }
            return "t" + f.TempletId + "_" + f.FieldName;
        }

        /// <summary>
        /// 获取用于查询语句的限定字段名
        /// </summary>
        public static string getLimitedName(bool unioned, int tid, Field f)
        {
            // Without a union the bare name is used. In a union the main template is aliased t and
            // each other template t plus its ID, and foreign columns are aliased to
            // getUniqueName's form, as in "t7.F1 as t7_F1".
            if (!unioned)
            {
                return f.FieldName;
            }
            if (f.TempletId == tid)
            {
                return "t." + f.FieldName;
            }
            return "t" + f.TempletId + "." + f.FieldName + " as t" + f.TempletId + "_" + f.FieldName;
        }

        /// <summary>
        /// 返回联合查询中指定的字段列表
        /// </summary>
        /// <param name="unions"></param>
        public static List<Field> getUnionFields(List<UnionQuery> unions)
        {
            // Templates and field names that do not resolve are skipped, and a null list yields an
            // empty result.
            var list = new List<Field>();
            if (unions != null)
            {
                Templet t;
                Field f;
                foreach (var u in unions)
                {
                    t = Templets.getTemplet(u.TempletTable);
                    if (t == null)
                    {
                        continue;
                    }
                    foreach (string fieldName in u.FieldNames)
                    {
                        f = getField(t.ID, fieldName);
                        if (f != null)
                        {
                            list.Add(f);
                        }
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// 检查字段x是否与y兼容，以便于两个字段的值合并到一列。通常用于跨模板的统一查询。
        /// </summary>
        /// <param name="x">字段。</param>
        /// <param name="y">另一个字段。</param>
        public static bool Compatible(Field x, Field y)
        {
            // Two fields are compatible exactly when getDbtype gives the same type, so a Numeric
            // field matches a Decimal formula.
            return getDbtype(x) == getDbtype(y);
        }

        /// <summary>
        /// 获取Field默认列宽度
        /// </summary>
        /// <param name="f"></param>
        public static int getFieldWidth(Field f, bool showThumbs, SerializableDictionary<int, ColPosition> dictLayout)
        {
            int result;
            ColPosition cp;
            // A saved width above zero wins; otherwise a default is chosen by type. dictLayout
            // must not be null.
            result = dictLayout.TryGetValue(f.ID, out cp) ? cp.Width : -1;
            if (result <= 0)
            {
                DbType dtype = getDbtype(f);
                if (dtype == DbType.Boolean)
                {
                    result = 52;
                }
                else if (dtype == DbType.DateTime)
                {
                    switch (f.DateTimeType)
                    {
                        case DateTimeType.Date:
                        case DateTimeType.ly_date:
                            {
                                result = 76;
                                break;
                            }
                        case DateTimeType.DateTime:
                            {
                                result = 114;
                                break;
                            }
                        case DateTimeType.ly_DateTime:
                            {
                                result = 106;
                                break;
                            }
                        case DateTimeType.ly_Minute:
                            {
                                result = 45;
                                break;
                            }
                        case DateTimeType.Time:
                            {
                                result = 32;
                                break;
                            }
                        case DateTimeType.ly_Time:
                            {
                                result = 55;
                                break;
                            }
                        default:
                            result = 128;
                            break;
                    }
                }
                else
                {
                    switch (f.DataType)
                    {
                        case DataType.Text:
                            {
                                // For lengths 1..300, Text width is ContentLen × 8 kept within
                                // 72..250; any other length gives 250. Length 20 gives 160, 5
                                // gives 72, and 400 gives 250.
                                result = (f.ContentLen > 0 && f.ContentLen <= 300) ? Math.Min(250, Math.Max(72, f.ContentLen * 8)) : 250;
                                break;
                            }
                        case DataType.AutoNumber:
                            {
                                // AutoNumber width counts the prefix, suffix and time-format
                                // characters plus SerialDigit, then takes × 8 + 6, but at least
                                // the name width + 2. "AB", "" and "yyyy" with 4 digits give 10 ×
                                // 8 + 6 = 86.
                                string strDemo = f.AutoNumberRule.Prefix + f.AutoNumberRule.Suffix + f.AutoNumberRule.TimeFormat;
                                result = string.IsNullOrEmpty(strDemo) ? 0 : strDemo.Length;
                                if (f.AutoNumberRule.SerialDigit > 0)
                                {
                                    result += f.AutoNumberRule.SerialDigit;
                                }
                                result = result * 8 + 6;
                                result = Math.Max(result, Util.getStringWidth(f.Name) + 2);
                                break;
                            }
                        case DataType.MultipleList:
                            {
                                result = 120;
                                break;
                            }
                        case DataType.HyperLink:
                            {
                                result = 90;
                                break;
                            }
                        case DataType.Photo:
                            {
                                result = showThumbs ? 104 : 180;
                                break;
                            }
                        case DataType.File:
                            {
                                result = 180;
                                break;
                            }
                        case DataType.Query:
                            {
                                // A Query field uses its source's width, computed with the same
                                // layout dictionary and already clamped.
                                return getFieldWidth(getQuerySrcField(f.Query.Value), showThumbs, dictLayout);
                            }
                        case DataType.SpecialText:
                            {
                                SpecialTexts st = (SpecialTexts)f.Argument;
                                if (st.Type == SpecialText.EMail)
                                    result = 95;
                                else
                                    result = 84;
                                break;
                            }
                        default:
                            result = 75;
                            break;
                    }
                }
            }
            // Every result, saved widths included, is clamped to 16..2000, so a saved width of
            // 5000 becomes 2000.
            return Math.Min(Math.Max(result, 16), 2000);
        }

        /// <summary>
        /// 获取内容类内置属性字段的单元格宽度
        /// </summary>
        /// <param name="ba"></param>
        public static int getAttrFieldWidth(BaseAttribute ba)
        {
            switch (ba)
            {
                case BaseAttribute.LastModified:
                    return 114;
                case BaseAttribute.SecLevel:
                    return 60;
                default:
                    return 64;
            }
        }

        /// <summary>
        /// 获取字段的默认的行宽度
        /// </summary>
        /// <param name="f"></param>
        public static int getFieldWidth_Rows(Field f)
        {
            DbType dtype = getDbtype(f);
            // A saved multi-row width above zero is returned directly, capped at 2000 but without
            // the name-based minimum used at the end.
            int result = f.ColWidth_MultiRowEdit;
            if (result > 0)
            {
                return Math.Min(result, 2000);
            }
            if (dtype == DbType.Boolean)
            {
                // A Boolean column fits the field name plus 2, or plus 8 when the field is
                // required.
                result = Util.getStringWidth(f.Name) + (f.AllowNull ? 2 : 8);
            }
            else if (dtype == DbType.DateTime)
            {
                switch (f.DateTimeType)
                {
                    case DateTimeType.Date:
                        result = 76;
                        break;
                    case DateTimeType.DateTime:
                        result = 114;
                        break;
                    default:
                        result = 128;
                        break;
                }
            }
            else
            {
                switch (f.DataType)
                {
                    case DataType.Text:
                        // Text lengths 1..300 map to bands: up to 29 gives 64, 30..80 gives 95,
                        // 81..150 gives 135 and 151..300 gives 180. Any other length gives 240.
                        if (f.ContentLen > 0 && f.ContentLen <= 300)
                        {
                            if (f.ContentLen > 150)
                            {
                                result = 180;
                            }
                            else if (f.ContentLen <= 80)
                            {
                                result = f.ContentLen >= 30 ? 95 : 64;
                            }
                            else
                            {
                                result = 135;
                            }
                        }
                        else
                        {
                            result = 240;
                        }
                        break;
                    case DataType.MultipleList:
                        result = 180;
                        break;
                    case DataType.Query:
                        return getFieldWidth_Rows(getQuerySrcField(f.Query.Value));
                    case DataType.Photo:
                    case DataType.File:
                        result = 160;
                        break;
                    case DataType.HyperLink:
                        result = 210;
                        break;
                    case DataType.AutoNumber:
                        {
                            string strDemo = f.AutoNumberRule.Prefix + f.AutoNumberRule.Suffix + f.AutoNumberRule.TimeFormat;
                            result = string.IsNullOrEmpty(strDemo) ? 0 : strDemo.Length;
                            if (f.AutoNumberRule.SerialDigit > 0)
                            {
                                result += f.AutoNumberRule.SerialDigit;
                            }
                            result = result * 8 + 6;
                            break;
                        }
                    default:
                        result = 75;
                        break;
                }
            }
            // Every default is at least the name width + 6 and at most 2000, so a long field name
            // widens a narrow type.
            return Math.Min(Math.Max(result, Util.getStringWidth(f.Name) + 6), 2000);
        }
    }
}
