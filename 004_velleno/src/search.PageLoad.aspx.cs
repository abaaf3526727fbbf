using System;
using velleno.Model;

namespace velleno
{
    // The rest of the quick-search page: its start (the page reads the form from tid or the one searched last, lists
    // the forms the user may search, and takes a fixed view, searcher or layout from the request), which the page's
    // handlers rest on; its older copy (web/searchPage) starts the same way.
    public partial class search
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            int tid;
            if (!IsPostBack)
            {
                Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
                bool fixedTid = int.TryParse(Request["tid"], out tid);
                if (!fixedTid) tid = Profile.CommProfile.LastQFastTid;
                var templets = Templets.getTemplets(OperatePower.Read, true);
                if (!ui.My.RolePower.SysAdmin) templets.RemoveAll(x => !Power.getTempletPower(x.ID).Visible);
                Util.BindList(ddlts, templets, "Name", "ID");
                if (ddlts.Items.Count == 0) ToShowMsg("没有可搜索的模板！", PromptType.Info);
                if (!Util.TrySetListValue(ddlts, tid))
                {
                    if (fixedTid) ToShowMsg("指定的模板不存在或没有搜索权限！", PromptType.Alert);
                    tid = int.Parse(ddlts.Items[0].Value);
                }
                ddlts.Enabled = !fixedTid;
                DataViews view;
                if (Enum.TryParse(Request["view"], true, out view))
                {
                    ViewState["View"] = view;
                    ddlViews.Attributes["class"] = "hide";
                }
                if (!string.IsNullOrEmpty(Request["search"])) ViewState["search"] = Request["search"];
                if (!string.IsNullOrEmpty(Request["layout"])) ViewState["layout"] = Request["layout"];
            }
            else tid = int.Parse(ddlts.SelectedValue);
            t = Templets.getTempletById(tid);
            if (t == null) ToShowMsg("模板不存在（可能已被删除）！", PromptType.Alert);
            if (Power.getTempletPower(tid).MainPower == OperatePower.None) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            if (!IsPostBack)
            {
                Title = "快搜 - " + t.Name;
                TempletChanged(null, null);
            }
        }
    }
}
