/*
 * Builds a mobile page for choosing a template, where the action query value sets the caption, a
 * target URL prefix and the candidate templates. Candidates for actions other than AddFlow are
 * filtered, and the remaining templates are rendered as div tiles followed by one container per
 * folder. A single candidate outside AddFlow causes an immediate redirect; otherwise the prefix is
 * emitted to client script as baseUrl, and each tile's rid attribute carries its template ID.
 * GroupFolders supplies the distinct folder IDs that decide both the sort and the folder headings.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.Utility;
using velleno.Model;
using System.Collections.Generic;
using velleno.BLL;
using System.Text;

namespace velleno.web
{
    public partial class m_select : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                string action = Request["action"];

                List<Templet> myTemplets = null;
                string desc = "";
                string url = "";
                // A missing or unknown action falls to the default branch and becomes "Add".
                // Search and View offer readable templates, while Add offers writable ones.
                switch (action)
                {
                   
                    case "Search":
                        desc = "搜索";
                        url = "search.aspx?tid=";
                        myTemplets = Templets.getTemplets(OperatePower.Read, true);
                        break;
                    case "View":
                        desc = "浏览";
                        url = "view.aspx?tid=";
                        myTemplets = Templets.getTemplets(OperatePower.Read, true);
                        break;
                    case "AddFlow":
                        if (!Sys.WorkFlow.Enabled) { ToShowMsg("系统已禁用工作流功能！", PromptType.Info); }

                        desc = "发起";
                        url = "edit.aspx?mode=flow&tid=";

                        // For AddFlow the candidates are the templates of the flows the user may
                        // start, skipping flows whose template no longer exists, ordered by
                        // SortTemplets. With no startable flow, the message depends on whether any
                        // workflow exists at all.
                        List<WorkFlow> startable = ui.UserContext.StartableFlows;
                        if (startable.Count > 0)
                        {
                            List<Templet> templets1 = new List<Templet>();
                            foreach (WorkFlow workFlow in startable)
                            {
                                Templet t = Templets.getTempletById(workFlow.TempletID);
                                if (t != null)
                                {
                                    templets1.Add(t);
                                }
                            }

                            myTemplets = new List<Templet>();
                            Templets.SortTemplets(templets1, myTemplets, 0);
                        }
                        else
                        {
                            if (wf.hasWorkFlow())
                            {
                                ToShowMsg("没有您可以发起的流程！", PromptType.Info);
                            }
                            else
                            {
                                ToShowMsg("系统中尚未添加工作流程！", PromptType.Info);
                            }
                        }
                        break;
                    default:
                        action = "Add";
                        desc = "添加";
                        if (Request["dirid"] == null)
                        {
                            url = "edit.aspx?tid=";
                        }
                        else
                        {
                            // The directory ID is URL-encoded and placed before tid so that a
                            // template ID can be appended to the prefix.
                            url = "edit.aspx?dirid=" + Server.UrlEncode(Request["dirid"]) + "&tid=";
                        }
                        myTemplets = Templets.getTemplets(OperatePower.Write, true);
                        break;
                }

                if (action != "AddFlow")
                {
                    // This dictionary is used as a set of table names that some template's
                    // Relations point at.
                    Dictionary<string, string> children = new Dictionary<string, string>();
                    foreach (Templet t1 in Templets.getTemplets())
                    {
                        if (t1.Relations != null)
                        {
                            foreach (Relation re in t1.Relations)
                            {
                                children[re.TempletTable] = null;
                            }
                        }
                    }
                    bool sysAdmin = ui.UserContext.RolePower.SysAdmin;
                    // A template is dropped when it has a negative DefaultDir, has no relations of
                    // its own, and its table is referenced by another template, or when a
                    // non-administrator cannot see it. For example, a template with DefaultDir -1,
                    // no relations and a referenced table is removed.
                    myTemplets.RemoveAll(t => t.DefaultDir < 0 && (t.Relations == null || t.Relations.Count == 0)
                        && children.ContainsKey(t.TableName)
                    ||
                        (!sysAdmin && !Power.getTempletPower(t.ID).Visible));
                }

                StringBuilder sb = new StringBuilder();
                string cls = "item";

                int count = myTemplets.Count;
                if (count > 0)
                {
                    // A single candidate leaves nothing to choose, except under AddFlow, which
                    // always shows the list. Tile size follows the count: under 10 gives big
                    // tiles, over 30 small ones, and 10 to 30 plain ones, so 5 templates give
                    // "item item-big" and 40 give "item item-small".
                    if (count == 1 && action != "AddFlow")
                    {
                        //没有其他选择则直接跳转
                        Response.Redirect(url + myTemplets[0].ID);
                    }
                    else if (count < 10)
                    {
                        cls = "item item-big";
                    }
                    else if (count > 30)
                    {
                        cls = "item item-small";
                    }

                    #region 表格目录操作

                    List<int> templetDirs = GroupFolders(myTemplets);//表格的目录集合

                    // Templates are sorted by their own ordering only when none belongs to a
                    // folder; otherwise they keep the order they came in.
                    if (templetDirs.Count == 0)
                    {
                        //没有目录则按排序号排序
                        myTemplets.Sort();
                    }

                    #endregion

                    #region 分组显示表格

                    foreach (Templet t in myTemplets)
                    {
                        // Each tile carries its template ID in rid and its folder in folderid, and
                        // the name is HTML-encoded.
                        sb.AppendLine("<div class='" + cls + "' rid='" + t.ID + "' folderid='" + t.FolderID + "'>" + Server.HtmlEncode(t.Name) + "</div>");
                    }

                    // All tiles share one root container. The folder headings follow, each with an
                    // empty container whose folder attribute matches the tiles' folderid values.
                    sb.Insert(0, "<div class='infolder clear'>").Append("</div>");//根目录

                    //表格的目录
                    foreach (int folderId in templetDirs)
                    {
                        TempletFolder dir = Templets.getFolder(folderId);
                        sb.AppendLine("<div class='dirTitle'><i class='fa-folder-open-empty'></i>" + Util.ToHtml(dir.Name) + "</div>"
                            + "<div class='infolder clear' folder='" + folderId + "'></div>");
                    }

                    #endregion
                }
                else
                {
                    ToShowMsg("没有适用于当前操作的模板！", PromptType.Info);
                }

                main.InnerHtml = sb.ToString();

                this.Page.Title = desc;

                // The form's class is set to the action name, e.g. "Add" when no action was given.
                form1.Attributes["class"] = action;

                // The URL prefix is JavaScript-encoded before being written into the baseUrl
                // string literal.
                ClientScript.RegisterStartupScript(this.GetType(), "setBaseUrl", "var baseUrl='" + HttpUtility.JavaScriptStringEncode(url) + "';", true);
            }
        }

        #region 显示目录树

        /// <summary>
        /// Collects the distinct positive folder IDs in first-seen order, ignoring 0 and negative
        /// IDs; for example, folders 3, 0, 3, 5 give [3, 5].
        /// </summary>
        private List<int> GroupFolders(List<Templet> templets)
        {
            List<int> folderIds = new List<int>();
            foreach (Templet t in templets)
            {
                int fId = t.FolderID;
                if (fId > 0 && !folderIds.Contains(fId))
                {
                    folderIds.Add(fId);
                }
            }
            return folderIds;
        }
        #endregion
    }
}
