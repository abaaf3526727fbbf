/*
 * Builds a department tree, with users under it unless units are being selected, for a picker page
 * whose behaviour comes from the query string: "type=Unit" selects units, "withid=1" adds ids to
 * labels, and "tb" is passed to client script. Page_Load reads the flags first because BuildTree
 * and the recursive initTree read them, and initTree reads the units table that BuildTree stores
 * in Items for the current request. The tree and the startup script are built only on the first
 * load.
 */
using System;
using System.Data;

namespace velleno.web
{
public partial class selectUser : MyPage, System.Web.SessionState.IRequiresSessionState
{
    bool selectUnit;
    bool withId;

    protected void Page_Load(Object sender, EventArgs e)
    {
        if (!Power.SysInfoReadable(Request.IsAuthenticated, ui.UserContext.RolePower))
            ToShowMsg(ui.getNoRightMsg(), PromptType.Info);
        // These flags are read on every request, postbacks included, before BuildTree runs.
        selectUnit = (Request["type"] == "Unit");
        withId = (Request["withid"] == "1");
        if (!IsPostBack)
        {
            // Caching is disabled so the browser fetches the current tree each time the picker
            // opens.
            Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            // With withid=1 the root reads as its name plus "(0)", the same id that BuildTree uses
            // as the top ParentID.
            tv.Nodes[0].Text = Users.getRootName() + (withId ? "(0)" : "");
            BuildTree();
            // The tb value is escaped so that it stays inside the single-quoted JavaScript
            // literal.
            string src = "var srcTb='" + System.Web.HttpUtility.JavaScriptStringEncode(Request["tb"]) + "';";
            if (selectUnit)//选择单位指定单位id
            {
                src += "var selectType='Unit';";
                tv.NoExpandImageUrl = "images/exec.gif";
            }
            else
                tv.NoExpandImageUrl = "images/builder.gif";
            ClientScript.RegisterStartupScript(GetType(), "setSrcId", src, true);
        }
    }

    protected void BuildTree()
    {
        // The units table sits in Items for the current request, so each recursive initTree call
        // filters the same table and does not reload it.
        Items["Units"] = Users.getUnitsTable();
        initTree(tv.Nodes[0].ChildNodes, 0);
    }

    protected void initTree(System.Web.UI.WebControls.TreeNodeCollection Nds, int ParentID)//组建树型部门和用户
    {
        Nds.Clear();
        // Only rows whose ParentID matches are kept, sorted by SortNum and then ID, so siblings
        // with equal SortNum keep a stable order.
        using (DataView dv = new DataView((DataTable)Items["Units"], "ParentID=" + ParentID, "SortNum,ID", DataViewRowState.CurrentRows))
            foreach (DataRowView r in dv)
            {
                int unitId = (int)r["ID"];
                string unitName = (string)r["UnitName"];
                // For example, unit 5 named "Sales" is shown as "Sales(5)" only when both flags
                // are set.
                if (selectUnit && withId)
                    unitName = unitName + "(" + unitId + ")";
                System.Web.UI.WebControls.TreeNode nd = new System.Web.UI.WebControls.TreeNode(unitName);
                nd.SelectAction = System.Web.UI.WebControls.TreeNodeSelectAction.Select;
                Nds.Add(nd);
                // Children are built before the childless check below, so a department with users
                // anywhere beneath it keeps its node.
                initTree(nd.ChildNodes, unitId);
                // Removes a childless department; its parent is checked by the caller once its own
                // users are added. Depth 0 is the root, which is never removed.
                if (!selectUnit)
                    if (nd.Depth > 0 && nd.ChildNodes.Count == 0)//删除无用户的部门，level>0表示非root
                        nd.Parent.ChildNodes.Remove(nd);
            }
        // Users are added after the sub-departments, so at each level the departments come first
        // and the users follow.
        if (!selectUnit)
            foreach (string userId in Users.getUsers(ParentID))
            {
                string txt = Sys.EnRealName ? Users.getDisplayName(userId) : userId;
                System.Web.UI.WebControls.TreeNode nd = new System.Web.UI.WebControls.TreeNode(txt);
                nd.SelectAction = System.Web.UI.WebControls.TreeNodeSelectAction.Select;
                Nds.Add(nd);
            }
    }
}
}
