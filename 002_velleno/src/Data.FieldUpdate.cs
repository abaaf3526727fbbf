/*
 * Updates one field of one record after a chain of checks, then writes it to the database inside a
 * transaction. It first gathers every field the checks will read (relation-lock keys, security and
 * edit-condition fields, union keys with the fields they reference, auto-complete targets) and
 * loads the record with getObjItem. It then rejects the change on a relation lock, missing edit or
 * operate power, an empty required value, or a repeated value, and checks the union keys for a
 * duplicate row and the auto-complete limits. The update, the validator count, any relation syncs
 * and toRefill share one transaction. After commit it logs, records the update time and runs edit
 * reminders.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data.Common;
using System.Data.SqlClient;
using velleno.Model;
using System.Text.RegularExpressions;
using Decimal = System.Decimal;
using String = System.String;
using Math = System.Math;
using MiniExcelLibs;
using MiniExcelLibs.OpenXml;
using System.Linq;

namespace velleno {
	public static partial class
	Data
	{
		/// <param name="mainTemplet">用于检查和提醒；可空</param>
		public static void Update(Field f, Templet mainTemplet, object value, int rid, FlowContext flowContext)
		{
			var field = new { f = f, };

			int tempid = Sys.GetTempletId(field.f);
			// The caller's templet is reused only when its ID matches the field's templet;
			// otherwise it is loaded by id, so a null mainTemplet is fine.
			Templet templet = mainTemplet != null && mainTemplet.ID == tempid ? mainTemplet : Templets.getTempletById(tempid);
			TempletPower templetPower = Power.getTempletPower(tempid);
			// Collects the fields getObjItem must load so later checks can read their values; the
			// set drops a field that comes from several sources.
			var fieldStates = new HashSet<Field>();

			// Foreign key fields of protecting relations are loaded so RelationProtected can
			// evaluate the lock.
			var t2s = getRelationProtected(templet);
			foreach (var t2 in t2s)
				fieldStates.Add(t2.ForiKeyField);

			if (templet.SecOptions != null && templet.SecOptions.DisEdit)
			{
				if (templet.SecOptions.Condition != null)
				{
					foreach (var c in templet.SecOptions.Condition.Filters)
						AddFieldState(fieldStates, tempid, c.FieldName);
				}
			}
			if (templetPower.EditConditions != null)
			{
				foreach (var ec in templetPower.EditConditions)
				{
					foreach (var fc in ec.Filters)
						AddFieldState(fieldStates, tempid, fc.FieldName);
				}
			}

			// Union keys form a composite key only when more than one is set; a single key gets no
			// duplicate check in this method.
			if (templet.UnionKeys != null && templet.UnionKeys.Count > 1)
			{
				//自左向右，加并列字段及其依赖的字段；缺点：无法区分函数字段的类型，一律当作输入类型
				foreach (var unionKey in templet.UnionKeys)
				{
					var ufield = Fields.getField(tempid, unionKey);
					if (ufield == null)
						continue;

					fieldStates.Add(ufield);
					var refedFields = Fields.getRefedFields(ufield);
					foreach (var refedField in refedFields)
						fieldStates.Add(refedField);
				}
			}

			if (field.f.AutoComplete != null)
			{
				var ac = field.f.AutoComplete.Value;
				if (ac.LimitInSource && Util.Have(ac.DynConditions))
				{
					foreach (var c in ac.DynConditions)
						AddFieldState(fieldStates, tempid, c.TargetField);
				}
			}

			// The item is loaded once, before any check, and every later check reads it.
			var objItem = getObjItem(tempid, rid, true, new List<Field>(fieldStates));

			string msg;
			if (RelationProtected(objItem, t2s, out msg))
				throw new Exception($"对应的《{msg}》已锁定其《{templet.Name}》！");

			if (!Power.FieldEditable(field.f, templetPower, flowContext))
				throw new Exception($"字段“{field.f.Name}”不可编辑！");

			if (field.f.Required && Util.JudgeNull(value))
				throw new Exception("该字段要求必须输入！");
			// The value is limited by NumberFormat before the repeat check, so the check and the
			// stored value both use the limited form.
			if (field.f.DataType == DataType.Numeric)
				value = limitDecimal(value, field.f.NumberFormat);

			if (!field.f.AllowRepeat && IsRepeated(field.f, value, rid))
				throw new Exception("该字段不允许重复值，所输入的值已经存在，请重新输入！");

			if (!Power.AllowOperate(templet, objItem, Operate.Edit, templetPower, flowContext))
				throw new Exception("操作失败：没有权限，或不允许该操作！");

			// The item now holds the pending value, so the duplicate query, computed keys and
			// auto-complete limits see the record as it would be after the change.
			objItem.Data[field.f] = value;
			Database db = Sys.db;

			if (templet.UnionKeys != null && templet.UnionKeys.Count > 1)
			{
				//检测因本字段修改是否会产生重复记录
				using (var fcmd_check = db.GetSqlStringCommand(
					$@"select top 1 1 from [{templet.TableName}] where "))
				{
					var field_list = new List<Field>();
					foreach (var unionKey in templet.UnionKeys)
					{
						var ufield = Fields.getField(tempid, unionKey);
						if (ufield == null || !Fields.IsDbField(ufield))
							continue;

						var dbType = Fields.getDbtype(ufield);
						var dateTimeType = Fields.getDateTimeType(ufield);
						fcmd_check.CommandText = fcmd_check.CommandText
							+ (dbType == DbType.DateTime ? Fields.getDateExpr(unionKey, dateTimeType) : unionKey)
							+ " = @" + unionKey + " and ";

						// Function keys are computed from the pending item and kept in field_list
						// so ProcessDynamicField can rewrite the query for them.
						if (Fields.IsFunctionField(ufield))
						{
							object ovalue;
							if (ufield.DataType == DataType.Formula)
							{
								if (!ComputeFormula(null, ufield, new DataTable(), objItem, null, out ovalue))
									throw new Exception($"检查数据重复性时，取“{Fields.getDescription(ufield)}”的值失败！");
							}
							else if (!ComputeQuery(null, ufield, new DataTable(), objItem, null, out ovalue))
								throw new Exception($"检查数据重复性时，取“{ufield.Name}”的值失败！");

							var svalue = getCondValue(ufield, ovalue);
							// DateTime keys compare the getDateExpr form of the column with a
							// string parameter built by getCondValue.
							if (dbType == DbType.DateTime)
							{
								db.AddInParameter(fcmd_check,
									unionKey, DbType.String, svalue);
							}
							else
							{
								db.AddInParameter(fcmd_check,
									unionKey, dbType, svalue);
							}
							field_list.Add(ufield);
						}
						else if (dbType == DbType.DateTime)
						{
							db.AddInParameter(fcmd_check,
								unionKey, DbType.String, getCondValue(ufield, objItem.GetValue(ufield)));
						}
						else
						{
							db.AddInParameter(fcmd_check,
								unionKey, dbType, objItem.GetValue(ufield));
						}
					}

					// The query runs only when at least two keys produced parameters; with fewer,
					// no duplicate query is sent.
					if (fcmd_check.Parameters.Count > 1)
					{
						fcmd_check.CommandText = fcmd_check.CommandText + "ID <> " + rid.ToString();

						if (field_list.Count > 0)
						{
							// The prefix becomes "select *" for ProcessDynamicField, and
							// Regs.SelectAll turns it back into "select top 1 1" afterwards.
							fcmd_check.CommandText = Regex.Replace(fcmd_check.CommandText, "^select top 1 1", "select *");
							ProcessDynamicField(fcmd_check, field_list, true, false);
							fcmd_check.CommandText = Regs.SelectAll.Replace(fcmd_check.CommandText, "select top 1 1");
						}

						if (Util.GetInt(db.ExecuteScalar(fcmd_check)) > 0)
							throw new Exception($"保存失败：此修改会产生重复记录！");
					}
				}
			}

			if (field.f.AutoComplete != null)
			{
				var ac = field.f.AutoComplete.Value;
				if (ac.LimitInSource)
				{
					// With a static filter or dynamic conditions, CheckAcLimit tests the whole
					// item, and a non-empty result means failure; otherwise the value is looked up
					// directly in the source.
					if (!string.IsNullOrEmpty(ac.Filter) || (ac.DynConditions != null && ac.DynConditions.Count != 0))
					{
						if (!string.IsNullOrEmpty(CheckAcLimit(new Dictionary<Field, AutoComplete> { { field.f, ac } }, objItem, null)))
							throw new Exception("输入的值无效！");
					}
					else if (!IsValueInSource(field.f, ac, value))
						throw new Exception("输入的值无效！");
				}
			}

			DbCommand fcmd = null;
			// The validator query is prepared here but runs after the update inside the
			// transaction, as a count limited to this ID. A count of zero means the new row fails
			// validation, and the throw stops the commit.
			if (templet.Validator != null)
			{
				Command vcmd = getCommand(templet, null, templet.Validator, true, false, null, null);
				fcmd = vcmd.DbCommand;
				if (vcmd.DynFields.Count > 0)
					ProcessDynamicField(fcmd, vcmd.DynFields, true, false);
				var sql_ = Regs.SelectAll.Replace(fcmd.CommandText, "select count(*)");
				fcmd.CommandText = sql_ + " and ID = " + rid.ToString();
			}

			// Access gets no rowlock hint.
			var sql = $"update [{templet.TableName}]{(Sys.IsAccess ? "" : " with (rowlock)")} set [{field.f.FieldName}] = @NewValue, LastModified = @LastModified, LastMender = @LastMender";

			DateTime lastModified = Time.getTime();
			string updator = Util.getUserName();

			//在同一修改界面中有多个控件修改了同一行时，前端会自动排序，保证updator字段的修改会生效于 lastModified，故不存在问题
			using (DbCommand command = db.GetSqlStringCommand(sql))
			{
				DbType dbtype = Fields.getDbtype(field.f);
				db.AddInParameter(command, "NewValue", dbtype, value);
				db.AddInParameter(command, "LastModified", DbType.DateTime, lastModified.ToString(Time.Default));
				db.AddInParameter(command, "LastMender", DbType.String, updator);
				// Each variable field with UpdateOnEdit appends "name=@name" to sql, which is why
				// CommandText is reassigned afterwards. A Now variable uses the same lastModified
				// as the row timestamp.
				foreach (Field vf in Fields.getVarFields(tempid))
				{
					var v = (VarSetting)vf.Argument;
					if (!v.UpdateOnEdit)
						continue;

					sql += "," + vf.FieldName + "=@" + vf.FieldName;
					string varValue = getVariableValue(v.VariableType, v.VariableType == Variable.Now ? (object)lastModified : (object)v.Argument, null);

					//尽管该修改不会导致数据重复性发生变化，但还是要检查重复性
					if (vf.AllowRepeat == false && IsRepeated(command.Transaction, vf, varValue, rid))
						throw new Exception($"当前的“{Fields.getDescription(vf)}”违反了“不允许重复值”的规则！");

					db.AddInParameter(command, vf.FieldName, Fields.getDbtype(vf), varValue);
				}
				command.CommandText = sql + " where ID = " + rid.ToString();

				//查找可能受此修改影响（环保停、超指标停等）的、可完善的其它表记录，并修改之 
				List<Relation> rs = null;
				// Related tables store this field's value as a foreign key, matched by field name.
				if (templet.Relations != null) rs = templet.Relations.FindAll(r => r.KeyField == field.f.FieldName);
				if (rs != null && rs.Count > 0)
				{
					using (DbConnection conn_ = db.CreateConnection())
					{
						conn_.Open();
						DbTransaction tran_ = conn_.BeginTransaction();

						// The old value is read in the same transaction before the update, so it
						// still holds the pre-update value used to find the related rows.
						object oldValue = db.ExecuteScalar(tran_, CommandType.Text, $"select [{field.f.FieldName}] from [{templet.TableName}] where ID = {rid}");
						db.ExecuteNonQuery(command, tran_);
						// The values are compared as strings, so an old 5 and a new "5" count as
						// equal, and no sync runs.
						if (Convert.ToString(oldValue) != Convert.ToString(value))
						{
							foreach (var r in rs)
							{
								Templet sb = Templets.getTempletByTableName(r.TempletTable);
								if (sb == null)
									continue;

								var sc = $"update [{r.TempletTable}] set [{r.ForeignKeyField}] = @newValue, LastModified = @LastModified, LastMender = @LastMender";
								DbCommand cmdSync = db.GetSqlStringCommand(sc);
								db.AddInParameter(cmdSync, "newValue", dbtype, value);
								db.AddInParameter(cmdSync, "LastModified", DbType.DateTime, lastModified.ToString(Time.Default));
								db.AddInParameter(cmdSync, "LastMender", DbType.String, updator);
								cmdSync.CommandText = sc + $" where [{r.ForeignKeyField}] = @oldValue";
								db.AddInParameter(cmdSync, "oldValue", dbtype, oldValue);
								// oldCount is the number of related rows moved to the new value.
								int oldCount = db.ExecuteNonQuery(cmdSync, tran_);

								Field fkField = Fields.getField(sb.ID, r.ForeignKeyField);
								if (fkField != null)
									UpdateVarFields(sb, new HashSet<Field> { fkField }, updator, lastModified, tran_);

								if (sb.Validator == null)
									continue;

								Command sbCmd = getCommand(sb, null, sb.Validator, true, false, null, null);
								DbCommand cmdCount = sbCmd.DbCommand;
								if (sbCmd.DynFields.Count > 0)
									ProcessDynamicField(cmdCount, sbCmd.DynFields, true, false);

								// 检查和更新对应表的记录，任何一个对应记录数小于开始数量时，终止全部修改
								cmdCount.CommandText = Regs.SelectAll.Replace(cmdCount.CommandText, "select count(*)") + $" and [{r.ForeignKeyField}] = @newValue";
								db.AddInParameter(cmdCount, "newValue", dbtype, value);
								// If fewer moved rows pass the related validator, the throw stops
								// the commit for all changes. For example, 3 rows updated but only
								// 2 passing raises the error.
								if ((int)db.ExecuteScalar(cmdCount, tran_) < oldCount)
									throw new Exception($"同步更新《{sb.Name}》失败：{Util.NoneAs(sb.ValidatorMsg, "无法通过有效性验证！")}");
							}
						}

						if (fcmd != null)
						{
							if ((int)db.ExecuteScalar(fcmd, tran_) == 0)
								throw new Exception(getInvalidMsg(templet));
						}

						// Refilling runs in the same transaction, before commit.
						toRefill(templet.ID, rid.ToString(), null, tran_, field.f);

						tran_.Commit();
					}
				}
				else
				{
					// Without relations, the same update, validation and refill run without the
					// sync step.
					using (DbConnection conn_ = db.CreateConnection())
					{
						conn_.Open();
						DbTransaction tran_ = conn_.BeginTransaction();

						db.ExecuteNonQuery(command, tran_);

						if (fcmd != null)
						{
							if ((int)db.ExecuteScalar(fcmd, tran_) == 0)
								throw new Exception(getInvalidMsg(templet));
						}

						toRefill(templet.ID, rid.ToString(), null, tran_, field.f);

						tran_.Commit();
					}
				}
			}

			// The logged value is trimmed to 120 characters.
			if (Util.GetBool(Sys.GetSetting("OperaLogSwitch")))
				Users.OperaLog(
					$"修改《{templet.Name}》记录（ID: {rid}）的\"{Fields.getDescription(field.f)}\"为：{Util.TrimStr(Util.AsText(value), 120)}");
			// These steps run only after a successful commit; any earlier throw skips them.
			Time.SetLastUpdatedTime();

			Reminds.CheckRemind(templet, CheckMoment.Edit, lastModified, 0);
		}

	}
}
