using System;
using System.Collections.Generic;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// edit.aspx: the rows page, which with mode=flow on a form that has a flow starts the flow instead: the record
    /// (src: a copy of an earlier flow's record; srctid+gensrcrid: generated from that record; else a new one with the
    /// fields' default values; rid: that record, saved again only when its flow was withdrawn) is saved with a draft
    /// of the form's flow; its creator fills it in on this page (edit.aspx?rid=..&amp;mode=flow, the entry of that record,
    /// which after saving goes on to detail.aspx), and detail.aspx passes it from the start node.
    /// </summary>
    public class edit : rows
    {
        protected override void OnLoad(EventArgs e)
        {
            int tid, rid, srctid;
            Templet t = int.TryParse(Request["tid"], out tid) ? Templets.getTempletById(tid) : null;
            if (IsPostBack || Request["mode"] != "flow" || t == null || t.WorkFlow == null)
            {
                base.OnLoad(e);
                return;
            }
            if (!Sys.WorkFlow.Enabled) ToShowMsg("系统已禁用工作流功能！", PromptType.Info);
            if (!wf.Startable(t.WorkFlow, ui.My.UserInfo)) ToShowMsg("您没有发起该流程的权限！", PromptType.Alert);

            ObjItem item;
            ObjIndex? buildFrom = null;
            string user = Util.getUserName();
            bool filling = int.TryParse(Request["rid"], out rid);
            if (filling || int.TryParse(Request["src"], out rid))
            {
                var own = filling ? wf.getFlowInstance(tid, rid) : null; // the draft is the flow's own record: its starter reads it
                item = Data.getObjItem(tid, rid, own != null && own.Creator.UserName == user);
                if (Request["rid"] == null) { item.ID = 0; item.Builder = item.LastMender = user; }
            }
            else if (int.TryParse(Request["srctid"], out srctid) && int.TryParse(Request["gensrcrid"], out rid))
            {
                buildFrom = new ObjIndex(srctid, rid);
                item = Data.MapRecords(t, new GeneratorContext { SourceTempletID = srctid, SourceData = new List<ObjIndex> { buildFrom.Value } })[0];
            }
            else
            {
                item = new ObjItem(tid, 0, t.DefaultDir, t.DefaultSecLevel, user, user, DateTime.Now, 0);
                foreach (Field f in Fields.getFields(tid, false))
                    item.Data[f] = Data.ParseFieldValue(f, Data.getDefaultValue(f));
            }
            var flow = item.ID > 0 ? wf.getFlowInstance(tid, item.ID) : null;
            if (flow == null || flow.State == FlowState.Canceled) // a record's flow starts again as a draft once it was withdrawn
                rid = Data.saveObjItem(item, t.WorkFlow, new FormFlowAttrs { Subject = flow?.Subject ?? "" }, DateTime.Now, null, buildFrom);
            if (filling)
            {
                base.OnLoad(e); // the entry of the draft's record
                return;
            }
            Response.Redirect("edit.aspx?tid=" + tid + "&rid=" + rid + "&mode=flow");
        }
    }
}
