/*
 * Fills a category tree below the existing root node of dirTree. A user who can manage the
 * catalogue sees every category, built from one query by matching Parent values. Anyone else
 * starts from the categories under the parent of their own category, and each node's children are
 * fetched with a separate query. Every node links to the client function s with its ID.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.BLL;

namespace velleno.web
{
    public partial class selectDir : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

            if (!IsPostBack)
            {
                // Clears the root's children before refilling, and does so on the first request
                // only. Postbacks rely on view state.
                dirTree.Nodes[0].ChildNodes.Clear();
                funtionBLL funBll = new funtionBLL(VELLENO.UserName, VELLENO.Conn);
                if (funBll.CanManageCatalogue)
                {
                    pickDir();
                }
                else
                {
                    pickSelfDir();
                }
            }
        }

        //根据用户的级别选择目录
        void pickSelfDir()
        {
            bllProdCategory pc = new bllProdCategory(VELLENO.Conn);
            if (!VELLENO.SessionUsername.Equals(""))
            {
                bllMember member = new bllMember(VELLENO.SessionUsername);
                // The parent is everything before the last dot. For example, Category 01.03 gives
                // parent 01, while a Category with no dot gives an empty parent.
                int index = member.Category.LastIndexOf(".");
                string parent = index >= 0 ? member.Category.Substring(0, index) : "";
                DataSet ds = pc.GetFullChildren(parent);
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    DataRow dr = ds.Tables[0].Rows[i];
                    TreeNode node = new TreeNode();
                    node.Value = dr["ID"].ToString();
                    node.Text = dr["Name"].ToString();
                    node.NavigateUrl = "javascript:s(" + node.Value + ")";
                    // Each top-level entry is expanded through the per-node query overload. The
                    // level value is passed along unchanged.
                    dirTree.Nodes[0].ChildNodes.Add(this.loadDir(node, dr["ID"].ToString(), dr["CustomLevel"].ToString()));
                }
            }
        }

        //选择全部目录
        void pickDir()
        {
            string sql = "get all prodcategorys";
            bllProdCategory pc = new bllProdCategory(VELLENO.Conn);
            // One query returns every category. Rows with an empty Parent become the root's direct
            // children.
            DataSet ds = pc.GetData(sql);
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                DataRow dr = ds.Tables[0].Rows[i];
                if (dr["Parent"].ToString().Equals(""))
                {
                    TreeNode node = new TreeNode();
                    node.Value = dr["ID"].ToString();
                    node.Text = dr["Name"].ToString();
                    node.NavigateUrl = "javascript:s(" + node.Value + ")";
                    dirTree.Nodes[0].ChildNodes.Add(this.loadDir(ds, node));
                }
            }
        }

    
        /// <summary>
        /// Recursively attaches every row whose Parent equals the node's ID. Each call scans all
        /// rows, so n categories cost n full scans, and the Parent links must form a tree for the
        /// recursion to end.
        /// </summary>
        TreeNode loadDir(DataSet ds, TreeNode parentNode)
        {
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                DataRow dr = ds.Tables[0].Rows[i];
                string parent = dr["Parent"].ToString();
                if (parent.Equals(parentNode.Value))
                {
                    TreeNode node = new TreeNode();
                    node.Value = ds.Tables[0].Rows[i]["ID"].ToString();
                    node.Text = ds.Tables[0].Rows[i]["Name"].ToString();
                    node.NavigateUrl = "javascript:s(" + node.Value + ")";
                    parentNode.ChildNodes.Add(this.loadDir(ds, node));
                }
            }
            return parentNode;
        }

        /// <summary>
        /// Issues one GetAllChildren query per node. The recursion stops when a node's query
        /// returns no rows.
        /// </summary>
        TreeNode loadDir(TreeNode parentNode, string parent, string level)
        {
            bllProdCategory pc = new bllProdCategory();
            DataSet ds = pc.GetAllChildren(parent);
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                DataRow dr = ds.Tables[0].Rows[i];
                TreeNode node = new TreeNode();
                node.Value = dr["ID"].ToString();
                node.Text = dr["Name"].ToString();
                node.NavigateUrl = "javascript:s(" + node.Value + ")";
                parentNode.ChildNodes.Add(this.loadDir(node, node.Value, level));
            }
            return parentNode;
        }
   
    }
}
