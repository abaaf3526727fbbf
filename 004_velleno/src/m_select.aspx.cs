/*
 * Lists the templates the user may use for the action given by the action parameter: Search, View,
 * AddFlow or, for anything else, Add. Each action sets the page title, the target page stored in
 * the client variable baseUrl, and which templates are listed. Templates are written as div items
 * carrying their id and folder id, followed by an empty container per folder. The action also
 * becomes the form's class.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    public partial class m_select : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                string action = Request["action"];
                List<Templet> mds = null;
                string prefix, nextpage;
                switch (action)
                {
                    case "Search":
						prefix = "搜索";
						nextpage = "search.aspx?tid=";
                        mds = Templets.getTemplets(OperatePower.Read, true);
                        break;
                    case "View":
						prefix = "浏览";
						nextpage = "view.aspx?tid=";
                        mds = Templets.getTemplets(OperatePower.Read, true);
                        break;
                    case "AddFlow":
                        if (!Sys.WorkFlow.Enabled)
                            ToShowMsg("系统已禁用工作流功能！", PromptType.Info);
                        prefix = "发起";
						nextpage = "edit.aspx?mode=flow&tid=";
                        // Collects the template of each startable flow, skipping flows with no
                        // template, and orders them into mds with Templets.SortTemplets. With no
                        // startable flow the user is redirected, with a message that depends on
                        // whether any flow exists.
                        var wfs = wf.getStartableFlows(ui.My.UserInfo);
                        if (wfs.Count > 0)
                        {
                            var ms = new List<Templet>();
                            foreach (var flow in wfs)
                            {
                                Templet md = Templets.getTempletById(flow.TempletID);
                                if (md != null)
                                    ms.Add(md);
                            }
                            mds = new List<Templet>();
                            Templets.SortTemplets(ms, mds, 0);
                        }
                        else if (wf.hasWorkFlow()) ToShowMsg("没有您可以发起的流程！", PromptType.Info);
                        else ToShowMsg("系统中尚未添加工作流程！", PromptType.Info);
                        break;
                    default:
                        action = "Add";
                        prefix = "添加";
						// A dirid parameter is carried into the edit URL ahead of tid.
						if (Request["dirid"] == null)
							nextpage = "edit.aspx?tid=";
						else nextpage = "edit.aspx?dirid=" + Request["dirid"] + "&tid=";
                        mds = Templets.getTemplets(OperatePower.Write, true);
                        break;
                }
                // Non-admins lose templates whose power is not visible. AddFlow skips this step
                // because its list comes from startable flows.
                if (action != "AddFlow" && !ui.My.RolePower.SysAdmin)
                    mds.RemoveAll(t => Power.getTempletPower(t.ID).Visible == false);
                var sb = new StringBuilder();
                string cssClass = "item";
                int cnt = mds.Count;
                if (cnt > 0)
                {
                    // The size class follows the count: under 10 gives item-big and over 30 gives
                    // item-small. So 5, 20 and 40 templates give item-big, item and item-small.
                    if (cnt < 10) cssClass = "item item-big";
                    else if (cnt > 30) cssClass = "item item-small";
                    var folderids = GroupFolders(mds);
                    // Templates are sorted only when none of them belongs to a folder.
                    if (folderids.Count == 0) mds.Sort();
                    foreach (var md in mds)
                        sb.AppendLine("<div class='" + cssClass + "' rid='" + md.ID + "' folderid='" + md.FolderID + "'>" + Server.HtmlEncode(md.Name) + "</div>");
                    // All items share one infolder div. Each folder then gets a title and an empty
                    // container whose folder attribute equals the folderid on its items.
                    sb.Insert(0, "<div class='infolder clear'>").Append("</div>");
                    foreach (var folderid in folderids)
                    {
                        var folder = Templets.getFolder(folderid);
                        sb.AppendLine("<div class='dirTitle'><i class='fa-folder-open-empty'></i>" + Util.ToHtml(folder.Name)
                            + "</div><div class='infolder clear' folder='" + folderid + "'></div>");
                    }
                }
                else ToShowMsg("没有适用于当前操作的模板！", PromptType.Info);
                main.InnerHtml = sb.ToString();
                this.Page.Title = prefix;
                this.form1.Attributes["class"] = action;
                // baseUrl holds the target page prefix ending in tid=.
                ClientScript.RegisterStartupScript(this.GetType(), "setBaseUrl", "var baseUrl='" + HttpUtility.JavaScriptStringEncode(nextpage) + "';", true);
            }
        }

        /// <summary>
        /// Returns distinct folder ids in order of first appearance. Ids of 0 or below are skipped,
        /// so an empty result means no template has a folder.
        /// </summary>
        private List<int> GroupFolders(List<Templet> templets)
        {
            var list = new List<int>();
            foreach (var t in templets)
            {
                var folderID = t.FolderID;
                if (folderID > 0 && !list.Contains(folderID)) list.Add(folderID);
            }
            return list;
        }
    }
}
