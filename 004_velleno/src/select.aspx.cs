/*
 * Builds the template picker for one action chosen by the "action" query value: search, view,
 * quick find, start a workflow, or add by default. On the first request it picks a page title, a
 * target base URL and a list of templates. The read list serves the search, view and find actions,
 * the write list serves add, and for starting a flow the list holds the templates of the flows the
 * user may start. The template items are written out as one flat block. GroupFolders then adds one
 * titled, empty container per folder that holds any listed template. The base URL goes to the
 * browser as a script variable.
 */
using System;
using System.Collections.Generic;
using velleno.Model;

namespace velleno
{
    #region select
    public partial class select : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                string action = Request["action"];
                // Lowercasing makes the match case-insensitive. A missing action stays null and
                // falls to the default "add" branch.
                if (!string.IsNullOrEmpty(action)) action = action.ToLower();
                List<Templet> templets = null;
                // System administrators skip the visibility filter applied after the switch.
                bool sysAdmin = ui.My.RolePower.SysAdmin;
                string title, baseUrl, hint;

                switch (action)
                {
                    case "search":
                        title = "搜索"; baseUrl = "advSearch.aspx?tid=";
                        templets = Templets.getTemplets(OperatePower.Read, true);
                        break;
                    case "view":
                        title = "浏览"; baseUrl = "view.aspx?tid=";
                        templets = Templets.getTemplets(OperatePower.Read, true);
                        break;
                    case "addflow":
                        if(!Sys.WorkFlow.Enabled)
                            ToShowMsg("系统已禁用工作流功能！", PromptType.Info);
                        title = "发起流程"; baseUrl = "edit.aspx?mode=flow&tid=";
                        if (ui.My.FlowStartable)
                        {
                            // Each flow the user may start is mapped to its template. Flows whose
                            // template id no longer resolves are dropped, and the rest are sorted
                            // from the root folder (0) into the final list.
                            var flowList = wf.getStartableFlows(ui.My.UserInfo);
                            var startables = new List<Templet>();
                            foreach (var flow in flowList)
                            {
                                var tlt = Templets.getTempletById(flow.TempletID);
                                if (tlt != null) startables.Add(tlt);
                            }
                            templets = new List<Templet>();
                            Templets.SortTemplets(startables, templets, 0);
                        }
                        else
                        {
                            // Without startable flows, the hint says either that the user is not a
                            // handler of any start node or that no flow exists yet. Only
                            // administrators get the how-to link.
                            if (wf.hasWorkFlow())
                                hint = "没有您可以发起的流程！\n流程\"开始\"节点的处理者，才能发起流程。";
                            else
                            {
                                hint = "系统中尚未添加流程！";
                                if (sysAdmin) hint += "　<a href='#' onclick='return What(\"addFlow\",\"如何添加流程？\");'>如何添加流程？</a>";
                            }
                            ToShowMsg(hint, PromptType.Info);
                        }
                        break;
                    case "find":
                        title = "快搜"; baseUrl = "search.aspx?tid=";
                        templets = Templets.getTemplets(OperatePower.Read, true);
                        break;
                    default:
                        // The directory id is URL-encoded so it stays a single query value. The
                        // client then appends the chosen template id after "tid=".
                        title = "添加"; baseUrl = Request["dirid"] == null ? "edit.aspx?tid=" : "edit.aspx?dirid=" + Server.UrlEncode(Request["dirid"]) + "&tid=";
                        templets = Templets.getTemplets(OperatePower.Write, true);
                        break;
                }
                // The start-flow list already comes from flows the user may start, so only the
                // other actions drop templates whose permission is not visible.
                if (action != "addflow" && !sysAdmin)
                    templets.RemoveAll(t => !Power.getTempletPower(t.ID).Visible);

                var sb = new System.Text.StringBuilder();
                int tletsCount = templets.Count;
                if (tletsCount > 0)
                {
                    // More than 30 templates switches to the compact class; 31 templates render as
                    // "item small".
                    string cls = tletsCount > 30 ? "item small" : "item";
                    //本级
                    foreach (var tlt in templets)
                        sb.AppendLine("<div class='" + cls + "' rid='" + tlt.ID + "' folderid='" + tlt.FolderID + "'>" + Server.HtmlEncode(tlt.Name) + "</div>");
                    // The Insert wraps every item appended so far in a single container, ahead of
                    // the folder sections.
                    sb.Insert(0, "<div class='infolder clear'>").Append("</div>");
                    //子级
                    foreach (var tf in GroupFolders(templets, sysAdmin))
                        sb.AppendLine("<div class='dirTitle f-dir0'>" + tf.Key + "<span class='f-up f0 r2' /></div>" +
                                    "<div class='infolder clear' folder='" + tf.Value + "'></div>");
                }
                else this.ToShowMsg("没有适用于当前操作的模板！", PromptType.Info);
                this.main.InnerHtml = sb.ToString();
                this.Page.Title = title;
                // Past 15 templates the header gains a filter box with id "ac"; with 15 or fewer
                // it shows plain text.
                if (tletsCount > 15)
                    this.header.InnerHtml = "<table><tr><td>" + title + "</td><td class=\"right reset\"><input type=\"text\" autocomplete=\"off\" placeholder=\"查找\" id=\"ac\" /></td></tr></table>";
                else this.header.InnerText = title;
                ClientScript.RegisterStartupScript(this.GetType(), "setBaseUrl", "var baseUrl='" + baseUrl + "';", true);
            }
        }

        #region private methods
        /// <summary>
        /// 将有权限的视图\页面按文件夹进行分组，用于树形分级显示
        /// </summary>
        /// <param name="templets">科目列表</param>
        /// <param name="sysAdmin">是否系统管理员</param>
        private Dictionary<string, int> GroupFolders(List<Templet> templets, bool sysAdmin)
        {
            // Keys are folder path texts and values are folder ids, filled from the root folder 0
            // downward.
            var result = new Dictionary<string, int>();
            addTempletItem(templets, result, 0, sysAdmin);
            return result;
        }

        /// <summary>
        /// 递归添加模板文件夹
        /// </summary>
        protected void addTempletItem(List<Templet> templets, Dictionary<string, int> sorted, int ParentID, bool sysAdmin)
        {
            // Sibling order comes from the user's saved template ordering for this parent, as
            // passed to getTempletSort.
            var setting = Templets.getTempletSort(ParentID, Profile.TempletOrders, sysAdmin);
            var subs = Templets.getSubFolders(ParentID, setting);
            int cnt = subs.Count;
            if (cnt == 0) return;
            var mark = "<b>></b>";
            foreach (var folder in subs)
            {
                var fid = folder.ID;
                // A folder gets an entry only if some listed template sits directly in it.
                // Recursion still runs for every folder, so deeper folders with templates are
                // found even when their parent is empty.
                if (templets.Exists(x => x.FolderID == fid)) //该目录下有视图或页面
                {
                    var sb = new System.Text.StringBuilder();
                    // The path is built by walking ParentID upward until getFolder returns null,
                    // prepending each encoded name plus the marker. Folder B under A gives
                    // "A<b>></b>B<b>></b>" before the trailing marker is handed to Util.TrimEnd.
                    for (TempletFolder tf = folder; tf != null; tf = Templets.getFolder(tf.ParentID))
                        sb.Insert(0, Server.HtmlEncode(tf.Name) + mark);
                    sorted.Add(Util.TrimEnd(sb.ToString(), mark), fid);
                }
                addTempletItem(templets, sorted, fid, sysAdmin);
            }
        }
        #endregion
    }
    #endregion
}
