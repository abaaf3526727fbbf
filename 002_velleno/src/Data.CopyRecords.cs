/*
 * Copies existing records into a templet's table in bulk and rebuilds auto-number sequences. AddTo
 * picks the source rows either from a comma-separated ID string or from a getData_setting query.
 * When the target templet differs from the source, it builds one insert ... select from the
 * generator's field map; when they are the same, it duplicates rows column for column. The insert
 * runs in its own connection and transaction. Auto-number fields are then filled by updating each
 * row whose ID exceeds the maximum read before the insert, with one locked map shared by
 * AutoNumber, setLastSerialValue and UnlockAutoNumber. ReBuildNumbers rewrites one auto-number
 * field on every row in ID order.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data;
using System.Data.Common;

namespace velleno
{
    public static partial class Data
    {
        /// <summary>
        /// Checks the templets, the rule and the permissions, runs the copy inside one transaction,
        /// and then does work that happens only after commit: relation sync, directory index
        /// update, last-updated time and the operation log. context.SourceData must be either a
        /// string of IDs or a getData_setting; any other type fails the cast. In flow mode the
        /// plain add-permission check is replaced by a workflow-based one, which applies only when
        /// a relation field is involved.
        /// </summary>
        public static void AddTo(DbTransaction transParent, GeneratorContext context, bool isFlowMode)
        {
            int sourceID = context.SourceTempletID;
            int templetId = context.TargetTempletID;
            int rows;
            string keyFieldValue = context.KeyFieldValue;
            object data = context.SourceData;
            // templet is the source and templet2 the target; they are the same templet when the
            // two IDs match, and that selects the second branch below.
            Templet templet = Templets.getTempletById(sourceID);
            Templet templet2 = Templets.getTempletById(templetId);
            if (templet == null)
            {
                throw new Exception("当前模板已被删除！");
            }
            if (templet2 == null)
            {
                throw new Exception("目标模板已被删除！");
            }
            TempletPower powerDemand = Power.getTempletPower(templetId);
            // Outside flow mode the caller needs add permission on the target templet; in flow
            // mode this check is skipped, and only the workflow check in the relation block can
            // refuse.
            if (!isFlowMode && (!Power.Addable(templetId, powerDemand, false)))
            {
                throw new Exception("没有权限！");
            }
            if (templet2.Generators == null || templet2.Generators.Count == 0)
            {
                throw new Exception("《" + templet2.Name + "》中，该生成规则已被删除或已失效！");
            }
            // The rule used is the first generator of the target whose SourceTemplet equals the
            // source table name; any other generators are ignored.
            Generator generator = templet2.Generators.Find(delegate(Generator item)
            {
                return item.SourceTemplet == templet.TableName;
            });
            if (generator == null)
            {
                throw new Exception("《" + templet2.Name + "》中，该生成规则已被删除或已失效！");
            }

            #region 初始化
            // now is read once, so LastModified, every variable field and every auto number in
            // this call share one timestamp.
            DateTime now = DateTime.Now;
            string exp;
            string currentUserName = Util.getCurrentUserName();
            string formatString = now.ToString(Time.Default);
            DbCommand dbComInsert;
            DbCommand dbComUpdate = null;
            Dictionary<Field, DbParameter> updateParams = null;
            // AutoNumber fills locked; the whole map is later passed to setLastSerialValue and its
            // keys to UnlockAutoNumber. ReBuildNumbers hands setLastSerialValue a map of the same
            // shape, field ID to the last serial written.
            Dictionary<int, int> locked = new Dictionary<int, int>();
            DbParameter paramValue1 = null;
            Database database = DatabaseFactory.CreateDatabase();
            #endregion

            if (sourceID != templetId)
            {
                #region 目标不是源
                // exp keeps the insert prefix. The command is created with it only so parameters
                // can be attached, and its CommandText is replaced once the select part is known.
                exp = "insert into [" + templet2.TableName + "] (";
                // fields and values grow in parallel: the nth column name pairs with the nth
                // select expression. The five fixed columns take the target templet's default
                // directory and security level, plus the current user and time, as parameters.
                StringBuilder fields = new StringBuilder("DirID,SecLevel,Builder,LastMender,LastModified,");
                StringBuilder values = new StringBuilder("@DirID,@SecLevel,@Builder,@LastMender,@LastModified,");
                string dynamicFlds = "";
                dbComInsert = database.GetSqlStringCommand(exp);
                database.AddInParameter(dbComInsert, "DirID", DbType.Int32, templet2.DefaultDir);
                database.AddInParameter(dbComInsert, "SecLevel", DbType.Byte, templet2.DefaultSecLevel);
                database.AddInParameter(dbComInsert, "Builder", DbType.String, currentUserName);
                database.AddInParameter(dbComInsert, "LastMender", DbType.String, currentUserName);
                database.AddInParameter(dbComInsert, "LastModified", DbType.DateTime, formatString);
                Field relationField = null;
                // With both relation IDs set, every copied row gets keyFieldValue in the foreign
                // field instead of a mapped value. This requires a non-empty value, edit
                // permission on that field, and an existing record that carries the value.
                if (context.KeyFieldID > 0 && context.ForeignFieldID > 0)
                {
                    Field field2 = Fields.getFieldById(context.KeyFieldID);
                    relationField = Fields.getFieldById(context.ForeignFieldID);
                    if ((field2 == null) || (relationField == null))
                    {
                        throw new Exception("错误：关联字段已被删除！");
                    }
                    if (string.IsNullOrEmpty(keyFieldValue))
                    {
                        throw new Exception("必须输入\"" + relationField.Name + "\"！");
                    }
                    if (!Power.FieldEditable(relationField, powerDemand, null))
                    {
                        throw new Exception("对《" + templet2.Name + "》的字段\"" + relationField.Name + "\"没有编辑权限！");
                    }
                    // templet3 owns the key field; in flow mode, if it has a workflow, add
                    // permission is checked against that workflow's start node.
                    Templet templet3 = Templets.getTempletById(field2.TempletId);
                    if ((isFlowMode && (templet3.WorkFlow != null)) && !Power.Addable(templet2, powerDemand, templet3.WorkFlow.StartNode, templet3.ID))
                    {
                        throw new Exception("没有权限！");
                    }
                    // IsRepeated serves as an existence test here: false means no record of the
                    // key field's templet holds keyFieldValue. It runs on transParent, not on the
                    // transaction opened later for the insert.
                    if (!IsRepeated(database, transParent, field2, keyFieldValue, null))
                    {
                        throw new Exception("不存在\"" + field2.Name + "\"为 " + keyFieldValue + " 的" + templet3.Name);
                    }
                    fields.Append("[" + relationField.FieldName + "],");
                    values.Append("@" + relationField.FieldName + ",");
                    // The relation value is bound once as a parameter typed from the relation
                    // field, so every copied row receives it.
                    database.AddInParameter(dbComInsert, relationField.FieldName, Fields.getDbtype(relationField), keyFieldValue);
                }
                List<Field> dynamicSources = new List<Field>();
                List<Field> mappedFields = new List<Field>();
                List<Field> fields4 = Fields.getFields(templetId, false, false);
                List<Field> autoNumberFields = new List<Field>();
                Dictionary<Field, int> dictionary = new Dictionary<Field, int>();
                DbCommand cmdUnionFieldCnt = null;
                // The combined-key check is prepared only for two or more union keys; it counts
                // distinct key combinations in the target table.
                if ((templet2.UnionKeys != null) && (templet2.UnionKeys.Count > 1))
                {
                    cmdUnionFieldCnt = database.GetSqlStringCommand("select count(*) from (select distinct " + string.Join(",", Util.StringCollToArray(templet2.UnionKeys)) + " from [" + templet2.TableName + "]) as x");
                }
                // Maps goes from target field name to source field name. The relation field is
                // skipped because its value comes from keyFieldValue. A pair whose fields cannot
                // be found, or whose target fails Fields.MayGeneratorTo, is dropped without error.
                foreach (KeyValuePair<string, string> pair in (Dictionary<string, string>)generator.Maps)
                {
                    if (((relationField == null) || (pair.Key != relationField.FieldName)))
                    {
                        Field field5 = Fields.getField(sourceID, pair.Value);
                        Field field6 = Fields.getField(templetId, pair.Key);
                        if (((field5 != null) && (field6 != null)) && Fields.MayGeneratorTo(field6))
                        {
                            if (!Power.FieldEditable(field6, powerDemand, null))
                            {
                                throw new Exception("对《" + templet2.Name + "》的字段\"" + field6.Name + "\"没有编辑权限！");
                            }
                            mappedFields.Add(field6);
                            // A dynamic source adds no select expression here; only its target
                            // column is recorded, in dynamicFlds, which is joined after every
                            // other column. The select text built later is passed to
                            // ProcessDynamicField together with dynamicSources.
                            if (field5.IsDynamicType)
                            {
                                dynamicSources.Add(field5);
                                dynamicFlds = dynamicFlds + "[" + field6.FieldName + "],";
                            }
                            else
                            {
                                fields.Append("[" + field6.FieldName + "],");
                                // The value side is the bare source column name, so the select
                                // reads it from each source row instead of binding a parameter.
                                values.Append("[" + field5.FieldName + "],");
                            }
                        }
                    }
                }
                // If every map entry was dropped, only the fixed columns would be written, so the
                // rule is reported as invalid.
                if (mappedFields.Count == 0)
                {
                    throw new Exception("《" + templet2.Name + "》中，该生成规则已失效！");
                }
                // The relation field is added after the emptiness check, so it does not count as a
                // mapping. It still joins the uniqueness check and is kept out of the
                // default-value handling below.
                if (relationField != null)
                {
                    mappedFields.Add(relationField);
                }
                // Each target field is looked at twice. A non-dynamic field that disallows repeats
                // is tracked for the duplicate check only when it will receive a value from a
                // default, a variable or a mapping. Unmapped non-dynamic fields then get an auto
                // number later, a variable value, or their parsed default.
                foreach (Field fld in fields4)
                {
                    if (!fld.IsDynamicType && !fld.AllowRepeat)
                    {
                        if (!string.IsNullOrEmpty(fld.DefaultVal) || (fld.DataType == DataType.Variable) || mappedFields.Contains(fld))
                        {
                            dictionary.Add(fld, 0);
                        }
                    }
                    if ((!fld.IsDynamicType && !mappedFields.Contains(fld)))
                    {
                        if (fld.DataType == DataType.AutoNumber)
                        {
                            // Auto-number fields get no insert column; they are set row by row
                            // after the insert.
                            autoNumberFields.Add(fld);
                        }
                        else if (fld.DataType == DataType.Variable)
                        {
                            fields.Append("[" + fld.FieldName + "],");
                            values.Append("@" + fld.FieldName + ",");
                            VarSetting argument = (VarSetting)fld.Argument;
                            // The variable is evaluated once, so every inserted row receives the
                            // same value through this single parameter.
                            database.AddInParameter(dbComInsert, fld.FieldName, Fields.getDbtype(fld), getVariableValue(argument.VariableType, now));
                        }
                        else if (!string.IsNullOrEmpty(fld.DefaultVal))
                        {
                            fields.Append("[" + fld.FieldName + "],");
                            values.Append("@" + fld.FieldName + ",");
                            // Like the variable value, the parsed default is one parameter shared
                            // by all inserted rows.
                            database.AddInParameter(dbComInsert, fld.FieldName, Fields.getDbtype(fld), ParseFieldValue(fld, fld.DefaultVal));
                        }
                    }
                }
                // Dynamic target columns come last, after the fixed, relation, mapped and default
                // columns.
                string fieldList = fields.ToString() + dynamicFlds;
                fieldList = fieldList.TrimEnd(',');
                string valueList = values.ToString();
                valueList = valueList.TrimEnd(',');
                // Four cases build the final insert ... select: with or without dynamic sources,
                // and with the rows named either by an ID string or by a getData_setting. In every
                // case the rows copied are the source table rows whose ID is in the list or
                // subquery.
                if (dynamicSources.Count > 0)
                {
                    if (data is string)
                    {
                        // The select is built on its own first, so ProcessDynamicField sees only
                        // the select statement; the insert prefix and column list are prepended
                        // afterwards.
                        dbComInsert.CommandText = "select " + valueList + " from [" + templet.TableName + "] where ID in (" + JoinIdList((string)data) + ")";
                        ProcessDynamicField(dbComInsert, dynamicSources, false);
                        dbComInsert.CommandText = exp + fieldList + ") " + dbComInsert.CommandText;
                    }
                    else
                    {
                        getData_setting _setting = (getData_setting)data;
                        // getCmdByDataReader returns the text of a query that selects ID, together
                        // with its parameters. appendParams copies those parameters onto the
                        // insert command so the subquery's placeholders are bound.
                        KeyValuePair<string, DbParameterCollection> cmdByDataReader = getCmdByDataReader(sourceID, "ID", _setting, true);
                        dbComInsert.CommandText = "select " + valueList + " from [" + templet.TableName + "] where ID in (" + cmdByDataReader.Key + ")";
                        appendParams(dbComInsert, cmdByDataReader.Value);
                        ProcessDynamicField(dbComInsert, dynamicSources, false);
                        dbComInsert.CommandText = exp + fieldList + ") " + dbComInsert.CommandText;
                    }
                }
                else if (data is string)
                {
                    dbComInsert.CommandText = exp + fieldList + ") select " + valueList + " from [" + templet.TableName + "] where ID in (" + JoinIdList((string)data) + ")";
                }
                else
                {
                    getData_setting _setting2 = (getData_setting)data;
                    KeyValuePair<string, DbParameterCollection> pair2 = getCmdByDataReader(sourceID, "ID", _setting2, true);
                    dbComInsert.CommandText = exp + fieldList + ") select " + valueList + " from [" + templet.TableName + "] where ID in (" + pair2.Key + ")";
                    appendParams(dbComInsert, pair2.Value);
                }
                // The auto-number update is prepared once, with one string parameter per
                // auto-number field and an ID parameter. updateParams and paramValue1 keep those
                // parameters, so each new row only needs new values.
                if (autoNumberFields.Count > 0)
                {
                    updateParams = new Dictionary<Field, DbParameter>();
                    exp = "update [" + templet2.TableName + "] set ";
                    dbComUpdate = database.GetSqlStringCommand(exp);
                    foreach (Field fld2 in autoNumberFields)
                    {
                        exp = exp + "[" + fld2.FieldName + "] = @" + fld2.FieldName + ",";
                        database.AddInParameter(dbComUpdate, fld2.FieldName, DbType.String, null);
                        updateParams.Add(fld2, dbComUpdate.Parameters[dbComUpdate.Parameters.Count - 1]);
                    }
                    dbComUpdate.CommandText = exp.TrimEnd(',') + " where ID = @ID";
                    database.AddInParameter(dbComUpdate, "ID", DbType.Int32, 0);
                    paramValue1 = dbComUpdate.Parameters[dbComUpdate.Parameters.Count - 1];
                }
                // The copy uses its own connection and transaction rather than transParent, so it
                // commits or rolls back independently of the caller.
                using (DbConnection conn = database.CreateConnection())
                {
                    conn.Open();
                    using (DbTransaction trans = conn.BeginTransaction())
                    {
                        try
                        {
                            // New rows are later identified as those with an ID above this
                            // maximum, which relies on inserted IDs being larger than any existing
                            // one. For example, with max ID 40 and three rows copied, IDs 41 to 43
                            // get numbers; an empty table gives 0.
                            object oMax = database.ExecuteScalar(trans, CommandType.Text, "select max(ID) from [" + templet2.TableName + "]");
                            int orgMaxID = Util.IsDbNullOrNull(oMax) ? 0 : ((int)oMax);
                            // Counts of distinct non-null, non-empty values are taken inside the
                            // same transaction before the insert, so the later comparison sees
                            // only this batch's effect.
                            if (dictionary.Count > 0)
                            {
                                foreach (Field fld in new List<Field>(dictionary.Keys))
                                {
                                    dictionary[fld] = (int)database.ExecuteScalar(trans, CommandType.Text, "select count(*) from (select distinct " + fld.FieldName + " from [" + templet2.TableName + "] where " + fld.FieldName + " is not null and " + fld.FieldName + " not like '') as x");
                                }
                            }
                            // The insert must add one new key combination per row. With 10
                            // combinations before and 4 rows inserted, fewer than 14 afterwards
                            // throws, and the catch rolls everything back.
                            if (cmdUnionFieldCnt != null)
                            {
                                int keyCountBefore = (int)database.ExecuteScalar(cmdUnionFieldCnt, trans);
                                rows = database.ExecuteNonQuery(dbComInsert, trans);
                                if (((int)database.ExecuteScalar(cmdUnionFieldCnt, trans)) < (keyCountBefore + rows))
                                {
                                    throw new Exception("操作失败：该操作将导致\"" + templet2.Name + "\"的联合主键出现重复！");
                                }
                            }
                            else
                            {
                                rows = database.ExecuteNonQuery(dbComInsert, trans);
                            }
                            if (dictionary.Count > 0)
                            {
                                foreach (KeyValuePair<Field, int> pair3 in dictionary)
                                {
                                    int distinctCount = (int)database.ExecuteScalar(trans, CommandType.Text, "select count(*) from (select distinct " + pair3.Key.FieldName + " from [" + templet2.TableName + "] where " + pair3.Key.FieldName + " is not null and " + pair3.Key.FieldName + " not like '') as x");
                                    // Every inserted row must add a distinct value. With 20
                                    // distinct values before and rows = 5, fewer than 25 afterwards
                                    // means a duplicate, and throwing here rolls the whole batch
                                    // back.
                                    if (distinctCount < (pair3.Value + rows))
                                    {
                                        throw new Exception("操作失败：该操作将导致\"" + pair3.Key.Name + "\"出现重复值！");
                                    }
                                }
                            }
                            // Each new row, in ID order, gets a fresh value from AutoNumber for
                            // every auto-number field before its update runs, so the numbers
                            // follow ID order. setLastSerialValue then records what locked
                            // collected.
                            if (dbComUpdate != null)
                            {
                                List<int> newIds = new List<int>();
                                using (IDataReader reader = database.ExecuteReader(trans, CommandType.Text, "select ID from [" + templet2.TableName + "] where ID > " + orgMaxID.ToString() + " order by ID"))
                                {
                                    while (reader.Read())
                                    {
                                        newIds.Add(reader.GetInt32(0));
                                    }
                                }
                                foreach (int newId in newIds)
                                {
                                    foreach (KeyValuePair<Field, DbParameter> pair4 in updateParams)
                                    {
                                        pair4.Value.Value = AutoNumber(database, trans, pair4.Key, templet2.TableName, locked, now);
                                    }
                                    paramValue1.Value = newId;
                                    database.ExecuteNonQuery(dbComUpdate, trans);
                                }
                                setLastSerialValue(database, trans, locked, now);
                            }
                            trans.Commit();
                        }
                        catch
                        {
                            // Any failure, including the duplicate checks above, undoes the insert
                            // and the numbering before the exception is rethrown.
                            trans.Rollback();
                            throw;
                        }
                        finally
                        {
                            conn.Dispose();
                            // UnlockAutoNumber runs after success and failure alike, for every key
                            // that AutoNumber added to locked.
                            UnlockAutoNumber(locked.Keys);
                        }
                    }
                }
                #endregion
            }
            else
            {
                #region 目标是源
                // Copying within one templet needs no generator. Every non-dynamic field except
                // the relation field and the auto-number fields is copied column for column from
                // the source row.
                string insertName = templet.TableName;
                exp = "insert into [" + insertName + "] (";
                StringBuilder builder4 = new StringBuilder("DirID,SecLevel,Builder,LastMender,LastModified,");
                // DirID and SecLevel appear without @, so the copies keep the source rows' own
                // directory and security level; the other branch uses the templet defaults
                // instead. Only the user and time columns are parameters.
                StringBuilder builder5 = new StringBuilder("DirID,SecLevel,@Builder,@LastMender,@LastModified,");
                dbComInsert = database.GetSqlStringCommand(exp);
                database.AddInParameter(dbComInsert, "Builder", DbType.String, currentUserName);
                database.AddInParameter(dbComInsert, "LastMender", DbType.String, currentUserName);
                database.AddInParameter(dbComInsert, "LastModified", DbType.DateTime, formatString);
                Field field8 = null;
                if (context.KeyFieldID > 0 && context.ForeignFieldID > 0)
                {
                    Field field9 = Fields.getFieldById(context.KeyFieldID);
                    field8 = Fields.getFieldById(context.ForeignFieldID);
                    if ((field9 == null) || (field8 == null))
                    {
                        throw new Exception("错误：关联字段已被删除！");
                    }
                    if (string.IsNullOrEmpty(keyFieldValue))
                    {
                        throw new Exception("必须输入\"" + field8.Name + "\"！");
                    }
                    if (!Power.FieldEditable(field8, powerDemand, null))
                    {
                        throw new Exception("对《" + templet2.Name + "》的字段\"" + field8.Name + "\"没有编辑权限！");
                    }
                    // Same existence test as in the other branch; no workflow check is made on
                    // this path.
                    if (!IsRepeated(database, transParent, field9, keyFieldValue, null))
                    {
                        throw new Exception("不存在\"" + field9.Name + "\"为 " + keyFieldValue + " 的" + Templets.getAttribute(field9.TempletId, "Name"));
                    }
                    builder4.Append("[" + field8.FieldName + "],");
                    builder5.Append("@" + field8.FieldName + ",");
                    database.AddInParameter(dbComInsert, field8.FieldName, Fields.getDbtype(field8), keyFieldValue);
                }
                List<Field> fields5 = Fields.getFields(sourceID, false, false);
                List<Field> autoNumberFields = new List<Field>();
                // The same field name serves as both column and select expression, so each copy
                // takes the source row's value. Dynamic fields are not copied, and auto-number
                // fields are numbered after the insert.
                foreach (Field field11 in fields5)
                {
                    if (!field11.IsDynamicType && ((field8 == null) || (field11.ID != field8.ID)))
                    {
                         if (field11.DataType == DataType.AutoNumber)
                        {
                            autoNumberFields.Add(field11);
                        }
                        else
                        {
                            builder4.Append(field11.FieldName + ",");
                            builder5.Append(field11.FieldName + ",");
                        }
                    }
                }
                string columnList = builder4.ToString().TrimEnd(',');
                string selectList = builder5.ToString().TrimEnd(',');
                if (data is string)
                {
                    dbComInsert.CommandText = exp + columnList + ") select " + selectList + " from [" + insertName + "] where ID in (" + JoinIdList((string)data) + ")";
                }
                else
                {
                    getData_setting _setting3 = (getData_setting)data;
                    KeyValuePair<string, DbParameterCollection> pair5 = getCmdByDataReader(sourceID, "ID", _setting3, true);
                    // The ID query from getCmdByDataReader is turned directly into the copy's
                    // select: its first "select ID" is replaced with the select list. For example,
                    // a query of the form select ID from [T] where ... becomes select
                    // DirID,SecLevel,@Builder,... from [T] where ...
                    dbComInsert.CommandText = exp + columnList + ") " + new Regex(@"select\s+ID\s+").Replace(pair5.Key, "select " + selectList + " ", 1);
                    appendParams(dbComInsert, pair5.Value);
                }
                if (autoNumberFields.Count > 0)
                {
                    updateParams = new Dictionary<Field, DbParameter>();
                    // templet2 was loaded with the same ID as templet here, so this update targets
                    // the table just copied into.
                    exp = "update [" + templet2.TableName + "] set ";
                    dbComUpdate = database.GetSqlStringCommand(exp);
                    foreach (Field fld3 in autoNumberFields)
                    {
                        exp = exp + "[" + fld3.FieldName + "] = @" + fld3.FieldName + ",";
                        database.AddInParameter(dbComUpdate, fld3.FieldName, DbType.String, null);
                        updateParams.Add(fld3, dbComUpdate.Parameters[dbComUpdate.Parameters.Count - 1]);
                    }
                    dbComUpdate.CommandText = exp.TrimEnd(',') + " where ID = @ID";
                    database.AddInParameter(dbComUpdate, "ID", DbType.Int32, 0);
                    paramValue1 = dbComUpdate.Parameters[dbComUpdate.Parameters.Count - 1];
                }
                using (DbConnection conn2 = database.CreateConnection())
                {
                    conn2.Open();
                    using (DbTransaction trans2 = conn2.BeginTransaction())
                    {
                        try
                        {
                            // Same new-ID detection as the other branch: rows with an ID above
                            // this maximum are the copies. This path makes no distinct-count or
                            // union-key comparison around the insert.
                            object oMax = database.ExecuteScalar(trans2, CommandType.Text, "select max(ID) from [" + insertName + "]");
                            int orgMaxID = Util.IsDbNullOrNull(oMax) ? 0 : ((int)oMax);
                            rows = database.ExecuteNonQuery(dbComInsert, trans2);
                            if (dbComUpdate != null)
                            {
                                List<int> newIds = new List<int>();
                                using (IDataReader reader2 = database.ExecuteReader(trans2, CommandType.Text, "select ID from [" + insertName + "] where ID > " + orgMaxID.ToString() + " order by ID"))
                                {
                                    while (reader2.Read())
                                    {
                                        newIds.Add(reader2.GetInt32(0));
                                    }
                                }
                                foreach (int newId in newIds)
                                {
                                    foreach (KeyValuePair<Field, DbParameter> pair6 in updateParams)
                                    {
                                        pair6.Value.Value = AutoNumber(database, trans2, pair6.Key, insertName, locked, now);
                                    }
                                    paramValue1.Value = newId;
                                    database.ExecuteNonQuery(dbComUpdate, trans2);
                                }
                                setLastSerialValue(database, trans2, locked, now);
                            }
                            trans2.Commit();
                        }
                        catch
                        {
                            trans2.Rollback();
                            throw;
                        }
                        finally
                        {
                            conn2.Dispose();
                            UnlockAutoNumber(locked.Keys);
                        }
                    }
                }
                #endregion
            }
            // rows holds the insert count from whichever branch ran. Relation sync happens after
            // commit, so a failure cannot undo the copy; the message therefore says the operation
            // finished and asks for a manual sync. exp is reused to receive the error text from
            // SyncData.
            if (rows > 0 && templet2.Relations != null)
            {
                foreach (Relation r in templet2.Relations)
                {
                    if (r.SynAdd && !SyncData(templet2, r, r.SynDelete, r.SynAdd, out exp))
                    {
                        throw new Exception("操作已完成，但为《" + templet2.Name + "》同步添加关联记录时出错：" + exp + "。请手工执行同步操作。");
                    }
                }
            }
            // A DefaultDir above -1 triggers a directory index update for the target templet
            // alone.
            if (templet2.DefaultDir > -1)
            {
                UpdateDirIndex(new List<Templet> { templet2 });
            }
            Time.SetLastUpdatedTime();
            // The log entry records how many records were generated and into which templet.
            Users.OperaLog("批量生成" + rows.ToString() + "条《" + templet2.Name + "》记录");
        }

        /// <summary>
        /// Overwrites one auto-number field on every row of its templet's table, in ID order,
        /// within one transaction. In serial mode the field is locked for the whole run and its
        /// last serial value is saved. In random-string mode each row gets the prefix, eight
        /// characters from Util.RanCode and the suffix, with no lock and no time format.
        /// </summary>
        public static void ReBuildNumbers(Field f)
        {
            string templetAttribute = (string)Templets.getAttribute(f.TempletId, "TableName");
            AutoNumberRule rule = f.AutoNumberRule;
            bool useSerial = !rule.RandomString;
            // Serial mode needs at least one serial digit; random mode skips this check.
            if (rule.SerialDigit < 1 && useSerial)
            {
                throw new Exception("字段“" + f.Name + "”的自动编号规则未使用顺序号或随机字符串，无法重建编号序列！");
            }

            #region 初始化
            DateTime now = DateTime.Now;
            Database database = DatabaseFactory.CreateDatabase();
            string prefix = rule.Prefix;
            // The time part is formatted once from now, so every row shares it; it sits between
            // the prefix and the serial digits.
            if (!string.IsNullOrEmpty(rule.TimeFormat) && useSerial)
            {
                prefix = prefix + now.ToString(rule.TimeFormat);
            }
            int serial = rule.SerialInitValue;
            DbCommand command = database.GetSqlStringCommand("update [" + templetAttribute + "] set [" + f.FieldName + "] = @AutoNumber where ID = @ID");
            database.AddInParameter(command, "AutoNumber", DbType.String, null);
            database.AddInParameter(command, "ID", DbType.Int32, 0);
            // The parameters are taken by index in the order they were added: 0 is the number and
            // 1 the row ID.
            DbParameter parameter = command.Parameters[0];
            DbParameter parameter2 = command.Parameters[1];
            #endregion

            using (DbConnection connection = database.CreateConnection())
            {
                connection.Open();
                using (DbTransaction transaction = connection.BeginTransaction())
                {
                    try
                    {
                        if (useSerial)
                        {
                            // The lock is taken inside try, so the finally block releases it even
                            // if a later step fails.
                            LockAutoNumber(f.ID);
                        }
                        // All IDs are read first, so the reader is closed before the updates run
                        // on the same connection and transaction.
                        List<object> ids = new List<object>();
                        using(IDataReader reader = database.ExecuteReader(transaction, CommandType.Text, "select ID from [" + templetAttribute + "] order by ID"))
                        {
                            while (reader.Read())
                            {
                                ids.Add(reader[0]);
                            }
                        }
                        foreach (object id in ids)
                        {
                            {
                                if (useSerial)
                                {
                                    // Example: prefix A, no time format, SerialDigit 4, init 1,
                                    // step 1 and an empty suffix give A0001, A0002 and so on.
                                    // PadLeft never shortens, so serial 12345 gives A12345.
                                    parameter.Value = prefix + serial.ToString().PadLeft((int)rule.SerialDigit, '0').ToString() + rule.Suffix;
                                    serial += rule.StepValue;
                                }
                                else
                                {
                                    parameter.Value = prefix + Util.RanCode(8) + rule.Suffix;
                                }
                                parameter2.Value = id;
                                database.ExecuteNonQuery(command, transaction);
                            }
                        }
                        // Zero rows leave serial at its initial value, so nothing is stored.
                        if (useSerial && (serial > rule.SerialInitValue))
                        {
                            Dictionary<int, int> dictionary = new Dictionary<int, int>(1);
                            // serial has already advanced one step past the last value written. With
                            // init 1, step 1 and 5 rows, serial is 6 and 5 is stored.
                            dictionary.Add(f.ID, serial - rule.StepValue);
                            setLastSerialValue(database, transaction, dictionary, now);
                        }
                        transaction.Commit();
                    }
                    catch
                    {
                        transaction.Rollback();
                        throw;
                    }
                    finally
                    {
                        connection.Dispose();
                        // The command is disposed as well. The serial lock is released only in
                        // serial mode, matching where it was taken.
                        command.Dispose();
                        if (useSerial)
                        {
                            UnlockAutoNumber(new List<int> { f.ID });
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Normalizes a comma-separated ID list for an in clause: blank parts are dropped and every
        /// other part must parse as int, so only integer text reaches the concatenated SQL. For
        /// example, " 3, 07,,12 " becomes 3,7,12. A non-numeric or out-of-range part makes
        /// int.Parse throw, and an input with no numbers returns an empty string.
        /// </summary>
        private static string JoinIdList(string ids)
        {
            List<string> parts = new List<string>();
            foreach (string part in ids.Split(','))
            {
                if (part.Trim().Length > 0)
                {
                    parts.Add(int.Parse(part.Trim()).ToString());
                }
            }
            return string.Join(",", parts.ToArray());
        }
    }
}
