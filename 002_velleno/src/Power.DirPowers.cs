/*
 * Works out permission levels for forms and directories from tables in the shared DataSet, and
 * writes directory and form permission rows back to those tables. A directory's power is first
 * looked up in the current user's cached context; on a miss it is computed from DirPower rows for
 * the user's roles and the directory's builder. When directory permissions are off, it depends
 * instead on whether any form allows adding. The add check looks at the form's workflow and any
 * referenced form's workflow, then at main power and AllowAdd, then at protection. Saving
 * directory powers rewrites rows under a shared lock and then calls refreshPowers.
 */
using System.Collections.Generic;
using System;
using System.Data;
using velleno.Model;
using System.Linq;

namespace velleno
{
	public static partial class Power
	{
		//更新表单权限时,将权限数据放入特定的表中.
		static void SetDataRow(DataTable t, int tid, string role, TempletPower tp)
		{
			// Only the first read condition and the first edit condition are serialized; a null or
			// empty list stores DBNull.
			var dr = t.NewRow();
			dr["TempletID"] = tid;
			dr["Role"] = role;
			dr["Power"] = (byte)tp.MainPower;
			dr["ReadPower"] = tp.ReadMode;
			if (tp.ReadConditions != null && tp.ReadConditions.Any())
				dr["ReadCondition"] = Util.XmlSerialiaze(tp.ReadConditions[0]);
			else
				dr["ReadCondition"] = DBNull.Value;
			dr["ReadComment"] = tp.Comment.Read;
			if (tp.EditConditions != null && tp.EditConditions.Any())
				dr["EditCondition"] = Util.XmlSerialiaze(tp.EditConditions[0]);
			else
				dr["EditCondition"] = DBNull.Value;

			//只有可写权限且并非全部字段可写时才保存可写字段
			if (tp.MainPower == OperatePower.Write && !tp.IsAllFieldsWritable())
				dr["WritableFields"] = Util.IntsToString(tp.WritableFieldIds, "|", true);
			else
				dr["WritableFields"] = DBNull.Value;
			// WritableFields above is DBNull unless main power is Write and only some fields are
			// writable, so this flag records the all-fields case.
			dr["WritableAllFields"] = tp.IsAllFieldsWritable();
			dr["WriteComment"] = tp.EditConditionComment.Write;
			dr["AllowAdd"] = tp.AllowAdd;
			dr["AdminMadeByOther"] = tp.AdminMadeByOther;
			dr["AdminComment"] = tp.Comment.Admin;
			dr["Visible"] = tp.Visible;
			t.Rows.Add(dr);
		}

		#region 权限判断

		/// <summary>
		///当前登录人员是否对当前表单有添加权限
		/// </summary>
		/// <param name="tid">表单ID</param>
		/// <param name="ignoreProtect">是否忽略新增选项卡主动阻止</param>
		/// <returns></returns>
		public static bool Addable(int tid, bool ignoreProtect)
		{
			// Gets the current user's power for the form, then uses the form's own workflow in the
			// next overload.
			TempletPower tp = getTempletPower(tid);
			return Addable(tid, tp, ignoreProtect);
		}

		public static bool Addable(int tid, TempletPower tp, bool ignoreProtect)
		{
			return Addable(tid, tp, ignoreProtect, wf.getTempletWorkFlow(tid));
		}
		/// <summary>
		/// 获取表单<see cref="WorkFlow"/>的新增权限
		/// </summary>
		/// <param name="tid">要判断的表单[主表单]</param>
		/// <param name="tp">表单中指明的权限[表单权限]</param>
		/// <param name="ignoreProtect">是否忽略对表单新增时的阻止</param>
		/// <param name="workFlow">表单的工作流[如果有可能是引用的表单的]</param>
		/// <returns></returns>
		public static bool Addable(int tid, TempletPower tp, bool ignoreProtect, WorkFlow workFlow)
		{
			// A workflow whose DataOpera is not Enable blocks adding before any power check; a
			// form with no workflow skips this test.
			if (workFlow != null && workFlow.DataOpera != DataOpera.Enable) return false;

			// When the data comes from another form, that source form's workflow must also have
			// DataOpera set to Enable.
			int? refFrom = tp.RefFrom;//如果是从其他表单添加数据过来
			if (refFrom != null)
			{
				var rt = Templets.getTempletById(refFrom.Value);
				if (rt != null && rt.WorkFlow != null)
				{
					if (rt.WorkFlow.DataOpera != DataOpera.Enable) return false;
				}
			}

			// Read or lower power, or AllowAdd false, denies adding; ignoreProtect skips only the
			// Protected check for Operate.Add.
			if (tp.MainPower <= OperatePower.Read || !tp.AllowAdd)
			{
				return false;
			}
			if (ignoreProtect)
			{
				return true;
			}
			return !Protected(tid, Operate.Add);
		}


		/// <summary>
		/// 获取表单的新增权限: <paramref name="subTemplet"/>
		/// </summary>
		/// <param name="subTemplet">要判断的表单</param>
		/// <param name="tp">子表单在所属主表单权限</param>
		/// <param name="curNode">当前节点信息</param>
		/// <param name="curTid">当前节点下挂接子表单的主表单</param>
		/// <returns></returns>
		public static bool Addable(Templet subTemplet, TempletPower tp, FlowNode curNode, int curTid)
		{
			int? refFrom = tp.RefFrom;

			velleno.Model.Power p;
			// When the sub-form references the current main form, only the node decides: no node
			// denies, and otherwise the sub-form must be writable at the node and not protected
			// for adding, with no workflow check.
			if (refFrom == curTid)
			{
				if (curNode == null) return false;
				p = curNode.Power;
				if (p.SubTempletWritable(subTemplet.TableName))
				{
					return !Protected(subTemplet.ID, Operate.Add);
				}
				return false;
			}
			// With no current node the general check uses the WorkFlow property; with a node, the
			// sub-form must first be writable there, and GetWorkFlow() supplies the workflow.
			if (curNode == null)
			{
				return Addable(subTemplet.ID, tp, false, subTemplet.WorkFlow);
			}
			p = curNode.Power;
			if (p.SubTempletWritable(subTemplet.TableName))
			{
				return Addable(subTemplet.ID, tp, false, subTemplet.GetWorkFlow());
			}
			return false;
		}


		#endregion

		#region  目录权限

		/// <summary>
		/// 获取目录权限 (不含继承自父类的权限)
		/// </summary>
		/// <param name="dirid"></param>
		/// <returns></returns>
		public static Dictionary<string, velleno.Model.OperatePower> getDirPowerById(int dirid)
		{
			// Power bytes outside 1..3 are clamped to 1, so a stored 0 or 7 becomes
			// (OperatePower)1; a later row for the same role overwrites an earlier one.
			Dictionary<string, velleno.Model.OperatePower> ret = new Dictionary<string, velleno.Model.OperatePower>();
			DataRow[] drs = Comm.GlobalDs.Tables["DirPower"].Select("DirID=" + dirid);
			foreach (DataRow dr in drs)
			{
				var pv = (byte)dr["Power"];
				if (pv > 3 || pv < 1) pv = 1;
				ret[(string)dr["Role"]] = (OperatePower)pv;
			}
			return ret;
		}

		/// <summary>
		///保存目录权限
		/// </summary>
		/// <param name="dirid"></param>
		/// <param name="rps">角色权限</param>
		/// <param name="OverWriteChildren">是否同时覆盖子目录的权限</param>
		public static void saveDirPower(int dirid, Dictionary<string, OperatePower> rps, bool OverWriteChildren)
		{
			// Table edits happen inside the lock; the refresh runs after the lock is released.
			lock (Comm.objLock)
			{
				saveDirPower_1(dirid, rps, OverWriteChildren); //根据指定的目录ID 以及 角色权限,一次性保存所有
			}
			refreshPowers("DirPower");
		}


		//根据指定的目录ID 以及 角色权限,一次性保存所有
		static void saveDirPower_1(int dirid, Dictionary<string, OperatePower> rps, bool overWriteChildren)
		{
			// Depth-first: every child directory (ParentID equal to dirid) is rewritten with the
			// same role powers before the parent.
			if (overWriteChildren) {
				using (var d = new DataView(Comm.GlobalDs.Tables["Dirs"]))
				{
					d.RowFilter = "ParentID=" + dirid;
					foreach (DataRowView drv in d) {
						var ds = (int)drv["ID"];
						saveDirPower_1(ds, rps, overWriteChildren);
					}
				}
			}
			//删除相应该的记录
			{
				var dt = Comm.GlobalDs.Tables["DirPower"];
				// Old rows are marked deleted, then one row is added per role; an empty rps leaves
				// the directory with no rows.
				foreach (DataRow dr in dt.Select("DirID=" + dirid)) dr.Delete();
				//加入新的目录权限
				foreach (var kv in rps)
				{
					var dr = dt.NewRow();
					dr["DirID"] = dirid; dr["Role"] = kv.Key; dr["Power"] = (byte)kv.Value;
					dt.Rows.Add(dr);
				}
			}
		}
		/// <summary>
		///从缓存中获得用户[目录]权限,
		/// </summary>
		/// <param name="dirid"></param>
		/// <returns></returns>
		public static OperatePower getDirPower(int dirid)
		{
			// On a cache miss the fresh power is stored; if two callers race, the last AddOrUpdate
			// wins.
			UserPowerContext ctx = getUserPowerContext();
			OperatePower op;
			if (ctx.DirPowers.TryGetValue(dirid, out op))
			{
				return op;
			}
			op = getFreshDirPower(dirid);
			ctx.DirPowers.AddOrUpdate(dirid, op, (k, v) => op);
			return op;
		}

		public static OperatePower getFreshDirPower(int dirid)
		{
			// Negative directory IDs always get Write; an empty user name is evaluated as the
			// anonymous role.
			if (dirid < 0)
			{
				return OperatePower.Write;
			}
			string userName = Util.getUserName();
			if (string.IsNullOrEmpty(userName))
			{
				return getDirPowerForRole(dirid, "匿名用户");
			}
			return getDirPowerForUser(dirid, userName);
		}

		public static bool chkDirPower(int dirid, OperatePower op)
		{
			var dp = getDirPower(dirid);
			// Compares enum numbers, so holding Write also satisfies a request for Read.
			return (int)dp >= (int)op;
		}

		//在获得角色权限的基础之上，再获取该角色权限底下的用户权限
		public static OperatePower getDirPowerForUser(int dirid, string userName)
		{
			// System admins get Write. With directory permissions off, being able to add to any
			// form gives Write, and otherwise the result is Read.
			if (getRolePowerForUser(userName).SysAdmin)
			{
				return OperatePower.Write;
			}

			if (!Sys.EnDirPower)
			{
				foreach (DataRow dr in Templets.Table.Rows)
				{
					var tid = (int)dr["ID"];
					if (Addable(tid, false)) //如果可以添加任一表单,则有完全权限
					{
						return OperatePower.Write;
					}
				}
				return OperatePower.Read;
			}

			var currDir = Dirs.getDirById(dirid);

			// No rows for the directory gives the builder Write and everyone else None; if no role
			// has Write, the builder still gets Write; otherwise the best power among the user's
			// roles wins, stopping early at Write.
			var firstDp = getDirPowerById(dirid);
			if (firstDp.Count == 0)
			{
				if (currDir != null && currDir.Builder == userName) return OperatePower.Write;
				return OperatePower.None;
			}
			if (!firstDp.ContainsValue(OperatePower.Write) && currDir != null)
			{
				if (currDir.Builder == userName) return OperatePower.Write;
			}

			//从角色中读取权限
			OperatePower resultOp = OperatePower.None;
			foreach (string roleName in System.Web.Security.Roles.GetRolesForUser(userName))
			{
				if (firstDp.ContainsKey(roleName) && resultOp < firstDp[roleName])
				{
					resultOp = firstDp[roleName];
					if (resultOp == OperatePower.Write)
						return resultOp;
				}
			}
			return resultOp;
		}

		//在给定的目录权限中返回符合当前角色的权限
		public static OperatePower getDirPowerForRole(int dirid, string role)
		{
			// This anonymous check runs before the admin check, so anonymous always gets None when
			// directory permissions are off.
			if (role == "匿名用户" && !Sys.EnDirPower)
			{
				return OperatePower.None;
			}
			if (getRolePower(role).SysAdmin)
			{
				return OperatePower.Write;
			}
			// Only the role's own row for this directory counts; a missing row gives None.
			if (Sys.EnDirPower)
			{
				OperatePower op;
				if (getDirPowerById(dirid).TryGetValue(role, out op))
				{
					return op;
				}
				return OperatePower.None;
			}
			//未启用目录权限时,只要可在任一表单中新增数据,即有完全权限
			foreach (var item in getTempletPowers(role))
			{
				if (Addable(item.Key, item.Value, false)) return OperatePower.Write;
			}
			return OperatePower.Read;
		}

		#endregion

		public static bool AllowOperate(ObjItem objItem, Operate om, TempletPower tp, Templet t)
		{
			// Data.Operatable can veto any operation before powers are checked.
			if (!Data.Operatable(t, objItem, om))
				return false;
			if (om == Operate.Delete)
			{
				// Delete is allowed with Write power, or with a visible form whose
				// AdminMadeByOther is set.
				if (tp.MainPower >= OperatePower.Write) return true;
				if (tp.Visible) return tp.AdminMadeByOther;
				return false;
			}
			// Other operations use the power from getActualMDPower: Read, Transfer, Copy and Save
			// need at least Read, Assign needs more than Read, Edit needs Write, and anything else
			// throws.
			OperatePower thisPower = getActualMDPower(objItem, tp);
			switch (om)
			{
				case Operate.Read:
				case Operate.Transfer:
				case Operate.Copy:
				case Operate.Save:
					return thisPower >= OperatePower.Read;
				case Operate.Assign:
					return thisPower > OperatePower.Read;
				case Operate.Edit:
					return thisPower >= OperatePower.Write;
				default:
					throw new Exception("意外的OperateMode参数！");
			}
		}
	}
}
