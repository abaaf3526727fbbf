/*
 * Builds the directory-picker tree, styling each directory by the current user's permission on it.
 * On the first request, Page_Load decides whether inaccessible directories keep their names and
 * stores that in showAll. It then has intiTree fill the tree recursively from Dirs.Table, starting
 * at parent ID 0, and finally styles the root node. intiTree reads showAll, so showAll must be set
 * before the first call. Sibling directories are ordered by ID, by name, or by a custom
 * comma-separated ID list.
 */
using System;
using System.Data;

using System.Web;
using System.Web.Security;

using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;



using velleno.Model;
using System.Collections.Generic;

namespace velleno
{
	public partial class selectDir : MyPage
	{
		bool showAll;
		protected void Page_Load(object sender, EventArgs e)
		{
			if (!IsPostBack)
			{
				Response.Cache.SetCacheability(HttpCacheability.NoCache);
				Response.Cache.SetNoStore();
				// showAll is true when directory permissions are off or the user is a system
				// admin; in that case directories without permission keep their names instead of
				// being masked as gray asterisks.
				showAll = (!Sys.EnDirPower || ui.My.RolePower.SysAdmin);
				TreeNode trootNode = dirTree.Nodes[0];
				intiTree(trootNode.ChildNodes, 0);
				OperatePower power = Power.getDirPower(0);
				if (power >= OperatePower.Write) trootNode.Text = "<span class='w'>" + HttpUtility.HtmlEncode(Sys.RootDirName) + "</span>";
				else if (!showAll && power == OperatePower.None) trootNode.Text = "<span class='gray'>***</span>";
				else trootNode.Text = HttpUtility.HtmlEncode(Sys.RootDirName);
				if (Sys.EnDirPower) ment.InnerText = "可直接双击选定目录；灰色星号项表示无权限，绿色字体表示有写入权限。";
				else ment.InnerText = "可直接双击选定目录。";
			}
		}

		protected void intiTree(TreeNodeCollection Nds, int ParentID)
		{
			Nds.Clear();
			// Selects only the direct children of ParentID; the sort given here is replaced in the
			// first branch below.
			DataView dv = new DataView(Dirs.Table, "ParentID=" + ParentID, "ID", DataViewRowState.CurrentRows);
			SortSetting ss = Dirs.getDirSort(ParentID, Profile.DirOrders);
			// Ordering by code or by name, or having no custom expression, uses the DataView sort.
			// Otherwise SortExpression is treated as a list of child IDs.
			if (ss.According == SortAccording.Code || ss.According == SortAccording.Name || string.IsNullOrEmpty(ss.SortExpression))
			{
				string extSort = (ss.According == SortAccording.Name) ? "DirName" : "ID";
				if (ss.SortDirection == SortDirection.Descending) extSort += " desc";
				dv.Sort = extSort;
				foreach (DataRowView drv in dv)
				{
					int id = (int)drv["ID"];
					OperatePower power = Power.getDirPower(id);
					TreeNode node = new TreeNode(HttpUtility.HtmlEncode((string)drv["DirName"]), id + "");
					if (power >= OperatePower.Write) node.Text = "<span class='w'>" + node.Text + "</span>";
					else if (!showAll && power == OperatePower.None) node.Text = "<span class='gray'>***</span>";
					node.SelectAction = TreeNodeSelectAction.Select;
					// Clicking a node calls the client-side function s with the directory ID
					// rather than posting back.
					node.NavigateUrl = "javascript:s(" + id + ")";

					Nds.Add(node);
					// Fills the new node's children depth-first; the recursion ends at directories
					// that have no child rows.
					intiTree(Nds[Nds.Count - 1].ChildNodes, id);
				}
			}
			else
			{
				List<KeyValuePair<int, string>> subdirs = new List<KeyValuePair<int, string>>();
				foreach (DataRowView drv in dv)
				{
					int id = (int)drv["ID"];
					subdirs.Add(new KeyValuePair<int, string>(id, (string)drv["DirName"]));
				}
				// Wrapping the list in commas lets each ID match only as a whole entry. For
				// example, in ",5,2," the search for ",2," finds index 3, while ID 12 does not
				// match.
				string orders = "," + ss.SortExpression + ",";
				// Listed IDs come first, in list order; unlisted IDs follow in ascending order.
				// For example, with the list "5,2", children 1, 2 and 5 end up ordered 5, 2, 1.
				subdirs.Sort(delegate(KeyValuePair<int, string> x, KeyValuePair<int, string> y)
				{
					int xIndex = orders.IndexOf("," + x.Key + ",");
					int yIndex = orders.IndexOf("," + y.Key + ",");
					if (xIndex > -1)
					{
						if (yIndex > -1) return xIndex.CompareTo(yIndex);
						else return -1;
					}
					else
					{
						if (yIndex > -1) return 1;
						else return x.Key.CompareTo(y.Key);
					}
				});
				foreach (KeyValuePair<int, string> pair in subdirs)
				{
					int id = pair.Key;
					OperatePower power = Power.getDirPower(id);
					TreeNode node = new TreeNode(HttpUtility.HtmlEncode(pair.Value), id + "");
					if (power >= OperatePower.Write) node.Text = "<span class='w'>" + node.Text + "</span>";
					else if (!showAll && power == OperatePower.None) node.Text = "<span class='gray'>***</span>";
					node.SelectAction = TreeNodeSelectAction.Select;
					node.NavigateUrl = "javascript:s(" + id + ")";

					Nds.Add(node);
					intiTree(Nds[Nds.Count - 1].ChildNodes, id);
				}
			}
		}
	}
}
