/*
 * Decides what the current user may do with template data and workflow instances, and returns
 * true/false rather than enforcing anything. Template-wide flags in SecOptions protect an
 * operation, and users in ExceptiveRoles are exempt from it. When SecOptions.Condition is set,
 * edit, delete and sort are protected only for records that match that filter: Protected(Templet)
 * leaves those cases to ProtectedConditionally and the record-level Protected overload. Flow
 * operations are decided by flow state, by whether the user created the flow, by full template
 * power, and by whether the user really executes a node whose power allows the action.
 */
using velleno.Model;
using System;
using System.Web;

namespace velleno
{
    /// <summary>
    /// 权限相关的静态方法（函数）
    /// </summary>
    public static partial class Power
    {
        /// <summary>
        /// 获取子模板的“可读权限”。供其他权限计算函数使用，并且仅用于权限计算中（即：获取非主模板的其他权限射灯啊）
        /// </summary>
        /// <param name="tp">参照的主模板权限设置模型</param>
        /// <param name="subTempletTable">要计算可读权限的子模板表名</param>
        /// <param name="flowContext">业务流程上下文</param>
        /// <returns></returns>
        public static bool SubTempletReadable(TempletPower tp, string subTempletTable, FlowContext flowContext)
        {
            // The check comes before everything else, so a null context throws even when the power
            // setting has nothing to do with a flow.
            if (flowContext == null) throw new Exception("必须指定流程上下文参数！");
            // Node powers decide only when the setting refers to this flow's template; any other
            // template falls back to the main-power test at the end.
            if (tp.RefFrom != null && tp.RefFrom == flowContext.FlowInstance.TempletID)
            {
                // A node being processed answers alone, and the user's other participant nodes are
                // not consulted.
                if (flowContext.NodeProcessing != null)
                    return flowContext.NodeProcessing.Power.SubTempletReadable(subTempletTable);

                // Otherwise it is enough that any node the current user takes part in can read the
                // sub-template.
                var nodes = wf.getParticipantNodeIds(Users.getCurrentUser(), flowContext.FlowInstance);
                //找到一个对当前子模板有可读权限的节点，则有权限
                bool b = false;
                foreach (string nid in nodes)
                {
                    var n = flowContext.FlowInstance.FlowDefine.FindNode(nid);
                    // Node ids that the flow definition no longer contains are skipped instead of
                    // failing.
                    if (n == null) continue;
                    var p = n.Power;
                    if (p.SubTempletReadable(subTempletTable))
                    {
                        b = true;
                        break;
                    }
                }
                // A user with no participant nodes is still allowed: with an empty list b stays
                // false but Count is 0, so the result is true.
                return b || nodes.Count == 0;
            }
            // Any main power other than None counts as readable.
            return tp.MainPower != OperatePower.None;
        }

        /// <summary>
        /// 检查指定模板的指定操作对当前用户是否受保护。
        /// </summary>
        /// <param name="t">要检查的模板实例</param>
        /// <param name="protectMode">保护操作，支持：EditRecord、DeleteRecord、AddRecord、Export、Import和Sort。</param>
        /// <returns>true表示该操作受保护，否则false。</returns>
        public static bool Protected(Templet t, Operate protectMode)
        {
            // A missing template counts as protected, so callers deny the operation.
            if (t == null) return true;

            switch (protectMode)
            {
                case Operate.Edit:
                    // Edit, delete and sort are protected here only when no condition is set. With
                    // a condition, the answer depends on the record and comes from the conditional
                    // checks.
                    if (t.SecOptions.Condition == null && t.SecOptions.DisEdit)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.Delete:
                    if (t.SecOptions.Condition == null && t.SecOptions.DisDel)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.Add:
                    // Add, export, import, read and print ignore any condition, and only the flag
                    // and the role exemption count.
                    if (t.SecOptions.DisAdd)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.Export:
                    if (t.SecOptions.DisExport)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.Import:
                    if (t.SecOptions.DisImport)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.Sort:
                    if (t.SecOptions.Condition == null && t.SecOptions.DisSort)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.Read:
                    if (t.SecOptions.DisRead)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.Print:
                    if (t.SecOptions.DisPrint)
                        return !Users.InRoles(t.SecOptions.ExceptiveRoles);
                    break;
                case Operate.FlowDo: // Templets.ReadableOutFlow asks it; no security option protects handling a flow
                    break;
                // Values not listed, such as Layout, throw here.
                default: throw new Exception("意外的ProtectMode枚举值！");
            }

            // Reached when the operation's flag is off or a condition defers the decision.
            return false;
        }

        /// <summary>
        /// 检查指定模板编号的模板的指定操作对当前用户是否受保护。
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="protectMode"></param>
        /// <returns></returns>
        public static bool Protected(int tid, Operate protectMode)
        {
            // An unknown id gives a null template, which the overload treats as protected.
            return Protected(Templets.getTempletById(tid), protectMode);
        }

        /// <summary>
        /// 受保护的操作（启用了模板高级安全选项设置）。用于记录编辑和删除操作前检查被操作的记录属于授权范围。
        /// </summary>
        /// <param name="t"></param>
        /// <param name="protectMode">保护操作，支持：EditRecord、DeleteRecord和Sort</param>
        /// <returns></returns>
        public static bool ProtectedConditionally(Templet t, Operate protectMode)
        {
            // Unlike Protected, a null template gives false here, meaning no conditional
            // protection.
            if (t == null) return false;
            // Without a condition, any protection was already decided unconditionally by
            // Protected. Exempt users are never conditionally protected.
            if (t.SecOptions.Condition == null || Users.InRoles(t.SecOptions.ExceptiveRoles))
                return false;

            switch (protectMode)
            {
                case Operate.Edit:
                    // True only means a condition applies, and the caller still has to test the
                    // record against it.
                    return t.SecOptions.DisEdit;
                case Operate.Delete:
                    return t.SecOptions.DisDel;
                case Operate.Sort:
                    return t.SecOptions.DisSort;
                // Add, export, import and other operations have no conditional form and throw.
                default: throw new Exception("意外的ProtectMode枚举值！");
            }
        }

        /// <summary>
        /// 判断当前用户对指定记录的指定操作是否受保护（排除角色除外）。根据模板安全选项（SecOptions）处理。
        /// </summary>
        /// <param name="objItem">用于过滤的数据对象。仅当数据对象符合过滤条件时，指定操作才受保护。</param>
        /// <param name="sec">要检查的记录或模板的高级安全选项配置。</param>
        /// <param name="protectMode">保护操作</param>
        /// <returns>true表示受保护，否则false。</returns>
        public static bool Protected(ObjItem objItem, SecOptions sec, Operate protectMode)
        {
            // Add, export and import ignore the record and its condition and depend only on the
            // flag and the role exemption. Read, edit, delete and sort fall through to the exemption
            // and condition checks below only when their flag is set.
            switch (protectMode)
            {
                case Operate.Read:
                    if (!sec.DisRead) return false;
                    break;
                case Operate.Edit:
                    if (!sec.DisEdit) return false;
                    break;
                case Operate.Delete:
                    if (!sec.DisDel) return false;
                    break;
                case Operate.Add:
                    return sec.DisAdd && !Users.InRoles(sec.ExceptiveRoles);
                case Operate.Export:
                    return sec.DisExport && !Users.InRoles(sec.ExceptiveRoles);
                case Operate.Import:
                    return sec.DisImport && !Users.InRoles(sec.ExceptiveRoles);
                case Operate.Sort:
                    if (!sec.DisSort) return false;
                    break;
                // Layout is protected for everyone, with no role exemption and no condition.
                case Operate.Layout:
                    return true;
            }

            // The exemption is checked before the filter, so exempt users never have the condition
            // applied. Operations not named in the switch also arrive here without a flag check.
            if (Users.InRoles(sec.ExceptiveRoles)) return false;

            // A set flag with no condition protects every record.
            if (sec.Condition == null) return true;

            // With a condition, only matching records are protected. For example, if DisEdit is
            // set and objItem matches the filter, the result is true; if it does not match, the
            // result is false.
            return Data.MatchFilter(objItem, sec.Condition);
        }

        /// <summary>
        /// 确定当前用户对于指定的流程（被指定的tid 和 rid 定义）是否拥有指定类型的操作权。
        /// </summary>
        /// <param name="tid"></param>
        /// <param name="rid"></param>
        /// <param name="user"></param>
        /// <param name="op"></param>
        /// <returns></returns>
        public static bool FlowOperable(int tid, int rid, UserInfo user, FlowOperate op)
        {
            // An unknown tid/rid pair yields a null instance, which the overload answers with
            // false.
            return FlowOperable(wf.getFlowInstance(tid, rid), user, op);
        }

        /// <summary>
        /// 确定当前用户对于指定的流程实例是否拥有指定的操作权。
        /// </summary>
        /// <param name="flow">流程实例。</param>
        /// <param name="user">用户实例。</param>
        /// <param name="op">操作权类型。</param>
        /// <returns></returns>
        public static bool FlowOperable(FlowInstance flow, UserInfo user, FlowOperate op)
        {
            // No flow instance means no right of any kind.
            if (flow == null) return false;

            // Delete, cancel, back and edit take their candidate nodes from this workflow
            // template.
            WorkFlow wflow = flow.GetTemplet() as WorkFlow;

            if (op == FlowOperate.Submit)
            {
                // Before the flow starts, only its creator may submit. While it runs, submit is
                // always allowed, and in any other state it is refused.
                switch (flow.State)
                {
                    case FlowState.None:
                    case FlowState.Inited:
                        return user.UserName == flow.Creator.UserName;
                    case FlowState.Running:
                        return true;
                    default:
                        return false;
                }
            }
            if (op == FlowOperate.Delete)
            {
                // The creator may delete the flow only while it has not started.
                if (flow.Creator.UserName == user.UserName
                    && (flow.State == FlowState.None || flow.State == FlowState.Inited))
                    return true;

                // Full template power allows deletion in any state.
                if (getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All) return true;

                // Which node permission counts depends on whether the flow is finished. The user
                // must really execute one of the nodes found.
                var nodes = flow.State == FlowState.Finished
                    ? wflow.FlowNodes.FindAll(n => n.Power.AllowDelFinished)
                    : wflow.FlowNodes.FindAll(n => n.Power.AllowDelUnfinished);
                return wf.IsRealExecutor(flow, user, nodes);
            }
            if (op == FlowOperate.Read)
            {
                // Read is allowed with full power or to any participant of the flow.
                if (getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All) return true;

                return wf.IsParticipant(flow, user);
            }
            if (op == FlowOperate.Pause)
            {
                // The state is checked before power, so even full power cannot pause a flow that
                // is not running.
                if (flow.State != FlowState.Running) return false;
                if (getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All) return true;
                return flow.Creator.UserName == user.UserName;
            }
            if (op == FlowOperate.Resume)
            {
                // Resume applies only to aborted flows, again checked before power and creator.
                if (flow.State != FlowState.Aborted) return false;
                if (getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All) return true;
                return user.UserName == flow.Creator.UserName;
            }
            if (op == FlowOperate.Cancel)
            {
                if (getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All) return true;

                // Cancelling requires executing a node whose power allows layout.
                var nodes = wflow.FlowNodes.FindAll(n => n.Power.AllowLayout);
                return wf.IsRealExecutor(flow, user, nodes);
            }
            if (op == FlowOperate.Back)
            {
                // As the detail page offers 退回: full control, or a handler of a step that allows returning.
                if (getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All) return true;

                var nodes = wflow.FlowNodes.FindAll(n => n.Power.AllowBack);
                return wf.IsRealExecutor(flow, user, nodes);
            }
            if (op == FlowOperate.Edit)
            {
                //对于非流程发起者而言，如果不是流程模板管理员也不是流程的当前参与者，则不能编辑整个流程。
                if (getFreshTempletPower(flow.TempletID, user.UserName).MainPower == OperatePower.All) return true;

                //保证当前用户是流程的当前参与者：
                var nodeIds = wf.getCurrentNodeIds(flow.GetStatus());
                // Only nodes current in the flow's status count, so someone who handled an earlier
                // step cannot edit the whole flow.
                var nodes = wflow.FlowNodes.FindAll(n => nodeIds.Contains(n.NodeId));

                return wf.IsRealExecutor(flow, user, nodes);
            }

            // Any other FlowOperate value throws, and the message names the value.
            throw new Exception("暂未支持的FlowOperate枚举值：" + op.ToString());
        }
    }
}
