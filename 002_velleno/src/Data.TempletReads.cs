/*
 * Reads records of a templet's table for listing and lookup screens. getFieldValues builds a query
 * with GenerateCommand, narrows its column list, and turns one field's values into a short list of
 * distinct display strings. The first getObjsInTemplet returns record IDs; when conditional
 * formats are marked to sit at the top, it sorts through a temporary table inside one transaction.
 * The second getObjsInTemplet loads full rows into ObjItem objects. Read errors from both are
 * rethrown through throwQueryException with a message naming the templet.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Text;
using System.Collections.Generic;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// Returns up to count distinct display strings of fieldName for records matching filter,
        /// or null when the field does not exist. Values are gathered as dictionary keys, so
        /// duplicates collapse. Reading stops once count + 1 distinct keys exist, and the extra key
        /// is dropped at the end.
        /// </summary>
        public static string[] getFieldValues(Filter filter, string fieldName, SortSetting sort, int count, bool ignorePower, bool removeEmptyEntries)
        {
            Database db = DatabaseFactory.CreateDatabase();
            Templet t = Templets.getTempletById(filter.TempletID);
            Field f = Fields.getField(t.ID, fieldName);

            if (f == null)
                return null;

            Dictionary<string, string> dic = new Dictionary<string, string>();
            // Without a sort, records are read newest-modified first, so the first count distinct
            // values come from the most recently changed records.
            if (sort == null)
                sort = new SortSetting(SortAccording.LastModified, "LastModified", SortDirection.Descending);

            Field sortField = getSortField(sort, t);
            // The returned list holds the dynamic fields the command already needs; fields added
            // to it here are resolved by ProcessDynamicField below.
            KeyValuePair<DbCommand, List<Field>> kv = GenerateCommand(db, t, sort, filter, ignorePower);
            using (DbCommand cmd = kv.Key)
            {
                // Taken before more fields are added, so it records only whether GenerateCommand
                // itself produced dynamic fields.
                bool hasDynFields = kv.Value.Count > 0;
                string fields = "";
                // A dynamic field not yet listed is left to ProcessDynamicField; otherwise its
                // name goes into the explicit column list.
                if (f.IsDynamicType && !kv.Value.Contains(f))
                    kv.Value.Add(f);
                else
                    fields += f.FieldName;

                // The sort field is also selected unless it is the read field itself, so an ORDER
                // BY on it still has its column.
                if (sortField != null && sortField.ID != f.ID)
                {
                    if (sortField.IsDynamicType && !kv.Value.Contains(sortField))
                        kv.Value.Add(sortField);
                    else
                        fields += (fields != "" ? "," : "") + sortField.FieldName;
                }

                if (kv.Value.Count > 0)
                    ProcessDynamicField(cmd, kv.Value, hasDynFields);

                // When no plain column was collected, the query keeps its leading "select *".
                if (fields != "")
                    cmd.CommandText = Regex.Replace(cmd.CommandText, "^select \\*", "select " + fields);

                DataType type = Fields.getDataType(f);
                DbType dbType = Fields.getDbtype(f);
                using (IDataReader r = db.ExecuteReader(cmd))
                {
                    // Dates are cut to Time.Date format, so records on the same day with different
                    // times give one key. Null or empty values are skipped.
                    if (dbType == DbType.DateTime)
                        while (r.Read())
                        {
                            object val = r[fieldName];
                            if (Util.IsNullOrEmpty(val))
                                continue;

                            DateTime d = (DateTime)val;
                            string str = d.ToString(Time.Date);
                            dic[str] = null;
                            if (dic.Count > count)
                                break;
                        }
                    else if (type != DataType.Photo && type != DataType.File)
                    {
                        if (type == DataType.HyperLink)
                        {
                            string uid;
                            // Hyperlink values are stored as "part|part". The second part is used
                            // when the first filter's value contains a CJK ideograph in the range
                            // 一 to 龥; otherwise the first part is used. For "abc|名称", a filter of
                            // "名" yields "名称" and a filter of "ab" yields "abc". Values without
                            // '|' are skipped.
                            int colIndex = (filter.Filters.Count > 0 && Regex.IsMatch(filter.Filters[0].Value1, "[一-龥]")) ? 1 : 0;
                            while (r.Read())
                            {
                                uid = Util.ObjectToString(r[fieldName]);
                                if (string.IsNullOrEmpty(uid))
                                    continue;

                                string[] vals = uid.Split('|');
                                if (vals.Length <= 1)
                                    continue;

                                dic[vals[colIndex]] = null;
                                if (dic.Count > count)
                                    break;
                            }
                        }
                        else if (dbType is DbType.Double or DbType.Decimal) // 高级数字型，可能进行了文本化显示，需要重新进行转换。
                        {
                            string str;
                            NumberFormat format = Fields.getNumFormat(f);
                            object val;
                            while (r.Read())
                            {
                                val = r[fieldName];
                                if (val == DBNull.Value)
                                    continue;

                                // Percent values use the raw ToString text. Other numbers are
                                // formatted by Comm.getDoubleTxt, so keys match the text shown to
                                // users.
                                if (format.SpecialFormat == NumSpecialFormat.Percent)
                                    str = val.ToString();
                                else
                                    str = Comm.getDoubleTxt(Convert.ToDecimal(val), format, false);

                                dic[str] = null;
                                if (dic.Count > count)
                                    break;
                            }
                        }
                        else
                        {
                            // Uses the field returned by getRealField to decide on list and HTML
                            // handling. The column is still read by the requested fieldName.
                            f = Fields.getRealField(f);
                            bool removeHtml = f.DataType == DataType.Text && f.EnEditor;
                            while (r.Read())
                            {
                                string str = Util.ObjectToString(r[fieldName]);
                                // A multiple-list value "|a|b|" becomes "a、b". Text from a rich
                                // editor has its HTML stripped, so keys are plain text.
                                if (f.DataType == DataType.MultipleList)
                                    str = str.Trim('|').Replace('|', '、');
                                else if (removeHtml)
                                    str = Util.ClearHtmlTages(str, false);

                                dic[str] = null;
                                if (dic.Count > count)
                                    break;
                            }
                        }
                    }
                    else
                    {
                        // Photo and file values are '|'-separated entries of the form "name#rest".
                        // The key is the name of the first entry containing the first filter's
                        // value, or of the first entry when there is no filter value. For
                        // "x.jpg#1|y.png#2" and filter "y", the key is "y.png".
                        string filterValue = filter.Filters.Count > 0 ? filter.Filters[0].Value1 : null;
                        bool noFilterValue = string.IsNullOrEmpty(filterValue);
                        string str;
                        while (r.Read())
                        {
                            str = Util.ObjectToString(r[fieldName]);
                            if (string.IsNullOrEmpty(str))
                                continue;

                            string[] vals = str.Split('|');
                            str = vals[0];
                            if (!noFilterValue)
                            {
                                foreach (string val in vals)
                                {
                                    if (val.Contains(filterValue))
                                    {
                                        str = val;
                                        break;
                                    }
                                }
                            }

                            vals = str.Split('#');
                            dic[vals[0]] = null;
                            if (dic.Count > count)
                                break;
                        }
                    }
                }
            }

            // Removing "" happens before the count check. If the empty key was one of count + 1
            // keys, nothing else is trimmed.
            if (removeEmptyEntries)
                dic.Remove("");

            string[] rslts;
            // With count = 3, reading stopped at 4 keys; the last entry in the key list is
            // removed, leaving 3.
            if (dic.Count > count)
            {
                List<string> l = new List<string>(dic.Keys);
                l.RemoveAt(dic.Count - 1);
                rslts = Util.StringCollToArray(l);
            }
            else
                rslts = Util.StringCollToArray(dic.Keys);
            return rslts;
        }

        /// <summary>
        /// Code, Standard, Creator and Modify use the enum name itself as the field name; CreationTime sorts
        /// by the LastModified column, as the folder listing does; Name (a folder's 名称) is the first identifying
        /// field. ID and Field sort by the field SortExpression names (ID itself, or a column whose head table.aspx's
        /// GvSorting was clicked). Any other value throws.
        /// </summary>
        static Field getSortField(SortSetting sort, Templet t)
        {
            switch (sort.According)
            {
                // None falls back to the first identifying field, as Name and FirstIdenField do.
                case SortAccording.None:
                case SortAccording.Name:
                case SortAccording.FirstIdenField:
                    return Fields.getField(t.ID, t.FirstIdenField);
                case SortAccording.ID:
                case SortAccording.Field:
                    return Fields.getField(t.ID, sort.SortExpression);
                case SortAccording.Code:
                case SortAccording.LastModified:
                case SortAccording.Creator:
                case SortAccording.LastMender:
                    return Fields.getField(t.ID, sort.According.ToString());
                case SortAccording.CreationTime:
                    return Fields.getField(t.ID, SortAccording.LastModified.ToString());
                default:
                    throw new Exception("意外的SortAccording枚举值！");
            }
        }

        /// <summary>
        /// Returns the IDs selected by cmd as ObjIndex items. cmd is disposed in every case, so
        /// callers must not reuse it. Any failure ends in throwQueryException, so the list is
        /// returned only on success.
        /// </summary>
        public static List<ObjIndex> getObjsInTemplet(Templet t, DbCommand cmd)
        {
            List<ObjIndex> lst = new List<ObjIndex>();

            ProcessReadProtect(t, cmd);
            cmd.CommandTimeout = 0; //使用0来让SQL Server无限等待

            Database db = DatabaseFactory.CreateDatabase();
            try
            {
                int tid = t.ID;
                List<CondFormat> cfs = null;
                // Only formats that have a condition and are flagged AtTop affect order. Without
                // such formats, the plain path at the else branch runs the query directly.
                if (t.ViewSetting.CondFormats != null)
                    cfs = t.ViewSetting.CondFormats.FindAll(item => item.Condition != null && item.AtTop);
                if (cfs != null && cfs.Count > 0)
                {
                    // The plan is to copy matching IDs, plus the columns that conditions and ORDER
                    // BY need, into a temp table with one '0' flag column per format. Each
                    // format's condition then sets its flag to '1'. Finally IDs are read ordered
                    // by cf0 desc, cf1 desc, and so on, then by the original order.
                    string tempTbl = "Temp_" + Util.RanCode(4);
                    string sql = cmd.CommandText;
                    StringBuilder sbSql = new StringBuilder("select ID from " + tempTbl + " order by ");
                    StringBuilder sbSql1 = new StringBuilder("select ID,SecLevel,Builder");
                    List<Field> fs = new List<Field>();
                    string[] specialFields = { "ID", "Builder", "SecLevel" };
                    for (int i = 0; i < cfs.Count; i++)
                    {
                        CondFormat cf = cfs[i];
                        foreach (FilterCondition cond in cf.Condition.Filters)
                        {
                            // ID, Builder and SecLevel are always copied, and a field already
                            // collected is not added twice. Dynamic fields are collected but not
                            // named in the column list, because getDynamicFieldPart supplies them.
                            if (!Util.ArrayContains(specialFields, cond.FieldName, StringComparer.OrdinalIgnoreCase) && !fs.Exists(f => f.FieldName == cond.FieldName))
                            {
                                Field f = Fields.getField(tid, cond.FieldName);
                                if (f != null)
                                {
                                    if (!f.IsDynamicType)
                                        sbSql1.Append("," + cond.FieldName);
                                    fs.Add(f);

                                    // A condition value like "[Price]" compares against another
                                    // field, so that field is copied into the temp table too.
                                    if (!string.IsNullOrEmpty(cond.Value1) && Regex.IsMatch(cond.Value1, "^\\[\\w+\\]$"))
                                    {
                                        string fieldName = cond.Value1.Trim('[', ']');
                                        if (!fs.Exists(field => field.FieldName == fieldName))
                                        {
                                            f = Fields.getField(tid, fieldName);
                                            if (f != null)
                                            {
                                                if (!f.IsDynamicType)
                                                    sbSql1.Append("," + fieldName);
                                                fs.Add(f);
                                            }
                                        }
                                    }
                                }
                            }
                        }

                        // With two formats, the final query is "select ID from Temp_x order by cf0
                        // desc,cf1 desc". Records matching format 0 come first, and ties are
                        // broken by format 1.
                        sbSql1.Append(", '0' as cf" + i);
                        if (i > 0)
                            sbSql.Append(",");
                        sbSql.Append("cf" + i + " desc");
                    }

                    // The original ORDER BY is cut from sql and appended after the flag keys. Its
                    // fields, with " desc" and brackets removed, are copied so that ordering can
                    // run against the temp table.
                    int orderIndex = DbHelper.getSqlKeywordIndex(sql, "order");
                    if (orderIndex > -1)
                    {
                        string orderStr = sql.Substring(orderIndex);
                        sql = sql.Substring(0, orderIndex).TrimEnd();
                        orderStr = Regex.Replace(orderStr, "^\\s*order\\s+by\\s+", "");
                        sbSql.Append("," + orderStr);
                        string[] orders = Regex.Replace(orderStr, "\\s+desc\\b", "").Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                        foreach (string ord in orders)
                        {
                            string realFieldName = ord.Trim('[', ']', ' ');
                            if (Util.ArrayContains(specialFields, realFieldName, StringComparer.OrdinalIgnoreCase) || fs.Exists(f => f.FieldName == realFieldName)) continue;
                            Field orderField = Fields.getField(tid, realFieldName);
                            if (orderField == null) continue;
                            if (!orderField.IsDynamicType)
                                sbSql1.Append("," + realFieldName);
                            fs.Add(orderField);
                        }
                    }

                    // With dynamic fields, the copy selects from the templet table aliased "tab".
                    // It filters by "ID in (original query)" unless that query ends in the bare
                    // "where 1=1" placeholder, which means no filter.
                    if (fs.Exists(f => f.IsDynamicType))
                    {
                        KeyValuePair<string, List<DbParameter>> kv = getDynamicFieldPart(fs, "tab");
                        sbSql1.Append(kv.Key);
                        sbSql1.Append(" into " + tempTbl + " from [" + t.TableName + "] as tab");
                        if (!Regex.IsMatch(sql, "\\s+where\\s+1\\s*=\\s*1\\s*$", RegexOptions.IgnoreCase))
                            sbSql1.Append(" where ID in (" + sql + ")");

                        // Reversing before inserting each parameter at index 0 puts the
                        // dynamic-part parameters at the front in their original order, ahead of
                        // the original query's parameters.
                        kv.Value.Reverse();
                        foreach (DbParameter p in kv.Value)
                            cmd.Parameters.Insert(0, p);
                    }
                    else
                    {
                        // Without dynamic fields, the original query from its FROM keyword onward
                        // is reused, so its filter and joins apply unchanged.
                        orderIndex = DbHelper.getSqlKeywordIndex(sql, "from");
                        sbSql1.Append(" into " + tempTbl + " " + sql.Substring(orderIndex));
                    }

                    cmd.CommandText = sbSql1.ToString();
                    using (DbConnection conn = db.CreateConnection())
                    {
                        conn.Open();
                        // Creating, updating, reading and dropping the temp table share one
                        // connection and transaction, so a failure rolls back the whole sequence,
                        // including the temp table's creation.
                        DbTransaction dt = conn.BeginTransaction();
                        try
                        {
                            db.ExecuteNonQuery(cmd, dt);
                            for (int i = 0; i < cfs.Count; i++)
                            {
                                CondFormat cf = cfs[i];
                                KeyValuePair<DbCommand, List<Field>> kv;
                                // A format whose condition cannot be turned into a command is
                                // skipped, and its flag stays '0' for every row.
                                try
                                {
                                    kv = GenerateCommand(db, t, null, cf.Condition, false);
                                }
                                catch { continue; }

                                // Only the generated WHERE clause onward is kept and applied to
                                // the temp table. With no WHERE, condStr is empty and every row is
                                // flagged.
                                orderIndex = DbHelper.getSqlKeywordIndex(kv.Key.CommandText, "where");
                                string condStr = orderIndex < 0 ? "" : kv.Key.CommandText.Substring(orderIndex);

                                kv.Key.CommandText = "update " + tempTbl + " set cf" + i + " = '1' " + condStr;
                                db.ExecuteNonQuery(kv.Key, dt);
                            }

                            using (IDataReader r = db.ExecuteReader(dt, CommandType.Text, ClearSql(sbSql.ToString())))
                            {
                                while (r.Read())
                                    lst.Add(new ObjIndex(tid, r.GetInt32(0)));
                            }

                            db.ExecuteNonQuery(dt, CommandType.Text, "drop table " + tempTbl);

                            dt.Commit();
                        }
                        catch
                        {
                            dt.Rollback();
                            throw;
                        }
                    }
                }
                else
                {
                    cmd.CommandText = ClearSql(cmd.CommandText);
                    using (IDataReader r = db.ExecuteReader(cmd))
                    {
                        while (r.Read())
                            lst.Add(new ObjIndex(tid, r.GetInt32(0)));
                    }
                }
            }
            catch (Exception ex)
            {
                throwQueryException(t, ex.Message);
            }
            finally
            {
                cmd.Dispose();
            }
            return lst;
        }

        /// <summary>
        /// Removes the "where 1=1" placeholder. Before ORDER it leaves "order", before AND it
        /// leaves "where", and at the end it leaves nothing. For example, "select ID from T where
        /// 1=1 and a=1" becomes "select ID from T where a=1". Only a single optional space is
        /// allowed around '=' and before the next word.
        /// </summary>
        static string ClearSql(string sql)
        {
            return Regex.Replace(sql, "where\\s+1\\s?=\\s?1\\s?(order|and|$)", m =>
            {
                switch (m.Groups[1].Value.ToLower())
                {
                    case "order":
                        return "order";
                    case "and":
                        return "where";
                    default:
                        return "";
                }
            }, RegexOptions.IgnoreCase);
        }

        /// <summary>
        /// Loads full rows for a templet. Every field from Fields.getFields is read by name into
        /// each ObjItem's Data, and dynamic ones are resolved first by ProcessDynamicField. The
        /// reader is disposed here, but cmd is not.
        /// </summary>
        public static List<ObjItem> getObjsInTemplet(int tid, DbCommand cmd, bool hasDynFields)
        {
            List<Field> fs = Fields.getFields(tid, false, false);
            ProcessDynamicField(cmd, fs, hasDynFields);

            List<ObjItem> lst = new List<ObjItem>();
            ObjItem oi;
            IDataReader r = null;
            cmd.CommandTimeout = 0; //使用0来让SQL Server无限等待

            Database db = DatabaseFactory.CreateDatabase();
            try
            {
                r = db.ExecuteReader(cmd);
                while (r.Read())
                {
                    // The fixed columns are cast directly: ID and DirID to int, SecLevel to byte,
                    // and LastModified to DateTime. A NULL in any of them fails the cast and
                    // reaches throwQueryException.
                    oi = new ObjItem(tid, (int)r["ID"], (int)r["DirID"], (byte)r["SecLevel"], r["Builder"] as string, r["LastMender"] as string, (DateTime)r["LastModified"], fs.Count);
                    foreach (Field f in fs)
                    {
                        oi.Data.Add(f, r[f.FieldName]);
                    }
                    lst.Add(oi);
                }
            }
            catch (Exception ex)
            {
                throwQueryException(Templets.getTempletById(tid), ex.Message);
            }
            finally
            {
                if (r != null)
                    r.Dispose();
            }

            return lst;
        }

        /// <summary>
        /// Always throws. A null templet gives a "templet deleted" message. On SQL Server, the
        /// exact error text "内存溢出" gives a hint about Japanese katakana in records. Any other error
        /// is wrapped with the templet name and the original message.
        /// </summary>
        static void throwQueryException(Templet t, string errMessage)
        {
            string msg;
            if (t == null)
                msg = "相关的模板已被删除！";
            else if (Comm.Vars.DatabaseType == DatabaseType.SQLServer && errMessage == "内存溢出")
                msg = "可能由于《" + t.Name + "》中存在包含了日文片假名的记录，导致搜索出错。请去掉日文片假名字符后再试！";
            else
                msg = "数据读取错误，可能由于《" + t.Name + "》中存在无效的公式或查询类型字段。错误详情：" + errMessage;
            throw new Exception(msg);
        }
    }
}
