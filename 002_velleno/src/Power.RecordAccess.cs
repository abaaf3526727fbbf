/*
 * Decides whether the current user may read, add, edit or delete a record, manage a directory, or
 * see or edit a field. Each check combines a template power (main power, read level, filter
 * conditions, writable field ids and a RefFrom template id) with an optional workflow context.
 * Without a flow context, a record check gates on Data.Operatable and then ranks the main power
 * for that record through getActualMDPower. With a flow context, the workflow's DataOpera setting,
 * FlowOperable or node powers decide for the flow's own template and for lists whose RefFrom is
 * that template; any other template falls back to the non-flow check. Field checks use the same
 * split: the processing node first, then participant nodes, then the template power.
 * RefedSourceDisabled answers the opposite question, where true means hide or disable.
 */
using velleno.Utility;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web;

namespace velleno
{
    public static partial class Power
    {
        /// <summary>
        /// 记录是否满足一个数据项的操作权限
        /// </summary>
        public static bool AllowOperate(Model.Templet t, Model.ObjItem objItem, Model.Operate om, Model.TempletPower tp, Model.FlowContext flowContext)
        {
            if (flowContext == null) //如果没有传入flowContext则不是在流程中查询数据，仅依据自身表单参数进行判断
            {
                // Data.Operatable is a gate that comes before any power check, so a false result
                // here wins even over MainPower All.
                if (!Data.Operatable(t, objItem, om, null))
                    return false;

                if (tp.MainPower == Model.OperatePower.All)
                    return true;
                if (tp.MainPower == Model.OperatePower.None)
                    return false;
                // Only reached when MainPower is neither All nor None, so All grants this
                // operation even when both flags are false.
                if (om == Model.Operate.AdminMadeByOther)
                    return tp.ObjItemRead && tp.AdminMadeByOther;

                // Narrows a Read or Write main power to what this particular record allows, based
                // on its security level, its creator and the filter conditions.
                Model.OperatePower actualPower = getActualMDPower(objItem, tp);
                switch (om)
                {
                    case Model.Operate.Read:
                    case Model.Operate.Add:
                    case Model.Operate.Valicate:
                        // Add and Valicate need only read power. For example, MainPower Read with
                        // a matching read condition gives Read, so Add returns true.
                        return (int)actualPower >= (int)Model.OperatePower.Read;
                    case Model.Operate.Edit:
                        // Edit needs a value strictly above Read, so a record narrowed to Read can
                        // be viewed but not edited.
                        return (int)actualPower > (int)Model.OperatePower.Read;
                    case Model.Operate.Delete:
                        // For MainPower Write, All only comes from AdminMadeByOther or the current
                        // user being the creator, and it survives only if an edit condition
                        // matches or none are set.
                        return actualPower == Model.OperatePower.All;
                    default:
                        // Operations such as Save, Export or Print throw here instead of returning
                        // false.
                        throw new Exception("意外的OperateMode参数！");
                }
            }
            else //如果传入了flowContext则是在流程中查询数据
            {
                // Inside a flow, the flow template's ID is passed to Data.Operatable so the gate
                // can judge the record in the context of that business.
                if (!Data.Operatable(t, objItem, om, flowContext.Templet.ID))
                    return false;

                Model.UserInfo user = Users.getCurrentUser();

                if (flowContext.Templet.ID == t.ID) //如果要查询的导航树即流程业务模板
                {
                    switch (om)
                    {
                        case Model.Operate.Edit:
                            // Edit on the flow's own record passes when the workflow fully enables
                            // data operation and the four-argument AllowOperate grants Edit.
                            // Otherwise FlowOperable decides for this instance and user.
                            if (t.WorkFlow != null && t.WorkFlow.DataOpera == Model.DataOpera.Enable && AllowOperate(objItem, Model.Operate.Edit, tp, t))
                                return true;
                            else return FlowOperable(flowContext.FlowInstance, user, Model.FlowOperate.Edit);
                        case Model.Operate.Delete:
                            if (t.WorkFlow != null && t.WorkFlow.DataOpera == Model.DataOpera.Enable && AllowOperate(objItem, Model.Operate.Delete, tp, t))//为追加业务时可使用此功能
                                return true;
                            else return FlowOperable(flowContext.FlowInstance, user, Model.FlowOperate.Delete);
                        case Model.Operate.Read:
                        case Model.Operate.Add:
                        case Model.Operate.Valicate:
                            // Reading needs DataOpera only to differ from Disable, so Readonly is
                            // enough, whereas Edit and Delete above need Enable. Add and Valicate
                            // are checked as Read.
                            if (t.WorkFlow != null && t.WorkFlow.DataOpera != Model.DataOpera.Disable && AllowOperate(objItem, Model.Operate.Read, tp, t))
                                return true;
                            else return FlowOperable(flowContext.FlowInstance, user, Model.FlowOperate.Read);
                        default:
                            throw new Exception("意外的OperateMode参数：" + om.ToString());
                    }
                }

                //RefFrom属性为本表单时，可在列表中新建、修改、删除引用数据
                if (tp.RefFrom == flowContext.Templet.ID)
                {
                    switch (om)
                    {
                        case Model.Operate.Read:
                        case Model.Operate.Add:
                        case Model.Operate.Valicate:
                            if (flowContext.Templet.WorkFlow.DataOpera != Model.DataOpera.Disable && AllowOperate(objItem, Model.Operate.Read, tp, t))
                                return true;

                            // Otherwise, read access comes from any node the user takes part in
                            // whose power marks this table as a readable sub-template.
                            StringCollection participants = wf.getParticipantNodeIds(user, flowContext.FlowInstance);
                            foreach (string nodeId in participants) //遍历当前用户参与的本业务节点
                            {
                                Model.FlowNode fn = flowContext.FlowInstance.FlowDefine.FindNode(nodeId);
                                if (fn != null && fn.Power.SubTempletReadable(t.TableName))
                                    return true;
                            }
                            // A user who takes part in no node is allowed. A user who takes part
                            // only in nodes without read rights on this table is refused. For
                            // example, no participant nodes gives true, while two non-readable
                            // nodes give false.
                            return participants.Count == 0;
                        case Model.Operate.Edit:
                        case Model.Operate.Delete:
                            if (om == Model.Operate.Edit && flowContext.Templet.WorkFlow.DataOpera == Model.DataOpera.Enable && AllowOperate(objItem, Model.Operate.Edit, tp, t))
                                return true;
                            if (om == Model.Operate.Delete && flowContext.Templet.WorkFlow.DataOpera == Model.DataOpera.Enable && AllowOperate(objItem, Model.Operate.Delete, tp, t))
                                return true;

                            // The creator is recognised only while the instance is still in the
                            // Inited state and the user names match.
                            bool isCreator = flowContext.FlowInstance.State == Model.FlowState.Inited && flowContext.FlowInstance.Creator.UserName == user.UserName;
                            // Outside a processing node, only the creator of an inited instance
                            // can edit or delete list data.
                            if (flowContext.NodeProcessing == null && !isCreator)
                                return false;
                            // A creator without a processing node is judged by the start node's
                            // power over this table.
                            Model.Power power = (flowContext.NodeProcessing ?? flowContext.FlowInstance.FlowDefine.StartNode).Power;
                            return power.SubTempletWritable(t.TableName);
                        default:
                            throw new Exception("意外的OperateMode参数：" + om.ToString());
                    }
                }

                // Any template unrelated to the running flow is judged as if there were no flow,
                // which calls Data.Operatable again with a null flow template id.
                return AllowOperate(t, objItem, om, tp, null);
            }
        }

        /// <summary>
        /// 记录数据表单的数据项实际操作权限
        /// </summary>
        private static Model.OperatePower getActualMDPower(Model.ObjItem objItem, Model.TempletPower tp)
        {
            // p is assigned only in the Write branch, because every other branch returns directly.
            Model.OperatePower p;
            //读取数据项主实体权限
            switch (tp.MainPower)
            {
                case Model.OperatePower.None:
                case Model.OperatePower.All:
                    // None and All are returned unchanged, with no security-level or filter check
                    // on the record.
                    return tp.MainPower;
                case Model.OperatePower.Read:
                    // A record whose security level is above ReadPower is hidden even under read
                    // power.
                    if (objItem.SecLevel > tp.ReadPower)
                        return Model.OperatePower.None;
                    // Without read conditions, every record within the level is readable. With
                    // them, matching any one filter is enough.
                    if (IsTableEmptyOrNull(tp.ReadConditions))
                        return Model.OperatePower.Read;
                    foreach (Model.Filter f in tp.ReadConditions)
                    {
                        if (Data.MatchFilter(objItem, f))
                            return Model.OperatePower.Read;
                    }
                    return Model.OperatePower.None;
                case Model.OperatePower.Write:
                    // Write never yields Write itself. It yields All for an admin of others'
                    // records or for the creator, and otherwise Read or None depending on the
                    // record's security level.
                    if (tp.AdminMadeByOther || string.Equals(objItem.Creator, Users.getCurrentUser().UserName))
                        p = Model.OperatePower.All;
                    else if (objItem.SecLevel > tp.ReadPower)
                        p = Model.OperatePower.None;
                    else
                        p = Model.OperatePower.Read;
                    break;
                default:
                    throw new Exception("意外的OperatePower枚举值！");
            }

            // Edit conditions can only lower power. If none matches, All drops to Read, so the
            // record stays visible but cannot be edited or deleted.
            if ((int)p > (int)Model.OperatePower.Read && !IsTableEmptyOrNull(tp.EditConditions))//有写入条件时，仅满足条件的数据项可管理
            {
                foreach (Model.Filter f in tp.EditConditions)
                {
                    if (Data.MatchFilter(objItem, f))
                    {
                        return p;
                    }
                }
                return Model.OperatePower.Read;
            }
            return p;
        }


        /// <summary>
        /// 记录是否有权限管理ID指定的目录
        /// </summary>
        /// <param name="dirid">目录ID，若小于0则不对目录权限进行检查</param>
        /// <param name="tid">模板ID</param>
        /// <returns></returns>
        public static bool chkPower(int dirid, int tid)
        {
            // The template power check runs first. A negative dirid then skips the directory
            // check, while any other id needs All power on that directory.
            if (!HasTempletPower(tid, false))
                return false;

            //判断是否拥有目录权限
            if (dirid < 0)
                return true;
            else
                return chkDirPower(dirid, Model.OperatePower.All);
        }

        /// <summary>
        /// 记录对指定模板是否有操作权限
        /// </summary>
        /// <param name="t"></param>
        /// <param name="tp"></param>
        /// <param name="flowContext"></param>
        /// <param name="om">作为权限控制的操作</param>
        /// <returns>返回检查结果，若为true则表示该模板应被隐藏或禁止使用</returns>
        public static bool RefedSourceDisabled(Model.Templet t, Model.TempletPower tp, Model.FlowContext flowContext, Model.Operate om)
        {
            //列表模式主模板
            if (!tp.RefFrom.HasValue)
                return false;

            // Add-like operations and AdminMadeByOther are never disabled, whatever the flow state
            // is.
            if (om == Model.Operate.Add || om == Model.Operate.Valicate || om == Model.Operate.AdminMadeByOther)
                return false; //当为添加模式时原则上不应禁用

            if (flowContext != null && tp.RefFrom.Value == flowContext.FlowInstance.TempletID) //本业务的列表
            {
                if (flowContext.NodeProcessing == null) //若不在某个节点中（进流程后在处理单查询所有引用数据）
                {
                    if (om == Model.Operate.Read)
                    {
                        // Collects every node whose power can read this table. The list is hidden
                        // unless the user is a real executor on one of those nodes.
                        List<Model.FlowNode> nodes = flowContext.FlowInstance.FlowDefine.FlowNodes.FindAll(delegate (Model.FlowNode fn) { return fn.Power.SubTempletReadable(t.TableName); });
                        return !wf.IsRealExecutor(flowContext.FlowInstance, Users.getCurrentUser(), nodes); //判断是否可在该处理单执行
                    }
                    else
                        return true;
                }

                //列表在（正执行的）流程节点中
                if (om == Model.Operate.Read)
                    return !flowContext.NodeProcessing.Power.SubTempletReadable(t.TableName);
                else
                {
                    // Inside a node, writes are disabled unless the node's power makes this table
                    // a writable sub-template.
                    return !flowContext.NodeProcessing.Power.SubTempletWritable(t.TableName);
                }
            }

            //引用数据列表
            Model.WorkFlow workFlow = wf.getTempletWorkFlow(tp.RefFrom.Value);
            // A referenced template without a workflow never disables the list.
            if (workFlow == null)
                return false;

            switch (workFlow.DataOpera)
            {
                case Model.DataOpera.Enable:    //引用数据项完全可用
                    return false;
                case Model.DataOpera.Readonly:         //在已创建时为固定数据
                    // Readonly leaves only Read available, so every other operation reaching this
                    // point is disabled.
                    return om != Model.Operate.Read;
                case Model.DataOpera.Disable:     //引用数据项完全隐藏
                    return true;
                default:
                    throw new Exception("意外的DataOpera枚举值：" + workFlow.DataOpera.ToString());
            }
        }

        /// <summary>
        /// 返回字段是否允许编辑
        /// </summary>
        public static bool FieldEditable(Model.Field f, Model.TempletPower tp, Model.FlowContext flowContext)
        {
            // The field's own editability is a gate that no power or flow setting can override.
            if (!Fields.Editable(f))
                return false;

            // When no template power is passed in, the one for the field's own template is looked
            // up.
            if (tp == null)
                tp = getTempletPower(f.TempletId);
            if (flowContext != null)
            {
                // An enabled workflow combined with a writable field in the template power allows
                // editing even outside a node.
                if (flowContext.Templet.WorkFlow.DataOpera == Model.DataOpera.Enable && tp.WritableField(f.ID))
                    return true;

                // Apart from that case, no field is editable inside a flow while no node is being
                // processed.
                if (flowContext.NodeProcessing == null)
                    return false;

                if (f.TempletId == flowContext.FlowInstance.TempletID)
                {
                    Model.Power pw = flowContext.NodeProcessing.Power;
                    // For a field of the flow's own template, the processing node's field power
                    // replaces the template power entirely.
                    return pw.FieldWritable(f.ID);
                }
                else if (tp.RefFrom.HasValue && tp.RefFrom.Value == flowContext.FlowInstance.TempletID)
                {
                    string tbName = Templets.getTableName(f.TempletId);
                    Model.Power pw = flowContext.NodeProcessing.Power;
                    // A field of a list referenced from the flow is judged by whether the node can
                    // write the whole table, not by the field itself.
                    return pw.SubTempletWritable(tbName);
                }
                else
                    return tp.WritableField(f.ID);
            }
            else
            {
                return tp.WritableField(f.ID);
            }
        }


        /// <summary>
        /// 记录当前的记录是否可被查询
        /// </summary>
        /// <param name="tid">模板ID</param>
        /// <param name="fieldName">字段名</param>
        /// <returns>是否允许访问，false表示禁止访问</returns>
        public static bool FieldReadable(int tid, string fieldName)
        {
            return FieldReadable(Fields.getField(tid, fieldName));
        }

        public static bool FieldReadable(Model.Field f)
        {
            // An unknown field name resolves to null and is treated as unreadable.
            return f != null && FieldReadable(f, getTempletPower(f.TempletId));
        }

        /// <summary>
        /// 根据业务参数过滤显示的字段项
        /// 只在对TempletQuery作DataBind前调用
        /// </summary>
        /// <param name="field"></param>
        /// <param name="tp"></param>
        /// <returns></returns>
        public static bool FieldReadable(Model.Field field, Model.TempletPower tp)
        {
            if (field == null)
                return false;

            switch (tp.MainPower)
            {
                case Model.OperatePower.Read:
                    // Under read power, a field is visible when ReadPower reaches its security
                    // level.
                    return tp.ReadPower >= field.SecLevel;
                case Model.OperatePower.Write:
                    // When no writable field ids are set, fixed fields compare ReadPower with
                    // SecLevel and dynamic-type fields compare it with MdPowers.
                    if (IsTableEmptyOrNull(tp.WritableFieldIds))
                    {
                        if ((field.IsDynamicType == false))
                        {
                            return tp.ReadPower >= field.SecLevel;
                        }
                        else
                        {
                            return tp.ReadPower >= field.MdPowers;
                        }
                    }
                    else
                    {
                        // Membership is tested with ObjItemName rather than the field ID.
                        if (tp.WritableFieldIds.Contains(field.ObjItemName))
                        {
                            if ((field.IsDynamicType == false))
                            {
                                return tp.ReadPower >= field.SecLevel;
                            }
                            else
                            {
                                return tp.ReadPower >= field.MdPowers;
                            }
                        }
                        else
                        {
                            // A field missing from the writable list is always compared against
                            // MdPowers, whatever its type.
                            return tp.ReadPower >= field.MdPowers;
                        }
                    }
                case Model.OperatePower.All:
                    return true;
                default:
                    // None, and any other value, hides the field.
                    return false;
            }
        }

        /// <summary>
        /// 返回当前的字段对象是否允许访问
        /// </summary>
        /// <param name="field">当前字段对象</param>
        /// <param name="tp">指定用于访问该字段对象的权限授权模式</param>
        /// <param name="flowContext">指定表示业务运行时环境的访问上下文对象，若为NULL，则不考虑流程环境权限判断该字段定义是否允许被访问</param>
        /// <returns></returns>
        public static bool FieldReadable(Model.Field @field, Model.TempletPower tp, Model.FlowContext flowContext)
        {
            if (flowContext == null)
                return FieldReadable(field, tp);

            Model.FlowInstance curTempletInst = flowContext.FlowInstance;
            Model.Power pw;

            //【当前要判断权限的字段定义属于当前流程对应的数据表】
            if (field.TempletId == curTempletInst.TempletID)
            {
                if (flowContext.NodeProcessing != null)
                {
                    // While a node is processing, that node's field visibility alone decides, and
                    // the template power is ignored.
                    pw = flowContext.NodeProcessing.Power;
                    return pw.FieldVisible(field.ID);
                }

                // Outside a node, the template power is enough unless the workflow disables data.
                if (flowContext.Templet.WorkFlow.DataOpera != Model.DataOpera.Disable && FieldReadable(field, tp))
                    return true;

                StringCollection participants = wf.getParticipantNodeIds(Users.getCurrentUser(), curTempletInst);
                bool hasvisible = false;
                foreach (string nodeId in participants)
                {
                    Model.FlowNode fn = curTempletInst.FlowDefine.FindNode(nodeId);

                    if (fn != null)
                    {
                        pw = fn.Power;
                        if (pw.FieldVisible(field.ID))
                        {
                            hasvisible = true;
                            break;
                        }
                    }
                }
                // As with records, a user who takes part in no node sees the field. A participant
                // sees it only if one of their nodes shows it.
                return hasvisible || participants.Count == 0;
            }

            // Fields of lists referenced from the running flow's template are always readable
            // inside that flow.
            if (tp.RefFrom.HasValue && tp.RefFrom.Value == curTempletInst.TempletID)
                return true;
            return FieldReadable(field, tp);
        }
    }
}
