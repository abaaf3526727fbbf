/*
 * Shows the directory tree for choosing a directory, with caching turned off. The whole directory
 * table is loaded once into Items. intiTree then recursively builds the child nodes under the root
 * node, marking each node by the user's power over it. Nodes call the client function s with their
 * directory ID.
 */
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;
using System;
using System.Collections.Generic;

namespace velleno.web {
    public partial class selectDir : MyPage {

        /// <summary>
        /// True when directory permissions are disabled, otherwise only when showall=1. When false,
        /// directories without power appear as gray ***. It must be set before intiTree runs.
        /// </summary>
        private bool showAll;

        protected void Page_Load(object sender, EventArgs e) {
            if(!IsPostBack) {
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();

                // Kept in the request's Items so every recursive intiTree call reads the same
                // table instead of reloading it.
                Items["dirs"] = Dirs.getDirsTable();
                showAll = Sys.EnDirPower ? (Request["showall"] == "1") : true;

                intiTree(dirTree.Nodes[0].ChildNodes, 0);

                OperatePower p = Power.getDirPower(0);
                if(p >= OperatePower.Write) {
                    dirTree.Nodes[0].Text = "<span class='w'>" + Sys.RootDirName + "</span>";
                } else if(!showAll && p == OperatePower.None) { // 无权限
                    dirTree.Nodes[0].Text = "<span class='gray'>***</span>";
                } else {
                    dirTree.Nodes[0].Text = Sys.RootDirName;
                }

                if(Sys.EnDirPower) {
                    ment.InnerText = "注：可直接双击选定目录；灰色星号项表示无权限，绿色字体表示有写入权限。";
                } else {
                    ment.InnerText = "注：可直接双击选定目录。";
                }
            }
        }

        /// <summary>
        /// Adds the directories whose ParentID matches to Nds, ordered by the user's sort setting
        /// for that parent, then recurses into each one. The recursion ends at directories that
        /// have no children.
        /// </summary>
        protected void intiTree(TreeNodeCollection Nds, int ParentID) {
            //遍历节点集合，递归生成子节点树(类似树型排序)  
            Nds.Clear();
            DataView dv = new DataView((DataTable)Items["dirs"], "ParentID=" + ParentID, "ID", DataViewRowState.CurrentRows);

            SortSetting ss = Dirs.getDirSort(ParentID, Profile.DirOrders);
            // ID or Name ordering, or an empty custom expression, sorts the DataView by ID or
            // DirName, descending when the setting says so.
            if(ss.According == SortAccording.ID || ss.According == SortAccording.Name || string.IsNullOrEmpty(ss.SortExpression)) { // 按Name排序是兼容老版
                string so = ss.According != SortAccording.Name ? "ID" : "DirName";
                if(ss.SortDirection == SortDirection.Descending) so += " desc";
                dv.Sort = so;

                foreach(DataRowView drv in dv) {
                    int dirID = (int)drv["ID"];
                    OperatePower p = Power.getDirPower(dirID);
                    TreeNode tn = new TreeNode(HttpUtility.HtmlEncode((string)drv["DirName"]), dirID.ToString());
                    if(p >= OperatePower.Write) {
                        tn.Text = "<span class='w'>" + tn.Text + "</span>";
                    } else if(!showAll && p == OperatePower.None) { // 无权限
                        tn.Text = "<span class='gray'>***</span>";
                    }
                    tn.SelectAction = TreeNodeSelectAction.Select;
                    // The node selects and also navigates to the client s(id) call.
                    tn.NavigateUrl = "javascript:s(" + dirID + ")";
                    Nds.Add(tn);

                    //该节点的子节点
                    intiTree(Nds[Nds.Count - 1].ChildNodes, dirID);
                }
            } else {
                // 先对数据排序
                List<KeyValuePair<int, string>> dirs = new List<KeyValuePair<int, string>>();
                foreach(DataRowView drv in dv) {
                    int dirID = (int)drv["ID"];
                    dirs.Add(new KeyValuePair<int, string>(dirID, (string)drv["DirName"]));
                }

                // The custom order is a comma-separated list of IDs. Wrapping it in commas means
                // ",12," cannot match inside ",112,". Listed IDs come first in listed order, and
                // the rest follow by ascending ID: for "5,2" with directories 1, 2, 5 and 7, the
                // order is 5, 2, 1, 7.
                string orders = "," + ss.SortExpression + ",";
                dirs.Sort(delegate(KeyValuePair<int, string> x, KeyValuePair<int, string> y) {
                    int xIndex = orders.IndexOf("," + x.Key + ",");
                    int yIndex = orders.IndexOf("," + y.Key + ",");
                    if(xIndex > -1) {
                        if(yIndex > -1) {
                            return xIndex.CompareTo(yIndex);
                        } else {
                            return -1;
                        }
                    } else {
                        if(yIndex > -1) {
                            return 1;
                        } else {
                            return x.Key.CompareTo(y.Key);
                        }
                    }
                });

                foreach(var t in dirs) {
                    int dirID = t.Key;
                    OperatePower p = Power.getDirPower(dirID);
                    TreeNode tn = new TreeNode(HttpUtility.HtmlEncode(t.Value), dirID.ToString());
                    if(p >= OperatePower.Write) {
                        tn.Text = "<span class='w'>" + tn.Text + "</span>";
                    } else if(!showAll && p == OperatePower.None) { // 无权限
                        tn.Text = "<span class='gray'>***</span>";
                    }
                    tn.SelectAction = TreeNodeSelectAction.Select;
                    tn.NavigateUrl = "javascript:s(" + dirID + ")";
                    Nds.Add(tn);

                    //该节点的子节点
                    intiTree(Nds[Nds.Count - 1].ChildNodes, dirID);
                }
            }


        }
    }
}
