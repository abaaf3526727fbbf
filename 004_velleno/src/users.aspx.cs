/*
 * Runs the user-and-unit administration page. It builds a unit tree from Users.UnitsTable and
 * renders the users and sub-units of the selected unit, or of a search, as HTML tiles. One user's
 * roles, profile fields, lock state and password are edited in a popup. Postback handlers refresh
 * UpdatePanels, while the static WebMethods answer direct client calls with a short string: empty,
 * "1" or "D"+id on success, a message otherwise, or JSON for bulk deletion. The selected tree node
 * drives ShowUnit, the hidden field curUserName carries the chosen user into the attribute, lock,
 * password and handover handlers, and Session["ToCut"] carries a pending move from the client into
 * Paste, which clears it.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.Security;
using System.Web.UI.WebControls;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using System.Linq;
using System.IO;
using velleno.Model;
using velleno.Utility;
using System.Collections.Specialized;
using System.Security.Cryptography;
using System.Configuration;
using System.Web.Services;

namespace velleno
{
    /// <summary>
    /// Session access is required because Paste and ShowUnit read Session["ToCut"], the pending
    /// cut-and-paste move.
    /// </summary>
    public class users : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Holds the user whose attributes are shown. Page_Load sets it from the "user" query
        /// value, and ShowAttributes, saveAttributes, UnlockUser, ResetPass and Handover all read
        /// it.
        /// </summary>
        protected HiddenField curUserName;
        /// <summary>
        /// Holds the unit id that DelUnit parses with int.Parse, so it must contain a whole number
        /// when that handler runs.
        /// </summary>
        protected HiddenField curUnit;
        protected ScriptManager s1;
        protected TreeView tv;
        protected UpdatePanel divUnits;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divLocation;
        /// <summary>
        /// Receives the generated tile HTML for sub-units and users; its "paste" attribute is "1"
        /// while a cut is pending in the session.
        /// </summary>
        protected System.Web.UI.HtmlControls.HtmlGenericControl objsDiv;
        protected UpdatePanel upObjs;
        protected System.Web.UI.HtmlControls.HtmlAnchor showAttributes;
        protected System.Web.UI.HtmlControls.HtmlAnchor delUnit;
        protected System.Web.UI.HtmlControls.HtmlAnchor paste;
        protected System.Web.UI.HtmlControls.HtmlAnchor aRole;
        protected CheckBoxList roles;
        protected System.Web.UI.HtmlControls.HtmlGenericControl rolesArea;
        protected HyperLink rolesAdmin;
        protected TextBox tbRealName;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divRelaName;
        protected HyperLink hlUnit;
        protected CheckBox cbRector;
        protected CheckBoxList cblUnits;
        protected System.Web.UI.HtmlControls.HtmlGenericControl managed;
        protected TextBox tbAnnex;
        protected System.Web.UI.HtmlControls.HtmlGenericControl attr1;
        protected TextBox tbAttr1;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liAttr1;
        protected System.Web.UI.HtmlControls.HtmlGenericControl attr2;
        protected TextBox tbAttr2;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liAttr2;
        protected System.Web.UI.HtmlControls.HtmlGenericControl attr3;
        protected TextBox tbAttr3;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liAttr3;
        protected RadioButtonList rblSex;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liSex;
        protected TextBox tbMail;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liMail;
        protected TextBox tbPhone;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liPhone;
        protected Label lblWxBind;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liWx;
        protected Label lblFsBind;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liFeishu;
        protected TextBox tbAddr;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liAddr;
        protected TextBox tbZip;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liZip;
        protected System.Web.UI.HtmlControls.HtmlGenericControl liLastLogin;
        protected Button btnSave;
        protected Button btnResetPwd;
        protected Button btnUnlock;
        protected System.Web.UI.HtmlControls.HtmlInputButton btnHandover;
        /// <summary>
        /// Popup in which ShowAttributes fills and shows a user's settings; saveAttributes,
        /// UnlockUser and ResetPass send their follow-up scripts through it.
        /// </summary>
        protected pop attr;
        protected DropDownList ddlNameType;
        protected pop popSearch;
        protected System.Web.UI.HtmlControls.HtmlInputText hoTo;
        protected pop ho;
        protected RadioButtonList rblMode;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbUser;
        protected TextBox tbUsers;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbRole;
        protected TextBox tbRoles;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbUnit;
        protected TextBox tbUnits;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cb_Rector;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbDirectly;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbIndirect;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbRel;
        protected TextBox tbBase;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbLateral;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbSuperior;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbDirectUnderling;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbUnderling;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevel;
        protected DropDownList ddlLevels;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelRector;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelDirectly;
        protected System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelIndirect;
        protected System.Web.UI.HtmlControls.HtmlGenericControl spanLevels;
        protected pop au;
        protected TextBox tbLevels;
        protected pop lev;
        protected System.Web.UI.HtmlControls.HtmlInputButton uploadXls;
        protected Button btnToExcel;
        protected Button excel;
        protected pop io;
        protected Button operaTrigger;
        protected System.Web.UI.HtmlControls.HtmlInputButton updateUsersCount;
        protected Literal usersCount;
        protected System.Web.UI.HtmlControls.HtmlGenericControl inRole;
        protected UpdatePanel upInfo;
        protected System.Web.UI.HtmlControls.HtmlForm form1;

        /// <summary>
        /// Typed accessors over the untyped Context values, so profile and application members can
        /// be used without casts at each call site.
        /// </summary>
        protected new ProfileCommon Profile { get { return (ProfileCommon)Context.Profile; } }
        protected new ASP.global_asax ApplicationInstance { get { return (ASP.global_asax)Context.ApplicationInstance; } }
        protected void Page_Load(object sender, EventArgs e)
        {
            // When no initial user data is configured, a client flag noInitUserData is emitted on
            // every request, postbacks included.
            if (Sys.InitUserData.Count == 0)
                ClientScript.RegisterStartupScript(GetType(), "idenInitUserData", "var noInitUserData=true;", true);
            if (!IsPostBack)
            {
                //检查权限
                if (!ui.My.RolePower.UserAdmin)
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

                // The menu items are removed by position. Indexes counted from the end stay
                // correct after earlier removals: with items at n-3 (log), n-2 (roles) and n-1
                // (import), removing n-3 leaves roles at the new count minus 2.
                TreeNodeCollection ms = tv.Nodes[1].ChildNodes;

                //操作日志
                if (!Sys.EnOperaLog)
                    ms.RemoveAt(ms.Count - 3);

                //角色权限
                if (!ui.My.RolePower.SysAdmin)
                {
                    // The menu entry and the aRole anchor are both hidden, so a user without the
                    // SysAdmin flag sees no way into role administration.
                    ms.RemoveAt(ms.Count - 2);
                    ui.SetVisible(false, aRole);
                }

                //如果是移动模式
                if (IsMobile)
                {
                    // Index 2 is removed before the last item. Removing from the end first would
                    // not shift index 2, but removing index 2 first keeps "count - 1" pointing at
                    // the import entry either way.
                    ms.RemoveAt(2);//功能菜单
                    ms.RemoveAt(ms.Count - 1);//导入选项
                    io.Visible = false;
                }

                //机构树
                BuildTree();

                // The root label is set after BuildTree, which only fills children and leaves node
                // 0 itself untouched.
                tv.Nodes[0].Text = Users.getRootName();
                // the root is selected here, not in the markup: Mono raises SelectedNodeChanged for a node selected
                // while the tree is being built, before the page's other controls exist. Only one node is selected:
                // each selection shows its unit, and the first shown unit's curUnitId is the one the browser keeps
                string keyUnitId = Request["unitid"];
                // A unitid that matches no node falls back to selecting the root. For example,
                // ?unitid=999 with no such unit shows the whole organisation.
                TreeNode node = keyUnitId != null ? FindByValue(keyUnitId) : null;
                if (node != null)
                {
                    node.Selected = true;
                    ExpandParent(node);
                }
                else tv.Nodes[0].Selected = true;

                // Renders the selected unit's tiles. On first load the sender is null, so the role
                // list is not reloaded here; it is filled just below.
                ShowUnit(null, null);

                //角色列表
                foreach (string role in Roles.GetAllRoles())
                    roles.Items.Add(new ListItem(Server.HtmlEncode(role), role));

                // With no roles defined, the checkbox area is replaced by a link to role
                // administration.
                if (roles.Items.Count == 0) { rolesArea.Visible = false; rolesAdmin.Visible = true; }
                // More than 60 roles widen the attribute popup to 500 so the checkbox list stays
                // readable.
                if (roles.Items.Count > 60) attr.Width = 500;

                cbRector.Attributes["onclick"] = "setManagedUnitsArea();";

                ddlNameType.Enabled = Sys.EnRealName;

                // The unit level names both fill the editable text box, joined with an ideographic
                // comma, and bind the level dropdown used by the related-user search. If no levels
                // exist, the level options are hidden.
                StringCollection levels = Sys.WorkFlow.UnitLevels;
                tbLevels.Text = Util.ListToString(levels, "、", false);
                if (levels == null || levels.Count == 0) { spanLevels.Visible = false; }
                else { ddlLevels.DataSource = levels; ddlLevels.DataBind(); }

                RefreshUsersCount(null, null);

                //如果为"用户管理"提供的参数，
                string userName = Request["user"];
                if (!string.IsNullOrEmpty(userName))
                {
                    // The raw query value is normalised through Users.getUserName. An unknown user
                    // yields an empty result, and then no popup opens.
                    userName = Users.getUserName(Request["user"]);
                    if (!string.IsNullOrEmpty(userName))
                    {
                        curUserName.Value = userName;
                        ShowAttributes(null, null);
                    }
                }

                // The handover button and its popup appear only when the workflow is enabled and
                // the current user has the SysAdmin flag.
                ui.SetVisible(Sys.WorkFlow.Enabled && ui.My.RolePower.SysAdmin, btnHandover, ho);
            }

            // Async-postback registration is not kept between requests, so these four controls are
            // registered again on every request, postbacks included.
            foreach (Control oPostbackTrigger in new Control[] { showAttributes, delUnit, paste, operaTrigger })
                s1.RegisterAsyncPostBackControl(oPostbackTrigger);
        }

        protected void BuildTree()
        {
            // On postbacks the tree comes back from view state, so its children are cleared first.
            // Otherwise the rebuild would append a second copy of every unit.
            if (IsPostBack)
                tv.Nodes[0].ChildNodes.Clear();
            initTree(tv.Nodes[0].ChildNodes, "0");
        }

        /// <summary>
        /// 初始化树
        /// </summary>
        /// <param name="nds">节点</param>
        /// <param name="pid">父节点id</param>
        protected void initTree(TreeNodeCollection nds, string pid)
        {
            // Each call filters the units table to the direct children of pid, sorted by SortNum
            // and then ID, and recurses into each child. Top-level units are those with ParentID
            // 0, and the recursion depth equals the tree depth.
            using (DataView rows = new DataView(Users.UnitsTable, "ParentID=" + pid, "SortNum, ID", DataViewRowState.CurrentRows))
            {
                foreach (DataRowView r in rows)
                {
                    string curId = r["ID"].ToString();
                    TreeNode curNode = new TreeNode((string)r["UnitName"]);
                    curNode.Value = curId;
                    // The tooltip shows the unit id, the same value used for FindByValue and
                    // SelectedValue.
                    curNode.ToolTip = curId;
                    nds.Add(curNode);

                    initTree(curNode.ChildNodes, curId);
                }
            }
        }

        //重新载入树
        protected void ReloadTree(object sender, EventArgs e)
        {
            // The selection and its expanded state are captured before BuildTree discards the
            // nodes, then reapplied to the rebuilt node with the same value. If that unit no
            // longer exists, nothing is selected.
            string curValue = tv.SelectedValue;
            bool? expanded = tv.SelectedNode.Expanded;
            BuildTree();
            TreeNode node = FindByValue(curValue);
            if (node != null)
            {
                node.Selected = true;
                ExpandParent(node);
                if (expanded != null)
                    node.Expanded = expanded.Value;
            }
            // The tree lives in the divUnits UpdatePanel, so it must be refreshed explicitly for
            // the rebuild to reach the browser.
            divUnits.Update();
        }

        protected void DoOpera(object sender, EventArgs e)
        {
            // The argument comes from the posted event-argument field. "DownloadLogs" packs the
            // logs; any other value just reloads the tree.
            string args = Request.Form[postEventArgumentID];
            if (args == "DownloadLogs") //打包下载日志
            {
                // Only .txt files are checked. An empty Logs folder raises an exception instead of
                // producing an empty archive.
                string path = Sys.AppPath + "\\Logs";
                if (Directory.GetFiles(path, "*.txt").Length == 0)
                    throw new Exception("当前没有任何日志文件！");

                //把文件打包
                string dest = Sys.AppPath + @"\App_Data\Temp\Logs_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".zip";
                if (File.Exists(dest))
                    File.Delete(dest);

                // If WinRAR is available, the timestamped .zip name is changed to .rar before
                // archiving. The file name passed to down() therefore always matches the archive
                // actually written.
                if (Winrar.ExistsWinrar())
                {
                    dest = Path.ChangeExtension(dest, ".rar");
                    Winrar.Rar(path, dest, null);
                }
                else if (!ZipClass.ZipFileDictory(path, dest, 2))
                    throw new Exception("生成压缩文件失败！");

                // The client-side down() receives only the file name plus 'TempData', not the
                // server path under App_Data\Temp.
                ScriptManager.RegisterStartupScript(this, GetType(), "downlogs", "down('" + Path.GetFileName(dest) + @"',null,'TempData');", true);
                return;
            }

            ReloadTree(null, null);
        }

        //打开旧办公平台中的附件管理器
        protected void AttObjEvent(object sender, EventArgs e)
        {
            // Registered on the upObjs panel so the script runs after that panel's async refresh.
            ScriptManager.RegisterStartupScript(upObjs, GetType(), "AttMouseEvent", "AttObjEvent();", true);
        }

        //选择机构
        protected void ShowUnit(object sender, EventArgs e)
        {
            // Only a postback raised by uploadXls rebuilds the role checkboxes. The item with that
            // fixed display text is then moved to position 0, if present, and the others keep the
            // provider's order.
            if (sender == uploadXls)
            {
                //加载角色列表
                this.roles.Items.Clear();
                foreach (string role in Roles.GetAllRoles())
                    this.roles.Items.Add(new ListItem(Server.HtmlEncode(role), role));

                ListItem first = this.roles.Items.FindByText("系统管理员");
                if (first != null)
                {
                    this.roles.Items.Remove(first);
                    this.roles.Items.Insert(0, first);
                }
            }

            // SelectedValue must be a numeric unit id. Every tree node gets its ID as value, so a
            // selection always parses.
            int unitid = int.Parse(tv.SelectedValue);
            TreeNode parent = tv.SelectedNode.Parent;
            if (parent != null) parent.Expanded = true;

            string role1 = Request.QueryString["role"];
            bool roleMode = !string.IsNullOrEmpty(role1);

            StringBuilder subUnitHtml = new StringBuilder();

            // Search mode applies only to the first GET with a "key" or "role" query value. Later
            // postbacks show units again, even if the URL still carries those values.
            bool searchMode = !IsPostBack && (Request["key"] != null || Request["role"] != null);
            string[] users;
            if (searchMode)
            {
                string key = Request["key"], keyType = Request["keyType"];
                if (!string.IsNullOrEmpty(key))
                {
                    // keyType picks the search: real name, phone, or, by default, user name. With
                    // a role in the query, each branch narrows the hits to that role's members, by
                    // intersection or by a role-scoped search.
                    if (keyType == "UserRealName")
                    {
                        if (roleMode) //搜索角色中的成员的真实姓名
                        {
                            users = Roles.GetUsersInRole(role1);
                            users = Users.FilterRealName(users, key);
                        }
                        else
                            users = Users.FilterRealName((string[])null, key);
                    }
                    else if (keyType == "UserPhone")
                    {
                        //搜索手机号
                        users = Users.getUsersByPhone(key);
                        if (roleMode)
                        {
                            string[] x = Roles.GetUsersInRole(role1);
                            users = users.Intersect(x).ToArray();
                        }
                    }
                    else  //搜索用户名
                    {
                        if (roleMode)
                            users = Roles.FindUsersInRole(role1, "%" + key + "%");
                        else
                            users = UsersToArray(Membership.FindUsersByName("%" + key + "%"));
                    }

                    // The heading shows the hit count. In role mode it also names the role, e.g. a
                    // role "Editors" with 3 hits gives a heading with "Editors" and (3).
                    divLocation.InnerText = !roleMode ? "搜索结果(" + users.Length + ")：" : "符合搜索条件的\"" + role1 + "\" (" + users.Length + ")：";
                }
                else
                {
                    // An empty key lists the whole role, or nothing when there is no role. The
                    // count suffix is added only when the list is non-empty.
                    users = roleMode ? Roles.GetUsersInRole(role1) : new string[0];
                    string title = role1;
                    if(users.Length>0)
                        title += "(" + users.Length + ")：";
                    divLocation.InnerText = title;
                }
            }
            else
            {
                // Unit view: the heading links to the levels dialog when the unit has a level
                // name; otherwise it shows a plain path prefix.
                users = Users.getUsers(unitid);

                string unitTitle;
                string levelName = Users.getLevelName(unitid);
                if (!string.IsNullOrEmpty(levelName))
                    unitTitle = "<a href='#' onclick='ShowLevels();'>" + levelName + "</a>：" + getUnitPath(unitid);
                else
                    unitTitle = "当前机构：" + getUnitPath(unitid);

                if (users.Length > 0)
                    unitTitle += " (" + users.Length + "人)";

                divLocation.InnerHtml = unitTitle;

                Dictionary<int, string> subUnits = Users.getSubUnits(unitid);
                foreach (KeyValuePair<int, string> kv in subUnits)
                    subUnitHtml.Append("<div class='obj unitbg'><div></div><span id='D" + kv.Key + "'>" + kv.Value + "</span></div>");
            }

            //显示机构中用户
            bool enRealName = Sys.EnRealName;
            // For every user the code looks up roles, profile and membership once, so the cost
            // grows with the number of listed users.
            foreach (string user in users)
            {
                string[] roles = Roles.GetRolesForUser(user);
                bool admin = Users.IsAdministrator(roles);
                string strRoles = Util.ListToString(roles, "，", false);

                UserInfo ui = Users.getUserInfo(user, false);
                // The real name is shown only if real names are enabled and it differs from the
                // login name, which avoids showing the same text twice.
                string realName = enRealName && ui.RealName != ui.UserName ? ui.RealName : "";

                // The tile's classes mark unit heads ("rector") and locked-out accounts
                // ("locked"). A null MembershipUser simply gets no "locked" class.
                string css = "obj userbg" + (ui.IsRector ? " rector" : "");
                MembershipUser mu = Membership.GetUser(user);
                if (mu != null && mu.IsLockedOut) css += " locked";

                // The checkbox's uid attribute holds the Base64 user name, the form delUsers
                // expects in its comma-separated ids.
                subUnitHtml.Append("<div class='" + css + "'><div title='" + strRoles + "'><b class='rn'>" + realName + "</b></div><span class='c" + (admin ? " admin" : "") + "'>" + Util.ToHtml(user) + "</span><input type='checkbox' class='r' uid='" + Util.EncodeBase64(user) + "' /></div>");
            }
            objsDiv.InnerHtml = subUnitHtml.ToString();

            objsDiv.Attributes["paste"] = Session["ToCut"] == null ? "" : "1";
            // The client receives the unit id, whether search mode is on, and, in role mode, the
            // role name encoded with JavaScriptStringEncode so quotes cannot break the script.
            string js = "var curUnitId = " + unitid + ";searchMode=" + searchMode.ToString().ToLower() + ";scrollToTop(0);";
            if (roleMode) js += "var curRole='" + HttpUtility.JavaScriptStringEncode(role1) + "';";
            ScriptManager.RegisterStartupScript(upObjs, GetType(), "setCurVars", js, true);
            upObjs.Update();
        }

        /// <summary>
        /// Walks from the unit's node up to the root, prepending each name with a full-width slash.
        /// For example, Root &gt; Sales &gt; East gives "Root／Sales／East". An unknown id gives "".
        /// </summary>
        private string getUnitPath(int unitid)
        {
            string path = "";
            for (TreeNode node = FindByValue(unitid.ToString()); node != null; node = node.Parent)
            {
                if (path == "") path = node.Text;
                else path = node.Text + "／" + path;
            }
            return path;
        }

        /// <summary>
        /// 查找TreeView控件指定value值的节点
        /// </summary>
        /// <param name="unitid">需要查找的value值</param>
        /// <returns></returns>
        public TreeNode FindByValue(string unitid)
        {
            TreeNode tn = null;
            foreach (TreeNode node in tv.Nodes)
            {
                tn = RuleFindNode(node, unitid);
                if (tn != null)
                {
                    break;
                }
            }
            return tn;
        }

        private TreeNode RuleFindNode(TreeNode tnParent, string strValue)
        {
            // Recursion stops at the first match, so an early subtree wins when values repeat.
            if (tnParent == null) return null;

            if (tnParent.Value == strValue)
            {
                return tnParent;
            }

            TreeNode tnRet = null;
            foreach (TreeNode tn in tnParent.ChildNodes)
            {
                tnRet = RuleFindNode(tn, strValue);
                if (tnRet != null)
                {
                    break;
                }
            }
            return tnRet;
        }

        /// <summary>
        /// Expands every ancestor up to the root, so a deep selection becomes visible. The node
        /// itself keeps its own expanded state.
        /// </summary>
        protected void ExpandParent(TreeNode node)
        {
            if (node.Parent != null)
            {
                node.Parent.Expanded = true;
                node.Parent.Expand();
                ExpandParent(node.Parent);
            }
        }

        //刷新人数
        protected void RefreshUsersCount(object sender, EventArgs e)
        {
            // The total user count and, in role mode, the role's member count are recomputed on
            // each call.
            usersCount.Text = Users.getUserCount().ToString();

            string role1 = Request["role"];
            inRole.Visible = !string.IsNullOrEmpty(role1);
            if (inRole.Visible)
                inRole.InnerText = role1 + "：" + Roles.GetUsersInRole(role1).Length;

            // On first load the whole page renders anyway, so the upInfo panel is refreshed only
            // on postbacks.
            if (IsPostBack) upInfo.Update();
        }

        //将MembershipUserCollection转换为类型数组
        string[] UsersToArray(MembershipUserCollection users)
        {
            // The array is sized from Count and filled in enumeration order, giving one name per
            // membership user.
            string[] arr = new string[users.Count];
            int i = 0;
            foreach (MembershipUser mu in users)
            {
                arr[i] = mu.UserName;
                i++;
            }

            return arr;
        }

        [WebMethod]
        public static string delUser(string userName)
        {
            try
            {
                //检查权限 userName 是否有系统管理权限
                RolePower my = ui.My.RolePower;
                // Users without the UserAdmin flag get a message instead of an exception, and only
                // a SysAdmin may delete a user who has SysAdmin power.
                if (!my.UserAdmin)
                    return "你没有权限执行该操作！";
                if (!my.SysAdmin && Power.getRolePowerForUser(userName).SysAdmin)
                    return "你不能删除有系统管理权限的用户！";
                Users.DelUser(userName);
                Users.OperaLog("删除用户：" + userName);
                // An empty string means success; any other string is an error message for the
                // client.
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        [WebMethod]
        public static string delUsers(string ids)
        {
            RolePower my = ui.My.RolePower;
            if (!my.UserAdmin)
                return Util.ToJson(new { msg = "你没有权限执行该操作！" }, false);

            // ids is a comma-separated list of Base64 user names. Empty entries are dropped, and
            // each name is handled on its own, so one failure does not stop the rest.
            string[] ss = ids.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            List<string> deletedIds = new List<string>();
            List<string> messages = new List<string>();
            string users = "";
            string user;
            foreach (string s in ss)
            {
                user = Util.DecodeBase64(s);
                if (!my.SysAdmin && Power.getRolePowerForUser(user).SysAdmin)
                {
                    messages.Add(user + "：你不能删除有系统管理权限的用户！");
                    continue;
                }
                try
                {
                    Users.DelUser(user);
                    // The Base64 form, not the plain name, goes back in "ids", so the client can
                    // match the tiles by their uid attribute.
                    deletedIds.Add(s);
                    users += user + "、";
                }
                catch (Exception ex) { messages.Add(user + "：" + ex.Message); }
            }

            // All successful deletions are logged as a single entry, names joined with ideographic
            // commas and the trailing separator trimmed.
            if (!string.IsNullOrEmpty(users))
                Users.OperaLog("删除用户：" + users.TrimEnd(new char[] { '、' }));

            if (deletedIds.Count > 0)
                messages.Insert(0, "已删除 " + deletedIds.Count + " 个用户！");

            // For example, ids "a,b" where b fails gives ids ["a"] and msg "deleted 1" + "<br />"
            // + "b: reason".
            var d = new { ids = deletedIds, msg = Util.ListToString(messages, "<br />", false) };
            return Util.ToJson(d, false);
        }

        //添加用户账户
        [WebMethod]
        public static string addUser(string userName, int unitid, string role)
        {
            try
            {
                //检查权限
                if (!ui.My.RolePower.UserAdmin)
                    return "你没有权限执行该操作！";
                // The name is trimmed before creation and logging, so surrounding spaces typed in
                // the client never reach the account.
                userName = userName.Trim();
                Users.CreateInitUser(userName, unitid, role);
                Users.OperaLog("添加用户：" + userName);
                return "";
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
        }

        //添加机构
        [WebMethod]
        public static string addUnit(string unitName, int unitid)
        {
            try
            {
                if (!ui.My.RolePower.UserAdmin)
                    return "你没有权限执行该操作！";
                int id = Users.CreateUnit(unitName, unitid);
                Users.OperaLog("添加机构：" + unitName);
                // Returns "D" plus the new id, matching the span ids ShowUnit gives sub-unit
                // tiles, so the client can address the new unit.
                return "D" + id;
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
        }

        //删除机构
        protected void DelUnit(object sender, EventArgs e)
        {
            int unitid = int.Parse(curUnit.Value);

            // After deletion the tree is rebuilt, and the unit view is re-rendered with the tree
            // as sender.
            Users.DelUnit(unitid);
            ReloadTree(null, null);

            ShowUnit(tv, null);
        }

        //显示属性
        protected void ShowAttributes(object sender, EventArgs e)
        {
            string userName = curUserName.Value;
            // Role checkboxes are compared without regard to case, so a stored "editors" still
            // ticks an "Editors" item.
            string[] roleArr = Roles.GetRolesForUser(userName);
            foreach (ListItem li in roles.Items)
                li.Selected = roleArr != null && roleArr.Contains(li.Value, StringComparer.OrdinalIgnoreCase);

            UserExtInfo? ui = Users.getUserExtInfo(userName);
            // Missing extended info means the user was removed meanwhile; the exception stops the
            // popup from opening.
            if (!ui.HasValue) throw new Exception("该用户已被删除！");
            UserExtInfo uss = ui.Value;

            hlUnit.NavigateUrl = "users.aspx?unitid=" + uss.UnitID;
            // The link to the user's unit is enabled only in search or role mode; in the unit view
            // that unit is already on screen.
            hlUnit.Enabled = Request["key"] != null || Request["role"] != null;

            string unitPath = getUnitPath(uss.UnitID);
            hlUnit.Text = unitPath;

            cbRector.Checked = uss.IsRector;

            Dictionary<int, string> subUnits = Users.getSubUnits(uss.UnitID);
            cblUnits.Items.Clear();
            foreach (KeyValuePair<int, string> kv in subUnits)
                cblUnits.Items.Add(new ListItem(kv.Value, kv.Key.ToString()) { Selected = uss.ManagedUnits != null && uss.ManagedUnits.Contains(kv.Key) });

            managed.Visible = cblUnits.Items.Count > 0;

            tbAnnex.Text = Users.MakeUnitNames(uss.RectedUnits);

            MembershipUser mu = Membership.GetUser(userName, false);
            if (mu == null) throw new Exception("未找到该用户！");

            var v = Sys.EnabledUserFields;

            //若未使用过
            bool isNeverUsed = mu.LastLoginDate <= mu.CreationDate;

            liMail.Visible = v.ContainsKey(UserFields.Email);
            if (liMail.Visible)
            {
                tbMail.Text = mu.Email;
                tbMail.Enabled = isNeverUsed;
            }
            liSex.Visible = v.ContainsKey(UserFields.Sex);
            if (liSex.Visible)
            {
                Util.TrySetListValue(rblSex, uss.Sex ? "男" : "女");
                rblSex.Enabled = isNeverUsed;
            }
            liPhone.Visible = v.ContainsKey(UserFields.Phone);
            if (liPhone.Visible)
            {
                tbPhone.Text = uss.Phone;
                tbPhone.Enabled = isNeverUsed;
            }

            liWx.Visible = Sys.Weixin.Enabled;
            if (liWx.Visible)
            {
                string bv = Users.getBoundWeixin(userName);
                if (string.IsNullOrEmpty(bv)) lblWxBind.Text = "未绑定";
                else lblWxBind.Text = "已绑定 " + bv + " &nbsp;<a href =\"#\" onclick=\"return unbindWx('" + userName + "');\">解除绑定</a>";
            }

            liFeishu.Visible = Sys.Feishu.Enabled;
            if (liFeishu.Visible)
            {
                string fv = Users.getBoundFeishu(userName);
                if (string.IsNullOrEmpty(fv)) lblFsBind.Text = "未绑定";
                else lblFsBind.Text = "已绑定 " + fv + " &nbsp;<a href =\"#\" onclick=\"return unbindFs('" + userName + "');\">解除绑定</a>";
            }

            liAddr.Visible = v.ContainsKey(UserFields.Address);
            if (liAddr.Visible)
            {
                tbAddr.Text = uss.Address;
                tbAddr.Enabled = isNeverUsed;
            }
            liZip.Visible = v.ContainsKey(UserFields.Zip);
            if (liZip.Visible)
            {
                tbZip.Text = uss.Zip;
                tbZip.Enabled = isNeverUsed;
            }
            string s = "最近登录： " + Time.getShortTimeText(mu.LastLoginDate, false);
            // The log link appears only when operation logging is on and Logs/<user>.txt exists.
            // UrlEncode turns spaces into "+", which a path does not read as a space, so "+" is
            // replaced by "%20".
            if (Sys.EnOperaLog && File.Exists(Server.MapPath("~/Logs/" + userName + ".txt")))
                s += "，<a href='Logs/" + Server.UrlEncode(userName).Replace("+", "%20") + ".txt' onclick='return toPopup(this.href);' target='_blank'>查看操作日志</a>";

            liLastLogin.InnerHtml = s;

            divRelaName.Visible = Sys.EnRealName;
            if (divRelaName.Visible) tbRealName.Text = uss.RealName;
            // For Access-backed installs the lock button is hidden. Otherwise its text and tooltip
            // reflect the current lockout state, so the same button both locks and unlocks.
            if (Sys.IsAccess) btnUnlock.Visible = false;
            else
            {
                btnUnlock.Visible = true;
                if (mu.IsLockedOut)
                {
                    btnUnlock.Text = "解除锁定";
                    btnUnlock.ToolTip = "该用户现已被锁定。点此解除锁定，允许登录";
                }
                else
                {
                    btnUnlock.Text = "锁定";
                    btnUnlock.ToolTip = "锁定该用户，禁止登录";
                }
            }

            // A custom attribute row appears only when its label is configured. The text boxes are
            // filled from UserMore, or left empty when it is null.
            liAttr1.Visible = !string.IsNullOrEmpty(Sys.UserAttrs.Attr1);
            liAttr2.Visible = !string.IsNullOrEmpty(Sys.UserAttrs.Attr2);
            liAttr3.Visible = !string.IsNullOrEmpty(Sys.UserAttrs.Attr3);

            attr1.InnerText = Sys.UserAttrs.Attr1;
            attr2.InnerText = Sys.UserAttrs.Attr2;
            attr3.InnerText = Sys.UserAttrs.Attr3;
            UserMore more = uss.UserMore;
            tbAttr1.Text = more != null ? more.Attr1 : "";
            tbAttr2.Text = more != null ? more.Attr2 : "";
            tbAttr3.Text = more != null ? more.Attr3 : "";

            // If any of the user's roles grants SysAdmin, the reset-password button is hidden;
            // ResetPass rejects such users again on the server.
            bool adm = false;
            foreach (string role in roleArr)
            {
                if (Power.getRolePower(role).SysAdmin)
                {
                    adm = true;
                    break;
                }
            }

            btnResetPwd.Visible = !adm;

            attr.Title = userName;
            // setManagedUnitsArea also runs on the cbRector click, so the managed-units area
            // follows the rector checkbox both on open and on change.
            attr.RegisterScript("setManagedUnitsArea();");
            attr.Show();
        }

        protected void saveAttributes(object sender, EventArgs e)
        {
            string userName = curUserName.Value;

            string realName = tbRealName.Text.Trim();

            // The real-name check runs before any write, so if it throws, nothing has been changed
            // yet.
            Users.chkRealName(realName, userName);

            //设置角色
            List<string> newRoles = new List<string>();
            string[] oldRoles = Roles.GetRolesForUser(userName);
            foreach (ListItem li in roles.Items)
                if (li.Selected)
                    newRoles.Add(li.Value);
            // Roles are written here, before the field checks and the profile update below. An
            // exception thrown further down leaves the new roles saved and the remaining fields
            // unchanged.
            Users.setRolesForUser(userName, newRoles, ui.My.RolePower);

            //是否为机构负责人
            bool isRector = cbRector.Checked;

            //设置管理机构，检测不能管理自己
            StringCollection managedUnits = new StringCollection();
            foreach (ListItem li in cblUnits.Items)
                if (li.Selected)
                    managedUnits.Add(li.Value);

            //设置兼任机构
            string annexUnits = tbAnnex.Text.Trim();
            List<string> miss = null;

            //格式：所有机构(53)，中枢政务(2)，院领导(23)
            string[] units = annexUnits.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
            if (units.Length > 0)
            {
                Regex reg = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)");
                miss = new List<string>();
                foreach (string unit in units)
                {
                    Match m = reg.Match(unit);
                    if (m.Success)
                    {
                        string s = m.Groups["uid"].Value;
                        if (!miss.Contains(s)) miss.Add(s);
                    }
                    else
                    {
                        string s = Users.getUnitId(unit);
                        if (!string.IsNullOrEmpty(s) && !miss.Contains(s)) miss.Add(s);
                    }
                }
            }
            UserExtInfo? _us = Users.getUserExtInfo(userName);
            if (!_us.HasValue) throw new Exception("未找到该用户！");
            UserExtInfo us = _us.Value;

            // miss stays null when the text is empty. A non-null list containing the user's own
            // unit id is rejected.
            if (miss != null && miss.Contains(us.UnitID.ToString()))
                throw new Exception("用户不能兼任自己所在机构的负责人！");

            bool sex = us.Sex;
            // A field hidden or locked by ShowAttributes keeps the stored value instead of the
            // form value. Required phone, address and zip fields may not be saved empty.
            if (liSex.Visible && rblSex.Enabled)
                sex = rblSex.SelectedValue == "男";

            string phone = us.Phone;
            if (liPhone.Visible && tbPhone.Enabled)
            {
                phone = tbPhone.Text.Trim();
                if (string.IsNullOrEmpty(phone) && Sys.UserFieldRequired(UserFields.Phone))
                    throw new Exception("必须填写电话！");
            }

            string address = us.Address;
            if (liAddr.Visible && tbAddr.Enabled)
            {
                address = tbAddr.Text.Trim();
                if (string.IsNullOrEmpty(address) && Sys.UserFieldRequired(UserFields.Address))
                    throw new Exception("必须填写地址！");
            }
            string zip = us.Zip;
            if (liZip.Visible && tbZip.Enabled)
            {
                zip = tbZip.Text.Trim();
                if (string.IsNullOrEmpty(zip) && Sys.UserFieldRequired(UserFields.Zip))
                    throw new Exception("必须填写邮编！");
            }
            // The three custom attributes are always taken from the text boxes, even when their
            // rows are hidden.
            UserMore more = us.UserMore;
            if (more == null) more = new UserMore();
            more.Attr1 = tbAttr1.Text.Trim();
            more.Attr2 = tbAttr2.Text.Trim();
            more.Attr3 = tbAttr3.Text.Trim();

            //更新用户信息
            Users.UpdateUserExInfo(userName, realName, sex, phone, address, zip, isRector, managedUnits, miss, more);

            //若可以修改邮箱
            MembershipUser mu = Membership.GetUser(userName, false);
            // The email is updated only when editable and actually changed. An empty or malformed
            // address throws before UpdateUser is called.
            if (liMail.Visible && tbMail.Enabled)
            {
                string mail = tbMail.Text.Trim();
                if (mu != null && mu.Email != mail)
                {
                    if (string.IsNullOrEmpty(mail))
                        throw new Exception("必须填写邮箱！");
                    if (!Util.RegexValidate(Util.ValidateType.Email, mail, null, true))
                        throw new Exception("邮箱输入不正确！");
                    mu.Email = mail;
                    Membership.UpdateUser(mu);
                }
            }

            // Editing yourself clears your own power cache through ClearPowerCache; editing anyone
            // else calls Time.SetLastPowerChanged instead.
            if (userName == Page.User.Identity.Name)
                ui.ClearPowerCache(userName);
            else
                Time.SetLastPowerChanged();

            string added = "", removed = "";
            string opera = "修改用户 " + userName + " 的属性";
            // The log lists role differences. For example, old {A,B} and new {B,C} give added "C"
            // and removed "A".
            foreach (string role in newRoles) if (!oldRoles.Contains(role)) added += role + "、";
            foreach (string role in oldRoles) if (!newRoles.Contains(role)) removed += role + "、";

            if (!string.IsNullOrEmpty(added)) opera += "，添加角色：" + added.TrimEnd(new char[] { '、' });
            if (!string.IsNullOrEmpty(removed)) opera += "，取消角色：" + removed.TrimEnd(new char[] { '、' });

            Users.OperaLog(opera);

            bool admin = Users.IsAdministrator(newRoles.ToArray());
            string css = "obj userbg" + (isRector ? " rector" : "");
            if (mu != null && mu.IsLockedOut) css += " locked";

            // The markup matches the tiles ShowUnit builds, so the client's updateUser can replace
            // the existing tile in place.
            string userHtml = "<div class='" + css + "'><div title='" + Util.ListToString(newRoles, "，", false) + "'><b class='rn'>" + realName + "</b></div><span class='c" + (admin ? " admin" : "") + "'>" + Util.ToHtml(userName) + "</span><input type='checkbox' class='r' uid='" + Util.EncodeBase64(userName) + "' /></div>";

            attr.RegisterScript("updateUser('" + ui.ProcessMsgForJs(userHtml) + "');");
            attr.Hide();
        }

        /// <summary>移动用户到新的机构</summary>
        /// <param name="tarUnitId">目标机构</param>
        /// <param name="userName">待移动的用户</param>
        [WebMethod]
        public static string MoveUserToUnit(int tarUnitId, string userName)
        {
            try
            {
                if (!ui.My.RolePower.UserAdmin)
                    return "你没有权限执行该操作！";
                Users.MoveUser(userName, tarUnitId);
                // These move methods return "1" on success, unlike most other WebMethods here,
                // which return an empty string.
                return "1";
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
        }

        /// <summary>移动机构</summary>
        /// <param name="tarUnitId">目标机构</param>
        /// <param name="srcUnitId">待移动的机构</param>
        [WebMethod]
        public static string MoveUnitToUnit(int tarUnitId, int srcUnitId)
        {
            try
            {
                if (!ui.My.RolePower.UserAdmin)
                    return "你没有权限执行该操作！";
                Users.MoveUnit(srcUnitId, tarUnitId);
                return "1";
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
        }

        protected void Paste(object sender, EventArgs e)
        {
            int unitid = int.Parse(tv.SelectedValue);
            if (Session["ToCut"] == null) throw new Exception("会话丢失，请重试！");
            // ToCut has the form "Kind_payload" with exactly one underscore. For example,
            // "Unit_12" moves unit 12, "User_name" moves one user, and any other kind carries
            // comma-separated Base64 names.
            string[] ss = ((string)Session["ToCut"]).Split(new char[] { '_' });
            if (ss.Length != 2) throw new Exception("参数错误：" + Session["ToCut"]);
            if (ss[0] == "Unit")
            {
                int id;
                if (!int.TryParse(ss[1], out id))
                    throw new Exception("会话丢失，请重试！");
                Users.MoveUnit(id, unitid);
                ReloadTree(null, null);
                // ReloadTree reselects the previously selected node; selecting the target again
                // keeps it the current unit for ShowUnit below.
                TreeNode cur = FindByValue(unitid.ToString());
                if (cur != null) cur.Selected = true;
            }
            else if (ss[0] == "User")
            {
                string user = ss[1];
                Users.MoveUser(user, unitid);
                Users.OperaLog("移动用户“" + user + "”到" + Users.getUnitName(unitid));
            }
            else
            {
                string u = ss[1];
                string o = "";
                string[] sss = u.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                if (sss.Length > 0)
                {
                    for (int i = 0; i < sss.Length; i++)
                    {
                        // Names are decoded in place, so the array passed to MoveUsers holds plain
                        // names while o accumulates them for the log text.
                        string x = Util.DecodeBase64(sss[i]);
                        sss[i] = x;
                        o += x + "、";
                    }
                    Users.MoveUsers(sss, unitid);
                    Users.OperaLog("移动一批用户到" + Users.getUnitName(unitid) + "：" + o.TrimEnd(new char[] { '、' }));
                }
            }

            // The cut is consumed only after a successful move. An exception above leaves it in
            // the session, so the paste can be tried again.
            Session["ToCut"] = null;

            ShowUnit(null, null);
        }

        //解锁
        protected void UnlockUser(object sender, EventArgs e)
        {
            string userName = curUserName.Value;
            MembershipUser mu = Membership.GetUser(userName);
            if (mu != null)
            {
                if (mu.IsLockedOut)
                {
                    mu.UnlockUser();
                    attr.RegisterScript("$(srcObj).closest('.obj').removeClass('locked');alert('已将 " + userName + " 解除锁定！');");
                }
                else
                {
                    if (!ui.My.RolePower.SysAdmin && Power.getRolePowerForUser(mu.UserName).SysAdmin)
                        throw new Exception("你没有权限锁定系统管理权限用户！");

                    // Locking is done by failing validation MaxInvalidPasswordAttempts times with
                    // "*" as password. For example, a limit of 5 gives 5 failed checks, reaching
                    // the provider's lockout threshold.
                    int kk = Membership.MaxInvalidPasswordAttempts;
                    for (int i = 0; i < kk; i++)
                        Membership.ValidateUser(userName, "*"); //触发锁定
                    attr.RegisterScript("$(srcObj).closest('.obj').addClass('locked');alert('已将 " + userName + " 锁定！');");
                }

                attr.Hide();
            }
            else throw new Exception("当前操作的用户已不存在！");
        }

        //重置密码
        protected void ResetPass(object sender, EventArgs e)
        {
            string userName = curUserName.Value;
            // SysAdmin users are refused here as well, matching the hidden button in
            // ShowAttributes.
            if (Power.getRolePowerForUser(userName).SysAdmin)
                throw new Exception("不允许为系统管理权限用户重置密码！");

            //重置为新密码
            string pass;
            // With the app setting PasswordResetAs equal to "Default", ignoring case, the
            // configured initial password is reused; otherwise a random number is drawn.
            if (string.Equals(ConfigurationManager.AppSettings["PasswordResetAs"], "Default", StringComparison.OrdinalIgnoreCase))
                 pass = Users.getInitData(UserFields.Password);
            else
            {
                byte[] buf = new byte[4];
                using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
                    rng.GetBytes(buf);
                // The modulus is 899796, so the result ranges from 100102 to 999897 and always has
                // six digits.
                pass = (100102 + (int)(BitConverter.ToUInt32(buf, 0) % (999898 - 100102))).ToString();
            }
            
            MembershipUser mu = Membership.GetUser(userName);
            if (Users.SetPassword(mu, pass))
            {
                //保存密码的摘要（登录时据此要求修改随机密码）
                if (mu != null)
                {
                    mu.Comment = Util.MD5(mu.UserName + pass);
                    Membership.UpdateUser(mu);

                    //若提供了电子邮件，则通知新密码
                    if (mu.Email != Users.getInitData(UserFields.Email))
                    {
                        string subject = "您在" + Sys.FullName + "的登录密码已被重置！";
                        string body = "<p>您在" + Sys.FullName + "的用户账户 " + mu.UserName + " 的登录密码已被管理员 " + Users.getDisplayName(ui.My.UserInfo) + " 重置为：" + pass + "。若有疑问，请与管理员联系。</p><p><a href=\"" + Comm.getFullUrl("login.aspx", true) + "\">登录" + Sys.FullName + "</a></p>";
                        MailTask.AsynSend(mu.Email, body, subject);
                    }
                }

                Users.OperaLog("为用户“" + userName + "”重置密码");
                // The new password is also shown to the administrator in the popup, covering the
                // case where no mail is sent.
                attr.RegisterScript("ShowMsgPop('已将 " + userName + " 的密码重置为：" + pass + "');");
            }
            else throw new Exception("重置密码失败！");
        }

        //保存层级
        protected void SaveLevels(object sender, EventArgs e)
        {
            string levels = tbLevels.Text.Trim();
            StringCollection list = new StringCollection();
            // Levels may be separated by commas of both widths, ideographic commas, bars, spaces
            // or semicolons. For example, "Province、City, County" yields three levels, saved
            // immediately.
            list.AddRange(levels.Split(",，、| ;；".ToCharArray(), StringSplitOptions.RemoveEmptyEntries));
            Sys.WorkFlow.UnitLevels = list;
            Sys.Save();
        }

        //重命名
        [WebMethod]
        public static string RenameUnit(int unitid, string newName)
        {
            try
            {
                if (!ui.My.RolePower.UserAdmin)
                    return "你没有权限执行该操作！";
                Users.RenameUnit(unitid, newName);
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        //查找用户
        protected void FindUsers(object sender, EventArgs e)
        {
            Executor ex = makeExecutor();
            List<Identity> procesingUsers = null;
            // Related-user searches take a single base user and run the executor once per identity
            // of that user, each as flow creator. An unknown base user (ID 0 or less) falls back
            // to a plain search.
            if (cbRel.Checked)
            {
                string bu = tbBase.Text.Trim();
                if (bu.IndexOfAny(Comm.SplitChrs) > -1) throw new Exception("错误：指定平级、上级等相关用户选项时，只允许指定一个基准用户！");
                UserInfo ui = Users.getUserInfo(bu, true);
                if (ui.ID > 0) procesingUsers = ui.Identities;
            }
            Dictionary<string, int> users = null;
            if (procesingUsers == null)
                users = wf.getExerUsers(ex, null);
            else
            {
                foreach (Identity id in procesingUsers)
                {
                    NodeContext ct = new NodeContext();
                    ct.FlowCreator = id;
                    Dictionary<string, int> fUsers = wf.getExerUsers(ex, ct);
                    if (users == null) users = fUsers;
                    else
                    {
                        // Results are merged by user name; a later identity's value overwrites an
                        // earlier one for the same user.
                        foreach (KeyValuePair<string, int> kv in fUsers)
                            users[kv.Key] = kv.Value;
                    }
                }
            }

            divLocation.InnerText = "搜索结果：";

            StringBuilder subUnitHtml = new StringBuilder();

            //显示机构中用户
            bool enRealName = Sys.EnRealName;
            foreach (string user in users.Keys)
            {
                string[] roles = Roles.GetRolesForUser(user);
                bool admin = Users.IsAdministrator(roles);
                string strRoles = Util.ListToString(roles, "，", false);

                UserInfo ui = Users.getUserInfo(user, false);
                string realName = enRealName && ui.RealName != ui.UserName ? ui.RealName : "";

                // Unlike ShowUnit, these tiles carry no "locked" class, and the client is told
                // only that search mode is on.
                subUnitHtml.Append("<div class='obj userbg" + (ui.IsRector ? " rector" : "") + "'><div title='" + strRoles + "'><b class='rn'>" + realName + "</b></div><span class='c" + (admin ? " admin" : "") + "'>" + Util.ToHtml(user) + "</span><input type='checkbox' class='r' uid='" + Util.EncodeBase64(user) + "' /></div>");
            }
            objsDiv.InnerHtml = subUnitHtml.ToString();

            ScriptManager.RegisterStartupScript(upObjs, GetType(), "setCurVars", "searchMode=true;", true);
            upObjs.Update();
        }

        private Executor makeExecutor()
        {
            Executor ex = new Executor();
            // The radio value is parsed as a byte and cast to ExecutorMode, so the list item
            // values must be small non-negative numbers.
            ex.ExecutorMode = (ExecutorMode)byte.Parse(rblMode.SelectedValue);
            string[] ss;
            if (cbUser.Checked)
            {
                string s = tbUsers.Text.Trim();
                ss = s.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                ex.Users = new StringCollection();
                foreach (string t in ss) ex.Users.Add(t);
            }
            if (cbRole.Checked)
            {
                string s = tbRoles.Text.Trim();
                ss = s.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                ex.Roles = new StringCollection();
                foreach (string t in ss) ex.Roles.Add(t);
            }
            if (cbUnit.Checked)
            {
                string s = tbUnits.Text.Trim();
                ss = s.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                ex.Units = new List<int>();
                // Unit entries use the same "Name(id)" or name-lookup rule as the annex field in
                // saveAttributes; names that resolve to no numeric id are skipped.
                Regex reg = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)");
                foreach (string t in ss)
                {
                    Match m = reg.Match(t);
                    if (m.Success)
                    {
                        int ui = int.Parse(m.Groups["uid"].Value);
                        if (!ex.Units.Contains(ui)) ex.Units.Add(ui);
                    }
                    else
                    {
                        string s1 = Users.getUnitId(t);
                        int ui;
                        if (int.TryParse(s1, out ui) && !ex.Units.Contains(ui)) ex.Units.Add(ui);
                    }
                }
                UnitMemberType mn = UnitMemberType.None;
                if (cb_Rector.Checked) mn |= UnitMemberType.Rector;
                if (cbDirectly.Checked) mn |= UnitMemberType.Directly;
                if (cbIndirect.Checked) mn |= UnitMemberType.Indirectly;
                // Choosing units without any member type is rejected, since the search would have
                // nothing to match in them.
                if (mn == UnitMemberType.None) throw new Exception("指定了机构，但未指定机构成员！");
                ex.MemberOfUnit = mn;
            }
            if (cbRel.Checked)
            {
                ex.RelatedUser = RelatedUser.Creator;
                Colleague co = Colleague.None;
                if (cbLateral.Checked) co |= Colleague.Lateral;
                if (cbSuperior.Checked) co |= Colleague.DirectSuperior;
                if (cbDirectUnderling.Checked) co |= Colleague.DirectLevelRelative;
                if (cbUnderling.Checked) co |= Colleague.Underling;
                if (cbLevel.Checked) co |= Colleague.DirectLevelRelative;
                ex.RelatedColleague = co;
                // SelectedIndex is -1 when no unit levels are configured, because the dropdown was
                // never bound.
                ex.DirectLevelMember.LevelIndex = ddlLevels.SelectedIndex;
                UnitMemberType mn = UnitMemberType.None;
                if (cbLevelRector.Checked) mn |= UnitMemberType.Rector;
                if (cbLevelDirectly.Checked) mn |= UnitMemberType.Directly;
                if (cbLevelIndirect.Checked) mn |= UnitMemberType.Indirectly;
                ex.DirectLevelMember.Member = mn;
            }
            return ex;
        }

        protected void MakeExcelTemplet(object sender, EventArgs e)
        {
            // Differs from ToExcel only in the flag passed to Users.ToExcel. Both send the
            // generated file to the client's down() from TempData.
            FileInfo fileInfo = Users.ToExcel(false);
            io.RegisterScript("down('" + fileInfo.Name + @"',null,'TempData');");
        }

        protected void ToExcel(object sender, EventArgs e)
        {
            FileInfo fileInfo = Users.ToExcel(true);
            io.RegisterScript("down('" + fileInfo.Name + @"',null,'TempData');");
        }

        //工作交接
        protected void Handover(object sender, EventArgs e)
        {
            // Requires the SysAdmin flag and a non-empty target name, then passes both names to
            // wf.Handover.
            if (!ui.My.RolePower.SysAdmin) throw new Exception("需要系统管理权限！");

            string userName = curUserName.Value;
            string to = hoTo.Value.Trim();
            if (string.IsNullOrEmpty(to)) throw new Exception("请输入移交目标用户！");

            wf.Handover(userName, to);
            ho.RegisterScript("alert('移交成功！');");
            ho.Hide();
        }

        /// <summary>
        /// 机构排序
        /// </summary>
        /// <param name="curUnit"></param>
        /// <param name="strOrder"></param>
        /// <returns></returns>
        [WebMethod]
        public static string ToOrder(int curUnit, string strOrder)
        {
            try
            {
                if (!ui.My.RolePower.UserAdmin)
                    return "你没有权限执行该操作！";
                // Returns "" after a successful reorder, or the exception message otherwise.
                Users.UpdateUnitsOrder(curUnit, strOrder);
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
            return "";
        }

        [WebMethod]
        public static string ImportExcel(string fileName)
        {
            if (!ui.My.RolePower.UserAdmin)
                return "你没有权限执行该操作！";
            // Path.GetFileName strips any directory part, so only files directly under ~/Temp can
            // be imported.
            string f = HttpContext.Current.Server.MapPath("~/Temp/" + Path.GetFileName(fileName));
            if (!File.Exists(f))
                return "找不到需要导入的Excel文件！";

            try
            {
                string html;
                string path = Users.ImportFromExcel(f, out html);
                // The import summary HTML gets a link to the detailed report when a report file
                // path is returned.
                if (!string.IsNullOrEmpty(path))
                    html += "<a href='temp/" + Path.GetFileName(path) + @"' target='_blank'>详细报告</a>";

                return html;
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        [WebMethod]
        public static string UnbindWx(string userName)
        {
            // Returns null on success. The same message is returned whether the feature is off or
            // the caller lacks the UserAdmin flag.
            if (Sys.Weixin.Enabled && ui.My.RolePower.UserAdmin)
            {
                Users.UnbindWeixin(userName);
                return null;
            }
            return "没有权限！";
        }
        [WebMethod]
        public static string UnbindFs(string userName)
        {
            if (Sys.Feishu.Enabled && ui.My.RolePower.UserAdmin)
            {
                Users.UnbindFeishu(userName);
                return null;
            }
            return "没有权限！";
        }
    }
}
