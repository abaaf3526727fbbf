/*
 * Renders a stored workflow as editable HTML for a client-side designer and writes the edited
 * design back. InitByWorkFlow turns each FlowNode into a start, end or generic div whose obj
 * attribute holds the node as JSON, with outgoing links emitted as anchor elements and, when a
 * flow id is set, a CSS class for each node's task state. Branch filters and auto-process
 * conditions are not carried in that JSON; they are kept in Session under the filter name or
 * "AutoCond_" plus the node ID, and Save looks them up there, so Save depends on a session in
 * which they were stored. Save parses the posted node array from a hidden field, validates and
 * normalizes each node, prunes wait lists and saves through wf.Save, keeping the flow ID and
 * DataOpera in ViewState across postbacks.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace velleno
{
    public partial class flow : MyPage
    {
        /// <summary>
        /// Only Design permits saving; Save throws in either progress mode.
        /// </summary>
        enum OperaMode { Design, ProgressView, AdvProgressView }

        /// <summary>
        /// Template ID; Save stores it on the WorkFlow, and HasUser uses it to look up the
        /// executor's user field.
        /// </summary>
        int tid;
        int rid;
        /// <summary>
        /// When positive, InitByWorkFlow fetches task states so each node can be styled by its
        /// progress.
        /// </summary>
        int flowid;
        OperaMode operaMode;

        /// <summary>
        /// Builds the default subject placeholder text. The user token depends on Sys.EnRealName,
        /// and a non-empty FirstIdenField is appended in brackets: with FirstIdenField "No" and
        /// EnRealName false the result is "$UserName$$Now$发起的$Templet$：[No]".
        /// </summary>
        string getDefaultSubjectTemplate(Templet t)
        {
            string defSubject = (Sys.EnRealName ? "$UserRealName$" : "$UserName$") + "$Now$发起的$Templet$";
            if (!string.IsNullOrEmpty(t.FirstIdenField))
                defSubject += "：[" + t.FirstIdenField + "]";
            return defSubject;
        }

        /// <summary>
        /// A null workflow leaves every control untouched.
        /// </summary>
        void InitByWorkFlow(WorkFlow workFlow)
        {
            if (workFlow != null)
            {
                // Kept in ViewState so that Save, on a later postback, can reuse the same ID and
                // DataOpera; Save overwrites the ID after saving.
                this.ViewState["flowid"] = workFlow.ID;
                this.ViewState["DataOpera"] = workFlow.DataOpera;
                

                Dictionary<string, NodeState> taskStatus = null;

                // Only an existing flow has task states; otherwise taskStatus stays null and no
                // state class is added to any node.
                if (this.flowid > 0)
                    taskStatus = wf.getTaskStatus(this.flowid);

                foreach (FlowNode wfn in workFlow.FlowNodes)
                {
                    switch (wfn.Type)
                    {
                        case NodeType.Start:
                            // Each Next becomes an empty anchor carrying the target ID. A
                            // conditioned Next also gets a condition attribute of the form
                            // ProcessAction|CombineLogic|filter name, with both enums written as
                            // their numeric values.
                            if (wfn.Nexts != null && wfn.Nexts.Count > 0)
                            {
                                StringBuilder sb = new StringBuilder();
                                foreach (Next n in wfn.Nexts)
                                {
                                    sb.Append("<a nextid='" + HttpUtility.HtmlAttributeEncode(n.NextID) + "'");
                                    FlowCondition fc = n.FlowCondition;
                                    if (fc != null)
                                    {
                                        sb.Append(" condition='" + (byte)fc.ProcessAction + "|" + (byte)fc.CombineLogic + "|"
                                             + HttpUtility.HtmlAttributeEncode((fc.Filter == null) ? "" : fc.Filter.Name) + "'");
                                        // The filter itself goes into Session under its name,
                                        // which is where Save retrieves it.
                                        if (fc.Filter != null)
                                            Session[fc.Filter.Name] = fc.Filter;
                                    }
                                    sb.Append("></a>");
                                }
                                start.InnerHtml = "<div class='text'>开始</div><div class='nexts'>" + sb.ToString() + "</div>";

                                // The clone is serialized without Nexts because the links already
                                // travel as anchors; cloning keeps wfn's own Nexts intact.
                                FlowNode tmpFN = Util.FullClone<FlowNode>(wfn);
                                tmpFN.Nexts = null;
                                start.Attributes["obj"] = ToJson(tmpFN);
                            }
                            else
                                start.Attributes["obj"] = ToJson(wfn);
                            // Executor units are turned into display names for the client.
                            start.Attributes["units"] = Users.MakeUnitNames(wfn.Executor.Units);
                            break;

                        case NodeType.End:
                            end.Attributes["obj"] = ToJson(wfn);
                            break;

                        default:
                            HtmlGenericControl control = new HtmlGenericControl("div");
                            string infoClass = "node";
                            // States map to classes: Partially or Received gives doing, Completed
                            // gives done, Passed gives pass, Rejected gives cancel, and Abort
                            // gives abort. A node with no recorded state gets "un", and any other
                            // enum value throws.
                            if (taskStatus != null)
                            {
                                NodeState ns;
                                if (taskStatus.TryGetValue(wfn.ID, out ns))
                                {
                                    switch (ns)
                                    {
                                        case NodeState.Partially:
                                        case NodeState.Received:
                                            infoClass += " doing";
                                            break;

                                        case NodeState.Completed:
                                            infoClass += " done";
                                            break;

                                        case NodeState.Passed:
                                            infoClass += " pass";
                                            break;

                                        case NodeState.Rejected:
                                            infoClass += " cancel";
                                            break;

                                        case NodeState.Abort:
                                            infoClass += " abort";
                                            break;

                                        default:
                                            throw new Exception("意外的NodeState枚举值：" + ns.ToString());
                                    }
                                }
                                else
                                    infoClass += " un";
                            }

                            control.Attributes["class"] = infoClass;

                            // The node ID becomes the element ID, matching the nextid values in
                            // other nodes' anchors.
                            control.ID = wfn.ID;
                            control.Attributes["units"] = Users.MakeUnitNames(wfn.Executor.Units);

                            // The condition is stored per node ID so that Save can reattach it
                            // when AutoProcess.Mode is ByCondition.
                            if (wfn.AutoProcess != null && wfn.AutoProcess.Condition != null)
                                Session["AutoCond_" + wfn.ID] = wfn.AutoProcess.Condition;

                            // The node name is HTML-encoded for the label, and the nexts div gets
                            // the same anchor markup as the start node.
                            StringBuilder sb1 = new StringBuilder("<div class='text'>" + HttpUtility.HtmlEncode(wfn.Name) + "</div><div class='nexts'>");
                            if (wfn.Nexts != null && wfn.Nexts.Count > 0)
                            {
                                foreach (Next n in wfn.Nexts)
                                {
                                    sb1.Append("<a nextid='" + HttpUtility.HtmlAttributeEncode(n.NextID) + "'");
                                    FlowCondition fc = n.FlowCondition;
                                    if (fc != null)
                                    {
                                        sb1.Append(" condition='" + (byte)fc.ProcessAction + "|" + (byte)fc.CombineLogic + "|"
                                             + HttpUtility.HtmlAttributeEncode((fc.Filter == null) ? "" : fc.Filter.Name) + "'");
                                        if (fc.Filter != null)
                                            Session[fc.Filter.Name] = fc.Filter;
                                    }
                                    sb1.Append("></a>");
                                }

                                FlowNode tmpFN = Util.FullClone<FlowNode>(wfn);
                                tmpFN.Nexts = null;
                                control.Attributes["obj"] = ToJson(tmpFN);
                            }
                            else
                                control.Attributes["obj"] = ToJson(wfn);
                            sb1.Append("</div>");
                            control.InnerHtml = sb1.ToString();
                            phNodes.Controls.Add(control);
                            break;
                    }
                }

                // Copies the workflow options into the form controls that Save reads back.
                needPlanTime.Checked = workFlow.Options.PlanTime;
                cbAutoSubject.Checked = workFlow.Options.AutoSubject;
                string subjectTemplate = workFlow.Options.SubjectTemplate;
                tbSt.Text = subjectTemplate;
            }//end if (workFlow != null)
        }

        /// <summary>
        /// Postback handler. Nodes are checked in order and the first failing rule throws, so
        /// nothing is saved unless every node passes.
        /// </summary>
        protected void Save(object sender, EventArgs e)
        {
            if (operaMode != OperaMode.Design)
                throw new Exception("当前是流程进度查看模式，不允许修改流程设计！");

            // Nodes come only from the posted hidden field, not from the stored flow.
            string nodesJson = this.nodeObjs.Value; //获取保存在HiddenField中的设计信息
            FlowNode[] nodes = Util.ParseJson<FlowNode[]>(nodesJson, false);

            List<FlowNode> list = new List<FlowNode>();

            foreach (FlowNode n in nodes)
            {
                #region 处理坐标
                // AtLeast must be non-negative and, when UsePercent is set, at most 100; for
                // example, 120 with UsePercent throws, while 120 without it passes.
                if (n.Coordinate.AtLeast < 0 || (n.Coordinate.UsePercent && n.Coordinate.AtLeast > 100))
                    throw new Exception("流程分支条件会话过期，请重新设置条件!");
                #endregion

                #region 处理自动处理Condition
                // Auto-processing rules: no manual next choice; ByCondition needs a condition held
                // in the session; ByTime needs a time limit. The action must match the task type
                // (Complete is not allowed for Approve, and Pass or Reject only for Approve), and
                // next steps must not rely on this step choosing their executors or time limits.
                if (n.AutoProcess != null)
                {
                    if (n.ChoiceNextManually)
                        throw new Exception("步骤\"" + n.Name + "\"设置了自动处理，不能勾选\"由处理人选择下一步骤\"！");

                    if (n.AutoProcess.Mode == AutoMode.ByCondition)
                    {
                        // Any condition in the posted JSON is replaced; only the one stored in
                        // Session under this node ID counts.
                        Filter condition = Session["AutoCond_" + n.ID] as Filter;
                        if (condition == null)
                        {
                            throw new Exception("步骤\"" + n.Name + "\"尚未设置自动处理条件！");
                        }
                        else
                        {
                            n.AutoProcess.Condition = condition;
                        }
                    }
                    else if (n.AutoProcess.Mode == AutoMode.ByTime)
                    {
                        if (n.TimeLimit.TimeLimitMode == TimeLimitMode.None)
                            throw new Exception("步骤\"" + n.Name + "\"未设置处理时限，因此自动处理设置无效！");
                    }

                    if(n.AutoProcess.Action == AutoAction.Complete && n.TaskType == TaskType.Approve)
                        throw new Exception("步骤\"" + n.Name + "\"自动处理动作与步骤类型不符！");

                    if(Util.Is<AutoAction>(n.AutoProcess.Action, AutoAction.Pass, AutoAction.Reject) && n.TaskType != TaskType.Approve)
                        throw new Exception("步骤\"" + n.Name + "\"自动处理动作与步骤类型不符！");


                    if (n.Nexts != null)
                    {
                        foreach (Next next in n.Nexts)
                        {
                            // Linear search of the posted nodes for the target; a Next pointing at
                            // no posted node is skipped rather than rejected.
                            FlowNode nn = null;
                            foreach (FlowNode fn in nodes)
                                if (fn.ID == next.NextID)
                                {
                                    nn = fn;
                                    break;
                                }
                            if (nn == null)
                                continue;

                            if (Util.Is(nn.Executor.ExecutorMode, ExecutorMode.AssignByFields, ExecutorMode.AssignByFields))
                                throw new Exception("\"" + n.Name + "\"设置了自动处理，但其下一步步骤依赖其指定处理者！");
                            if (nn.TimeLimit.TimeLimitMode == TimeLimitMode.AppointByPrev)
                                throw new Exception("\"" + n.Name + "\"设置了自动处理，但其下一步步骤依赖其指定处理时限！");
                        }
                    }

                    // OnRepeat cannot be combined with Pass or Reject.
                    if (n.AutoProcess.Mode == AutoMode.OnRepeat)
                        if (Util.Is(n.AutoProcess.Action, AutoAction.Pass, AutoAction.Reject))
                            throw new Exception("\"" + n.Name + "\"设置了自动处理，但处理方式不合逻辑！");
                }
                #endregion

                #region 清楚重复项
                // Users and roles are deduplicated case-insensitively and blank entries are
                // dropped; units are deduplicated as integers.
                Executor exer = n.Executor;

                exer.Users = Distinct(exer.Users, true);
                if (exer.Users != null) exer.Users.Remove("");

                exer.Roles = Distinct(exer.Roles, true);
                if (exer.Roles != null) exer.Roles.Remove("");

                exer.Units = Distinct(exer.Units);

                n.Executor = exer;
                #endregion

                // Assigned mode needs at least one user source, as judged by HasUser.
                if (exer.ExecutorMode == ExecutorMode.Assigned && !HasUser(exer))
                {
                    throw new Exception("“" + n.Name + "”步骤的“处理者”，指定范围内不包含任何用户！");
                }


                if (n.Nexts != null)
                {
                    // A manual choice with fewer than two branches is cleared silently instead of
                    // being rejected.
                    if (n.Nexts.Count < 2 && n.ChoiceNextManually == true)//没有分支却设置这个属性，自动改正
                        n.ChoiceNextManually = false;

                    for (int i = 0; i < n.Nexts.Count; i++)
                    {
                        Next next = n.Nexts[i];
                        FlowCondition fc = next.FlowCondition;
                        if (fc != null)
                        {
                            if (fc.Filter != null)
                            {
                                // The posted filter only carries its name; the full filter is
                                // swapped in from Session, and a missing entry means the session
                                // no longer holds it.
                                Filter f = (Filter)Session[fc.Filter.Name];
                                if (f == null)
                                    throw new Exception("流程分支条件会话过期，请重新设置条件!");

                                f.Name = fc.Filter.Name;//f的Name会被Filter改变，不改回去就会失去条件参数
                                fc.Filter = f;
                                n.Nexts[i] = next;
                            }
                            else if (n.TaskType == TaskType.Approve && fc.ProcessAction == ProcessAction.Any)
                                throw new Exception("步骤“" + n.Name + "”的一个流转路径的条件设置无效！");
                        }
                    }
                }

                list.Add(n);
            }

            #region 清理网页版中多余的完成前等待节点，重新构建和回写FlowNode.WaitNodes的值

            // Keeps only those wait nodes that exist in the saved list and have a Next pointing at
            // this node. For example, if C waits on A and B, A links to C and B links elsewhere, C
            // keeps only A. If none remain, WaitNodes becomes null.
            foreach (FlowNode fn in list)
            {
                if (fn.WaitNodes != null && fn.WaitNodes.Count > 0)
                {
                    StringCollection newWaitNodes = new StringCollection();
                    foreach (string nodeid in fn.WaitNodes)
                    {
                        FlowNode f = list.Find(
                            n=>
                            {
                                return n.ID == nodeid;
                            }
                        );

                        if (f != null)
                        {
                            if (f.Nexts != null && f.Nexts.Exists(n => n.NextID == fn.ID))
                            {
                                newWaitNodes.Add(nodeid);
                            }
                        }
                    }

                    if (newWaitNodes.Count == 0)
                        newWaitNodes = null;

                    fn.WaitNodes = newWaitNodes;
                }
            }

            #endregion

            // The ViewState flowid, set by InitByWorkFlow or by an earlier save on this page,
            // decides the ID; it is 0 when absent.
            int flowid = 0;
            if (this.ViewState["flowid"] != null)
                flowid = (int)this.ViewState["flowid"];
            
            UserInfo ui = velleno.ui.My.UserInfo;

            WorkFlow flow = new WorkFlow();
            if (this.ViewState["DataOpera"] != null)
                flow.DataOpera = (DataOpera)this.ViewState["DataOpera"];
            flow.ID = flowid;
            flow.TempletID = tid;
            flow.FlowNodes = list;
            flow.LastMender = ui.UserName;
            flow.Options.PlanTime = needPlanTime.Checked;
            flow.Options.AutoSubject = cbAutoSubject.Checked;
            flow.Options.SubjectTemplate = tbSt.Text.Trim();

            velleno.wf.Save(flow);

            // Stored back so that a further save on the same page reuses the ID that wf.Save
            // assigned.
            this.ViewState["flowid"] = flow.ID;

            // Called after every successful save.
            Time.SetLastPowerChanged();

            // Runs the client-side saved() function once the postback completes.
            ScriptManager.RegisterStartupScript(this.btns, this.GetType(), "prompt", "saved();", true);
        }

        /// <summary>
        /// Trims each entry and keeps one per key. With ignoreCase, {" a", "A", "b"} gives "a" and
        /// "b", and the first spelling seen is kept because the indexer does not replace an
        /// existing key. Null or empty input is returned as is, and a whitespace-only entry becomes
        /// "", which the callers remove.
        /// </summary>
        public static StringCollection Distinct(StringCollection sc, bool ignoreCase)
        {
            if (sc != null && sc.Count > 0)
            {
                Dictionary<string, string> dd;

                if (ignoreCase)
                    dd = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                else
                    dd = new Dictionary<string, string>();

                foreach (string s in sc)
                    dd[s.Trim()] = null;

                sc = new StringCollection();
                foreach (string s in dd.Keys)
                    sc.Add(s);
            }
            return sc;
        }

        /// <summary>
        /// Integer version: a null or empty list comes back unchanged; otherwise a new list holds
        /// one copy of each value.
        /// </summary>
        public static List<int> Distinct(List<int> list)
        {
            if (list == null || list.Count == 0)
                return list;

            
            Dictionary<int, string> dd = new Dictionary<int, string>();

            foreach (int i in list)
                dd[i] = null;

            return new List<int>(dd.Keys);
        }

        #region HasUser
        /// <summary>
        /// True if any executor source is set: explicit users, a UserField that resolves on
        /// template tid to a user-type field, roles, units, or a RelatedUser other than None. Roles
        /// and units count even if they contain no users.
        /// </summary>
        private bool HasUser(Executor exer)
        {
            if (exer.Users != null && exer.Users.Count > 0)
                return true;
            if (!String.IsNullOrEmpty(exer.UserField))
            {
                Field f = Fields.getField(tid, exer.UserField);
                if (f != null && Fields.IsUserField(f))
                    return true;
            }
            if (exer.Roles != null && exer.Roles.Count > 0)
                return true;
            if (exer.Units != null && exer.Units.Count > 0)
                return true;
            if (exer.RelatedUser != RelatedUser.None)
                return true;
            return false;
        }
        #endregion

        /// <summary>
        /// Serializes the node, then rewrites every AppointedTime value with text from
        /// Time.getTimeText. The lazy .*? stops at the first closing quote, so only the value is
        /// replaced.
        /// </summary>
        public string ToJson(FlowNode node)
        {
            string json = Util.ToJson(node, false);
            return System.Text.RegularExpressions.Regex.Replace(json, "\"AppointedTime\":\".*?\"",
                   "\"AppointedTime\":\"" + Time.getTimeText(node.TimeLimit.AppointedTime, DateTimeType.DateTime) + "\"");
        }
    }
}
