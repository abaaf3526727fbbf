/*
 * Builds a picker tree of organisation units, with users as leaves unless the query string has
 * type=Unit. withid=1 adds unit IDs to the labels in unit mode. Page_Load fills the tree once from
 * root 0 through the recursive initTree. It then passes the caller's field name from the tb
 * parameter, and the unit mode, to client script.
 */
using System;
using System.Data;

using System.Web;
using System.Web.Security;

using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;

using System.Xml.Linq;


using velleno.Model;

namespace velleno
{
	public partial class selectUser : MyPage
	{
		bool selectUnit;
		bool withId;
		protected void Page_Load(object sender, EventArgs e)
		{
			// Users without read rights on system information get the no-rights message.
			if (!Power.SysInfoReadable(Request.IsAuthenticated, ui.My.RolePower)) ToShowMsg(ui.getNoRightMsg(), PromptType.Info);
			selectUnit = Request["type"] == "Unit";
			withId = Request["withid"] == "1";
			if (!IsPostBack)
			{
				Response.Cache.SetCacheability(HttpCacheability.NoCache);
				Response.Cache.SetNoStore();
				tv.Nodes[0].Text = HttpUtility.HtmlEncode(Users.getRootName()) + (withId ? "(0)" : "");
				initTree(tv.Nodes[0], 0);
				// JavaScriptStringEncode keeps the tb value inside the single-quoted literal.
				string script = "var srcTb='" + HttpUtility.JavaScriptStringEncode(Request["tb"]) + "';";
				if (selectUnit)
				{
					script += "var selectType='Unit';";
					Title = "选择机构";
				}
				form1.Attributes["class"] = selectUnit ? "forunit" : "foruser";
				ClientScript.RegisterStartupScript(this.GetType(), "setSrcId", script, true);
			}
		}
		protected void initTree(TreeNode node, int ParentID)
		{
			node.ChildNodes.Clear();
			int subunitID;
			string text;
			TreeNode subnode;
			// Lists the children of ParentID ordered by SortNum, then by ID.
			using (DataView dv = new DataView(Users.UnitsTable, "ParentID=" + ParentID, "SortNum,ID", DataViewRowState.CurrentRows))
			{
				foreach (DataRowView drv in dv)
				{
					subunitID = (int)drv["ID"];
					text = HttpUtility.HtmlEncode((string)drv["UnitName"]);
					if (selectUnit && withId) text += "(" + subunitID + ")";
					subnode = new TreeNode(text);
					subnode.SelectAction = TreeNodeSelectAction.Select;
					node.ChildNodes.Add(subnode);
					// Recursion runs first so the next line can see whether this unit ended up
					// with any content.
					initTree(subnode, subunitID);
					// When picking users, a unit left with no children is removed, so only
					// branches that lead to users remain.
					if (!selectUnit && subnode.ChildNodes.Count == 0) subnode.Parent.ChildNodes.Remove(subnode);
				}
			}
			if (!selectUnit)
			{
				// A unit's users are added after its sub-units; labels show the display name when
				// EnRealName is set.
				string[] users = Users.getUsers(ParentID);
				foreach (string user in users)
				{
					subnode = new TreeNode(HttpUtility.HtmlEncode(Sys.EnRealName ? Users.getDisplayName(user) : user));
					subnode.SelectAction = TreeNodeSelectAction.Select;
					node.ChildNodes.Add(subnode);
				}
			}
		}
	}
}
