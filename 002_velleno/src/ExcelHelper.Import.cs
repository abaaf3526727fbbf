/*
 * Imports spreadsheet rows into a template's table, either inserting new records or updating
 * records matched from the file. ImportExcel first applies the template's protection settings and
 * child-relation rights. It then picks one of three readers: MiniExcel for .xlsx, OLE DB when the
 * file header code matches one constant, and an XML spreadsheet parser otherwise. Every branch
 * follows the same sequence: map header columns to fields, choose how update rows find their
 * record, build the insert or update SQL and an optional union-key duplicate check, then run each
 * row on one transaction that is committed in finally. Afterwards attachment files are moved,
 * child tables are synced on insert, a report is written, and counts, logs, directory indexes and
 * reminders are updated.
 */
using System;
using System.IO;
using System.Xml;
using System.Text;
using System.Data;
using System.Data.OleDb;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using MiniExcelLibs;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    public static partial class ExcelHelper
    {
        /// <summary>
        /// Imports one file for template tid. progress supplies UserName and BasePath, and it
        /// receives Total, Processed, the counts, the report URL and the final status. Errors found
        /// while mapping columns or building commands are thrown and end the import before any row
        /// is written. Errors in single rows are collected into the report instead, so the import
        /// goes on with the next row.
        /// </summary>
        public static void ImportExcel(int tid, string xlsPath, bool updateMode, ExcelImportDetail progress)
        {
            // Holds the mode, permissions and field list shared with the per-format import
            // helpers.
            ImportContext setting = new ImportContext();
            setting.updateMode = updateMode;
            Templet _templet = Templets.getTempletById(tid);
            // Update mode is blocked only by unconditional edit protection here. Conditional
            // protection is applied later as an extra WHERE clause.
            if (setting.updateMode)
            {
                // With no protection condition set, edit protection blocks the whole update before
                // the file is opened, unless the user holds one of the exempt roles. Insert mode
                // checks DisAdd the same way in the else branch.
                if (_templet.SecOptions.DisEdit && _templet.SecOptions.Condition == null && !Users.InRoles(_templet.SecOptions.ExceptiveRoles))
                    throw new Exception("《" + _templet.Name + "》的数据保护设置不允许当前操作！");
            }
            else if (_templet.SecOptions.DisAdd && !Users.InRoles(_templet.SecOptions.ExceptiveRoles))
                throw new Exception("《" + _templet.Name + "》的数据保护设置不允许导入数据！");

            // Every command in this method runs through this one Database object, including the
            // key lookups, duplicate checks and serial probes that share the row transaction.
            Database db = Sys.db;
            string userName = progress.UserName;
            // Templates collected here get their directory index refreshed once the import is
            // over.
            List<Templet> dirTemplets = new List<Templet>();
            // The main template always takes part in the reminder check. Child templates are added
            // below as their relations pass the checks.
            List<Templet> remindTemplets = new List<Templet> { _templet };
            // The main template joins the directory refresh only when DefaultDir is not below
            // zero.
            if (_templet.DefaultDir > -1)
                dirTemplets.Add(_templet);

            // Each entry pairs a key field of this template with an update command on a child
            // table. After a record's key changes, the command moves that child table's foreign
            // keys from the old value to the new one.
            List<KeyValuePair<Field, DbCommand>> cmdFkCols = new List<KeyValuePair<Field, DbCommand>>();
            if (_templet.Relations != null && _templet.Relations.Count > 0)
            {
                // Relations are checked up front, so a missing child right stops the import before
                // any row is read.
                foreach (Relation relation in _templet.Relations)
                {
                    // Only relations that sync something need setup here.
                    if (!relation.SynAdd && !relation.SynUpdate) continue;

                    // The child template is found by its table name. A relation whose child table
                    // is not a known template is skipped without any message.
                    Templet subTemplet = Templets.getTemplet(relation.TempletTable);
                    if (subTemplet == null) continue;
                    // Rights on the child are read fresh for the importing user, not taken from a
                    // cache.
                    TempletPower subPower = Power.getFreshTempletPower(subTemplet.ID, userName);
                    // Adding to a child table needs at least the power level checked here. Update
                    // sync has no such check.
                    if (relation.SynAdd && subPower.MainPower < OperatePower.Write)
                        throw new Exception("对子模板《" + subTemplet.Name + "》没有权限，无法执行数据同步处理！");

                    // If the relation's key field is not a field of this template, the relation is
                    // skipped entirely. Its child then joins neither the directory refresh nor the
                    // reminder list.
                    Field keyField = Fields.getField(_templet.ID, relation.KeyField);
                    if (keyField == null) continue;

                    // Foreign keys are rewritten only for relations that sync updates through a
                    // non-autonumber key, since the update never changes an autonumber.
                    if (relation.SynUpdate && keyField.DataType != velleno.Model.DataType.AutoNumber)
                    {
                        // Example: with child table T and foreign-key column F, the text is
                        // "update [T] set [F] = @newValue where [F] = @oldValue". Every child row
                        // that points at the old key value is moved to the new one.
                        DbCommand cmdFk = db.GetSqlStringCommand("update [" + relation.TempletTable + "] set [" + relation.ForeignKeyField + "] = @newValue where [" + relation.ForeignKeyField + "] = @oldValue");
                        // Both parameters take the key field's database type, because they hold
                        // the same key before and after the change.
                        db.AddInParameter(cmdFk, "newValue", Fields.getDbtype(keyField));
                        db.AddInParameter(cmdFk, "oldValue", Fields.getDbtype(keyField));
                        cmdFkCols.Add(new KeyValuePair<Field, DbCommand>(keyField, cmdFk));
                    }
                    // A child joins the directory refresh only if rows are added to it and it has
                    // a default directory (DefaultDir not below zero).
                    if (relation.SynAdd && subTemplet.DefaultDir > -1)
                        dirTemplets.Add(subTemplet);
                    // Every child that passed the checks above joins the reminder list, including
                    // children that only sync updates.
                    remindTemplets.Add(subTemplet);
                }
            }

            // Attachment source files are expected in a "Files" folder beside the spreadsheet.
            string dir = Path.GetDirectoryName(xlsPath) + "\\Files\\";
            // These rights are used later for writable-field checks, for the edit-all test and for
            // the edit conditions added to the update's WHERE clause.
            setting.tp = Power.getFreshTempletPower(tid, userName);
            setting.fields = Fields.getFields(tid, false, false);
            // Fields of the Variable data type are moved here during column mapping. They are
            // bound after the ordinary fields and join the SQL lists after them.
            List<Field> otherFlds = new List<Field>();
            // allFields keeps the skipped fields so key matching can still use them.
            List<Field> allFields = new List<Field>(setting.fields);
            // Skipped fields are taken out only after the copy above, so they never get a column,
            // an SQL entry or a parameter. They can still be chosen as the key for update
            // matching.
            setting.fields.RemoveAll(setting.IsSkippedField);

            // rowId holds the record ID of the current update row. It keeps its last value between
            // rows and stays 0 when no ID is ever parsed.
            int rowId = 0;
            // importCount adds up the rows each insert or update statement reports as affected, so
            // rows the update filters block are not counted.
            int importCount = 0;
            // ignoreCount counts whole rows left out. ignoreCells counts cells dropped from an
            // update that still runs.
            int ignoreCount = 0;
            int ignoreCells = 0;
            // paramCount records how many parameters the update command has before any row adds
            // its own.
            int paramCount = 0;
            // keyIndex is the column position of a matching key. Only the OLE DB and XML branches
            // use it.
            int keyIndex = -1;
            // Union-key checks apply only to templates with 2 to 5 union keys.
            bool dup = _templet.UnionKeys != null && _templet.UnionKeys.Count > 1 && _templet.UnionKeys.Count <= 5;
            // cmdIsExist stays null when no duplicate check applies, and the row loop tests for
            // null before using it.
            DbCommand cmdIsExist = null;
            // In update mode cmdKey is built only when the file has no ID column. It returns the
            // ID of the record whose key values match the row.
            DbCommand cmdKey = null;
            // Maps a parameter name of the duplicate check to a dynamic union field. That value
            // cannot be read from the row and is computed per row instead.
            Dictionary<string, Field> dictChkUnion = new Dictionary<string, Field>();
            // Maps a parameter name to the date precision of a DateTime union key, so the row
            // value can be formatted as text before comparison.
            Dictionary<string, DateTimeType> dictDateTimeType = new Dictionary<string, DateTimeType>();
            // Auto-complete fields whose value must be found in its source. They are collected
            // during column mapping and checked per row by CheckAcLimit.
            Dictionary<Field, AutoComplete> dictAcLimit = new Dictionary<Field, AutoComplete>();
            // Per-row cache of generated autonumber values. It is keyed by field and replaced with
            // an empty dictionary after each executed row.
            Dictionary<Field, string> dictFlds = new Dictionary<Field, string>();
            // Fields whose first generated serial has already been probed against the table.
            // Probing happens once per field in each import.
            Dictionary<int, bool> checkedSerials = new Dictionary<int, bool>();
            // Maps each ordinary field to where its value comes from. A column position means read
            // the cell, -1 means not written (or a default on insert), and Int32.MaxValue means
            // the value is derived.
            Dictionary<Field, int> fieldIndexes = new Dictionary<Field, int>(setting.fields.Count);
            // Per autonumber field, this holds the last serial used and the fixed prefix, which is
            // the rule prefix plus the formatted time.
            Dictionary<Field, KeyValuePair<int, string>> serialValues = new Dictionary<Field, KeyValuePair<int, string>>();
            // Field IDs locked while generating serials. The finally block releases them all.
            List<int> lockedSerials = new List<int>();
            // IDs already updated in this import, so later rows that match the same record are
            // skipped.
            List<int> mixedIds = new List<int>();
            // Filled by SetFieldParam while binding values. The entries are processed only after
            // the whole import, when attachment files are moved.
            List<FileOperation> files = new List<FileOperation>();
            // Collects one line per problem, each prefixed with the sheet row number. A report
            // file is written only if this ends up non-empty.
            StringBuilder infos = new StringBuilder();
            // The three builders grow in step: insert columns, insert parameter names, and the
            // update SET list. Each entry ends with a comma.
            StringBuilder insertFlds = new StringBuilder();
            StringBuilder insertVals = new StringBuilder();
            StringBuilder updateFlds = new StringBuilder();
            // One timestamp serves the whole import: the autonumber time prefix, the serial period
            // test, LastModified, the saved serial counters and the reminder check.
            DateTime now = DateTime.Now;
            // The same formatted time text is passed to SetSystemParams for every row, so all rows
            // carry one modification time.
            string nowText = now.ToString(Time.Default);
            // Maps a key-lookup parameter to the column position that feeds it. The OLE DB and XML
            // branches use it. The .xlsx branch uses dictCols and column names instead.
            Dictionary<DbParameter, int> dictKeys = new Dictionary<DbParameter, int>();
            // Protection rules from related parent records. Data.RelationProtected checks each row
            // against them just before execution.
            List<TempletRelationKey> relationKeys = Data.getRelationProtected(_templet);
            string updateSql;
            string sqlIsExist;
            string newValue = null;

            // The format is chosen by extension, then by file header code for the binary format.
            // Anything else is read as an XML spreadsheet.
            if (xlsPath.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase))
            {
                // The .xlsx branch reads rows as dictionaries keyed by header text, so cells are
                // looked up by column name rather than by position.
                XlsxImport imp = new XlsxImport();
                imp.context = setting;
                // The first row is read as the header, so row dictionaries are keyed by column
                // name.
                IEnumerable<IDictionary<string, object>> rows = MiniExcel.Query(xlsPath, true, null, ExcelType.UNKNOWN, "A1", null).Cast<IDictionary<string, object>>();
                // Count() enumerates the whole sheet once, and the loop below reads it again.
                int total = rows.Count();
                // An empty sheet stops the import here, so progress.Total is never zero in this
                // branch.
                if (total == 0) throw new Exception("表中没有数据可导入！");
                progress.Total = total;

                // The header of the first row supplies the column names. Matching in this branch
                // is case-sensitive.
                imp.cols = new List<string>(rows.First().Keys);
                // Maps each key-lookup parameter to the header name whose cell feeds it for every
                // row.
                Dictionary<DbParameter, string> dictCols = new Dictionary<DbParameter, string>();

                // This branch requires an "ID" column written exactly so. The other branches
                // compare lower case.
                if (setting.updateMode && !imp.cols.Contains("ID"))
                {
                    // Key candidates come from allFields, so a field taken out of the import list
                    // can still identify records. Unique keys are tried before plain key fields.
                    List<Field> unionKeys = allFields.FindAll(imp.IsUniqueKeyField);
                    if (unionKeys.Count == 0)
                        unionKeys = allFields.FindAll(imp.IsKeyField);
                    if (unionKeys.Count == 0)
                    {
                        // With no key field and no usable union keys, dictCols stays empty and the
                        // check after this block throws.
                        if (dup)
                        {
                            string sqlUnion = "select ID from " + _templet.TableName + " where ";
                            cmdKey = db.GetSqlStringCommand(sqlUnion);
                            foreach (string uname in _templet.UnionKeys)
                            {
                                Field fu = Fields.getField(tid, uname);
                                if (fu == null) continue;
                                if (!Fields.MayasUnionKey(fu)) continue;

                                // A dynamic union key, or one with no column in the file, cannot
                                // feed the lookup, so the whole import is rejected.
                                if (fu.IsDynamicType || !imp.cols.Contains(fu.Name))
                                    throw new Exception("更新数据是根据记录ID或不允许重复的字段/组合唯一字段来匹配的，因此Excel中必须提供这样的列！");

                                // Example: union keys A and B build "select ID from T where A = @A
                                // and B = @B order by ID" once the trailing " and " is trimmed.
                                sqlUnion += uname + " = @" + uname + " and ";
                                db.AddInParameter(cmdKey, uname, Fields.getDbtype(fu));
                                // The parameter just added is the last in the collection. It is
                                // stored with the field's display name, which is how the row
                                // dictionary is keyed.
                                dictCols.Add(cmdKey.Parameters[cmdKey.Parameters.Count - 1], fu.Name);
                            }
                            cmdKey.CommandText = Util.TrimEnd(sqlUnion, " and ") + " order by ID";
                        }
                        // Union keys skipped by MayasUnionKey add no parameter. A template can
                        // therefore pass the dup test and still fail here with only one usable
                        // key.
                        if (dictCols.Count < 2)
                            throw new Exception("更新数据是根据记录ID或不允许重复的字段/组合唯一字段来匹配的，因此Excel中必须提供这样的列！");
                    }
                    else
                    {
                        // Only the first key after CompareKeyFields sorting is used, so the sort
                        // order decides which key identifies records.
                        if (unionKeys.Count > 1) unionKeys.Sort(imp.CompareKeyFields);

                        Field keyField = unionKeys[0];
                        // The SQL compares the column by FieldName, while the cell is read by the
                        // field's display Name.
                        cmdKey = db.GetSqlStringCommand("select ID from " + _templet.TableName + " where " + keyField.FieldName + " = @Key order by ID");
                        db.AddInParameter(cmdKey, "Key", Fields.getDbtype(keyField));
                        dictCols.Add(cmdKey.Parameters[0], keyField.Name);
                    }
                }

                // The security-level column is optional. When it is missing, SetSystemParams gets
                // null for every row.
                bool hasSecColumn = imp.cols.Contains("保密级别");

                foreach (Field fld in setting.fields)
                {
                    // IndexOf returns -1 when no header equals the field's display name exactly.
                    int index = imp.cols.IndexOf(fld.Name);
                    if (fld.AutoComplete.HasValue)
                    {
                        // setting.ac is overwritten for each auto-complete field. MatchesAcFilter
                        // reads it when searching the template's filters below.
                        setting.ac = fld.AutoComplete.Value;
                        // Only auto-complete limited to its source and returning a single top
                        // result is checked per row against the source.
                        if (setting.ac.LimitInSource && setting.ac.ResultMode == QueryResultMode.Top1)
                            dictAcLimit.Add(fld, setting.ac);
                        bool missing = index < 0;
                        // An auto-fill field becomes derived when its column is missing or when it
                        // is not editable. In either case the cell, if present, is not read.
                        if (setting.ac.AutoFill && (missing || !setting.ac.Editable))
                        {
                            // Int32.MaxValue marks the value as derived, so it is never read as a
                            // column index.
                            index = Int32.MaxValue;//先用索引引用该字段，导入时根据目标数据覆盖
                            // In update mode a missing auto-fill column may still be recomputed,
                            // but only when the inputs it depends on come from the file.
                            if (setting.updateMode && missing)
                            {
                                if (setting.ac.Updatable)
                                {
                                    // The fields named by the auto-complete's dynamic conditions
                                    // are its inputs. If none of them is in the file, a recomputed
                                    // value could not reflect the row.
                                    List<string> targetFld = setting.ac.DynConditions.ConvertAll(dc => dc.TargetField);
                                    // When the auto-complete source is this same table and has a
                                    // filter, the filter's fields count as inputs too.
                                    if (!string.IsNullOrEmpty(setting.ac.Filter) && Comm.EqualStr(setting.ac.TempletTable, _templet.TableName))
                                    {
                                        Filter f = _templet.Filters.Find(setting.MatchesAcFilter);
                                        if (f != null)
                                            targetFld.AddRange(f.Filters.ConvertAll(ft => ft.FieldName));
                                    }
                                    // Setting the index to -1 keeps the field out of the SET list,
                                    // so the stored value stays as it is.
                                    if (!targetFld.Exists(imp.IsTargetField))
                                        index = -1;//不更新
                                }
                                else
                                    index = -1;//不更新
                            }
                        }
                    }

                    // Autonumber fields never join the SET list, because the append to updateFlds
                    // sits in the last branch. An update therefore never changes them.
                    if (fld.DataType == velleno.Model.DataType.AutoNumber)
                    {
                        AutoNumberRule autoNumberRule = fld.AutoNumberRule;
                        // Random-string rules keep no serial state. Only sequential rules are
                        // registered in serialValues.
                        if (!autoNumberRule.RandomString)
                        {
                            // Example: a rule with SerialDigit 0 and no random string would
                            // produce the same text for every row, so insert mode refuses the
                            // file.
                            if (!setting.updateMode && autoNumberRule.SerialDigit < 1)
                                throw new Exception("\"" + fld.Name + "\"的自动编号规则中未使用顺序号或随机字符串，这种情况下，不能从Excel导入数据！");

                            // The time part is fixed once per import from now. Example: with
                            // Prefix "P" and an empty TimeFormat the prefix is just "P".
                            string prefix = autoNumberRule.Prefix + (string.IsNullOrEmpty(autoNumberRule.TimeFormat) ? "" : now.ToString(autoNumberRule.TimeFormat));
                            // The stored last serial is read once, before any row. A negative
                            // value is later treated as "start at SerialInitValue".
                            serialValues.Add(fld, new KeyValuePair<int, string>(Data.getLastSerialValue(fld.ID), prefix));
                        }
                        index = Int32.MaxValue;
                    }
                    else if (fld.DataType == velleno.Model.DataType.Variable)
                    {
                        // The continue skips the insert-list append below. Variable fields are
                        // appended after the duplicate-check setup instead.
                        otherFlds.Add(fld);
                        continue;
                    }
                    else
                    {
                        if (!setting.updateMode && index == -1)
                        {
                            // A non-repeatable field that has a default value must have its
                            // column, because the same default would otherwise be written on every
                            // row.
                            if (!fld.AllowRepeat && !string.IsNullOrEmpty(fld.DefaultVal))
                                throw new Exception("Excel表中缺少必需的字段\"" + fld.Name + "\"，该字段被设置为不允许重复。");
                            // A required, writable field with no default must also have its
                            // column. Fields the user cannot write are exempt, since their default
                            // is bound instead.
                            if (!fld.AllowNull && setting.tp.WritableField(fld.ID) && string.IsNullOrEmpty(fld.DefaultVal))
                                throw new Exception("Excel表中缺少必填字段\"" + fld.Name + "\"");
                        }
                        // The SET entry uses the same @FieldName parameter that the insert uses,
                        // so one binding serves both statements.
                        if (index > -1)
                            updateFlds.Append(fld.FieldName + "=@" + fld.FieldName + ",");
                    }

                    // Every field except Variable ones gets an insert column, even when it has no
                    // source column. On insert each gets a parameter, either a value or a default.
                    insertFlds.Append(fld.FieldName + ",");
                    insertVals.Append("@" + fld.FieldName + ",");
                    // The index is forced to -1 after the SET decision. This affects only insert
                    // mode, where the update text is not used.
                    if (!setting.updateMode && fld.DataType != velleno.Model.DataType.AutoNumber && !Power.FieldEditable(fld, setting.tp, null))
                        index = -1;
                    // Dictionary order follows setting.fields here, and the row loop binds
                    // parameters in that same order.
                    fieldIndexes.Add(fld, index);
                }

                // Source-limit checks are needed only if such an auto-complete field exists.
                bool ic = dictAcLimit.Count > 0;

                // The test runs in insert mode as well. A file with none of the template's fields
                // is rejected before the transaction opens.
                if (updateFlds.Length == 0) throw new Exception("《" + _templet.Name + "》中不包含Excel表中任何字段！");

                if (dup)
                {
                    // The check selects a constant from the first matching row, so it returns a
                    // value only if a conflicting record exists.
                    sqlIsExist = "select top 1 1 from [" + _templet.TableName + "] where ";
                    cmdIsExist = db.GetSqlStringCommand(sqlIsExist);

                    foreach (string unionKey in _templet.UnionKeys)
                    {
                        Field unionField = Fields.getField(tid, unionKey);
                        if (unionField == null) continue;
                        if (!Fields.MayasUnionKey(unionField)) continue;

                        // Each union key gets its database type and date precision once. DateTime
                        // keys are switched to String so the comparison is made on text.
                        DbType dbtype = Fields.getDbtype(unionField);
                        DateTimeType dateTimeType = Fields.getDateTimeType(unionField);

                        bool useValue;
                        int fldIndex;
                        if (unionField.IsDynamicType)
                            useValue = false;
                        else if (!setting.updateMode)
                            useValue = true;
                        else
                            useValue = fieldIndexes.TryGetValue(unionField, out fldIndex) && fldIndex >= 0;
                        if (!useValue)
                            useValue = unionField.DataType == velleno.Model.DataType.Variable && ((VarSetting)unionField.Argument).UpdateOnEdit;

                        string colName = unionKey;
                        if (dbtype == DbType.DateTime)
                        {
                            // The column is wrapped by Time.AsText for the key's precision. The
                            // parameter name with prefix is recorded so the row's value can be
                            // formatted to match.
                            colName = Time.AsText(unionKey, dateTimeType);
                            dictDateTimeType[Comm.ParamPrefix + unionKey] = dateTimeType;
                            dbtype = DbType.String;
                        }

                        // Keys with a row value compare the column against a parameter added at
                        // the end of the collection. The loop binds that parameter from the row.
                        if (useValue)
                        {
                            sqlIsExist += colName + " = @" + unionKey + " and ";
                            db.AddInParameter(cmdIsExist, unionKey, dbtype);
                        }
                        else if (unionField.IsDynamicType)
                        {
                            // Dynamic keys also get an end parameter, but dictChkUnion marks it to
                            // be computed per row rather than copied from the row.
                            sqlIsExist += colName + " = @" + unionKey + " and ";
                            db.AddInParameter(cmdIsExist, unionKey, dbtype);
                            dictChkUnion[cmdIsExist.Parameters[cmdIsExist.Parameters.Count - 1].ParameterName] = unionField;
                        }
                        else
                        {
                            // Example: a key K not supplied by the row adds "K in (select K from
                            // [T] where ID = @ID_K) and ", which compares against the current
                            // record's stored K.
                            sqlIsExist += colName + " in (select " + colName + " from [" + _templet.TableName + "] where ID = @ID_" + unionKey + ") and ";

                            DbParameter p_ID = cmdIsExist.CreateParameter();
                            p_ID.DbType = DbType.Int32;
                            p_ID.ParameterName = Comm.ParamPrefix + "ID_" + unionKey;
                            cmdIsExist.Parameters.Insert(0, p_ID);
                        }
                    }
                    // The remaining trailing " and " is consumed by "ID <> @ID" in update mode, or
                    // trimmed away on insert.
                    if (cmdIsExist.Parameters.Count > 1)
                    {
                        if (setting.updateMode)
                        {
                            sqlIsExist += "ID <> @ID";//修改时排除自身
                            db.AddInParameter(cmdIsExist, "ID", DbType.Int32);
                        }
                        else
                            sqlIsExist = Util.TrimEnd(sqlIsExist, " and ");

                        cmdIsExist.CommandText = sqlIsExist;
                        if (dictChkUnion.Count > 0)
                        {
                            // The regex is anchored at the start of the text, so only the leading
                            // projection is swapped.
                            cmdIsExist.CommandText = Regex.Replace(cmdIsExist.CommandText, "^select top 1 1", "select *");
                            // ProcessDynamicField rewrites the command for the dynamic fields. The
                            // last argument pair is passed as true and false.
                            Data.ProcessDynamicField(cmdIsExist, dictChkUnion.Values, true, false);
                            cmdIsExist.CommandText = Regs.SelectAll.Replace(cmdIsExist.CommandText, "select top 1 1");
                        }
                    }
                    else cmdIsExist = null;
                }

                // The predicate sees the import context, so it can drop relations whose key field
                // has no source in this file.
                cmdFkCols.RemoveAll(imp.IsRelationUnused);

                // Variable fields that are rewritten on edit join the SET list. The
                // updateFlds.Length check above has already passed, so they cannot satisfy it
                // alone.
                foreach (Field fld in otherFlds)
                {
                    VarSetting varSetting = (VarSetting)fld.Argument;
                    if (varSetting.UpdateOnEdit)
                        updateFlds.Append(fld.FieldName + "=@" + fld.FieldName + ",");
                    insertFlds.Append(fld.FieldName + ",");
                    insertVals.Append("@" + fld.FieldName + ",");
                }

                // Example: fields A and B give "insert into [T]
                // (A,B,DirID,SecLevel,Builder,LastMender,LastModified) values
                // (@A,@B,@DirID,@SecLevel,@Builder,@LastMender,@LastModified)".
                DbCommand dbCmd = db.GetSqlStringCommand("insert into [" + _templet.TableName + "] (" + insertFlds.ToString() + "DirID,SecLevel,Builder,LastMender,LastModified) values (" + insertVals.ToString() + "@DirID,@SecLevel,@Builder,@LastMender,@LastModified)");
                // The SET list already ends in a comma, so the system columns follow it directly.
                // SecLevel and the modification columns are rewritten on every update.
                updateSql = "update [" + _templet.TableName + "] set " + updateFlds.ToString() + "SecLevel=@SecLevel,LastMender=@LastMender,LastModified=@LastModified where ID = @ID";
                DbCommand dbCmd2 = db.GetSqlStringCommand(updateSql);
                if (setting.updateMode)
                {
                    // Without edit-all rights, the builder condition turns other users' records
                    // into zero-row updates rather than errors.
                    if (!Power.EditAll(setting.tp))
                    {
                        updateSql += " and Builder = @CurrentUser";
                        // CurrentUser is added before paramCount is taken, so it survives the
                        // per-row parameter trim.
                        db.AddInParameter(dbCmd2, "CurrentUser", DbType.String, userName);
                    }

                    if (setting.tp.EditConditions != null && setting.tp.EditConditions.Count > 0)
                    {
                        updateSql += " and (";
                        for (int i = 0; i < setting.tp.EditConditions.Count; i++)
                        {
                            // Data.getCommand builds an ID select for one edit condition. Its text
                            // is inlined as a subquery, and its parameters are copied onto the
                            // update command.
                            DbCommand dbcTep = Data.getCommand(tid, "ID", new getData_setting(GettingDataWay.Filter, setting.tp.EditConditions[i]), null, false, false, null);
                            if (i > 0)
                                updateSql += " or ";

                            updateSql += "ID in (" + dbcTep.CommandText + ")";
                            Data.AddParams(dbCmd2, dbcTep.Parameters, false);
                        }
                        updateSql += ")";
                    }

                    // Conditional protection appears here as a NOT IN subquery. Unconditional
                    // protection was already rejected at the top.
                    if (_templet.SecOptions.DisEdit && _templet.SecOptions.Condition != null && !Users.InRoles(_templet.SecOptions.ExceptiveRoles))
                    {
                        DbCommand dbcTep = Data.getCommand(_templet.ID, "ID", new getData_setting(GettingDataWay.Filter, _templet.SecOptions.Condition), null, false, false, null);
                        updateSql += " and not ID in (" + dbcTep.CommandText + ")";
                        Data.AddParams(dbCmd2, dbcTep.Parameters, false);
                    }
                    dbCmd2.CommandText = updateSql;
                    // paramCount is set only in update mode. Insert mode clears all parameters on
                    // every row instead.
                    paramCount = dbCmd2.Parameters.Count;
                }

                // One command object is reused for every row, and its parameters are rebuilt per
                // row.
                DbCommand cmd = setting.updateMode ? dbCmd2 : dbCmd;
                // Only cmd is tied to the connection directly. The key lookup, duplicate check and
                // serial probe run on the same transaction through db.ExecuteScalar.
                DbConnection connection = db.CreateConnection();
                connection.Open();
                DbTransaction transaction = connection.BeginTransaction();
                cmd.Connection = connection;
                cmd.Transaction = transaction;
                try
                {
                    int i = -1;
                    // The query is enumerated a second time here, after Count() and First() above.
                    foreach (IDictionary<string, object> row in rows)
                    {
                        i++;
                        // The report line is i + 2 because the header takes sheet row 1 and i is
                        // 0-based.
                        progress.Processed = i + 1;
                        // Set when a cell fails in insert mode. It makes the rest of the row's
                        // handling stop so the row is not executed.
                        bool skipRow = false;

                        if (setting.updateMode)
                        {
                            // In update mode cmdKey is null only when the header has an ID column,
                            // so rows are matched by that column.
                            if (cmdKey == null)
                            {
                                // Rows without a numeric ID are skipped without a report line.
                                if (!int.TryParse(Util.AsText(row["ID"]), out rowId))
                                    continue;
                            }
                            else
                            {
                                foreach (KeyValuePair<DbParameter, string> kvKey in dictCols)
                                {
                                    // Key parameters take the raw cell objects, with no
                                    // conversion.
                                    kvKey.Key.Value = row[kvKey.Value];
                                }
                                // A lookup that finds no record returns null, the parse fails, and
                                // the row is skipped without a report line.
                                if (!int.TryParse(Util.AsText(db.ExecuteScalar(cmdKey, transaction)), out rowId))
                                    continue;
                            }

                            //更新模式下处理过的数据不应该再更新
                            if (mixedIds.Contains(rowId)) continue;
                            // The ID is recorded before the row's values are checked. A row that
                            // later fails still blocks later rows for the same record.
                            mixedIds.Add(rowId);
                            // A previous row's cell failure may have removed assignments from the
                            // text, so each matched row restores the full update statement.
                            dbCmd2.CommandText = updateSql;
                        }
                        if (setting.updateMode)
                        {
                            // Parameters past paramCount are the previous row's values and its ID
                            // parameter.
                            while (cmd.Parameters.Count > paramCount)
                                cmd.Parameters.RemoveAt(cmd.Parameters.Count - 1);
                        }
                        else
                            cmd.Parameters.Clear();

                        foreach (KeyValuePair<Field, int> kv in fieldIndexes)
                        {
                            if (kv.Value < 0)
                            {
                                // In update mode a field without a source gets no parameter, and
                                // its column is not in the SET list either.
                                if (!setting.updateMode) AddDefaultParam(cmd, kv.Key);
                                continue;
                            }
                            try
                            {
                                // In update mode autonumber fields bind nothing, since their
                                // column is not part of the SET list.
                                if (kv.Key.DataType == velleno.Model.DataType.AutoNumber)
                                {
                                    if (!setting.updateMode)
                                    {
                                        // A cached value is reused when it exists, so a row that
                                        // failed before execution passes its number to the next
                                        // row.
                                        if (dictFlds.ContainsKey(kv.Key))
                                        {
                                            newValue = dictFlds[kv.Key];
                                        }
                                        else
                                        {
                                            AutoNumberRule autoNumberRule = kv.Key.AutoNumberRule;
                                            if (autoNumberRule.RandomString)
                                                newValue = autoNumberRule.Prefix + Util.RanCode(8) + autoNumberRule.Suffix;
                                            else
                                            {
                                                // kvl.Key is the last serial used, and kvl.Value is
                                                // the prefix fixed before the loop.
                                                KeyValuePair<int, string> kvl = serialValues[kv.Key];

                                                // The lock is taken on every row that generates a
                                                // number. Each call is recorded so the finally block
                                                // can release it.
                                                Data.LockAutoNumber(kv.Key.ID);
                                                lockedSerials.Add(kv.Key.ID);
                                                int serialNO = kvl.Key;
                                                // Example: stored value 7 and step 1 in the same
                                                // period give 8. A stored value of -1 gives
                                                // SerialInitValue.
                                                if (autoNumberRule.NumberPeriod == NumberPeriod.None ||
                                                    Data.InSamePeriod(kv.Key.ID, now, autoNumberRule.NumberPeriod))
                                                    serialNO = serialNO < 0 ? autoNumberRule.SerialInitValue : serialNO + autoNumberRule.StepValue;
                                                else serialNO = autoNumberRule.SerialInitValue;

                                                // Example: prefix "P", serial 8, SerialDigit 4 and
                                                // suffix "X" give "P0008X".
                                                newValue = kvl.Value + serialNO.ToString().PadLeft(autoNumberRule.SerialDigit, '0') + autoNumberRule.Suffix;

                                                // Only the first number for each field is probed.
                                                // Later numbers follow from the in-memory counter
                                                // without asking the table.
                                                if (!checkedSerials.ContainsKey(kv.Key.ID))
                                                {
                                                    // The probe compares the autonumber column as text
                                                    // against the generated value.
                                                    DbCommand cmdCount = db.GetSqlStringCommand("select count(*) from [" + _templet.TableName + "] where [" + kv.Key.FieldName + "] = @SerialValue");
                                                    db.AddInParameter(cmdCount, "SerialValue", DbType.String, newValue);
                                                    while ((int)db.ExecuteScalar(cmdCount, transaction) > 0)
                                                    {
                                                        serialNO += autoNumberRule.StepValue;
                                                        newValue = kvl.Value + serialNO.ToString().PadLeft(autoNumberRule.SerialDigit, '0') + autoNumberRule.Suffix;
                                                        cmdCount.Parameters[0].Value = newValue;
                                                    }
                                                    checkedSerials[kv.Key.ID] = true;
                                                }

                                                // The counter is stored back even if the row later
                                                // fails its checks. The cached value in dictFlds
                                                // keeps that number for the next row.
                                                serialValues[kv.Key] = new KeyValuePair<int, string>(serialNO, kvl.Value);
                                            }
                                            // The value is cached per field until the row
                                            // executes.
                                            dictFlds[kv.Key] = newValue;
                                        }
                                        // A null record ID is passed, because autonumbers are
                                        // generated only when inserting.
                                        SetFieldParam(cmd, kv.Key, newValue, dir, null, files);
                                    }
                                }
                                else
                                {
                                    if (kv.Value == Int32.MaxValue)
                                    {
                                        //自动填充
                                        Dictionary<string, string> dictData = new Dictionary<string, string>();
                                        // With no dynamic conditions, auto-fill gets an empty
                                        // dictionary and works from the record ID alone.
                                        if (kv.Key.AutoComplete.Value.DynConditions != null)
                                        {
                                            foreach (DynCondition dc in kv.Key.AutoComplete.Value.DynConditions)
                                            {
                                                foreach (KeyValuePair<Field, int> kv2 in fieldIndexes)
                                                {
                                                    // Only fields read from a real column can feed a
                                                    // condition.
                                                    if (kv2.Value <= -1 || kv2.Value >= Int32.MaxValue) continue;
                                                    // This comparison is an exact, case-sensitive string
                                                    // match. The XML branch uses Comm.EqualStr here
                                                    // instead.
                                                    if (kv2.Key.FieldName != dc.TargetField) continue;

                                                    // The column position is turned back into the header
                                                    // name, because .xlsx rows are dictionaries keyed by
                                                    // name.
                                                    newValue = Util.AsText(row[imp.cols[kv2.Value]]).Trim();
                                                    if (kv2.Key.DataType == velleno.Model.DataType.DateTime)
                                                    {
                                                        DateTime dt;
                                                        // Numeric text is read as an OLE Automation date
                                                        // serial and formatted with the field's format.
                                                        // Other text is reformatted only if
                                                        // DateTime.TryParse accepts it.
                                                        if (Util.IsNumeric(newValue))
                                                            newValue = DateTime.FromOADate(double.Parse(newValue)).ToString(Time.getFormat(kv2.Key.DateTimeType, false));
                                                        else if (DateTime.TryParse(newValue, out dt))
                                                            newValue = dt.ToString(Time.getFormat(kv2.Key.DateTimeType, false));
                                                    }

                                                    // Condition inputs are keyed by the source field's
                                                    // ID as text, not by its name.
                                                    dictData[kv2.Key.ID.ToString()] = newValue;
                                                    break;
                                                }
                                            }
                                        }
                                        // The derived value goes through the same cleanup and
                                        // binding as a cell value.
                                        newValue = Data.getAutoFillValue(kv.Key, dictData, setting.updateMode ? rowId : (int?)null);
                                    }
                                    else
                                        newValue = Util.AsText(row[imp.cols[kv.Value]]).Trim();
                                    // Unprintable characters are replaced only for the two text
                                    // data types.
                                    if (kv.Key.DataType == velleno.Model.DataType.SpecialText || kv.Key.DataType == velleno.Model.DataType.Text)
                                        newValue = Util.ReplaceUnprintableChars(newValue);
                                    // SetFieldParam may return a message and still bind a value,
                                    // or it may throw. Only a throw reaches the catch below.
                                    string err = SetFieldParam(cmd, kv.Key, newValue, dir, setting.updateMode ? rowId : (int?)null, files);
                                    if (!string.IsNullOrEmpty(err))
                                        infos.AppendLine("第" + (i + 2) + "行：" + err);
                                }
                            }
                            catch (Exception e)
                            {
                                // Every failed cell adds a report line, whatever the mode.
                                infos.AppendLine("第" + (i + 2) + "行：" + e.Message);
                                if (!setting.updateMode)
                                {
                                    // In insert mode one bad cell drops the whole row, and the
                                    // break leaves its remaining fields unbound.
                                    ignoreCount++;
                                    //本行数据须排除在外
                                    skipRow = true;
                                    break;
                                }
                                //忽略错误继续处理后续数据
                                cmd.CommandText = cmd.CommandText.Replace(kv.Key.FieldName + "=@" + kv.Key.FieldName + ",", "");
                                ignoreCells++;
                            }
                        }

                        // A skipped row never reaches the checks below, so its failure is counted
                        // only once.
                        if (skipRow) continue;

                        try
                        {
                            // Variable fields are bound after the ordinary ones. progress is
                            // passed through to SetOtherFieldParams.
                            SetOtherFieldParams(cmd, otherFlds, setting.updateMode ? rowId : (int?)null, progress);
                            // The .xlsx branch passes the raw cell object for the security level,
                            // not text.
                            SetSystemParams(cmd, _templet, hasSecColumn ? row["保密级别"] : null, setting.updateMode, userName, nowText);
                        }
                        catch (Exception e)
                        {
                            // This failure skips the row in both modes.
                            if (!setting.updateMode)
                                ignoreCount++;
                            else
                                ignoreCells++;

                            infos.AppendLine("第" + (i + 2) + "行：" + e.Message);
                            continue;
                        }

                        try
                        {
                            if (setting.updateMode)
                            {
                                // The ID parameter sits after paramCount, so the next row's trim
                                // removes it.
                                db.AddInParameter(cmd, "ID", DbType.Int32, rowId);
                                foreach (KeyValuePair<Field, DbCommand> kvFk in cmdFkCols)
                                {
                                    // rowId is an int and is joined into the SQL as a number. The
                                    // old key is read before the update runs.
                                    kvFk.Value.Parameters[Comm.ParamPrefix + "oldValue"].Value = db.ExecuteScalar(transaction, CommandType.Text, "select [" + kvFk.Key.FieldName + "] from [" + _templet.TableName + "] where ID = " + rowId);
                                    // The new foreign-key value is the raw cell under the key
                                    // field's display name.
                                    kvFk.Value.Parameters[Comm.ParamPrefix + "newValue"].Value = row[kvFk.Key.Name];
                                }
                            }
                            // The duplicate check runs only if the setup above built one.
                            if (cmdIsExist != null)
                            {
                                foreach (DbParameter para in cmdIsExist.Parameters)
                                {
                                    Field unionField;
                                    if (para.ParameterName.StartsWith(Comm.ParamPrefix + "ID_"))
                                        para.Value = rowId;
                                    else if (cmd.Parameters.Contains(para.ParameterName))
                                        para.Value = dictDateTimeType.ContainsKey(para.ParameterName) ? Time.TryFormatTime(cmd.Parameters[para.ParameterName].Value, dictDateTimeType[para.ParameterName]) : cmd.Parameters[para.ParameterName].Value;
                                    else if (dictChkUnion.TryGetValue(para.ParameterName, out unionField))
                                    {
                                        object value;
                                        if (unionField.DataType == velleno.Model.DataType.Formula)
                                        {
                                            // Formula union keys are computed from the row's
                                            // parameters with an empty DataTable. Other dynamic
                                            // keys go through ComputeQuery.
                                            if (!Data.ComputeFormula(transaction, unionField, new DataTable(), cmd.Parameters, setting.updateMode ? rowId : (int?)null, out value))
                                                throw new Exception("检查组合唯一性时取“" + unionField.Name + "”失败！");
                                        }
                                        else if (!Data.ComputeQuery(transaction, unionField, new DataTable(), cmd.Parameters, setting.updateMode ? rowId : (int?)null, out value))
                                            throw new Exception("检查组合唯一性时取“" + unionField.Name + "”失败！");
                                        para.Value = Data.getCondValue(unionField, value);
                                    }
                                    else if (setting.updateMode)
                                        para.Value = Data.getValue(tid, para.ParameterName.TrimStart('@'), rowId);

                                    // A null reaching the provider is replaced by DBNull.
                                    if (para.Value == null)
                                        para.Value = DBNull.Value;
                                }
                                // Any non-null scalar means a conflicting record exists. The row
                                // is rejected and counted as ignored.
                                if (Util.NotNull(db.ExecuteScalar(cmdIsExist, transaction))) throw new Exception("重复的记录！");
                            }
                            if (ic)
                            {
                                // rowId is passed in both modes. CheckAcLimit returns a message
                                // when a value is not found in its source.
                                string strValue = CheckAcLimit(dictAcLimit, cmd.Parameters, rowId, transaction);
                                if (!string.IsNullOrEmpty(strValue))
                                    throw new Exception(strValue);
                            }

                            string pName;
                            // pName receives the name reported back for the related template that
                            // forbids the change.
                            if (Data.RelationProtected(cmd, relationKeys, out pName))
                                throw new Exception("相应《" + pName + "》已禁止添加或编辑《" + _templet.Name + "》！");
                            if (_templet.Validator != null)
                            {
                                // The validator is matched against the row's bound parameters,
                                // with ID 0 for a record not yet inserted.
                                if (!Data.MatchFilter(ToObjItem(cmd.Parameters, tid, setting.updateMode ? rowId : 0), _templet.Validator))
                                    throw new Exception("未通过有效性验证！");
                            }
                        }
                        catch (Exception eu)
                        {
                            // Rejections here count as ignored rows in both modes, including
                            // update rows.
                            ignoreCount++;
                            infos.AppendLine("第" + (i + 2) + "行：" + eu.Message);
                            continue;
                        }

                        // For an update, the builder, edit-condition and protection filters can
                        // make this return 0 without an error.
                        int rowCount = db.ExecuteNonQuery(cmd, transaction);
                        // Child foreign keys are rewritten only after an update that actually
                        // changed the record.
                        if (setting.updateMode && rowCount > 0)
                        {
                            foreach (KeyValuePair<Field, DbCommand> kvFk in cmdFkCols)
                            {
                                db.ExecuteNonQuery(kvFk.Value, transaction);
                            }
                        }
                        // A new dictionary is made only after an executed row. Rows that fail
                        // earlier keep their cached numbers for the next row.
                        if (dictFlds.Count > 0)
                            dictFlds = new Dictionary<Field, string>();
                        importCount += rowCount;
                    }
                }
                catch (Exception e)
                {
                    // An error from execution itself ends the loop. Earlier rows stay written,
                    // because the finally block still commits.
                    infos.AppendLine("导入Excel数据的过程中出错：" + e.Message);
                }
                finally
                {
                    // The in-memory counters are turned into field ID to last serial, ready to be
                    // saved.
                    Dictionary<int, int> newSerialValues = new Dictionary<int, int>(serialValues.Count);
                    foreach (KeyValuePair<Field, KeyValuePair<int, string>> sv in serialValues)
                        newSerialValues.Add(sv.Key.ID, sv.Value.Key);
                    // Counters are saved on the row transaction, so the stored serial matches the
                    // numbers written.
                    Data.setLastSerialValue(transaction, newSerialValues, now);
                    Data.UnlockAutoNumber(lockedSerials);
                    // The commit runs whether or not the loop ended early.
                    transaction.Commit();
                    transaction.Dispose();
                    connection.Dispose();
                }
            }
            else if (GetFileHeaderCode(xlsPath) == 208207)
            {
                // HDR=YES reads the first row as headers. IMEX=1 reads mixed-type columns as text.
                using (OleDbConnection OleConn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + xlsPath + ";Extended Properties='Excel 8.0;HDR=YES;IMEX=1'"))
                {
                    // The OLE DB branch reads rows through a data reader by ordinal, with header
                    // names kept in imp.cols.
                    XlsImport imp = new XlsImport();
                    imp.context = setting;
                    OleConn.Open();

                    // The schema table lists the workbook's sheets, and the first one listed is
                    // the one read.
                    DataTable schema = OleConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                    imp.cols = new List<string>(setting.fields.Count);
                    // Only the first sheet the provider lists is imported.
                    string tableName = (string)schema.Rows[0]["TABLE_NAME"];

                    // The total comes from a separate count query on the same sheet.
                    progress.Total = (int)new OleDbCommand("select count(*) from [" + tableName + "]", OleConn).ExecuteScalar();
                    OleDbCommand cmdRead = new OleDbCommand("select * from [" + tableName + "]", OleConn);
                    // The reader stays open over the whole row loop. The outer finally closes it.
                    OleDbDataReader r = cmdRead.ExecuteReader();
                    try
                    {
                        // One entry is added per reader column, including repeats and unmatched
                        // names, so the list index always equals the ordinal.
                        for (int c = 0; c < r.FieldCount; c++)
                        {
                            // Header names are trimmed and lower-cased, so field names are matched
                            // in lower case.
                            string name = r.GetName(c).Trim().ToLower();

                            // "#" in a header becomes "." only when a field matches that dotted
                            // name.
                            if (name.Contains("#"))
                            {
                                ColumnAlias alias = new ColumnAlias();
                                // Example: header "a#b" becomes "a.b" only if some field matches
                                // "a.b". Otherwise the "#" is kept.
                                alias.temp = name.Replace("#", ".");

                                // MatchesField compares fields with alias.temp. The alias object
                                // carries the candidate name for the predicate.
                                if (setting.fields.Exists(alias.MatchesField))
                                    name = alias.temp;
                            }

                            // A repeated header keeps an empty placeholder, so the list index stays
                            // equal to the reader ordinal.
                            if (!imp.cols.Contains(name))
                            {
                                imp.cols.Add(name);
                            }
                            else
                                imp.cols.Add(string.Empty);
                        }

                        // Header names were lower-cased, so the ID column is looked for as "id".
                        if (setting.updateMode && !imp.cols.Contains("id"))
                        {
                            List<Field> unionKeys = allFields.FindAll(imp.IsUniqueKeyField);
                            if (unionKeys.Count == 0)
                                unionKeys = allFields.FindAll(imp.IsKeyField);
                            if (unionKeys.Count == 0)
                            {
                                if (dup)
                                {
                                    string sqlUnion = "select ID from " + _templet.TableName + " where ";
                                    cmdKey = db.GetSqlStringCommand(sqlUnion);

                                    foreach (string uname in _templet.UnionKeys)
                                    {
                                        Field fu = Fields.getField(tid, uname);
                                        if (fu == null || !Fields.MayasUnionKey(fu)) continue;

                                        // Field names are lower-cased to match the lower-cased
                                        // header list.
                                        keyIndex = imp.cols.IndexOf(fu.Name.ToLower());
                                        if (fu.IsDynamicType || keyIndex < 0)
                                            throw new Exception("更新数据是根据记录ID或不允许重复的字段/组合唯一字段来匹配的，因此Excel中必须提供这样的列！");

                                        sqlUnion += uname + " = @" + uname + " and ";
                                        db.AddInParameter(cmdKey, uname, Fields.getDbtype(fu));
                                        // The lookup parameter is tied to a reader ordinal, so
                                        // each row sets it with r[keyIndex].
                                        dictKeys.Add(cmdKey.Parameters[cmdKey.Parameters.Count - 1], keyIndex);
                                    }
                                    cmdKey.CommandText = Util.TrimEnd(sqlUnion, " and ") + " order by ID";
                                }
                                if (dictKeys.Count < 2)
                                    throw new Exception("更新数据是根据记录ID或不允许重复的字段/组合唯一字段来匹配的，因此Excel中必须提供这样的列！");
                            }
                            else
                            {
                                if (unionKeys.Count > 1) unionKeys.Sort(imp.CompareKeyFields);

                                Field keyField = unionKeys[0];
                                // The key field's column position is looked up by its lower-cased
                                // display name.
                                keyIndex = imp.cols.IndexOf(keyField.Name.ToLower());
                                cmdKey = db.GetSqlStringCommand("select ID from " + _templet.TableName + " where " + keyField.FieldName + " = @Key order by ID");
                                db.AddInParameter(cmdKey, "Key", Fields.getDbtype(keyField));

                                dictKeys.Add(cmdKey.Parameters[0], keyIndex);
                            }
                        }

                        bool hasSecColumn = imp.cols.Contains("保密级别");

                        foreach (Field fld in setting.fields)
                        {
                            // Matching here ignores case, because both sides are lower case.
                            int index = imp.cols.IndexOf(fld.Name.ToLower());
                            if (fld.AutoComplete.HasValue)
                            {
                                setting.ac = fld.AutoComplete.Value;
                                if (setting.ac.LimitInSource && setting.ac.ResultMode == QueryResultMode.Top1)
                                    dictAcLimit.Add(fld, setting.ac);
                                bool missing = index < 0;
                                if (setting.ac.AutoFill && (missing || !setting.ac.Editable))
                                {
                                    index = Int32.MaxValue;
                                    if (setting.updateMode && missing)
                                    {
                                        if (setting.ac.Updatable)
                                        {
                                            List<string> targetFld = setting.ac.DynConditions.ConvertAll(dc => dc.TargetField);
                                            if (!string.IsNullOrEmpty(setting.ac.Filter) && Comm.EqualStr(setting.ac.TempletTable, _templet.TableName))
                                            {
                                                // The OLE DB branch uses its own predicate on the
                                                // context to find the auto-complete filter.
                                                Filter f = _templet.Filters.Find(setting.MatchesAcFilterXls);
                                                if (f != null)
                                                    targetFld.AddRange(f.Filters.ConvertAll(ft => ft.FieldName));
                                            }
                                            if (!targetFld.Exists(imp.IsTargetField))
                                                index = -1;
                                        }
                                        else
                                            index = -1;
                                    }
                                }
                            }

                            if (fld.DataType == velleno.Model.DataType.AutoNumber)
                            {
                                AutoNumberRule autoNumberRule = fld.AutoNumberRule;
                                if (!autoNumberRule.RandomString)
                                {
                                    if (!setting.updateMode && autoNumberRule.SerialDigit < 1)
                                        throw new Exception("\"" + fld.Name + "\"的自动编号规则中未使用顺序号或随机字符串，这种情况下，不能从Excel导入数据！");
                                    string prefix = autoNumberRule.Prefix + (string.IsNullOrEmpty(autoNumberRule.TimeFormat) ? "" : now.ToString(autoNumberRule.TimeFormat));
                                    serialValues.Add(fld, new KeyValuePair<int, string>(Data.getLastSerialValue(fld.ID), prefix));
                                }
                                index = Int32.MaxValue;
                            }
                            else if (fld.DataType == velleno.Model.DataType.Variable)
                            {
                                otherFlds.Add(fld);
                                continue;
                            }
                            else
                            {
                                if (!setting.updateMode && index == -1)
                                {
                                    if (!fld.AllowRepeat && !String.IsNullOrEmpty(fld.DefaultVal))
                                        throw new Exception("Excel表中缺少必需的字段\"" + fld.Name + "\"，该字段被设置为不允许重复。");
                                    if (!fld.AllowNull && setting.tp.WritableField(fld.ID) && String.IsNullOrEmpty(fld.DefaultVal))
                                        throw new Exception("Excel表中缺少必填字段\"" + fld.Name + "\"");
                                }
                                if (index > -1)
                                    updateFlds.Append(fld.FieldName + "=@" + fld.FieldName + ",");
                            }

                            insertFlds.Append(fld.FieldName + ",");
                            insertVals.Append("@" + fld.FieldName + ",");
                            if (!setting.updateMode && fld.DataType != velleno.Model.DataType.AutoNumber && !Power.FieldEditable(fld, setting.tp, null))
                                index = -1;
                            fieldIndexes.Add(fld, index);
                        }

                        // The setup from here to the transaction follows the same rules as in the
                        // .xlsx branch.
                        bool ic = dictAcLimit.Count > 0;
                        if (updateFlds.Length == 0)
                            throw new Exception("《" + _templet.Name + "》中不包含Excel表中任何字段！");

                        if (dup)
                        {
                            sqlIsExist = "select top 1 1 from [" + _templet.TableName + "] where ";
                            cmdIsExist = db.GetSqlStringCommand(sqlIsExist);
                            foreach (string unionKey in _templet.UnionKeys)
                            {
                                Field unionField = Fields.getField(tid, unionKey);
                                if (unionField == null) continue;
                                if (!Fields.MayasUnionKey(unionField)) continue;

                                DbType dbtype = Fields.getDbtype(unionField);
                                DateTimeType dateTimeType = Fields.getDateTimeType(unionField);

                                bool useValue;
                                int fldIndex;
                                if (unionField.IsDynamicType)
                                    useValue = false;
                                else if (!setting.updateMode)
                                    useValue = true;
                                else
                                    useValue = fieldIndexes.TryGetValue(unionField, out fldIndex) && fldIndex >= 0;
                                if (!useValue)
                                    useValue = unionField.DataType == velleno.Model.DataType.Variable && ((VarSetting)unionField.Argument).UpdateOnEdit;

                                string colName = unionKey;
                                if (dbtype == DbType.DateTime)
                                {
                                    colName = Time.AsText(unionKey, dateTimeType);
                                    dictDateTimeType[Comm.ParamPrefix + unionKey] = dateTimeType;
                                    dbtype = DbType.String;
                                }

                                if (useValue)
                                {
                                    sqlIsExist += colName + " = @" + unionKey + " and ";
                                    db.AddInParameter(cmdIsExist, unionKey, dbtype);
                                }
                                else if (unionField.IsDynamicType)
                                {
                                    sqlIsExist += colName + " = @" + unionKey + " and ";
                                    db.AddInParameter(cmdIsExist, unionKey, dbtype);
                                    dictChkUnion[cmdIsExist.Parameters[cmdIsExist.Parameters.Count - 1].ParameterName] = unionField;
                                }
                                else
                                {
                                    sqlIsExist += colName + " in (select " + colName + " from [" + _templet.TableName + "] where ID = @ID_" + unionKey + ") and ";

                                    DbParameter p_ID = cmdIsExist.CreateParameter();
                                    p_ID.DbType = DbType.Int32;
                                    p_ID.ParameterName = Comm.ParamPrefix + "ID_" + unionKey;
                                    cmdIsExist.Parameters.Insert(0, p_ID);
                                }
                            }
                            if (cmdIsExist.Parameters.Count > 1)
                            {
                                if (setting.updateMode)
                                {
                                    sqlIsExist += "ID <> @ID";
                                    db.AddInParameter(cmdIsExist, "ID", DbType.Int32);
                                }
                                else
                                    sqlIsExist = Util.TrimEnd(sqlIsExist, " and ");

                                cmdIsExist.CommandText = sqlIsExist;
                                if (dictChkUnion.Count > 0)
                                {
                                    cmdIsExist.CommandText = Regex.Replace(cmdIsExist.CommandText, "^select top 1 1", "select *");
                                    Data.ProcessDynamicField(cmdIsExist, dictChkUnion.Values, true, false);
                                    cmdIsExist.CommandText = Regs.SelectAll.Replace(cmdIsExist.CommandText, "select top 1 1");
                                }
                            }
                            else cmdIsExist = null;
                        }
                        cmdFkCols.RemoveAll(imp.IsRelationUnused);

                        foreach (Field fld in otherFlds)
                        {
                            VarSetting varSetting = (VarSetting)fld.Argument;
                            if (varSetting.UpdateOnEdit)
                                updateFlds.Append(fld.FieldName + "=@" + fld.FieldName + ",");
                            insertFlds.Append(fld.FieldName + ",");
                            insertVals.Append("@" + fld.FieldName + ",");
                        }

                        // The insert text is built even in update mode. cmd picks which of the two
                        // commands is used.
                        DbCommand dbCmd = db.GetSqlStringCommand("insert into [" + _templet.TableName + "] (" + insertFlds.ToString() + "DirID,SecLevel,Builder,LastMender,LastModified) values (" + insertVals.ToString() + "@DirID,@SecLevel,@Builder,@LastMender,@LastModified)");
                        updateSql = "update [" + _templet.TableName + "] set " + updateFlds.ToString() + "SecLevel=@SecLevel,LastMender=@LastMender,LastModified=@LastModified where ID = @ID";
                        DbCommand dbCmd2 = db.GetSqlStringCommand(updateSql);
                        if (setting.updateMode)
                        {
                            if (!Power.EditAll(setting.tp))
                            {
                                updateSql += " and Builder = @CurrentUser";
                                db.AddInParameter(dbCmd2, "CurrentUser", DbType.String, userName);
                            }

                            if (setting.tp.EditConditions != null && setting.tp.EditConditions.Count > 0)
                            {
                                updateSql += " and (";
                                for (int i = 0; i < setting.tp.EditConditions.Count; i++)
                                {
                                    DbCommand dbcTep = Data.getCommand(tid, "ID", new getData_setting(GettingDataWay.Filter, setting.tp.EditConditions[i]), null, false, false, null);
                                    if (i > 0)
                                        updateSql += " or ";

                                    updateSql += "ID in (" + dbcTep.CommandText + ")";
                                    Data.AddParams(dbCmd2, dbcTep.Parameters, false);
                                }
                                updateSql += ")";
                            }

                            if (_templet.SecOptions.DisEdit && _templet.SecOptions.Condition != null && !Users.InRoles(_templet.SecOptions.ExceptiveRoles))
                            {
                                DbCommand dbcTep = Data.getCommand(_templet.ID, "ID", new getData_setting(GettingDataWay.Filter, _templet.SecOptions.Condition), null, false, false, null);
                                updateSql += " and not ID in (" + dbcTep.CommandText + ")";
                                Data.AddParams(dbCmd2, dbcTep.Parameters, false);
                            }
                            dbCmd2.CommandText = updateSql;
                            // Parameters added before this point are the fixed filters that every
                            // row keeps.
                            paramCount = dbCmd2.Parameters.Count;
                        }

                        DbCommand cmd = setting.updateMode ? dbCmd2 : dbCmd;
                        // A separate database connection is opened while the OLE DB connection and
                        // reader stay open on the file.
                        DbConnection conn = db.CreateConnection();
                        conn.Open();
                        DbTransaction transaction = conn.BeginTransaction();
                        cmd.Connection = conn;
                        cmd.Transaction = transaction;
                        try
                        {
                            int rowIndex = -1;
                            // Each Read moves to the next data row. The header row was already
                            // consumed as column names.
                            while (r.Read())
                            {
                                rowIndex++;
                                // Row numbers in the report are rowIndex + 2 to account for the
                                // header.
                                progress.Processed = rowIndex + 1;
                                bool skipRow = false;
                                if (setting.updateMode)
                                {
                                    if (cmdKey == null)
                                    {
                                        // The reader's own column named ID is read, and rows with
                                        // no integer value are skipped.
                                        if (!int.TryParse(Util.AsText(r["ID"]), out rowId)) continue;
                                    }
                                    else
                                    {
                                        foreach (KeyValuePair<DbParameter, int> kvKey in dictKeys)
                                        {
                                            // Key parameters get the raw reader values, which may
                                            // be DBNull for empty cells.
                                            kvKey.Key.Value = r[kvKey.Value];
                                        }

                                        if (!int.TryParse(Util.AsText(db.ExecuteScalar(cmdKey, transaction)), out rowId)) continue;
                                    }

                                    if (mixedIds.Contains(rowId)) continue;

                                    mixedIds.Add(rowId);

                                    // The full update text is restored, because a previous row may
                                    // have removed failed assignments.
                                    dbCmd2.CommandText = updateSql;
                                }
                                if (setting.updateMode)
                                {
                                    while (cmd.Parameters.Count > paramCount)
                                        cmd.Parameters.RemoveAt(cmd.Parameters.Count - 1);
                                }
                                else
                                    cmd.Parameters.Clear();

                                foreach (KeyValuePair<Field, int> kv in fieldIndexes)
                                {
                                    if (kv.Value < 0)
                                    {
                                        if (!setting.updateMode) AddDefaultParam(cmd, kv.Key);
                                        continue;
                                    }

                                    try
                                    {
                                        if (kv.Key.DataType == velleno.Model.DataType.AutoNumber)
                                        {
                                            if (!setting.updateMode)
                                            {
                                                if (dictFlds.ContainsKey(kv.Key))
                                                {
                                                    newValue = dictFlds[kv.Key];
                                                }
                                                else
                                                {
                                                    AutoNumberRule autoNumberRule = kv.Key.AutoNumberRule;
                                                    if (autoNumberRule.RandomString)
                                                        newValue = autoNumberRule.Prefix + Util.RanCode(8) + autoNumberRule.Suffix;
                                                    else
                                                    {
                                                        KeyValuePair<int, string> kvl = serialValues[kv.Key];
                                                        Data.LockAutoNumber(kv.Key.ID);
                                                        lockedSerials.Add(kv.Key.ID);
                                                        int serialNO = kvl.Key;

                                                        if (autoNumberRule.NumberPeriod == NumberPeriod.None ||
                                                            Data.InSamePeriod(kv.Key.ID, now, autoNumberRule.NumberPeriod))
                                                            serialNO = serialNO < 0 ? autoNumberRule.SerialInitValue : serialNO + autoNumberRule.StepValue;
                                                        else serialNO = autoNumberRule.SerialInitValue;

                                                        newValue = kvl.Value + serialNO.ToString().PadLeft(autoNumberRule.SerialDigit, '0') + autoNumberRule.Suffix;

                                                        if (!checkedSerials.ContainsKey(kv.Key.ID))
                                                        {
                                                            DbCommand cmdCount = db.GetSqlStringCommand("select count(*) from [" + _templet.TableName + "] where [" + kv.Key.FieldName + "] = @SerialValue");
                                                            db.AddInParameter(cmdCount, "SerialValue", DbType.String, newValue);
                                                            while ((int)db.ExecuteScalar(cmdCount, transaction) > 0)
                                                            {
                                                                serialNO += autoNumberRule.StepValue;
                                                                newValue = kvl.Value + serialNO.ToString().PadLeft(autoNumberRule.SerialDigit, '0') + autoNumberRule.Suffix;
                                                                cmdCount.Parameters[0].Value = newValue;
                                                            }
                                                            checkedSerials[kv.Key.ID] = true;
                                                        }

                                                        serialValues[kv.Key] = new KeyValuePair<int, string>(serialNO, kvl.Value);
                                                    }
                                                    dictFlds[kv.Key] = newValue;
                                                }

                                                // The generated number is bound with a null record
                                                // ID, as in the other branches.
                                                SetFieldParam(cmd, kv.Key, newValue, dir, null, files);
                                            }
                                        }
                                        else
                                        {
                                            if (kv.Value == Int32.MaxValue)
                                            {
                                                //自动填充
                                                Dictionary<string, string> dictData = new Dictionary<string, string>();
                                                if (kv.Key.AutoComplete.Value.DynConditions != null)
                                                {
                                                    foreach (DynCondition dc in kv.Key.AutoComplete.Value.DynConditions)
                                                    {
                                                        foreach (KeyValuePair<Field, int> kv2 in fieldIndexes)
                                                        {
                                                            if (kv2.Value <= -1 || kv2.Value >= Int32.MaxValue) continue;
                                                            // The field names are compared exactly here, while
                                                            // the XML branch ignores case.
                                                            if (kv2.Key.FieldName != dc.TargetField) continue;

                                                            // The reader is indexed by the position in the
                                                            // column list, which equals the reader ordinal.
                                                            newValue = Util.AsText(r[kv2.Value]).Trim();
                                                            if (kv2.Key.DataType == velleno.Model.DataType.DateTime)
                                                            {
                                                                DateTime dt;
                                                                if (Util.IsNumeric(newValue))
                                                                    newValue = DateTime.FromOADate(double.Parse(newValue)).ToString(Time.getFormat(kv2.Key.DateTimeType, false));
                                                                else if (DateTime.TryParse(newValue, out dt))
                                                                    newValue = dt.ToString(Time.getFormat(kv2.Key.DateTimeType, false));
                                                            }

                                                            dictData[kv2.Key.ID.ToString()] = newValue;
                                                            break;
                                                        }
                                                    }
                                                }
                                                newValue = Data.getAutoFillValue(kv.Key, dictData, setting.updateMode ? rowId : (int?)null);
                                            }
                                            else
                                                newValue = Util.AsText(r[kv.Value]).Trim();

                                            if (kv.Key.DataType == velleno.Model.DataType.SpecialText || kv.Key.DataType == velleno.Model.DataType.Text)
                                                newValue = Util.ReplaceUnprintableChars(newValue);

                                            // The record ID is passed only in update mode, so
                                            // SetFieldParam can relate a value to an existing
                                            // record.
                                            string err = SetFieldParam(cmd, kv.Key, newValue, dir, setting.updateMode ? rowId : (int?)null, files);
                                            if (!string.IsNullOrEmpty(err))
                                                infos.AppendLine("第" + (rowIndex + 2) + "行：" + err);
                                        }
                                    }
                                    catch (Exception e)
                                    {
                                        infos.AppendLine("第" + (rowIndex + 2) + "行：" + e.Message);
                                        if (!setting.updateMode)
                                        {
                                            ignoreCount++;
                                            //本行数据须排除在外
                                            skipRow = true;
                                            break;
                                        }
                                        //忽略错误继续处理后续数据
                                        cmd.CommandText = cmd.CommandText.Replace(kv.Key.FieldName + "=@" + kv.Key.FieldName + ",", "");
                                        ignoreCells++;
                                    }
                                }

                                if (skipRow) continue;

                                try
                                {
                                    SetOtherFieldParams(cmd, otherFlds, setting.updateMode ? rowId : (int?)null, progress);
                                    // The security-level value is read from the reader by column
                                    // name.
                                    SetSystemParams(cmd, _templet, hasSecColumn ? r["保密级别"] : null, setting.updateMode, userName, nowText);
                                }
                                catch (Exception e)
                                {
                                    if (!setting.updateMode)
                                        ignoreCount++;
                                    else
                                        ignoreCells++;

                                    infos.AppendLine("第" + (rowIndex + 2) + "行：" + e.Message);
                                    continue;
                                }

                                try
                                {
                                    if (setting.updateMode)
                                    {
                                        db.AddInParameter(cmd, "ID", DbType.Int32, rowId);
                                        foreach (KeyValuePair<Field, DbCommand> kvFk in cmdFkCols)
                                        {
                                            // As in the other branches, the old key is read before
                                            // the update changes it.
                                            kvFk.Value.Parameters[Comm.ParamPrefix + "oldValue"].Value = db.ExecuteScalar(transaction, CommandType.Text, "select [" + kvFk.Key.FieldName + "] from [" + _templet.TableName + "] where ID = " + rowId);
                                            // The new key value is read by the field's index. A
                                            // derived marker or -1 here would not be a valid
                                            // ordinal.
                                            kvFk.Value.Parameters[Comm.ParamPrefix + "newValue"].Value = r[fieldIndexes[kvFk.Key]];
                                        }
                                    }
                                    if (cmdIsExist != null)
                                    {
                                        foreach (DbParameter para in cmdIsExist.Parameters)
                                        {
                                            Field unionField;
                                            if (para.ParameterName.StartsWith(Comm.ParamPrefix + "ID_"))
                                                para.Value = rowId;
                                            else if (cmd.Parameters.Contains(para.ParameterName))
                                                para.Value = dictDateTimeType.ContainsKey(para.ParameterName) ? Time.TryFormatTime(cmd.Parameters[para.ParameterName].Value, dictDateTimeType[para.ParameterName]) : cmd.Parameters[para.ParameterName].Value;
                                            else if (dictChkUnion.TryGetValue(para.ParameterName, out unionField))
                                            {
                                                object value;
                                                if (unionField.DataType == velleno.Model.DataType.Formula)
                                                {
                                                    if (!Data.ComputeFormula(transaction, unionField, new DataTable(), cmd.Parameters, setting.updateMode ? rowId : (int?)null, out value))
                                                        throw new Exception("检查组合唯一性时取“" + unionField.Name + "”失败！");
                                                }
                                                else if (!Data.ComputeQuery(transaction, unionField, new DataTable(), cmd.Parameters, setting.updateMode ? rowId : (int?)null, out value))
                                                    throw new Exception("检查组合唯一性时取“" + unionField.Name + "”失败！");
                                                para.Value = Data.getCondValue(unionField, value);
                                            }
                                            else if (setting.updateMode)
                                                para.Value = Data.getValue(tid, para.ParameterName.TrimStart('@'), rowId);

                                            if (para.Value == null)
                                                para.Value = DBNull.Value;
                                        }
                                        // A returned row means another record already has the same
                                        // union-key values.
                                        if (Util.NotNull(db.ExecuteScalar(cmdIsExist, transaction))) throw new Exception("重复的记录！");
                                    }
                                    if (ic)
                                    {
                                        string strValue = CheckAcLimit(dictAcLimit, cmd.Parameters, rowId, transaction);
                                        if (!string.IsNullOrEmpty(strValue))
                                            throw new Exception(strValue);
                                    }
                                    string pName;
                                    if (Data.RelationProtected(cmd, relationKeys, out pName))
                                        throw new Exception("相应《" + pName + "》已禁止添加或编辑《" + _templet.Name + "》！");
                                    if (_templet.Validator != null)
                                    {
                                        if (!Data.MatchFilter(ToObjItem(cmd.Parameters, tid, setting.updateMode ? rowId : 0), _templet.Validator))
                                            throw new Exception("未通过有效性验证！");
                                    }
                                }
                                catch (Exception eu)
                                {
                                    ignoreCount++;
                                    infos.AppendLine("第" + (rowIndex + 2) + "行：" + eu.Message);
                                    continue;
                                }

                                // The affected count, not the number of rows read, drives
                                // importCount.
                                int rowCount = db.ExecuteNonQuery(cmd, transaction);
                                if (setting.updateMode && rowCount > 0)
                                {
                                    foreach (KeyValuePair<Field, DbCommand> kvFk in cmdFkCols)
                                    {
                                        db.ExecuteNonQuery(kvFk.Value, transaction);
                                    }
                                }
                                if (dictFlds.Count > 0)
                                    dictFlds = new Dictionary<Field, string>();
                                importCount += rowCount;
                            }
                        }
                        catch (Exception e)
                        {
                            infos.AppendLine("导入Excel数据的过程中出错：" + e.Message);
                        }
                        finally
                        {
                            Dictionary<int, int> newSerialValues = new Dictionary<int, int>(serialValues.Count);
                            foreach (KeyValuePair<Field, KeyValuePair<int, string>> sv in serialValues)
                                newSerialValues.Add(sv.Key.ID, sv.Value.Key);
                            // Serial counters are saved inside the same transaction before it
                            // commits.
                            Data.setLastSerialValue(transaction, newSerialValues, now);
                            Data.UnlockAutoNumber(lockedSerials);
                            transaction.Commit();
                            transaction.Dispose();
                            conn.Dispose();
                        }
                    }
                    finally
                    {
                        // The reader is closed whether or not the import succeeded, before the
                        // connection is disposed.
                        if (r != null)
                            r.Close();
                    }
                }
            }
            else
            {
                // The XML branch maps header text to column positions. Cells are read through
                // getCellText using those positions.
                XmlImport imp = new XmlImport();
                imp.context = setting;
                XmlDocument xmlDoc = new XmlDocument();
                // The resolver is cleared so that loading the file does not fetch external DTDs or
                // entities.
                xmlDoc.XmlResolver = null;
                // colIndexes stays null until the header row is parsed. A parse failure throws
                // before anything reads it.
                imp.colIndexes = null;
                XmlNodeList rowNodes = null;
                try
                {
                    try
                    {
                        // Load reads the file from its path. Any XmlException goes to the single
                        // retry below.
                        xmlDoc.Load(xlsPath);
                    }
                    catch (XmlException xe)
                    {
                        string xml = File.ReadAllText(xlsPath);
                        // Only an invalid-character error gets a retry, after stripping
                        // unprintable characters from the raw text. Any other XML error is
                        // rethrown unless the file is an HTML page.
                        if (xe.Message.Contains("无效的字符"))
                        {
                            xml = Util.ReplaceUnprintableChars(xml);
                            // The retry parses the cleaned text from memory. A second failure
                            // reaches the outer catch.
                            xmlDoc.LoadXml(xml);
                        }
                        else
                        {
                            // The test is for the exact text at the start of the trimmed file. An
                            // HTML export gets a specific message instead of the parser's error.
                            if (xml.Trim().IndexOf("<!DOCTYPE html>") == 0)
                                throw new Exception("表格视图'更多'菜单导出的是页面，'批量操作'中导出的才是Excel数据，后者才能导入。");
                            throw;
                        }
                    }
                    // XmlNodeList's indexer returns null when the list is empty, so a file with no
                    // Worksheet gives a null sheet rather than an exception.
                    XmlElement sheet = (XmlElement)xmlDoc.GetElementsByTagName("Worksheet")[0];
                    // A file without a Worksheet element is not in the XML spreadsheet form this
                    // branch reads.
                    if (sheet == null)
                        throw new Exception("请尝试另存为 .xlsx 格式后再导入。");

                    // All Row elements under the first worksheet are taken, and the first one is
                    // the header.
                    rowNodes = sheet.GetElementsByTagName("Row");
                    int colIndex = -1;
                    // If the sheet has no Row, the cast yields null and the call throws. The catch
                    // below reports that as an invalid file.
                    XmlNodeList headCells = ((XmlElement)rowNodes[0]).GetElementsByTagName("Cell");
                    imp.colIndexes = new Dictionary<string, int>(headCells.Count, StringComparer.OrdinalIgnoreCase);
                    foreach (XmlNode cell in headCells)
                    {
                        // An ss:Index attribute sets the column position directly, because empty
                        // cells are omitted from XML spreadsheet rows. Cells without it take the
                        // next position after the previous cell.
                        XmlAttribute attrIndex = cell.Attributes["ss:Index"];
                        int ssIndex;
                        if (attrIndex != null && int.TryParse(attrIndex.Value, out ssIndex))
                            colIndex = ssIndex - 1;
                        else
                            colIndex++;

                        if (cell.HasChildNodes)
                        {
                            // The header text comes from the cell's first child node, trimmed.
                            // Empty headers are not recorded.
                            string colName = cell.FirstChild.InnerText.Trim();
                            // Header names are matched case-insensitively. Only the first
                            // occurrence of a repeated header is kept.
                            if (!string.IsNullOrEmpty(colName) && !imp.colIndexes.ContainsKey(colName))
                                imp.colIndexes.Add(colName, colIndex);
                        }
                    }
                }
                catch (Exception e)
                {
                    // Every failure while loading or reading the header becomes one exception with
                    // the same leading message.
                    throw new Exception("无效的Excel文件！" + e.Message);
                }
                // The header row is excluded from the total.
                progress.Total = rowNodes.Count - 1;

                // Update mode without an "id" column must identify records another way.
                // Non-repeatable key fields are tried first, then key fields, then the template's
                // union keys.
                if (setting.updateMode && !imp.colIndexes.ContainsKey("id"))
                {
                    List<Field> unionKeys = allFields.FindAll(imp.IsUniqueKeyField);
                    if (unionKeys.Count == 0)
                        unionKeys = allFields.FindAll(imp.IsKeyField);
                    if (unionKeys.Count == 0)
                    {
                        if (dup)
                        {
                            string sqlUnion = "select ID from " + _templet.TableName + " where ";
                            cmdKey = db.GetSqlStringCommand(sqlUnion);
                            foreach (string uname in _templet.UnionKeys)
                            {
                                Field fu = Fields.getField(tid, uname);
                                if (fu == null) continue;
                                if (!Fields.MayasUnionKey(fu)) continue;

                                // A union key with no header column gets keyIndex -1, which the
                                // next check rejects.
                                if (!imp.colIndexes.TryGetValue(fu.Name, out keyIndex))
                                    keyIndex = -1;
                                // Every union key used for matching must be a plain column present
                                // in the file. Dynamic fields cannot be read from a cell.
                                if (fu.IsDynamicType || keyIndex < 0)
                                    throw new Exception("更新数据是根据记录ID或不允许重复的字段/组合唯一字段来匹配的，因此Excel中必须提供这样的列！");

                                sqlUnion += uname + " = @" + uname + " and ";
                                db.AddInParameter(cmdKey, uname, Fields.getDbtype(fu));
                                // The parameter is paired with a column position. Each row fills
                                // it with that cell's text.
                                dictKeys.Add(cmdKey.Parameters[cmdKey.Parameters.Count - 1], keyIndex);
                            }
                            cmdKey.CommandText = Util.TrimEnd(sqlUnion, " and ") + " order by ID";
                        }
                        // Union-key matching needs at least two usable key columns. A single
                        // matched key is rejected here.
                        if (dictKeys.Count < 2)
                            throw new Exception("更新数据是根据记录ID或不允许重复的字段/组合唯一字段来匹配的，因此Excel中必须提供这样的列！");
                    }
                    else
                    {
                        // When several key fields qualify, only the first after sorting is used
                        // for the lookup.
                        if (unionKeys.Count > 1) unionKeys.Sort(imp.CompareKeyFields);

                        Field keyField = unionKeys[0];
                        // The indexer throws if the chosen key field has no column, which ends the
                        // import before the transaction opens.
                        keyIndex = imp.colIndexes[keyField.Name];
                        cmdKey = db.GetSqlStringCommand("select ID from " + _templet.TableName + " where " + keyField.FieldName + " = @Key order by ID");
                        db.AddInParameter(cmdKey, "Key", Fields.getDbtype(keyField));
                        dictKeys.Add(cmdKey.Parameters[0], keyIndex);
                    }
                }

                bool hasSecColumn = imp.colIndexes.ContainsKey("保密级别");

                foreach (Field fld in setting.fields)
                {
                    int index;
                    // The lookup ignores case, so a header in another letter case still matches
                    // the field's display name.
                    if (!imp.colIndexes.TryGetValue(fld.Name, out index))
                        index = -1;
                    if (fld.AutoComplete.HasValue)
                    {
                        setting.ac = fld.AutoComplete.Value;
                        if (setting.ac.LimitInSource && setting.ac.ResultMode == QueryResultMode.Top1)
                            dictAcLimit.Add(fld, setting.ac);
                        bool missing = index < 0;
                        // An auto-fill field is derived when its column is absent or when the user
                        // may not edit it. In that case any supplied cell value is ignored.
                        if (setting.ac.AutoFill && (missing || !setting.ac.Editable))
                        {
                            index = Int32.MaxValue;
                            // In update mode a missing auto-fill column is recomputed only if
                            // auto-fill is updatable and one of its condition fields is in the
                            // file. Otherwise the field is left unchanged.
                            if (setting.updateMode && missing)
                            {
                                if (setting.ac.Updatable)
                                {
                                    List<string> targetFld = setting.ac.DynConditions.ConvertAll(dc => dc.TargetField);
                                    if (!string.IsNullOrEmpty(setting.ac.Filter) && Comm.EqualStr(setting.ac.TempletTable, _templet.TableName))
                                    {
                                        // The XML branch finds the filter with its own predicate
                                        // on the context.
                                        Filter f = _templet.Filters.Find(setting.MatchesAcFilterXml);
                                        if (f != null)
                                            targetFld.AddRange(f.Filters.ConvertAll(ft => ft.FieldName));
                                    }
                                    if (!targetFld.Exists(imp.IsTargetField))
                                        index = -1;
                                }
                                else
                                    index = -1;
                            }
                        }
                    }

                    if (fld.DataType == velleno.Model.DataType.AutoNumber)
                    {
                        AutoNumberRule autoNumberRule = fld.AutoNumberRule;
                        if (!autoNumberRule.RandomString)
                        {
                            // Insert mode needs either a serial part or a random string to make
                            // distinct numbers. A fixed prefix and suffix alone would repeat on
                            // every row.
                            if (!setting.updateMode && autoNumberRule.SerialDigit < 1)
                                throw new Exception("\"" + fld.Name + "\"的自动编号规则中未使用顺序号或随机字符串，这种情况下，不能从Excel导入数据！");
                            // Example: Prefix "P" with an empty TimeFormat gives prefix "P". With
                            // a TimeFormat, now is formatted and appended.
                            string prefix = autoNumberRule.Prefix + (string.IsNullOrEmpty(autoNumberRule.TimeFormat) ? "" : now.ToString(autoNumberRule.TimeFormat));
                            // The last stored serial is read once here. Later rows advance the
                            // in-memory copy.
                            serialValues.Add(fld, new KeyValuePair<int, string>(Data.getLastSerialValue(fld.ID), prefix));
                        }
                        // Autonumber fields always get the derived-value marker, even if the file
                        // has the column. The file's value is never used.
                        index = Int32.MaxValue;
                    }
                    else if (fld.DataType == velleno.Model.DataType.Variable)
                    {
                        // Attachment fields are bound separately after the other fields. They are
                        // not added to fieldIndexes, so the row loop never reads them from a cell.
                        otherFlds.Add(fld);
                        continue;
                    }
                    else
                    {
                        // Insert mode requires certain columns up front, so the file fails as a
                        // whole instead of row by row.
                        if (!setting.updateMode && index == -1)
                        {
                            if (!fld.AllowRepeat && !string.IsNullOrEmpty(fld.DefaultVal))
                                throw new Exception("Excel表中缺少必需的字段\"" + fld.Name + "\"，该字段被设置为不允许重复。");
                            if (!fld.AllowNull && setting.tp.WritableField(fld.ID) && string.IsNullOrEmpty(fld.DefaultVal))
                                throw new Exception("Excel表中缺少必填字段\"" + fld.Name + "\"。");
                        }
                        // Only fields with a real or derived source join the SET list. Absent
                        // fields keep their stored values on update.
                        if (index > -1)
                            updateFlds.Append(fld.FieldName + "=@" + fld.FieldName + ",");
                    }

                    insertFlds.Append(fld.FieldName + ",");
                    insertVals.Append("@" + fld.FieldName + ",");
                    // On insert, a field the user may not edit is forced to its default even when
                    // the column exists.
                    if (!setting.updateMode && fld.DataType != velleno.Model.DataType.AutoNumber && !Power.FieldEditable(fld, setting.tp, null))
                        index = -1;
                    // fieldIndexes follows setting.fields order, minus the Variable fields that
                    // left the loop early.
                    fieldIndexes.Add(fld, index);
                }

                // Source-limit checks run per row only if some auto-complete field restricts
                // values to its source.
                bool ic = dictAcLimit.Count > 0;
                // updateFlds is tested before attachment fields are appended, so at least one
                // ordinary field must be resolvable.
                if (updateFlds.Length == 0)
                    throw new Exception("《" + _templet.Name + "》中不包含Excel表中任何字段！");

                if (dup)
                {
                    // The duplicate check is built even if no row later reaches it. It stays null
                    // when no key takes a row value.
                    sqlIsExist = "select top 1 1 from [" + _templet.TableName + "] where ";
                    cmdIsExist = db.GetSqlStringCommand(sqlIsExist);
                    foreach (string unionKey in _templet.UnionKeys)
                    {
                        Field unionField = Fields.getField(tid, unionKey);
                        if (unionField == null) continue;
                        if (!Fields.MayasUnionKey(unionField)) continue;

                        DbType dbtype = Fields.getDbtype(unionField);
                        DateTimeType dateTimeType = Fields.getDateTimeType(unionField);

                        bool useValue;
                        int fldIndex;
                        // A union key takes its value from the row when it is a plain field being
                        // written. Dynamic fields are computed per row, and any other key is
                        // compared with the record's stored value through an ID subquery.
                        if (unionField.IsDynamicType)
                            useValue = false;
                        else if (!setting.updateMode)
                            useValue = true;
                        else
                            useValue = fieldIndexes.TryGetValue(unionField, out fldIndex) && fldIndex >= 0;
                        // An attachment key that is rewritten on edit still counts as supplied by
                        // the row.
                        if (!useValue)
                            useValue = unionField.DataType == velleno.Model.DataType.Variable && ((VarSetting)unionField.Argument).UpdateOnEdit;

                        string colName = unionKey;
                        // DateTime keys are compared as formatted text so the check follows the
                        // field's date precision.
                        if (dbtype == DbType.DateTime)
                        {
                            colName = Time.AsText(unionKey, dateTimeType);
                            dictDateTimeType[Comm.ParamPrefix + unionKey] = dateTimeType;
                            dbtype = DbType.String;
                        }

                        if (useValue)
                        {
                            // The "@" in the text and the name given to AddInParameter must agree,
                            // because rows bind the check by parameter name.
                            sqlIsExist += colName + " = @" + unionKey + " and ";
                            db.AddInParameter(cmdIsExist, unionKey, dbtype);
                        }
                        else if (unionField.IsDynamicType)
                        {
                            sqlIsExist += colName + " = @" + unionKey + " and ";
                            db.AddInParameter(cmdIsExist, unionKey, dbtype);
                            dictChkUnion[cmdIsExist.Parameters[cmdIsExist.Parameters.Count - 1].ParameterName] = unionField;
                        }
                        else
                        {
                            sqlIsExist += colName + " in (select " + colName + " from [" + _templet.TableName + "] where ID = @ID_" + unionKey + ") and ";

                            DbParameter p_ID = cmdIsExist.CreateParameter();
                            p_ID.DbType = DbType.Int32;
                            p_ID.ParameterName = Comm.ParamPrefix + "ID_" + unionKey;
                            // ID_ parameters are inserted at the front. Only keys with row values
                            // add parameters at the end, so the count check below sees whether any
                            // such key exists.
                            cmdIsExist.Parameters.Insert(0, p_ID);
                        }
                    }
                    // With one parameter or none, no key carries a row value, so no check is
                    // built.
                    if (cmdIsExist.Parameters.Count > 1)
                    {
                        if (setting.updateMode)
                        {
                            sqlIsExist += "ID <> @ID";
                            db.AddInParameter(cmdIsExist, "ID", DbType.Int32);
                        }
                        else
                            sqlIsExist = Util.TrimEnd(sqlIsExist, " and ");

                        // The text is assigned only after the final clause is in place, because
                        // ProcessDynamicField works on the finished statement.
                        cmdIsExist.CommandText = sqlIsExist;
                        if (dictChkUnion.Count > 0)
                        {
                            // ProcessDynamicField works on a "select *" form. The cheap "top 1 1"
                            // projection is restored afterwards.
                            cmdIsExist.CommandText = Regex.Replace(cmdIsExist.CommandText, "^select top 1 1", "select *");
                            Data.ProcessDynamicField(cmdIsExist, dictChkUnion.Values, true, false);
                            cmdIsExist.CommandText = Regs.SelectAll.Replace(cmdIsExist.CommandText, "select top 1 1");
                        }
                    }
                    else cmdIsExist = null;
                }

                // Foreign-key sync commands whose key field will not be written by this import are
                // dropped.
                cmdFkCols.RemoveAll(imp.IsRelationUnused);

                foreach (Field fld in otherFlds)
                {
                    VarSetting varSetting = (VarSetting)fld.Argument;
                    // Attachment fields join the update only if configured to be rewritten on
                    // edit. They are always part of the insert.
                    if (varSetting.UpdateOnEdit)
                        updateFlds.Append(fld.FieldName + "=@" + fld.FieldName + ",");
                    insertFlds.Append(fld.FieldName + ",");
                    insertVals.Append("@" + fld.FieldName + ",");
                }

                // The system columns go after all field columns, so the insert column list and
                // value list stay in the same order.
                DbCommand dbCmd = db.GetSqlStringCommand("insert into [" + _templet.TableName + "] (" + insertFlds.ToString() + "DirID,SecLevel,Builder,LastMender,LastModified) values (" + insertVals.ToString() + "@DirID,@SecLevel,@Builder,@LastMender,@LastModified)");
                // The WHERE clause starts with the ID match. Further conditions are appended below
                // before the text is set on the command.
                updateSql = "update [" + _templet.TableName + "] set " + updateFlds.ToString() + "SecLevel=@SecLevel,LastMender=@LastMender,LastModified=@LastModified where ID = @ID";
                DbCommand dbCmd2 = db.GetSqlStringCommand(updateSql);
                if (setting.updateMode)
                {
                    // Without edit-all rights the update only touches records the current user
                    // built.
                    if (!Power.EditAll(setting.tp))
                    {
                        updateSql += " and Builder = @CurrentUser";
                        // The value is the importing user's name, fixed for the whole import.
                        db.AddInParameter(dbCmd2, "CurrentUser", DbType.String, userName);
                    }

                    // Edit conditions are ORed together and ANDed with the ID match. Each
                    // subquery's parameters are copied onto the update command.
                    if (setting.tp.EditConditions != null && setting.tp.EditConditions.Count > 0)
                    {
                        updateSql += " and (";
                        for (int i = 0; i < setting.tp.EditConditions.Count; i++)
                        {
                            DbCommand dbcTep = Data.getCommand(tid, "ID", new getData_setting(GettingDataWay.Filter, setting.tp.EditConditions[i]), null, false, false, null);
                            if (i > 0)
                                updateSql += " or ";

                            // Each condition becomes "ID in (...)" so that its own filter
                            // parameters can be merged into the update.
                            updateSql += "ID in (" + dbcTep.CommandText + ")";
                            Data.AddParams(dbCmd2, dbcTep.Parameters, false);
                        }
                        updateSql += ")";
                    }

                    // Records matching the protection condition are excluded from the update
                    // unless the user holds an exempt role.
                    if (_templet.SecOptions.DisEdit && _templet.SecOptions.Condition != null && !Users.InRoles(_templet.SecOptions.ExceptiveRoles))
                    {
                        DbCommand dbcTep = Data.getCommand(_templet.ID, "ID", new getData_setting(GettingDataWay.Filter, _templet.SecOptions.Condition), null, false, false, null);
                        updateSql += " and not ID in (" + dbcTep.CommandText + ")";
                        Data.AddParams(dbCmd2, dbcTep.Parameters, false);
                    }
                    dbCmd2.CommandText = updateSql;
                    // This count marks where the fixed filter parameters end, so each row can trim
                    // back to it instead of clearing them.
                    paramCount = dbCmd2.Parameters.Count;
                }

                DbCommand cmd = setting.updateMode ? dbCmd2 : dbCmd;
                // The connection and transaction are created only after every setup check has
                // passed.
                DbConnection conn = db.CreateConnection();
                conn.Open();
                DbTransaction transaction = conn.BeginTransaction();
                cmd.Connection = conn;
                cmd.Transaction = transaction;
                try
                {
                    // Row 0 of the worksheet is the header, so data starts at 1. The report line
                    // number is rowIndex + 1, matching the sheet's 1-based row.
                    for (int rowIndex = 1; rowIndex < rowNodes.Count; rowIndex++)
                    {
                        // rowIndex starts at 1, so Processed equals the number of data rows
                        // handled so far.
                        progress.Processed = rowIndex;
                        bool skipRow = false;
                        // The row's Cell elements are passed to getCellText together with a column
                        // position, each time a value is needed.
                        XmlNodeList cells = ((XmlElement)rowNodes[rowIndex]).GetElementsByTagName("Cell");
                        if (setting.updateMode)
                        {
                            if (cmdKey == null)
                            {
                                // Without a key lookup the file must carry an "id" column. Rows
                                // whose ID is not an integer are skipped without a report line.
                                if (!int.TryParse(getCellText(cells, imp.colIndexes["id"]), out rowId)) continue;
                            }
                            else
                            {
                                foreach (KeyValuePair<DbParameter, int> kvKey in dictKeys)
                                {
                                    // The XML branch binds lookup keys as cell text. The other
                                    // branches bind raw cell objects.
                                    kvKey.Key.Value = getCellText(cells, kvKey.Value);
                                }
                                // Rows whose key matches no record are skipped silently. When
                                // several records match, the "order by ID" makes the lowest ID the
                                // one updated.
                                if (!int.TryParse(Util.AsText(db.ExecuteScalar(cmdKey, transaction)), out rowId)) continue;
                            }

                            // One record is updated at most once per file. A later row matching
                            // the same ID, directly or through key lookup, is ignored without a
                            // report line.
                            if (mixedIds.Contains(rowId)) continue;
                            mixedIds.Add(rowId);
                            // Each matched row restores the full update text, undoing any
                            // assignments a previous row's failed cells removed.
                            dbCmd2.CommandText = updateSql;
                        }
                        if (setting.updateMode)
                        {
                            // Parameters up to paramCount belong to the row-independent filters
                            // (builder, edit conditions, protection condition). Only the per-row
                            // parameters added after them are dropped before the next row.
                            while (cmd.Parameters.Count > paramCount)
                                cmd.Parameters.RemoveAt(cmd.Parameters.Count - 1);
                        }
                        else
                            cmd.Parameters.Clear();

                        // fieldIndexes keeps the order fields were added, which matches the SQL
                        // column order built earlier.
                        foreach (KeyValuePair<Field, int> kv in fieldIndexes)
                        {
                            if (kv.Value < 0)
                            {
                                // On insert every field without a source still needs a parameter,
                                // so its default is bound.
                                if (!setting.updateMode) AddDefaultParam(cmd, kv.Key);
                                continue;
                            }

                            try
                            {
                                if (kv.Key.DataType == velleno.Model.DataType.AutoNumber)
                                {
                                    if (!setting.updateMode)
                                    {
                                        // dictFlds caches the generated value per field within one
                                        // row. It is reset only after a row is executed, so a row
                                        // skipped before execution reuses its cached number on the
                                        // next row.
                                        if (dictFlds.ContainsKey(kv.Key))
                                        {
                                            newValue = dictFlds[kv.Key];
                                        }
                                        else
                                        {
                                            AutoNumberRule autoNumberRule = kv.Key.AutoNumberRule;
                                            if (autoNumberRule.RandomString)
                                                newValue = autoNumberRule.Prefix + Util.RanCode(8) + autoNumberRule.Suffix;
                                            else
                                            {
                                                KeyValuePair<int, string> kvl = serialValues[kv.Key];
                                                // The lock is taken before the next serial is
                                                // computed. The field is added to lockedSerials on
                                                // every row, so the list can hold the same ID many
                                                // times.
                                                Data.LockAutoNumber(kv.Key.ID);
                                                lockedSerials.Add(kv.Key.ID);
                                                int serialNO = kvl.Key;

                                                // The counter continues from the stored value only
                                                // when numbering has no period or the current time
                                                // is still in the same period. Otherwise it restarts
                                                // at SerialInitValue. A negative stored value also
                                                // starts at SerialInitValue.
                                                if (autoNumberRule.NumberPeriod == NumberPeriod.None ||
                                                    Data.InSamePeriod(kv.Key.ID, now, autoNumberRule.NumberPeriod))
                                                    serialNO = serialNO < 0 ? autoNumberRule.SerialInitValue : serialNO + autoNumberRule.StepValue;
                                                else serialNO = autoNumberRule.SerialInitValue;

                                                // The serial is zero-padded to SerialDigit. PadLeft
                                                // never truncates, so a serial longer than
                                                // SerialDigit is written in full. Example: 123 with
                                                // 2 digits gives "123".
                                                newValue = kvl.Value + serialNO.ToString().PadLeft(autoNumberRule.SerialDigit, '0') + autoNumberRule.Suffix;

                                                // Collision probing runs only once per field per
                                                // import. After the first free number is found,
                                                // later rows just add StepValue to the in-memory
                                                // counter.
                                                if (!checkedSerials.ContainsKey(kv.Key.ID))
                                                {
                                                    DbCommand cmdCount = db.GetSqlStringCommand("select count(*) from [" + _templet.TableName + "] where [" + kv.Key.FieldName + "] = @SerialValue");
                                                    db.AddInParameter(cmdCount, "SerialValue", DbType.String, newValue);
                                                    // This steps forward until no existing row holds the
                                                    // generated value. Example: prefix "A", SerialDigit
                                                    // 4, last value 7, step 1 gives "A0008". If "A0008"
                                                    // exists, the next try is "A0009".
                                                    while ((int)db.ExecuteScalar(cmdCount, transaction) > 0)
                                                    {
                                                        serialNO += autoNumberRule.StepValue;
                                                        newValue = kvl.Value + serialNO.ToString().PadLeft(autoNumberRule.SerialDigit, '0') + autoNumberRule.Suffix;
                                                        cmdCount.Parameters[0].Value = newValue;
                                                    }
                                                    checkedSerials[kv.Key.ID] = true;
                                                }

                                                // The advanced counter is kept per field so the next
                                                // row continues from it and the finally block can
                                                // store it.
                                                serialValues[kv.Key] = new KeyValuePair<int, string>(serialNO, kvl.Value);
                                            }
                                            dictFlds[kv.Key] = newValue;
                                        }
                                        SetFieldParam(cmd, kv.Key, newValue, dir, null, files);
                                    }
                                }
                                else
                                {
                                    // Int32.MaxValue marks a field with no spreadsheet column to
                                    // read. Its value is produced by auto-fill (or autonumber)
                                    // rather than taken from a cell.
                                    if (kv.Value == Int32.MaxValue)
                                    {
                                        //自动填充
                                        Dictionary<string, string> dictData = new Dictionary<string, string>();
                                        if (kv.Key.AutoComplete.Value.DynConditions != null)
                                        {
                                            foreach (DynCondition dc in kv.Key.AutoComplete.Value.DynConditions)
                                            {
                                                foreach (KeyValuePair<Field, int> kv2 in fieldIndexes)
                                                {
                                                    // Only fields read from a real column can feed an
                                                    // auto-fill condition. Fields marked -1 (not
                                                    // written) or Int32.MaxValue (themselves derived)
                                                    // are skipped, and the first matching field wins.
                                                    if (kv2.Value <= -1 || kv2.Value >= Int32.MaxValue || !Comm.EqualStr(kv2.Key.FieldName, dc.TargetField)) continue;

                                                    // Condition inputs are read from the row's own cells
                                                    // by the source field's column position.
                                                    newValue = getCellText(cells, kv2.Value).Trim();
                                                    if (kv2.Key.DataType == velleno.Model.DataType.DateTime)
                                                    {
                                                        DateTime dt;
                                                        // A numeric date cell is treated as an OLE
                                                        // Automation date serial and reformatted to the
                                                        // field's date format. Example: 45000 becomes the
                                                        // date 45000 days after 1899-12-30. Non-numeric text
                                                        // is parsed as a date if possible and otherwise
                                                        // passed on unchanged.
                                                        if (Util.IsNumeric(newValue))
                                                            newValue = DateTime.FromOADate(double.Parse(newValue)).ToString(Time.getFormat(kv2.Key.DateTimeType, false));
                                                        else if (DateTime.TryParse(newValue, out dt))
                                                            newValue = dt.ToString(Time.getFormat(kv2.Key.DateTimeType, false));
                                                    }

                                                    dictData[kv2.Key.ID.ToString()] = newValue;
                                                    break;
                                                }
                                            }
                                        }
                                        // In update mode the record ID is passed so auto-fill can
                                        // resolve against the existing record. On insert it is
                                        // null.
                                        newValue = Data.getAutoFillValue(kv.Key, dictData, setting.updateMode ? rowId : (int?)null);
                                    }
                                    else
                                        newValue = getCellText(cells, kv.Value).Trim();

                                    if (kv.Key.DataType == velleno.Model.DataType.SpecialText || kv.Key.DataType == velleno.Model.DataType.Text)
                                        newValue = Util.ReplaceUnprintableChars(newValue);

                                    string err = SetFieldParam(cmd, kv.Key, newValue, dir, setting.updateMode ? rowId : (int?)null, files);
                                    // A non-fatal conversion message is reported, but the row is
                                    // still written.
                                    if (!string.IsNullOrEmpty(err))
                                        infos.AppendLine("第" + (rowIndex + 1) + "行：" + err);
                                }
                            }
                            catch (Exception e)
                            {
                                infos.AppendLine("第" + (rowIndex + 1) + "行：" + e.Message);
                                if (!setting.updateMode)
                                {
                                    ignoreCount++;
                                    //本行数据须排除在外
                                    skipRow = true;
                                    break;
                                }
                                //忽略错误继续处理后续数据
                                cmd.CommandText = cmd.CommandText.Replace(kv.Key.FieldName + "=@" + kv.Key.FieldName + ",", "");
                                ignoreCells++;
                            }
                        }

                        // A row already counted as ignored is not executed.
                        if (skipRow) continue;

                        try
                        {
                            // Variable fields are bound after all ordinary ones. A record ID is
                            // passed only in update mode.
                            SetOtherFieldParams(cmd, otherFlds, setting.updateMode ? rowId : (int?)null, progress);
                            // The security-level cell is passed only when that column exists.
                            // Otherwise system defaults apply.
                            SetSystemParams(cmd, _templet, hasSecColumn ? getCellText(cells, imp.colIndexes["保密级别"]) : null, setting.updateMode, userName, nowText);
                        }
                        catch (Exception e)
                        {
                            // A failure binding attachments or system values skips the row in both
                            // modes. In insert mode it counts as an ignored row, and in update
                            // mode as an ignored cell.
                            if (!setting.updateMode)
                                ignoreCount++;
                            else
                                ignoreCells++;

                            infos.AppendLine("第" + (rowIndex + 1) + "行：" + e.Message);
                            continue;
                        }

                        try
                        {
                            if (setting.updateMode)
                            {
                                // The ID parameter is added after the trim point, so it is removed
                                // and re-added on every row.
                                db.AddInParameter(cmd, "ID", DbType.Int32, rowId);
                                foreach (KeyValuePair<Field, DbCommand> kvFk in cmdFkCols)
                                {
                                    // The old foreign-key value is read before the update
                                    // executes. After the update this record would already hold
                                    // the new value.
                                    kvFk.Value.Parameters[Comm.ParamPrefix + "oldValue"].Value = db.ExecuteScalar(transaction, CommandType.Text, "select [" + kvFk.Key.FieldName + "] from [" + _templet.TableName + "] where ID = " + rowId);
                                    // The new key is the cell under the key field's own column.
                                    // IsRelationUnused above removed relations whose key field is
                                    // not read from the file.
                                    newValue = getCellText(cells, fieldIndexes[kvFk.Key]);
                                    DbParameter paraKey = kvFk.Value.Parameters[Comm.ParamPrefix + "newValue"];
                                    decimal dec;
                                    bool boole;
                                    // The new key value comes from a text cell. It is converted to
                                    // decimal or boolean when the parameter type needs it, and
                                    // otherwise passed as text.
                                    if (paraKey.DbType == DbType.Decimal && decimal.TryParse(newValue, out dec))
                                        paraKey.Value = dec;
                                    else if (paraKey.DbType == DbType.Boolean && Util.TryParseBool(newValue, out boole))
                                        paraKey.Value = boole;
                                    else
                                        paraKey.Value = newValue;
                                }
                            }
                            if (cmdIsExist != null)
                            {
                                foreach (DbParameter para in cmdIsExist.Parameters)
                                {
                                    Field unionField;
                                    // Parameters named "ID_<key>" stand for key fields not
                                    // supplied in the row. They get the current record ID so the
                                    // subquery compares against that record's own stored value.
                                    if (para.ParameterName.StartsWith(Comm.ParamPrefix + "ID_"))
                                        para.Value = rowId;
                                    else if (cmd.Parameters.Contains(para.ParameterName))
                                        para.Value = dictDateTimeType.ContainsKey(para.ParameterName) ? Time.TryFormatTime(cmd.Parameters[para.ParameterName].Value, dictDateTimeType[para.ParameterName]) : cmd.Parameters[para.ParameterName].Value;
                                    else if (dictChkUnion.TryGetValue(para.ParameterName, out unionField))
                                    {
                                        object value;
                                        if (unionField.DataType == velleno.Model.DataType.Formula)
                                        {
                                            if (!Data.ComputeFormula(transaction, unionField, new DataTable(), cmd.Parameters, setting.updateMode ? rowId : (int?)null, out value))
                                                throw new Exception("检查组合唯一性时取“" + unionField.Name + "”失败！");
                                        }
                                        else if (!Data.ComputeQuery(transaction, unionField, new DataTable(), cmd.Parameters, setting.updateMode ? rowId : (int?)null, out value))
                                            throw new Exception("检查组合唯一性时取“" + unionField.Name + "”失败！");
                                        para.Value = Data.getCondValue(unionField, value);
                                    }
                                    else if (setting.updateMode)
                                        para.Value = Data.getValue(tid, para.ParameterName.TrimStart('@'), rowId);

                                    // A null reaching the provider is replaced by DBNull so the
                                    // parameter is sent as SQL NULL.
                                    if (para.Value == null)
                                        para.Value = DBNull.Value;
                                }
                                // The existence query returns a row only when another record
                                // shares all union-key values. In update mode the record itself is
                                // excluded by "ID <> @ID".
                                if (Util.NotNull(db.ExecuteScalar(cmdIsExist, transaction)))
                                    throw new Exception("重复的记录！");
                            }
                            if (ic)
                            {
                                // rowId is passed in both modes. On insert it holds whatever value
                                // the last update-mode parse left, which is 0 here.
                                string strValue = CheckAcLimit(dictAcLimit, cmd.Parameters, rowId, transaction);
                                if (!string.IsNullOrEmpty(strValue))
                                    throw new Exception(strValue);
                            }
                            string pName;
                            // Rows whose related parent record forbids adding or editing are
                            // rejected.
                            if (Data.RelationProtected(cmd, relationKeys, out pName))
                                throw new Exception("相应《" + pName + "》已禁止添加或编辑《" + _templet.Name + "》！");
                            if (_templet.Validator != null)
                            {
                                // Validation sees the row's values, using ID 0 for a new record.
                                if (!Data.MatchFilter(ToObjItem(cmd.Parameters, tid, setting.updateMode ? rowId : 0), _templet.Validator))
                                    throw new Exception("未通过有效性验证！");
                            }
                        }
                        catch (Exception eu)
                        {
                            // Any check failure here counts as an ignored row in both modes.
                            ignoreCount++;
                            infos.AppendLine("第" + (rowIndex + 1) + "行：" + eu.Message);
                            continue;
                        }

                        // In update mode the extra WHERE filters can make this return 0 without an
                        // error. Only affected rows are added to importCount.
                        int rowCount = db.ExecuteNonQuery(cmd, transaction);
                        // Child-table foreign keys are rewritten only when the main update
                        // actually changed a row. A row blocked by the builder or edit-condition
                        // filters returns 0 and leaves children untouched.
                        if (setting.updateMode && rowCount > 0)
                        {
                            foreach (KeyValuePair<Field, DbCommand> kvFk in cmdFkCols)
                            {
                                db.ExecuteNonQuery(kvFk.Value, transaction);
                            }
                        }
                        // The per-row number cache is cleared only after a successful execution,
                        // so a number is consumed only by a written row.
                        if (dictFlds.Count > 0)
                            dictFlds = new Dictionary<Field, string>();
                        // Only rows that executed add to the count. Rejected rows are already
                        // counted in ignoreCount.
                        importCount += rowCount;
                    }
                }
                catch (Exception e)
                {
                    infos.AppendLine("导入Excel数据的过程中出错：" + e.Message);
                }
                finally
                {
                    Dictionary<int, int> newSerialValues = new Dictionary<int, int>(serialValues.Count);
                    foreach (KeyValuePair<Field, KeyValuePair<int, string>> sv in serialValues)
                        newSerialValues.Add(sv.Key.ID, sv.Value.Key);
                    // Last serial values are written on the same transaction as the rows, so the
                    // stored counter and the inserted numbers are committed together.
                    Data.setLastSerialValue(transaction, newSerialValues, now);
                    // Every field locked during the loop is released here, even when the loop
                    // ended with an error.
                    Data.UnlockAutoNumber(lockedSerials);
                    // The commit runs in finally, so it also runs after an unexpected error ends
                    // the loop. Rows already written and the serial counters saved above stay in
                    // the database, and the error goes into the report.
                    transaction.Commit();
                    transaction.Dispose();
                    conn.Dispose();
                }
            }

            // 整个处理完成后才移动附件文件
            foreach (FileOperation op in files)
            {
                // Example: a photo named "a.jpg" goes to BasePath + "UploadPicts\\" + database
                // type + "\\a.jpg". Other files go under "UploadFiles\\" instead.
                string target = progress.BasePath + (op.IsPhoto ? "UploadPicts\\" : "UploadFiles\\") + Sys.DatabaseType.ToString() + "\\" + op.FileName;
                // Only operations whose Action equals "M" (ignoring case) move a file. Other
                // entries in the list are left untouched here.
                if (Comm.EqualStr(op.Action, "M"))
                {
                    // The source is the file's original name in the Files folder beside the
                    // spreadsheet.
                    string source = dir + op.OriFileName;
                    // An existing target with the same name is replaced.
                    if (File.Exists(target))
                        File.Delete(target);
                    // Files move only after the row transaction has committed, so their target
                    // names match rows that are already stored.
                    File.Move(source, target);
                }
            }

            // Child-table sync runs only after an insert that wrote rows. A sync failure is
            // reported for manual follow-up and does not undo the import.
            if (!setting.updateMode && importCount > 0 && Util.Have(_templet.Relations))
            {
                foreach (Relation relation in _templet.Relations)
                {
                    // Only relations that add to children and pass Templets.IsValidRelation are
                    // synced.
                    if (!relation.SynAdd || !Templets.IsValidRelation(_templet.ID, relation)) continue;

                    string syncInfo;
                    Templet subTemplet;
                    try
                    {
                        // Data.SyncData returns false with a message in syncInfo. That message is
                        // prefixed with the failure text and, when the child template is found,
                        // its name.
                        if (!Data.SyncData(_templet, relation, false, relation.SynAdd, userName, now, out syncInfo))
                        {
                            // The failure text is inserted at position 0, so it comes before the
                            // message SyncData returned.
                            syncInfo = syncInfo.Insert(0, "同步操作失败：");
                            subTemplet = Templets.getTemplet(relation.TempletTable);
                            if (subTemplet != null)
                                syncInfo = syncInfo.Insert(0, "在《" + subTemplet.Name + "》中");
                            infos.AppendLine(syncInfo + "请手工执行同步操作。");
                        }
                    }
                    catch (Exception e)
                    {
                        // An exception produces the same report line as a false return, built from
                        // the exception message.
                        syncInfo = "同步操作失败：" + e.Message;
                        subTemplet = Templets.getTemplet(relation.TempletTable);
                        if (subTemplet != null)
                            syncInfo = syncInfo.Insert(0, "在《" + subTemplet.Name + "》中");
                        infos.AppendLine(syncInfo + "请手工执行同步操作。");
                    }
                }
            }

            // The report file is written only when there are messages. Its URL is set relative to
            // the temp folder afterwards.
            if (infos.Length > 0)
            {
                // The report name is "Report_" plus four random characters and ".txt". Example:
                // "Report_abcd.txt".
                progress.ReportUrl = "Report_" + Util.RanCode(4) + ".txt";
                // The report gets the template name, the counts, the mode and the collected lines,
                // and it is written to BasePath's Temp folder.
                SaveErrorReport(_templet.Name, importCount, progress.Total, setting.updateMode, ignoreCells, infos, progress.BasePath + "Temp\\" + progress.ReportUrl, userName);
                // After saving, ReportUrl is rewritten to a relative "temp/" path for the caller.
                progress.ReportUrl = "temp/" + progress.ReportUrl;
            }

            if (setting.updateMode)
            {
                // Updates and inserts report their counts in separate progress fields.
                progress.UpdatedCount = importCount;
                // A log entry is written only if some record was actually updated.
                if (importCount > 0)
                    Users.OperaLog(userName, "更新" + importCount + "条《" + _templet.Name + "》记录");
            }
            else
            {
                progress.ImportCount = importCount;
                // Insert mode logs only when at least one row was written.
                if (importCount > 0)
                    Users.OperaLog(userName, "导入" + importCount + "条《" + _templet.Name + "》记录");
            }
            // The ignored counts are set in both modes, from whichever counter each failure used.
            progress.IgnoreCount = ignoreCount;
            progress.IgnoreCells = ignoreCells;
            // Status becomes "Completed" only when the method gets this far. Errors thrown during
            // setup leave it unset.
            progress.Status = "Completed";
            // A full collection is forced after the import.
            GC.Collect();
            // Directory indexes are refreshed for the main template and for any child with a
            // default directory that receives added rows.
            Data.UpdateDirIndex(dirTemplets);
            // Reminders are checked for the main template and every synced child, timed as after
            // import.
            Reminds.CheckRemind(remindTemplets, CheckMoment.Add, now, 0);
        }
    }
}
