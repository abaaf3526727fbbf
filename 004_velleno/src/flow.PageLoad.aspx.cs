/*
 * Prepares the flow page in one of three modes: designing a template's flow, or viewing one flow
 * instance's progress in plain or advanced form. The instance is looked up by flowid first, then
 * by tid and rid, and whether it exists decides the mode.
 */
using System;

namespace velleno
{
    public partial class flow : MyPage
    {
        /// <summary>
        /// flow.aspx?tid=模板：设计模板的流程；加上 rid=记录 或 flowid=流程实例 时查看流程进度（mode=adv 为高级查看），不能修改。
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!int.TryParse(Request["tid"], out tid)) ToShowMsg("参数错误！", PromptType.Error);
            int.TryParse(Request["rid"], out rid);
            int.TryParse(Request["flowid"], out flowid);
            FlowInstance instance = flowid > 0 ? wf.getFlowInstance(flowid) : rid > 0 ? wf.getFlowInstance(tid, rid) : null;
            if (instance != null) flowid = instance.ID;
            operaMode = instance == null ? OperaMode.Design : Request["mode"] == "adv" ? OperaMode.AdvProgressView : OperaMode.ProgressView;
            // The IDs and mode are set before this return, so postbacks have them too; the
            // controls are filled only on the first load.
            if (IsPostBack) return;

            Templet t = Templets.getTempletById(tid);
            if (t == null) ToShowMsg("该模板不存在，可能已被删除。", PromptType.Info);
            if (operaMode == OperaMode.Design && Power.getTempletPower(tid).MainPower != OperatePower.All)
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            Title = t.Name + (operaMode == OperaMode.Design ? " > 流程设计" : " > 流程进度");

            WorkFlow workFlow = instance != null ? instance.WorkFlow : t.WorkFlow;
            InitByWorkFlow(workFlow);
            // A template without a flow opens the designer with planned time off and an automatic
            // subject built from the template's default.
            if (workFlow == null)
            {
                needPlanTime.Checked = false;
                cbAutoSubject.Checked = true;
                tbSt.Text = getDefaultSubjectTemplate(t);
            }
            btns.Visible = operaMode == OperaMode.Design;
        }
    }
}
