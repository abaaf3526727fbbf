/*
 * Builds the template picker for searching, viewing, starting a workflow or adding a record,
 * chosen by the "action" request value. Page_Load gathers the candidate templates for the action.
 * Except for workflows, it drops child-table templates and hidden ones. It then either redirects
 * to the single remaining template or renders one div per template, grouped under folder titles.
 * The target URL prefix, which ends in "tid=", is used for the redirect and is also registered as
 * the client variable baseUrl.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using velleno.Model;
using velleno.BLL;

namespace velleno.web
{
    public partial class select : MyPage,System.Web.SessionState.IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!this.IsPostBack)
            {
                string action = Request["action"];
                string sType, url;
                List<Templet> templets = null;

                switch (action)
                {
                    case "Search":
                        sType = "搜索";
                        url = "search.aspx?tid=";
                        templets = Templets.getTemplets(OperatePower.Search, true);
                        break;
                    case "View":
                        sType = "浏览";
                        url = "view.aspx?tid=";
                        templets = Templets.getTemplets(OperatePower.Search, true);
                        break;
                    case "AddFlow":
                        if (!Sys.WorkFlow.Enabled)
                            ToShowMsg("系统已禁用工作流功能！", PromptType.Info);
                        sType = "发起";
                        url = "edit.aspx?mode=flow&tid=";
                        List<WorkFlow> startableFlows = ui.UserContext.StartableFlows;
                        if (startableFlows.Count > 0)
                        {
                            List<Templet> availableTemplets = new List<Templet>();
                            // Flows whose template ID does not resolve are skipped, and
                            // Templets.SortTemplets orders the rest into a fresh list.
                            foreach (WorkFlow flow in startableFlows)
                            {
                                Templet workFlowTemplet = Templets.getTempletById(flow.TempletID);
                                if (workFlowTemplet != null) availableTemplets.Add(workFlowTemplet);
                            }
                            templets = new List<Templet>();
                            Templets.SortTemplets(availableTemplets, templets, 0);
                        }
                        else
                        {
                            string tip;
                            // The tip separates "flows exist but none are startable by this user"
                            // from "no flows exist at all"; only system admins also get the help
                            // link.
                            if (wf.hasWorkFlow())
                                tip = "没有您可以发起的流程！";
                            else
                            {
                                tip = "系统中尚未添加工作流程！";
                                if (ui.UserContext.RolePower.SysAdmin)
                                    tip += "　<a href='#' onclick='return What(\"addFlow\",\"如何添加工作流程？\");'>如何添加工作流程？</a>";
                            }
                            ToShowMsg(tip, PromptType.Info);
                        }
                        break;
                    default:
                        sType = "添加";
                        // The directory ID is URL-encoded and placed before tid, so only the
                        // template ID still has to be appended, e.g. "edit.aspx?dirid=5&tid=" plus
                        // 12.
                        url = Request["dirid"] == null ? "edit.aspx?tid=" : "edit.aspx?dirid=" + HttpUtility.UrlEncode(Request["dirid"]) + "&tid=";
                        templets = Templets.getTemplets(OperatePower.Write, true);
                        break;
                }

                if (action != "AddFlow")//子表不可直接添加
                {
                    // Used as a set: each table named as a relation target by any template becomes
                    // a key, and a repeated name just overwrites the null value.
                    Dictionary<string, string> children = new Dictionary<string, string>();
                    foreach (Templet templet in Templets.getTemplets())
                    {
                        if (templet.Relations != null)
                        {
                            foreach (Relation relation in templet.Relations)
                            {
                                children[relation.TempletTable] = null;
                            }
                        }
                    }
                    bool sysAdmin = ui.UserContext.RolePower.SysAdmin;//系统管理员直接添加
                    // A template is dropped when it has a negative DefaultDir, has no relations of
                    // its own and its table is some relation's target. A non-admin also loses it
                    // when it lacks Visible power. A template that has relations is never counted
                    // as a child here.
                    templets.RemoveAll(t =>
                    {
                        bool isChildTable = t.DefaultDir < 0 && (t.Relations == null || t.Relations.Count == 0) ?
                            children.ContainsKey(t.TableName) : false;

                        return isChildTable  //子表不可直接添加
                            || (!sysAdmin && !Power.getTempletPower(t.ID).Visible);//不可见的模板非管理员不可操作
                    });
                }

                StringBuilder sb = new StringBuilder();

                string css = "item";
                // In the AddFlow branch with no startable flows, templets stays null, which is
                // counted here as no templates.
                int count = templets == null ? 0 : templets.Count;
                if (count > 0)
                {
                    // A single non-workflow template skips the picker, and Response.Redirect with
                    // only a URL ends the response, so nothing below renders. Fewer than 10 items
                    // get the big style and more than 30 the small one; 10 to 30 keep plain
                    // "item". A lone workflow template counts as big.
                    if (count == 1 && action != "AddFlow")
                    {
                        Response.Redirect(url + templets[0].ID);
                    }
                    else if (count < 10)
                        css = "item big";
                    else if (count > 30)
                        css = "item small";

                    #region 文件夹分组

                    List<int> folders = GroupFolders(templets);
                    // Templates are sorted only when none is in a folder; otherwise the order from
                    // the earlier steps is kept.
                    if (folders.Count == 0) templets.Sort();

                    foreach (Templet t in templets)
                    {
                        // All template divs go into one leading container, each tagged with its
                        // folder ID. Each folder then adds a title and an empty container whose
                        // folder attribute holds the same ID.
                        sb.AppendLine("<div class='" + css + "' rid='" + t.ID + "' folderid='" + t.FolderID + "'>" + Server.HtmlEncode(t.Name) + "</div>");
                    }
                    sb.Insert(0, "<div class='infolder clear'>").Append("</div>");
                    foreach (int folderid in folders)
                    {
                        TempletFolder folder = Templets.getFolder(folderid);
                        sb.AppendLine("<div class='zoneTitle'><img src='images/on.gif' /> " + Util.ToHtml(folder.Name) + "</div><div class='infolder clear' folder='" + folderid + "'></div>");
                    }
                    #endregion
                }
                else
                {
                    ToShowMsg("没有适用于当前操作的模板！", PromptType.Info);
                }
                main.InnerHtml = sb.ToString();

                this.Page.Title = sType;
                this.header.InnerText = sType + "：";
                this.ClientScript.RegisterStartupScript(this.GetType(), "setBaseUrl", "var baseUrl='" + url + "';", true);
            }
        }

        /// <summary>
        /// Returns the distinct positive folder IDs in order of first appearance; a FolderID of 0
        /// or below counts as no folder. For IDs 3, 0, 3, 7 the result is [3, 7].
        /// </summary>
        private List<int> GroupFolders(List<Templet> templets)
        {
            List<int> folders = new List<int>();
            foreach (Templet t in templets)
            {
                int folderid = t.FolderID;
                if (folderid > 0 && !folders.Contains(folderid))
                    folders.Add(folderid);
            }
            return folders;
        }
    }
}
