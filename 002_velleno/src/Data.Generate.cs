/*
 * Builds records of one templet from selected records of another, or duplicates records within one
 * templet, inside a single database transaction. AddTo resolves the source and target templets and
 * the Generator whose Maps say which source column feeds each target column. It composes one
 * insert-select statement and runs it with its follow-up steps: parent lock checks, repeat checks,
 * auto-number filling, generating or copying related child records, validation, optional deletion
 * of the source records and serial bookkeeping. Rows just inserted are located again as the
 * highest IDs of their table. Until child rows have been linked, the originating record ID is kept
 * in LastMender (generation) or Builder (copy), then replaced by the user name.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Text.RegularExpressions;
using System.Text;
using System.Collections.Generic;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data.Common;
using velleno.Model;
using System.Data.SqlClient;

namespace velleno
{
	public static partial class Data
	{
		#region 生成

		///	<summary>
		///  生成数据
		/// </summary>
		public static List<ObjIndex> AddTo(DbTransaction trans, GeneratorContext context, bool isFlowMode, out Generator gener)
		{
			// Returns the indexes of the new target records. When trans is null a connection and
			// transaction are opened, committed or rolled back here; otherwise commit and rollback
			// stay with the caller.
			int sourceTempletId = context.SourceTempletID, targetTempletId = context.TargetTempletID, rows;
			string keyFieldValue = context.KeyFieldValue;
			object sourceData = context.SourceData;
			var source = Templets.getTempletById(sourceTempletId);
            var target = Templets.getTempletById(targetTempletId);

            // A missing source or target templet is an error, not an empty result.
            if (source == null) throw new Exception("当前模板已被删除！");
			if (target == null) throw new Exception("目标模板已被删除！");

			// sp governs whether source fields may be read in the mapping loop below; tp governs
			// adding to and editing the target.
			TempletPower sp = Power.getTempletPower(sourceTempletId);
			TempletPower tp = Power.getTempletPower(targetTempletId);
			// In flow mode this general add check is skipped; the only flow-specific check is the
			// start-node check made later, and only when a key/foreign field pair is supplied.
			if (!isFlowMode && !Power.Addable(targetTempletId, tp, false)) throw new Exception("没有权限！");

			if (target.Generators == null || target.Generators.Count == 0) throw new Exception("《" + target.Name + "》中，该生成规则已被删除或已失效！");
			// A target may hold several rules; the one whose SourceTemplet equals the source table
			// name is used, and the first match wins.
			gener = target.Generators.Find(g => g.SourceTemplet == source.TableName);
			if (gener == null) throw new Exception("《" + target.Name + "》中，该生成方法已被删除或已失效！");
            // With no main power on the source, an empty list is returned before any database
            // work; gener has already been assigned for the caller.
            if (sp.MainPower == OperatePower.None) return new List<ObjIndex>();

            // dt is taken once, so every row, formula value and lock check in this call shares one
            // timestamp, which the lock check later matches exactly.
            DateTime dt = DateTime.Now;
            string userName = Util.getUserName();
            string dtString = dt.ToString(Time.Default);
            Database db = Sys.db;

            //为防止生成子模块数据后，父模块数据被生成，从而造成子模块数据对应的父模块重复记录，在检查时要先锁定对应的父模块记录，此值用于存放检查的命令
            List<RelLockCheck> lockCheck = new List<RelLockCheck>();
            // For every templet that adds and deletes its children synchronously into the target
            // table, prepare a command pair: one copies the protected parent keys into a temp
            // table inside the transaction, the other later counts new target rows that point at
            // one of those keys.
            foreach (Templet t in Templets.getTemplets())
            {
                if (t.Relations != null)
                {
                    // Only the first qualifying relation of each templet is considered.
                    int i = t.Relations.FindIndex(r => r.SynAdd && r.SynDelete && r.TempletTable == target.TableName);
                    if (i >= 0)
                    {
                        Relation rel = t.Relations[i];
                        Field keyField = Fields.getField(t.ID, rel.KeyField), foreignField = Fields.getField(target.ID, rel.ForeignKeyField);
                        // Relations whose fields cannot act as key and foreign key produce no lock
                        // check.
                        if (Fields.MayasKey(keyField) && Fields.MayasForeignKey(foreignField))
                        {
                            // The parent query is filtered by the relation's ProtectCondition; its
                            // dynamic fields are expanded before the select head is swapped.
                            Command comm = getCommand(t, null, rel.ProtectCondition, true, false);
                            System.Data.Common.DbCommand cmdGetLockedKey = comm.DbCommand;
                            if (comm.DynFields.Count > 0) ProcessDynamicField(cmdGetLockedKey, comm.DynFields, true, false);
                            string cmdText1 = cmdGetLockedKey.CommandText;
                            string tempTable = DbHelper.MakeTempTable();
                            // Replacing the select-all head with a select-into makes executing the
                            // command store the locked keys in the temp table instead of returning
                            // them.
                            cmdGetLockedKey.CommandText = Regs.SelectAll.Replace(cmdText1, "select [" + rel.KeyField + "] into [" + tempTable + "]");
                            // New rows are recognised by the exact shared timestamp and the
                            // current user as Builder, limited to foreign keys found in the temp
                            // table.
                            DbCommand cmdCheck = db.GetSqlStringCommand("select count(*) from [" + target.TableName + "] where LastModified = " + Time.getSqlTime(dt) + " and Builder = @Builder and [" + rel.ForeignKeyField + "] in (select [" + rel.KeyField + "] from [" + tempTable + "])");
                            db.AddInParameter(cmdCheck, "Builder", DbType.String, userName);
                            lockCheck.Add(new RelLockCheck
                            {
                                ParentName = t.Name,
                                TempTable = tempTable,
                                CmdGetLockedKey = cmdGetLockedKey,
                                CmdCheck = cmdCheck
                            });
                        }
                    }
                }
            }

            // param3 maps each auto-number field to its parameter in the per-row update command
            // and param4 is that command's ID parameter; serialFields is shared by every
            // AutoNumber call and afterwards drives setLastSerialValue and UnlockAutoNumber.
            Dictionary<Field, DbParameter> param3 = null;
			Dictionary<int, int> serialFields = new Dictionary<int, int>();
			DbParameter param4 = null;
            List<ObjIndex> ids = new List<ObjIndex>();
			List<ObjIndex> ni = null; //ni用于存储删源数据的ident
			// Records whether the caller supplied the transaction, because trans is reassigned
			// below when it did not.
			bool inTransMode = trans != null;

			// Generation path: taken when the templets differ or the rule has mappings; a
			// same-templet rule without mappings falls through to the plain copy path.
			if (sourceTempletId != targetTempletId || gener.Maps.Count > 0)
			{
				string sql1 = "insert into [" + target.TableName + "] ("; //sql1用于存储插入语句
				StringBuilder keys = new StringBuilder("DirID,SecLevel,Builder,LastMender,LastModified,"); //keys用于存储源数据字段列表
				// LastMender temporarily receives the source row ID; sub-generation joins source
				// children through it, and it is overwritten with the user name after those
				// inserts.
				StringBuilder values = new StringBuilder("@DirID,@SecLevel,@Builder,ID as SrcID,@LastModified,"); //values用于存储对应的查询语句
                string keys2 = "", values2 = "";  //keys2存储源数据的动态属性字段列表；values2存储对应的查询语句
				DbCommand cmdInsert = db.GetSqlStringCommand(sql1);

				// DirID is carried over from the source row only when both templets use
				// directories and the rule maps DirID; otherwise each row gets the target's
				// default directory as a parameter.
				if (source.DefaultDir >= 0 && target.DefaultDir >= 0 && gener.Maps.ContainsKey("DirID")) values.Replace("@DirID", "DirID");
				else db.AddInParameter(cmdInsert, "DirID", DbType.Int32, target.DefaultDir);
				db.AddInParameter(cmdInsert, "SecLevel", DbType.Byte, target.DefaultSecLevel);
				db.AddInParameter(cmdInsert, "Builder", DbType.String, userName);
				db.AddInParameter(cmdInsert, "LastModified", DbType.DateTime, dtString);

                //处理关联权限
                Field field2 = null;
                // When the caller fixes a key/foreign pair, every generated row gets keyFieldValue
                // in the foreign column, and the mapping loop skips that column.
                if (context.KeyFieldID > 0 && context.ForeignFieldID > 0)
				{
					Field field1 = Fields.getFieldById(context.KeyFieldID);
                    field2 = Fields.getFieldById(context.ForeignFieldID);
                    if (field1 == null || field2 == null) throw new Exception("错误：关联字段已被删除！");
                    // An empty value is refused rather than writing rows with no parent reference.
                    if (String.IsNullOrEmpty(keyFieldValue)) throw new Exception("必须输入\"" + field2.Name + "\"！");
                    Templet t = Templets.getTempletById(field1.TempletId);
                    if (isFlowMode && t.WorkFlow != null && !Power.Addable(target, tp, t.WorkFlow.StartNode, t.ID))
                        throw new Exception("没有权限！");
 					// The value must already exist in field1 of the parent templet, so the new
 					// rows do not point at a missing parent.
 					if (!IsRepeated(trans, field1, keyFieldValue))
						throw new Exception("不存在\"" + field1.Name + "\"为 " + keyFieldValue + " 的" + t.Name + "！");
					keys.Append("[" + field2.FieldName + "],");
					values.Append("@" + field2.FieldName + ",");
					db.AddInParameter(cmdInsert, field2.FieldName, Fields.getDbtype(field2), keyFieldValue);
				}

                // specialFields gathers dynamic source fields, specialFields2 the target fields
                // this insert writes, field5s the unmapped auto-number fields filled after insert,
                // and disRepeated the no-repeat fields with their distinct-value count before the
                // insert.
                List<Field> specialFields = new List<Field>(), specialFields2 = new List<Field>(), allFields = Fields.getFields(targetTempletId, false), field5s = new List<Field>();
                Dictionary<Field, int> disRepeated = new Dictionary<Field, int>();
                foreach (KeyValuePair<string, string> pair in gener.Maps)
				{
					if (field2 != null && pair.Key == field2.FieldName) continue;
					Field sourceField = Fields.getField(sourceTempletId, pair.Value);
					Field targetField = Fields.getField(targetTempletId, pair.Key);
                    // Pairs that cannot be resolved, or whose target cannot be generated into, are
                    // skipped silently.
                    if (sourceField == null || targetField == null || !Fields.MayGeneratorTo(targetField)) continue;
					// Reading a mapped source field without browse power aborts the whole
					// generation instead of leaving that column empty.
					if (!Power.FieldReadable(sourceField, sp)) throw new Exception("无法生成《" + target.Name + "》。对《" + source.Name + "》的\"" + sourceField.Name + "\"字段没有浏览权限！");
                    specialFields2.Add(targetField);
					string sourceField2 = "[" + sourceField.FieldName + "]";
					DbType type1 = Fields.getDbtype(sourceField), type2 = Fields.getDbtype(targetField);
					// A string target accepts any source type; any other target type must equal
					// the source DbType, so an Int32 source into a Decimal target is refused.
					if (type2 != DbType.String && type2 != type1)
						throw new Exception("字段\"" + sourceField.Name + "\"与目标字段\"" + targetField.Name + "\"数据类型不兼容！");
                    // Decimal sources are rounded to the target's digits when the target is
                    // decimal, else to the source's own digits. Example: 4 source digits into a
                    // 2-digit decimal target gives round([F],2). On non-Access databases a
                    // non-decimal target receives the rounded value cast to float.
                    if(type1 == DbType.Decimal)
                    {
                        bool b1 = type2 == DbType.Decimal;
                        sourceField2 = "round(" + sourceField2 + "," + (b1 ? Fields.getNumFormat(targetField) : Fields.getNumFormat(sourceField)).DecimalBitLength + ")";
                        if (!Sys.IsAccess && !b1)
                            sourceField2 = "cast(" + sourceField2 + " as float)";
                    }
                    // Dynamic source fields are kept apart: their target columns go after the
                    // static ones and their values after the static select list, so both lists
                    // keep the same order.
                    if (sourceField.IsDynamicType)
					{
                        specialFields.Add(sourceField);
						keys2 += "[" + targetField.FieldName + "],";
						values2 += "," + sourceField2;
					}
					else
					{
						keys.Append("[" + targetField.FieldName + "],");
						values.Append(sourceField2 + ",");
					}
				}

				// A rule whose every mapping was skipped counts as no longer valid.
				if (specialFields2.Count == 0) throw new Exception("《" + target.Name + "》中，该生成规则已失效！");
                if (field2 != null) specialFields2.Add(field2);
                // Unmapped static target columns are handled here: auto-number columns wait for
                // the post-insert update, formula columns receive their variable value and columns
                // with a default receive the parsed default, both as parameters.
                foreach (Field field in allFields)
                {
                    // Only no-repeat fields that this insert actually writes, through a default, a
                    // formula or a mapping, are checked for repeats.
                    if (!field.IsDynamicType && !field.AllowRepeat && (!String.IsNullOrEmpty(field.DefaultVal) || field.DataType == DataType.Formula || specialFields2.Contains(field)))
                        disRepeated.Add(field, 0);
                    if (!field.IsDynamicType && !specialFields2.Contains(field))
                    {
                        if (field.DataType == DataType.AutoNumber) field5s.Add(field);
                        else if (field.DataType == DataType.Formula)
                        {
                            keys.Append("[" + field.FieldName + "],");
                            values.Append("@" + field.FieldName + ",");
                            // Formula fields carry a VarSetting in Argument; the Now variable uses
                            // the shared dt, other variables use their stored argument.
                            VarSetting vs = (VarSetting)field.Argument;
                            db.AddInParameter(cmdInsert, field.FieldName, Fields.getDbtype(field), getVariableValue(vs.VariableType, vs.VariableType == Variable.Now ? (object)dt : vs.Argument));
                        }
                        else if (!String.IsNullOrEmpty(field.DefaultVal))
                        {
                            keys.Append("[" + field.FieldName + "],");
                            values.Append("@" + field.FieldName + ",");
                            db.AddInParameter(cmdInsert, field.FieldName, Fields.getDbtype(field), ParseFieldValue(field, getDefaultValue(field)));
                        }
                    }
                }
                // Both lists were built with trailing commas; keys2 follows the static keys just
                // as values2 follows the static values.
                string sql2 = (keys.ToString() + keys2).TrimEnd(',');
				string sql3 = values.ToString().TrimEnd(',');

                getData_setting gs;
				// A getData_setting is cloned with Util.FullClone before the rule's condition is
				// added to it; any other value is read as text and turned into record indexes kept
				// in ni.
				if (sourceData is getData_setting) gs = Util.FullClone((getData_setting)sourceData);
				else
				{
					ni = toObjIndexList(sourceTempletId, Util.AsText(sourceData));
					gs = new getData_setting(GettingDataWay.Indexes, ni);
				}
				addCondition(gs, gener.Condition);
                // Sort order comes from context.Sort when given, else from the data setting.
                DbCommand cmdSourceSelect = getCommand(sourceTempletId, "*", gs, context.Sort == null ? gs.SortSetting : context.Sort, true, false, specialFields);
                // When the query has the plain select-all form, its head is simply replaced. With
                // dynamic fields it is rebuilt and wrapped as a derived table, and any order by is
                // moved outside so it still sorts the result. Otherwise the head is replaced
                // directly.
                if (Regs.SelectAllFromQuery.IsMatch(cmdSourceSelect.CommandText))
                    cmdSourceSelect.CommandText = Regs.SelectAll.Replace(cmdSourceSelect.CommandText, "select " + sql3 + values2);
                else if (specialFields.Count > 0)
                {
                    cmdSourceSelect = getCommand(sourceTempletId, "*", gs, context.Sort == null ? gs.SortSetting : context.Sort, true, true, specialFields);
                    string sql5 = cmdSourceSelect.CommandText, sql6 = "";
                    int index = DbHelper.getSqlKeywordIndex(sql5, "order");
                    if (index > -1)
                    {
                        sql6 = " " + sql5.Substring(index);
                        sql5 = sql5.Substring(0, index).TrimEnd();
                    }
                    // The derived table alias is T followed by Util.RanCode(3).
                    cmdSourceSelect.CommandText = "select " + sql3 + values2 + " from (" + sql5 + ") as T" + Util.RanCode(3) + sql6;
                }
                else
                {
                    cmdSourceSelect.CommandText = Regs.SelectAll.Replace(cmdSourceSelect.CommandText, "select " + sql3);
                }
                DbCommand cmdSourceOrder = DbHelper.CloneCommand(db, cmdSourceSelect);
                // The insert takes its rows from this select, so the select's parameters are
                // copied onto the insert command.
                AddParams(cmdInsert, cmdSourceSelect.Parameters, false);
                cmdInsert.CommandText = sql1 + sql2 + ") " + cmdSourceSelect.CommandText;

                DbCommand cmdAutoNum = null;
                // One update per table sets every unmapped auto-number column by ID; the
                // parameters in param3 and param4 are refilled for each new row.
                if (field5s.Count > 0)
                {
                    param3 = new Dictionary<Field, DbParameter>();
                    string cmdText2 = "update [" + target.TableName + "] set ";
                    cmdAutoNum = db.GetSqlStringCommand(cmdText2);
                    foreach (Field field in field5s)
                    {
                        cmdText2 += "[" + field.FieldName + "] = @" + field.FieldName + ",";
                        db.AddInParameter(cmdAutoNum, field.FieldName, DbType.String, null);
                        param3.Add(field, cmdAutoNum.Parameters[cmdAutoNum.Parameters.Count - 1]);
                    }
                    cmdAutoNum.CommandText = cmdText2.TrimEnd(',') + " where ID = @ID";
                    db.AddInParameter(cmdAutoNum, "ID", DbType.Int32, 0);
                    param4 = cmdAutoNum.Parameters[cmdAutoNum.Parameters.Count - 1];
                }

                // Sub-generation: for each child templet of the target that has a rule reading
                // from a child templet of the source, build an insert that places copies of the
                // source children under the matching new target rows.
                List<SubGenerTask> tasks = new List<SubGenerTask>();
				if (target.Relations != null && Util.Have(source.Relations))
				{
                    foreach (var r in target.Relations)
                    {
                        Templet templetS = Templets.getTemplet(r.TempletTable);
                        // Child templets that are missing, have no rules or cannot be added by the
                        // user are skipped.
                        if (templetS == null || templetS.Generators == null || !Power.Addable(templetS.ID, false)) continue;
                        foreach (Generator gS in templetS.Generators)
                        {
                            // The source relation is matched on the table the child rule reads
                            // from; only the first matching relation is used.
                            int i = source.Relations.FindIndex(r2 => r2.TempletTable == gS.SourceTemplet);
                            if (i > -1)
                            {
                                Relation rS = source.Relations[i];
                                Templet templetT = Templets.getTemplet(gS.SourceTemplet);
                                if (templetT == null) continue;
                                Field keyFieldS = Fields.getField(targetTempletId, r.KeyField), foreignFieldS = Fields.getField(templetS.ID, r.ForeignKeyField), keyFieldT = Fields.getField(sourceTempletId, rS.KeyField), foreignFieldT = Fields.getField(templetT.ID, rS.ForeignKeyField);
                                // All four fields must be usable as key or foreign key, otherwise
                                // this rule is skipped.
                                if (!(Fields.MayasKey(keyFieldS) && Fields.MayasForeignKey(foreignFieldS) && Fields.MayasKey(keyFieldT) && Fields.MayasForeignKey(foreignFieldT))) continue;
                                // Alias a holds source children, c their source parent and b the
                                // new target rows; b and c are matched because b.LastMender still
                                // holds c's ID as text. $topn$ is replaced at run time with the
                                // inserted row count, limiting b to the newest rows.
                                string text = " from [" + templetT.TableName + "] as a, [" + target.TableName + "] b, [" + source.TableName + "] c where b.ID in (select top $topn$ ID from " + target.TableName + " order by ID desc) and a." + rS.ForeignKeyField + " = c." + rS.KeyField + " and b.LastMender = " + (Sys.IsAccess ? "CStr(c.ID)" : "convert(varchar(10),c.ID)");

                                keys2 = "";
                                values2 = "";
                                sql2 = "DirID,SecLevel,Builder,LastMender,LastModified,";
                                sql3 = "@DirID,@SecLevel,@Builder,@LastMender,@LastModified,";
                                string sql4 = "insert into [" + templetS.TableName + "] (";
                                StringBuilder keys3 = new StringBuilder(sql2);
                                StringBuilder values3 = new StringBuilder(sql3);
                                DbCommand cmdInsert2 = db.GetSqlStringCommand(sql4);
                                // DirID comes from the source child only under the same directory
                                // and mapping conditions as for the parent.
                                if (templetT.DefaultDir >= 0 && templetS.DefaultDir >= 0 && gS.Maps.ContainsKey("DirID")) values3.Replace("@DirID", "a.DirID");
                                else db.AddInParameter(cmdInsert2, "DirID", DbType.Int32, templetS.DefaultDir);
                                db.AddInParameter(cmdInsert2, "SecLevel", DbType.Byte, templetS.DefaultSecLevel);
                                db.AddInParameter(cmdInsert2, "Builder", DbType.String, userName);
                                db.AddInParameter(cmdInsert2, "LastMender", DbType.String, userName);
                                db.AddInParameter(cmdInsert2, "LastModified", DbType.DateTime, dtString);

                                // The child's foreign column is filled from b's key field,
                                // selected under the alias keyField.
                                keys3.Append("[" + foreignFieldS.FieldName + "],");
                                string t = "b.[" + keyFieldS.FieldName + "] as keyField,";
                                values3.Append(t);

                                specialFields = new List<Field>();
                                specialFields2 = new List<Field>();
                                allFields = Fields.getFields(templetS.ID, false);
                                field5s = new List<Field>();
                                Dictionary<Field, int> disRepeated2 = new Dictionary<Field, int>();
                                foreach (KeyValuePair<string, string> pair in gS.Maps)
                                {
                                    if (foreignFieldS != null && pair.Key == foreignFieldS.FieldName) continue;
                                    Field sourceField = Fields.getField(templetT.ID, pair.Value);
                                    Field targetField = Fields.getField(templetS.ID, pair.Key);
                                    if (sourceField == null || targetField == null || !Fields.MayGeneratorTo(targetField)) continue;
                                    if (!Power.FieldReadable(sourceField)) throw new Exception("无法生成《" + templetS.Name + "》。对《" + templetT.Name + "》的\"" + sourceField.Name + "\"字段没有浏览权限！");
                                    specialFields2.Add(targetField);
                                    if (sourceField.IsDynamicType)
                                    {
                                        specialFields.Add(sourceField);
                                        keys2 += "[" + targetField.FieldName + "],";
                                        values2 += ",[" + sourceField.FieldName + "]";
                                    }
                                    else
                                    {
                                        keys3.Append("[" + targetField.FieldName + "],");
                                        values3.Append("[" + sourceField.FieldName + "],");
                                    }
                                }
                                // As with the parent, a child rule without any usable mapping
                                // aborts the whole call.
                                if (specialFields2.Count == 0) throw new Exception("《" + templetS.Name + "》中，《" + templetT.Name + "》生成规则已失效！");
                                specialFields2.Add(foreignFieldS);
                                foreach (Field field in allFields)
                                {
                                    // Repeat checks and default, formula and auto-number handling
                                    // for the child follow the same rules as for the parent
                                    // target.
                                    if (!field.IsDynamicType && !field.AllowRepeat && (!String.IsNullOrEmpty(field.DefaultVal) || field.DataType == DataType.Formula || specialFields2.Contains(field)))
                                        disRepeated2.Add(field, 0);
                                    if (!field.IsDynamicType && !specialFields2.Contains(field))
                                    {
                                        if (field.DataType == DataType.AutoNumber) field5s.Add(field);
                                        else if (field.DataType == DataType.Formula)
                                        {
                                            keys3.Append("[" + field.FieldName + "],");
                                            values3.Append("@" + field.FieldName + ",");
                                            VarSetting vs = (VarSetting)field.Argument;
                                            db.AddInParameter(cmdInsert2, field.FieldName, Fields.getDbtype(field), getVariableValue(vs.VariableType, vs.VariableType == Variable.Now ? (object)dt : vs.Argument));
                                        }
                                        else if (!String.IsNullOrEmpty(field.DefaultVal))
                                        {
                                            keys3.Append("[" + field.FieldName + "],");
                                            values3.Append("@" + field.FieldName + ",");
                                            db.AddInParameter(cmdInsert2, field.FieldName, Fields.getDbtype(field), ParseFieldValue(field, getDefaultValue(field)));
                                        }
                                    }
                                }
                                sql2 = (keys3.ToString() + keys2).TrimEnd(',');
                                sql3 = values3.ToString().TrimEnd(',');

                                cmdSourceSelect = db.GetSqlStringCommand("select *" + text);
                                // LimitRead returns fields of templetT that are restricted on
                                // alias a; merging them into the dynamic list sends them through
                                // the derived-table path.
                                List<Field> readFields = LimitRead(templetT, cmdSourceSelect, "a");
                                Util.ListMerge(ref specialFields, readFields);
                                if (specialFields.Count > 0)
                                {
                                    ProcessDynamicField(cmdSourceSelect, specialFields, readFields.Count > 0, true);
                                    // Parameter placeholders are stripped from the inner list, so
                                    // it selects only real columns. Example:
                                    // @DirID,@SecLevel,@Builder,@LastMender,@LastModified,b.[K] as
                                    // keyField,[F1] becomes b.[K] as keyField,[F1]. The outer
                                    // select adds the parameters back, refers to keyField and
                                    // a.DirID by their inner names, and orders by the first
                                    // column.
                                    cmdSourceSelect.CommandText = Regs.SelectAll.Replace(cmdSourceSelect.CommandText, ("select a.ID," + Regex.Replace(sql3, @"@\w+,?", "")).TrimEnd(','));
                                    cmdSourceSelect.CommandText = "select " + sql3.Replace(t, "keyField,").Replace("a.DirID", "DirID") + values2 + " from (" + cmdSourceSelect.CommandText + ") as T" + Util.RanCode(3) + " order by 1";
                                    AddParams(cmdInsert2, cmdSourceSelect.Parameters, false);
                                }
                                else
                                {
                                    // Without dynamic fields the select list is placed in front of
                                    // the existing from clause and rows are ordered by source
                                    // child ID.
                                    int index = DbHelper.getSqlKeywordIndex(cmdSourceSelect.CommandText, "from");
                                    cmdSourceSelect.CommandText = "select " + sql3 + " " + cmdSourceSelect.CommandText.Substring(index) + " order by a.ID";
                                }

                                cmdInsert2.CommandText = sql4 + sql2 + ") " + cmdSourceSelect.CommandText;
                                cmdInsert2.CommandTimeout = 120;

                                DbCommand cmdAutoNum2 = null;
                                Dictionary<Field, DbParameter> param32 = null;
                                if (field5s.Count > 0)
                                {
                                    param32 = new Dictionary<Field, DbParameter>();
                                    string cmdText3 = "update [" + templetS.TableName + "] set ";
                                    cmdAutoNum2 = db.GetSqlStringCommand(cmdText3);
                                    foreach (Field field in field5s)
                                    {
                                        cmdText3 += "[" + field.FieldName + "] = @" + field.FieldName + ",";
                                        db.AddInParameter(cmdAutoNum2, field.FieldName, DbType.String, null);
                                        param32.Add(field, cmdAutoNum2.Parameters[cmdAutoNum2.Parameters.Count - 1]);
                                    }
                                    cmdAutoNum2.CommandText = cmdText3.TrimEnd(',') + " where ID = @ID";
                                    // The ID parameter is added last; it is later set through its
                                    // position as the final parameter.
                                    db.AddInParameter(cmdAutoNum2, "ID", DbType.Int32, 0);
                                }

                                tasks.Add(new SubGenerTask
                                {
                                    Target = templetS,
                                    Command = cmdInsert2,
                                    DisRepeated = disRepeated2,
                                    CmdAutoNumber = cmdAutoNum2,
                                    AutoNumberParam = param32
                                });
                            }
                        }
                    }
                }
                // A connection and transaction are opened only when none was passed; conn is
                // disposed in finally.
                DbConnection conn = null;
                if (trans == null)
                {
                    conn = db.CreateConnection();
                    conn.Open();
                    trans = conn.BeginTransaction();
                }
                try
                {
                    // Distinct non-empty counts taken before the insert are the baseline for the
                    // repeat checks.
                    foreach (Field field in new List<Field>(disRepeated.Keys))
                    {
                        disRepeated[field] = (int)db.ExecuteScalar(trans, CommandType.Text, "select count(*) from (select distinct " + field.FieldName + " from [" + target.TableName + "] where " + field.FieldName + " is not null and " + field.FieldName + " not like '') as x");
                    }
                    cmdInsert.CommandTimeout = 120;

                    // Running the select-into commands before the insert stores the protected
                    // parent keys inside the same transaction.
                    foreach (RelLockCheck item in lockCheck)
                    {
                        db.ExecuteNonQuery(item.CmdGetLockedKey, trans);
                    }

                    //统计操作前的数据总数
                    DbCommand unionCmd = getUnionKeysCountCmd(target);
                    // With union keys, the count must grow by exactly the inserted rows: 50 before
                    // and 3 inserted requires at least 53 afterwards, otherwise a repeated key
                    // combination was created and the exception rolls everything back.
                    if (unionCmd != null)
                    {
                        int keyCountBefore = (int)db.ExecuteScalar(unionCmd, trans);
                        rows = db.ExecuteNonQuery(cmdInsert, trans);
                        //统计操作后的数据总数，如果此数大于操作前的数加上影响数，则存在重复数据，应回滚
                        if ((int)db.ExecuteScalar(unionCmd, trans) < keyCountBefore + rows)
                            throw new Exception("操作失败：该操作将导致\"" + target.Name + "\"产生重复数据！");
                    }
                    else rows = db.ExecuteNonQuery(cmdInsert, trans);

                    // All follow-up steps run only when the insert produced rows.
                    if (rows > 0)
                    {
                        foreach (RelLockCheck item in lockCheck)
                        {
                            // A positive count means a new row references a locked parent;
                            // otherwise the temp table is dropped.
                            if ((int)db.ExecuteScalar(item.CmdCheck, trans) > 0)
                                throw new Exception("错误：不能为锁定的《" + item.ParentName + "》添加《" + target.Name + "》！");
                            db.ExecuteNonQuery(trans, CommandType.Text, "drop table " + item.TempTable);
                        }
                        foreach (KeyValuePair<Field, int> pair in disRepeated)
                        {
                            // newValueCount counts non-empty values among the newest rows; with 10
                            // distinct values before and 3 new non-empty values, fewer than 13
                            // distinct values afterwards means a new value repeats an existing one
                            // or another new one.
                            int newValueCount = (int)db.ExecuteScalar(trans, CommandType.Text, "select count(*) from [" + target.TableName + "] where " + pair.Key.FieldName + " is not null and " + pair.Key.FieldName + " not like '' and ID in (select top " + rows.ToString() + " ID from " + target.TableName + " order by ID desc)");
                            int distinctCount = (int)db.ExecuteScalar(trans, CommandType.Text, "select count(*) from (select distinct " + pair.Key.FieldName + " from [" + target.TableName + "] where " + pair.Key.FieldName + " is not null and " + pair.Key.FieldName + " not like '') as x");
                            if (distinctCount < pair.Value + newValueCount)
                                throw new Exception("操作失败：该操作将导致\"" + pair.Key.Name + "\"出现重复值！");
                        }
                        // The IDs of the newest rows are read through getOrderStatement with the
                        // inserted count and become the returned list.
                        cmdSourceOrder = getOrderStatement(target, rows);
                        using (IDataReader reader = db.ExecuteReader(cmdSourceOrder, trans))
                        {
                            while (reader.Read())
                            {
                                ids.Add(new ObjIndex(targetTempletId, reader.GetInt32(0)));
                            }
                        }
                        // AutoNumber is called for each auto-number field of each new row, with
                        // serialFields shared across all calls.
                        if (cmdAutoNum != null)
                            foreach (ObjIndex id in ids)
                            {
                                foreach (KeyValuePair<Field, DbParameter> pair in param3)
                                {
                                    pair.Value.Value = AutoNumber(db, trans, pair.Key, target.TableName, serialFields, dt);
                                }
                                param4.Value = id.RecordID;
                                db.ExecuteNonQuery(cmdAutoNum, trans);
                            }

                        // Child tasks run after the parent rows exist and before LastMender is
                        // overwritten, because their join depends on it.
                        foreach (SubGenerTask item in tasks)
                        {

                            Templet templetS = item.Target;
                            foreach (Field key in new List<Field>(item.DisRepeated.Keys))
                            {
                                // Each child's repeat baseline is taken just before its own
                                // insert, after earlier tasks have run.
                                item.DisRepeated[key] = (int)db.ExecuteScalar(trans, CommandType.Text, "select count(*) from (select distinct " + key.FieldName + " from [" + templetS.TableName + "] where " + key.FieldName + " is not null and " + key.FieldName + " not like '') as x");
                            }

                            // $topn$ becomes the parent row count, so only the rows just inserted
                            // take part in the join.
                            item.Command.CommandText = item.Command.CommandText.Replace("$topn$", rows.ToString());
                            int c = db.ExecuteNonQuery(item.Command, trans);
                            foreach (KeyValuePair<Field, int> pair in item.DisRepeated)
                            {
                                // c, the child insert count, limits the newest-row window for the
                                // child repeat check.
                                int newValueCount = (int)db.ExecuteScalar(trans, CommandType.Text, "select count(*) from [" + templetS.TableName + "] where " + pair.Key.FieldName + " is not null and " + pair.Key.FieldName + " not like '' and ID in (select top " + c.ToString() + " ID from " + templetS.TableName + " order by ID desc)");
                                int distinctCount = (int)db.ExecuteScalar(trans, CommandType.Text, "select count(*) from (select distinct " + pair.Key.FieldName + " from [" + templetS.TableName + "] where " + pair.Key.FieldName + " is not null and " + pair.Key.FieldName + " not like '') as x");
                                if (distinctCount < pair.Value + newValueCount)
                                    throw new Exception("操作失败：生成《" + templetS.Name + "》时，\"" + pair.Key.Name + "\"将出现重复值！");
                            }
                            if (item.CmdAutoNumber != null)
                            {
                                List<int> ids2 = new List<int>();
                                cmdSourceOrder = getOrderStatement(templetS, c);
                                using (IDataReader reader = db.ExecuteReader(cmdSourceOrder, trans))
                                {
                                    while (reader.Read())
                                    {
                                        ids2.Add(reader.GetInt32(0));
                                    }
                                }
                                foreach (int id in ids2)
                                {
                                    foreach (KeyValuePair<Field, DbParameter> pair in item.AutoNumberParam)
                                    {
                                        pair.Value.Value = AutoNumber(db, trans, pair.Key, templetS.TableName, serialFields, dt);
                                    }
                                    // The ID parameter is the last one in the update command.
                                    item.CmdAutoNumber.Parameters[item.CmdAutoNumber.Parameters.Count - 1].Value = id;
                                    db.ExecuteNonQuery(item.CmdAutoNumber, trans);
                                }
                            }
                        }
                        //更新生成人为最新修改人
                        DbCommand cmdMender = db.GetSqlStringCommand("update [" + target.TableName + "] set LastMender = @LastMender where ID in (select top " + rows.ToString() + " ID from " + target.TableName + " order by ID desc)");
                        db.AddInParameter(cmdMender, "LastMender", DbType.String, userName);
                        db.ExecuteNonQuery(cmdMender, trans);
                        //验证有效性
                        if (target.Validator != null)
                        {
                            Command cm = getCommand(target, null, target.Validator, true, false);
                            DbCommand cmdValidate = cm.DbCommand;
                            if (cm.DynFields.Count > 0) ProcessDynamicField(cmdValidate, cm.DynFields, true, false);
                            // Among the newest rows, the number passing the validator must reach
                            // the inserted count; if 5 were inserted and 4 pass, the whole call
                            // fails with the templet's message or the default one.
                            cmdValidate.CommandText = Regs.SelectAll.Replace(cmdValidate.CommandText, "select count(*)") + " and ID in (select top " + rows.ToString() + " ID from " + target.TableName + " order by ID desc)";
                            if ((int)db.ExecuteScalar(cmdValidate, trans) < rows)
                                throw new Exception("生成《" + target.Name + "》失败：" + Util.NoneAs(target.ValidatorMsg, "无法通过有效性验证！"));
                        }
                        // Source deletion runs in the same transaction, so it rolls back together
                        // with the insert.
                        if (gener.DelSource) delObjItems(sourceTempletId, new DataIndexCache(gs, ni), false, false, trans, true);
                        // Serial values handed out in this call are recorded before commit.
                        if (serialFields.Count > 0) setLastSerialValue(trans, serialFields, dt);
                    }
                    if (!inTransMode) trans.Commit();
                }
                catch
                {
                    // Only a transaction opened here is rolled back; a caller's transaction is
                    // left to the caller, and the exception is rethrown in either case.
                    if (!inTransMode && trans.Connection != null) trans.Rollback();
                    throw;
                }
                finally
                {
                    if (conn != null) conn.Dispose();
                    // Auto-number locks for the fields used are released whether the call
                    // succeeded or not.
                    UnlockAutoNumber(serialFields.Keys);
                }
			}
            #region 复制
            else //复制
            {
                // Copy path: same templet with no mappings, so rows are duplicated column by
                // column. Child templets related by synchronous delete but not synchronous add are
                // copied along with them.
                string targetTableName = target.TableName;
                List<Relation> relations = new List<Relation>();
                if (target.Relations != null)
                {
                    foreach (var r in target.Relations)
                    {
                        if (r.SynDelete && !r.SynAdd) relations.Add(r);
                    }
                }
                bool bn1 = relations.Count > 0;

                string sql1 = "insert into [" + targetTableName + "] ("; //sql1用于存储插入语句
                StringBuilder keys = new StringBuilder("DirID,SecLevel,Builder,LastMender,LastModified,"); //keys用于存储源数据字段列表
                // Builder receives the ID of the row being copied, so child copies can find their
                // new parent; it is reset to the user name at the end.
                StringBuilder values = new StringBuilder("DirID,SecLevel,ID,@LastMender,@LastModified,"); //values用于存储对应的查询语句
                DbCommand cmdInsert = db.GetSqlStringCommand(sql1);
                db.AddInParameter(cmdInsert, "LastMender", DbType.String, userName);
                db.AddInParameter(cmdInsert, "LastModified", DbType.DateTime, dtString);

                //处理关联权限
                Field field2 = null;
                if (context.KeyFieldID > 0 && context.ForeignFieldID > 0)
                {
                    Field field1 = Fields.getFieldById(context.KeyFieldID);
                    field2 = Fields.getFieldById(context.ForeignFieldID);
                    if (field1 == null || field2 == null) throw new Exception("错误：关联字段已被删除！");
                    if (String.IsNullOrEmpty(keyFieldValue)) throw new Exception("必须输入\"" + field2.Name + "\"！");
                    // Unlike generation, the copy path requires edit power on the forced foreign
                    // field and does not look the value up in the parent templet.
                    if (!Power.FieldEditable(field2, tp, null)) throw new Exception("对《" + target.Name + "》的字段\"" + field2.Name + "\"没有编辑权限！");
                    keys.Append("[" + field2.FieldName + "],");
                    values.Append("@" + field2.FieldName + ",");
                    db.AddInParameter(cmdInsert, field2.FieldName, Fields.getDbtype(field2), keyFieldValue);
                }

                List<Field> field5s = new List<Field>(), allFields = Fields.getFields(sourceTempletId, false);
                foreach (Field field in allFields)
                {
                    // Every static field except the forced one is copied under its own name; auto
                    // numbers are regenerated afterwards instead of copied.
                    if (field.IsDynamicType || (field2 != null && field.ID == field2.ID)) continue;
                    if (field.DataType == DataType.AutoNumber) field5s.Add(field);
                    else
                    {
                        keys.Append(field.FieldName + ",");
                        values.Append(field.FieldName + ",");
                    }
                }

                string sql2 = keys.ToString().TrimEnd(',');
                string sql3 = values.ToString().TrimEnd(',');
                string sql4 = sourceData as string;
                getData_setting gs;
                DbCommand cmdRead;
                DbCommand cmdSourceOrder;
                // A string means a list of record indexes: with a rule condition the regular query
                // builder is used, otherwise rows are copied directly by ID list.
                if (sql4 != null)
                {
                    ni = toObjIndexList(sourceTempletId, sql4);
                    string idList = ni == null ? "" : string.Join(",", ni.ConvertAll(o => o.RecordID.ToString()));
                    gs = new getData_setting(GettingDataWay.Indexes, ni);
                    if (gener.Condition != null)
                    {
                        addCondition(gs, gener.Condition);
                        cmdRead = getCommand(sourceTempletId, "*", gs, context.Sort == null ? gs.SortSetting : context.Sort, true, false);
                        cmdRead.CommandText = Regs.SelectAll.Replace(cmdRead.CommandText, "select " + sql3);
                        sql1 += sql2 + ") " + cmdRead.CommandText;
                        cmdSourceOrder = DbHelper.CloneCommand(db, cmdRead);
                        AddParams(cmdInsert, cmdRead.Parameters, false);
                    }
                    else //不需要条件时，多表复制性能更高
                    {
                        // Without a condition the insert selects straight from the same table by
                        // ID, and cmdSourceOrder reuses that ID filter.
                        sql1 += sql2 + ") select " + sql3 + " from [" + targetTableName + "] where ID in (" + idList + ")";
                        cmdSourceOrder = db.GetSqlStringCommand("select ID from [" + targetTableName + "] where ID in (" + idList + ")");
                    }
                }
                else
                {
                    gs = Util.FullClone((getData_setting)sourceData);
                    addCondition(gs, gener.Condition);
                    cmdRead = getCommand(sourceTempletId, "ID", gs, null, true, false);
                    // Only the first "select ID" head is replaced by the column list; the rest of
                    // the built query, parameters included, stays as it is.
                    sql1 += sql2 + ") " + (new Regex(@"select\s+ID\s+").Replace(cmdRead.CommandText, "select " + sql3 + " ", 1));
                    cmdSourceOrder = DbHelper.CloneCommand(db, cmdRead);
                    AddParams(cmdInsert, cmdRead.Parameters, false);
                }
                cmdInsert.CommandText = sql1;

                DbCommand cmdAutoNum = null;
                if (field5s.Count > 0)
                {
                    param3 = new Dictionary<Field, DbParameter>();
                    string cmdText2 = "update [" + target.TableName + "] set ";
                    cmdAutoNum = db.GetSqlStringCommand(cmdText2);
                    foreach (Field field in field5s)
                    {
                        cmdText2 += "[" + field.FieldName + "] = @" + field.FieldName + ",";
                        db.AddInParameter(cmdAutoNum, field.FieldName, DbType.String, null);
                        param3.Add(field, cmdAutoNum.Parameters[cmdAutoNum.Parameters.Count - 1]);
                    }
                    cmdAutoNum.CommandText = cmdText2.TrimEnd(',') + " where ID = @ID";
                    db.AddInParameter(cmdAutoNum, "ID", DbType.Int32, 0);
                    param4 = cmdAutoNum.Parameters[cmdAutoNum.Parameters.Count - 1];
                }

                DbConnection conn = null;
                if (inTransMode == false)
                {
                    conn = db.CreateConnection();
                    conn.Open();
                    trans = conn.BeginTransaction();
                }
                try
                {
                    foreach (RelLockCheck item in lockCheck)
                    {
                        db.ExecuteNonQuery(item.CmdGetLockedKey, trans);
                    }
                    // In the copy path the insert runs without the union-key and repeat checks
                    // used in generation.
                    rows = db.ExecuteNonQuery(cmdInsert, trans);
                    if (rows > 0)
                    {
                        foreach (RelLockCheck item in lockCheck)
                        {
                            if ((int)db.ExecuteScalar(item.CmdCheck, trans) > 0)
                                throw new Exception("错误：不能为锁定的《" + item.ParentName + "》添加《" + target.Name + "》！");
                            db.ExecuteNonQuery(trans, CommandType.Text, "drop table " + item.TempTable);
                        }
                        DbCommand cmdOrder = getOrderStatement(target, rows);
                        using (IDataReader reader = db.ExecuteReader(cmdOrder, trans))
                        {
                            while (reader.Read())
                            {
                                ids.Add(new ObjIndex(targetTempletId, reader.GetInt32(0)));
                            }
                        }
                        if (param3 != null)
                            foreach (ObjIndex id in ids)
                            {
                                foreach (KeyValuePair<Field, DbParameter> pair in param3)
                                {
                                    pair.Value.Value = AutoNumber(db, trans, pair.Key, targetTableName, serialFields, dt);
                                }
                                param4.Value = id.RecordID;
                                db.ExecuteNonQuery(cmdAutoNum, trans);
                            }

                        //验证有效性
                        if (target.Validator != null)
                        {
                            Command cm = getCommand(target, null, target.Validator, true, false);
                            DbCommand cmdValidate = cm.DbCommand;
                            if (cm.DynFields.Count > 0) ProcessDynamicField(cmdValidate, cm.DynFields, true, false);
                            cmdValidate.CommandText = Regs.SelectAll.Replace(cmdValidate.CommandText, "select count(*)") + " and ID in (select top " + rows.ToString() + " ID from " + target.TableName + " order by ID desc)";
                            if ((int)db.ExecuteScalar(cmdValidate, trans) < rows)
                                throw new Exception("生成《" + target.Name + "》失败：" + Util.NoneAs(target.ValidatorMsg, "无法通过有效性验证！"));
                        }

                        if (bn1)
                        {
                            string userName2 = Sys.IsAccess ? "cstr(ID)" : "cast(ID as varchar(10))";
                            // conditionStatement is the text after "where " in the parent
                            // selection, reused to pick the original parents whose children are
                            // copied.
                            int ri1 = DbHelper.getSqlKeywordIndex(cmdSourceOrder.CommandText, "where");
                            string conditionStatement = cmdSourceOrder.CommandText.Substring(ri1 + 6);

                            Templet templetS;
                            foreach (Relation r in relations)
                            {
                                templetS = Templets.getTemplet(r.TempletTable);
                                if (templetS == null) continue;
                                Field keyField = Fields.getField(targetTempletId, r.KeyField), foreignField = Fields.getField(templetS.ID, r.ForeignKeyField);
                                // The parent key must be auto-number so each copy receives a fresh
                                // key, distinct from the original's.
                                if (!(Fields.MayasKey(keyField) && keyField.DataType == DataType.AutoNumber && Fields.MayasForeignKey(foreignField))) continue;

                                keys = new StringBuilder();
                                param3 = new Dictionary<Field, DbParameter>();
                                string cmdText5 = "update [" + r.TempletTable + "] set ";
                                cmdAutoNum = db.GetSqlStringCommand(cmdText5);
                                foreach (Field field in Fields.getFields(templetS.ID, false))
                                {
                                    // Child columns copied by name exclude dynamic fields, auto
                                    // numbers and the foreign key, which is recomputed.
                                    if (!field.IsDynamicType && field.DataType != DataType.AutoNumber && field.FieldName != r.ForeignKeyField) keys.Append("," + field.FieldName);
                                    if (field.DataType == DataType.AutoNumber)
                                    {
                                        cmdText5 += "[" + field.FieldName + "] = @" + field.FieldName + ",";
                                        db.AddInParameter(cmdAutoNum, field.FieldName, DbType.String);
                                        param3.Add(field, cmdAutoNum.Parameters[cmdAutoNum.Parameters.Count - 1]);
                                    }
                                }
                                sql2 = "[" + r.ForeignKeyField + "],Builder,LastMender,LastModified,SecLevel,DirID" + keys.ToString();
                                // For each original child row, the new foreign key is the key of
                                // the newest target row whose Builder holds, as text, the ID of
                                // the original parent having that key value.
                                sql3 = "(select top 1 [" + r.KeyField + "] from [" + targetTableName + "] where Builder in (select " + userName2 + " from [" + targetTableName + "] where [" + r.KeyField + "] = sub." + r.ForeignKeyField + ") order by ID desc)";
                                sql3 += ",Builder,LastMender," + Time.getSqlTime(dt) + ",SecLevel,DirID" + keys.ToString();

                                //做插入关联数据操作，并且按父记录的生成顺序同步自记录的标识，以便记录的修改人标识与父记录吻合时能找到正确的父记录，否则会因为记录添加时间相近，找不到正确的父记录
                                cmdSourceOrder.CommandText = "insert into [" + r.TempletTable + "] (" + sql2 + ") select " + sql3 + " from [" + r.TempletTable + "] sub where [" + r.ForeignKeyField + "] in (select [" + r.KeyField + "] from [" + targetTableName + "] where " + conditionStatement + ") order by ID";
                                // The insert runs through cmdSourceOrder, the command whose text
                                // supplied conditionStatement.
                                int affectedRows = db.ExecuteNonQuery(cmdSourceOrder, trans);
                                if (param3.Count > 0 && affectedRows > 0)
                                {
                                    List<int> ids2 = new List<int>();
                                    // The newest affectedRows child IDs are read back in ascending
                                    // order, the same order in which the insert produced them.
                                    using (IDataReader reader = db.ExecuteReader(trans, CommandType.Text, "select ID from (select top " + affectedRows.ToString() + " ID from [" + r.TempletTable + "] order by ID desc) as x order by ID"))
                                    {
                                        while (reader.Read()) ids2.Add(reader.GetInt32(0));
                                    }
                                    // The where clause and ID parameter are attached only when
                                    // there are auto-number fields and rows to fill.
                                    cmdAutoNum.CommandText = cmdText5.TrimEnd(',') + " where ID = @ID";
                                    db.AddInParameter(cmdAutoNum, "ID", DbType.Int32, 0);
                                    param4 = cmdAutoNum.Parameters[cmdAutoNum.Parameters.Count - 1];
                                    foreach (int id in ids2)
                                    {
                                        foreach (KeyValuePair<Field, DbParameter> pair in param3)
                                        {
                                            pair.Value.Value = AutoNumber(db, trans, pair.Key, r.TempletTable, serialFields, dt);
                                        }
                                        param4.Value = id;
                                        db.ExecuteNonQuery(cmdAutoNum, trans);
                                    }
                                }
                                // Each copied child templet with a validator must pass it for all
                                // of its new rows.
                                if (templetS.Validator != null && affectedRows > 0)
                                {
                                    Command cm = getCommand(templetS, null, templetS.Validator, true, false);
                                    DbCommand cmdValidate = cm.DbCommand;
                                    if (cm.DynFields.Count > 0) ProcessDynamicField(cmdValidate, cm.DynFields, true, false);
                                    cmdValidate.CommandText = Regs.SelectAll.Replace(cmdValidate.CommandText, "select count(*)") + " and ID in (select top " + affectedRows.ToString() + " ID from " + templetS.TableName + " order by ID desc)";
                                    if ((int)db.ExecuteScalar(cmdValidate, trans) < affectedRows)
                                        throw new Exception("复制《" + templetS.Name + "》失败：" + Util.NoneAs(templetS.ValidatorMsg, "无法通过有效性验证！"));
                                }
                            }
                        }
                        if (serialFields.Count > 0) setLastSerialValue(trans, serialFields, dt);
                        // Builder is changed from the copied row ID to the user name only after
                        // the child copies have used it.
                        DbCommand cmdBuilder = db.GetSqlStringCommand("update [" + targetTableName + "] set Builder = @Builder where ID in (select top " + rows.ToString() + " ID from [" + targetTableName + "] order by ID desc)");
                        db.AddInParameter(cmdBuilder, "Builder", DbType.String, userName);
                        db.ExecuteNonQuery(cmdBuilder, trans);
                        if (gener.DelSource) delObjItems(sourceTempletId, new DataIndexCache(gs, ni), false, false, trans, true);
                    }
                    if (!inTransMode) trans.Commit();
                }
                catch
                {
                    if (!inTransMode && trans.Connection != null) trans.Rollback();
                    throw;
                }
                finally
                {
                    if (conn != null) conn.Dispose();
                    UnlockAutoNumber(serialFields.Keys);
                }
            }
            #endregion

            // Synchronised adds for related templets run after the transactional block; a failure
            // is reported as a completed operation whose related records must be synchronised by
            // hand.
            if (rows > 0 && target.Relations != null)
            {
                //检查是否有子模板需要从同步
                string errMsg;
                foreach (Relation r in target.Relations)
                {
                    if (r.SynAdd && !SyncData(target, r, false, r.SynAdd, userName, dt, out errMsg))
                        throw new Exception("操作已完成，但为《" + target.Name + "》同步添加关联记录时出错：" + errMsg + "。请手工执行同步操作。");
                }            
            }
            // The directory index is refreshed only for targets that use directories.
            if (target.DefaultDir > -1) UpdateDirIndex(new List<Templet> { target });
            Time.SetLastUpdatedTime();
			Users.OperaLog("批量生成" + rows.ToString() + "条《" + target.Name + "》记录");
			// ids holds only the new records of the target templet; child records created here are
			// not included.
			return ids;
		}

        #endregion

    }
}
