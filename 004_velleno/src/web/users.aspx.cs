/*
 * Runs the admin page for a hierarchy of units and the users in each. On first load it builds a
 * tree of units, fills the role checklist and the level list, and shows the selected unit's
 * subunits and users as HTML blocks in objsDiv. Postback handlers read curUnit, curUserName or the
 * selected node of tv, call Users, Power and the ASP.NET Membership and Roles APIs, and then
 * rebuild the tree or redraw the panel. Static WebMethods let client script add, delete, rename,
 * move and reorder items; on failure they return error text instead of throwing. Cut and paste
 * keeps a "Kind_value" string in Session["ToCut"], and ShowUnit tells the client whether that
 * string is present.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Security;
using velleno.DAL;
using velleno.Model;
using System.Data;
using System.Text.RegularExpressions;
using docHelper;
using System.IO;
using System.Web.Services;
using System.Web.SessionState;

namespace velleno.web
{
    public partial class users : MyPage,IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // This runs on every request, postbacks included, so the client variable
            // noInitUserData is defined whenever Sys.InitUserData is empty.
            if (Sys.InitUserData.Count == 0)
            {
                this.ClientScript.RegisterStartupScript(this.GetType(), "idenInitUserData", "var noInitUserData=true;", true);
            }
          
            if (!this.IsPostBack)
            {
                // The check only calls ToShowMsg; this method does not return early, so the rest
                // of the setup still runs.
                if (!ui.UserContext.RolePower.UserAdmin)
                {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }

                // BuildTree fills only the children of tv.Nodes[0], so that root node must already
                // exist before its text is replaced with the root name.
                BuildTree();
                tv.Nodes[0].Text = Users.getRootName();

                // FindByValue already marks the matched node as selected. ExpandParent then opens
                // its ancestors so the node is visible. ShowUnit parses the selected value as an
                // int, so a node must be selected by this point.
                if (Request["unitid"] != null)
                {
                    TreeNode nd = FindByValue(Request["unitid"]);
                    if (nd != null)
                    {
                        nd.Selected = true;
                        ExpandParent(nd);
                    }
                }
                ShowUnit(null, null);
                // Each item shows the HTML-encoded role name but stores the raw name as its value,
                // which saveAttributes passes to setRolesForUser.
                string[] roles = System.Web.Security.Roles.GetAllRoles();
                for (int i = 0; i < roles.Length; i++)
                {
                    string role = roles[i];
                    this.roles.Items.Add(new ListItem(Server.HtmlEncode(role), role));
                }
                // The item whose text matches this role name is moved to index 0, so it is listed
                // first.
                ListItem liSysAdmin = this.roles.Items.FindByText("系统管理员");
                if (liSysAdmin != null)
                {
                    this.roles.Items.Remove(liSysAdmin);
                    this.roles.Items.Insert(0, liSysAdmin);
                }
                // With no roles at all, the checklist area is replaced by rolesAdmin.
                if (this.roles.Items.Count == 0)
                {
                    rolesArea.Visible = false;
                    rolesAdmin.Visible = true;
                }
                // More than 60 roles make the attr dialog wider, at 575.
                if (this.roles.Items.Count > 60)
                {
                    attr.Width = "575";
                }

                // The same client function is also queued by ShowAttributes each time the dialog
                // opens, so the managed-units area matches the rector checkbox.
                this.cbRector.Attributes["onclick"] = "setManagedUnitsArea();";
                ddlNameType.Enabled = Sys.EnRealName;

                // The levels are joined with "、" for editing in tbLevels. With no levels,
                // spanLevels is hidden and ddlLevels stays unbound. makeExecutor later reads
                // ddlLevels.SelectedIndex as a level index.
                StringCollection unitLevels = Sys.WorkFlow.UnitLevels;
                this.tbLevels.Text = Util.ListToString(unitLevels, "、", false, false);
                if (unitLevels == null || unitLevels.Count == 0)
                {
                    this.spanLevels.Visible = false;
                }
                else
                {
                    ddlLevels.DataSource = unitLevels;
                    ddlLevels.DataBind();
                }
                RefreshUsersCount(null, null);
            }

            // These registrations happen on every request, not only on first load, so each listed
            // control goes through s1.RegisterAsyncPostBackControl every time.
            Control[] ctrs = new Control[] {this.showAttributes,this.delUnit,this.paste,this.refreshTree};
            foreach (Control c in ctrs)
            {
                s1.RegisterAsyncPostBackControl(c);
            }
        }
        /// <summary>
        /// Top-level units are the rows whose ParentID is 0.
        /// </summary>
        protected void BuildTree()
        {
            this.initTree(this.tv.Nodes[0].ChildNodes, 0);
        }
        
        /// <summary>
        /// Clears the given collection and refills it depth first. For each row whose ParentID
        /// matches, it adds a node whose value and tooltip are the unit ID, then recurses with that
        /// ID. Example: rows 5 (parent 0) and 9 (parent 5) give a root child "5" that holds a child
        /// "9". Users.getUnitsTable is called once per recursion.
        /// </summary>
        protected void initTree(TreeNodeCollection Nds, int ParentID)
        {
            Nds.Clear();

        	// The filter is built from an int, so no quoting is involved. Siblings are ordered by
        	// SortNum, and ties are broken by ID.
        	using (DataView dv = new DataView(Users.getUnitsTable(), "ParentID=" + ParentID, "SortNum, ID", DataViewRowState.CurrentRows))
            {
                foreach (DataRowView drv in dv)
               {
                   int id = (int)drv["ID"];
            	    TreeNode nd = new TreeNode((string)drv["UnitName"]);
                   nd.Value = id.ToString();
                   nd.ToolTip = id.ToString();
                   Nds.Add(nd);

                   // Nds[Nds.Count - 1] is the node just added, so its children are filled before
                   // the next sibling is read.
                   initTree(Nds[Nds.Count - 1].ChildNodes, id);
                }
            }
        }

        /// <summary>
        /// Rebuilding clears every node under the root, so the selected value and the selected
        /// node's expanded state are saved first and restored afterwards. This needs
        /// tv.SelectedNode to be non-null. If the saved unit no longer exists, FindByValue returns
        /// null and nothing is reselected. divUnits is then updated explicitly.
        /// </summary>
        protected void ReloadTree(object sender, EventArgs e)
        {
            string selVal = this.tv.SelectedValue;
            // Expanded is a bool?, and null means no explicit state was set. That null is not
            // written back onto the rebuilt node.
            bool? expand = this.tv.SelectedNode.Expanded;
            BuildTree();
            TreeNode nd = FindByValue(selVal);
            if (nd != null)
            {
                nd.Selected = true;
                ExpandParent(nd);
                if (expand != null)
                {
                    nd.Expanded = expand;
                }
            }

            this.divUnits.Update();
        }

         /// <summary>
         /// The script is registered against upObjs, so AttObjEvent() runs in the browser after
         /// that panel's partial update.
         /// </summary>
         protected void AttObjEvent(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(this.upObjs, this.GetType(), "AttMouseEvent", "AttObjEvent();", true);
        }

        /// <summary>
        /// Redraws objsDiv in one of two modes. In search mode it lists users found by key and/or
        /// role. In unit mode it lists the selected unit's subunits and then its users. It also
        /// publishes curUnitId, searchMode and curRole to the client. Other handlers call it after
        /// changes so the panel reflects them.
        /// </summary>
        protected void ShowUnit(object sender, EventArgs e)
        {
            // Only when uploadXls triggers this is the role list rebuilt, the same way Page_Load
            // builds it, so roles created since first load appear. Every other caller keeps the
            // existing items.
            if (sender == this.uploadXls)
            {
                this.roles.Items.Clear();
                string[] roles = System.Web.Security.Roles.GetAllRoles();
                for (int i = 0; i < roles.Length; i++)
                {
                    string role = roles[i];
                    this.roles.Items.Add(new ListItem(Server.HtmlEncode(role), role));
                }
                ListItem liSysAdmin = this.roles.Items.FindByText("系统管理员");
                if (liSysAdmin != null)
                {
                    this.roles.Items.Remove(liSysAdmin);
                    this.roles.Items.Insert(0, liSysAdmin);
                }
            }

            // int.Parse throws if no node is selected, because SelectedValue would then be empty.
            // Opening the parent keeps the selected node visible.
            int unitid = int.Parse(this.tv.SelectedValue);
            TreeNode parent = this.tv.SelectedNode.Parent;
            if (parent != null)
            {
                parent.Expanded = true;
            }

            string roleName = Request.QueryString["role"];
            bool roleSpecified = !string.IsNullOrEmpty(roleName);

            StringBuilder sbSubUnits = new StringBuilder();
            
            // && binds tighter than ||, so this reads (first load and key present) or role given.
            // Example: a postback with key=abc and no role gives false, and the unit view is
            // shown. Any request with role=X gives true.
            bool rolesSearch = !this.IsPostBack && !string.IsNullOrEmpty(Request["key"]) || roleSpecified;

            string[] users = null;
            if (rolesSearch)
            {
                string key = Request["key"];
                string keyType = Request["keyType"];
                // A RealName key filters by real name, limited to the role's members when a role
                // is given. Any other key type matches user names with SQL-style % wildcards on
                // both sides, either inside the role or across all members.
                if (!string.IsNullOrEmpty(key))
                {
                    if (keyType == "RealName")
                    {
                        if (roleSpecified)
                        {
                            users = System.Web.Security.Roles.GetUsersInRole(roleName);
                            users = Users.FilterRealName(users, key);

                        }
                        else
                        {
                            users = Users.FilterRealName(null, key);
                        }
                    }
                    else if (roleSpecified)
                    {
                        users = System.Web.Security.Roles.FindUsersInRole(roleName, "%" + key + "%");
                    }
                    else
                    { 
                        users = this.UsersToArray( System.Web.Security.Membership.FindUsersByName("%" + key + "%"));
                        
                    }

                    this.divLocation.InnerText = roleSpecified ? "符合搜索条件的【" + roleName + "】角色用户：" : "搜索结果：";
                }
                else
                {
                    // The key is empty here, so rolesSearch can only be true because a role was
                    // given. roleName is therefore non-empty.
                    users = System.Web.Security.Roles.GetUsersInRole(roleName);
                    this.divLocation.InnerText = "【" + roleName + "】角色的所有用户：";
                }
            }
            else
            {
                // Subunits are appended before users. Each subunit span gets the id "D" plus the
                // unit ID, the same form addUnit returns for a new unit.
                users = Users.getUsers(unitid);

                string country = "当前机构：<span class='colorText'>" + HttpUtility.HtmlEncode(getUnitPath(unitid)) + "</span>";
                
                string level = Users.getLevelName(unitid);
                if (!string.IsNullOrEmpty(level))
                {
                    country += "， <a href='#' onclick='ShowLevels();' class='u'>机构级别</a>：<span class='colorText'>" + HttpUtility.HtmlEncode(level) + "</span>";
                }
                divLocation.InnerHtml = country;

                Dictionary<int, string> dicSubUnits = Users.getSubUnits(unitid);
                foreach (KeyValuePair<int, string> kp in dicSubUnits)
                {
                    sbSubUnits.Append("<div class='obj unitbg'><div></div><span id='D" + kp.Key + "'>" + HttpUtility.HtmlEncode(kp.Value) + "</span></div>");
                }
            }

            // Each user block carries its roles in the title. The real name is shown only when
            // real names are enabled and it differs from the user name. Rectors get the rector
            // class, and users in an administrator role get Admin added.
            bool en = Sys.EnRealName;
            foreach (string u in users)
            {
                string[] roles = System.Web.Security.Roles.GetRolesForUser(u);
                bool bSysAdmin = Users.IsAdministrator(roles);
                string sRoles = Util.ListToString(roles, "，", false, false);
                UserInfo info = Users.getUserInfo(u,false);
                string rName = en && info.RealName != info.UserName ? HttpUtility.HtmlEncode(info.RealName) : "";
                string userObj = info.IsRector ?
                        "<div class='obj rector'><div title='" + sRoles + "'>&nbsp;" + rName + "</div><span class='" +
                        (bSysAdmin ? "Rector Admin" : "Rector")
                        + "'>" + Util.ToHtml(u) + "</span></div>" :
                        "<div class='obj userbg'><div title='" + sRoles + "'>&nbsp;" + rName + "</div><span" +
                        (bSysAdmin ? " class='Admin'" : "") +
                        ">" + Util.ToHtml(u) + "</span></div>"
                    ;
                sbSubUnits.Append(userObj);
            }
            this.objsDiv.InnerHtml = sbSubUnits.ToString();

            // The paste attribute is "1" while a cut is pending in the session, and empty
            // otherwise.
            this.objsDiv.Attributes["paste"] = Session["ToCut"] == null ? "" : "1";

            // bool.ToString gives "True"/"False", so ToLower makes it a valid JavaScript literal.
            // The role name is JavaScript-string-encoded inside single quotes. FindUsers registers
            // under the same key, setCurVars.
            string js = "var curUnitId = " + unitid + ";" + "searchMode=" + rolesSearch.ToString().ToLower() + ";";
            if (roleSpecified)
            {
                js += "var curRole='" + HttpUtility.JavaScriptStringEncode(roleName) + "';";
            }

            ScriptManager.RegisterStartupScript(this.upObjs, this.GetType(), "setCurVars", js, true);
            this.upObjs.Update();
        }
 
        /// <summary>
        /// Walks up from the unit's node, prepending each ancestor's text. Example: root "R" above
        /// "A" above "B" gives "R / A / B". It returns an empty string when the unit is not in the
        /// tree. Because it goes through FindByValue, it also marks that node as selected.
        /// </summary>
        private string getUnitPath(int unitid)
        {
            string path = "";

            TreeNode node = this.FindByValue(unitid.ToString());
            while (node != null)
            {
                if (path == "")
                {
                    path = node.Text;
                }
                else
                {
                    path = node.Text + " / " + path;
                }

                node = node.Parent;
            }

            return path;
        }

        /// <summary>
        /// Each root is searched depth first, and the first node whose value matches is returned.
        /// It returns null when nothing matches.
        /// </summary>
        public TreeNode FindByValue(string unitid)
        {
            TreeNode targetNode = null;

            foreach (TreeNode tnRoot in this.tv.Nodes)
            {
                targetNode = this.RuleFindNode(tnRoot, unitid);
                if (targetNode != null)
                {
                    break;
                }
            }
            return targetNode;
        }

        /// <summary>
        /// This is a pre-order search: the node itself is tested before its children. A match is
        /// marked Selected as a side effect, which moves tv's selection for every caller,
        /// getUnitPath included.
        /// </summary>
        private TreeNode RuleFindNode(TreeNode tnParent, string strValue)
        {
            if (tnParent == null)
            {
                return null;
            }

            if (tnParent.Value == strValue)
            {
                tnParent.Selected = true;
                return tnParent;
            }

            TreeNode targetNode = null;
            foreach (TreeNode tnChildren in tnParent.ChildNodes)
            {
                targetNode = RuleFindNode(tnChildren, strValue);
                if (targetNode != null)
                {
                    break;
                }
            }

            return targetNode;
        }

        /// <summary>
        /// Recurses up to the root, opening every ancestor so the given node is visible. The node
        /// itself is left as it is.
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

        #region 数据操作

        /// <summary>
        /// A caller without SysAdmin power cannot delete a user who has it, and gets a message
        /// instead. An empty string means success. Any exception is returned as its message text,
        /// and the deletion is logged only after it succeeds.
        /// </summary>
        [WebMethod]
        public static string delUser(string userName)
        {
            try
            {
                RolePower rp = ui.UserContext.RolePower;
                if (!rp.SysAdmin)
                {
                    RolePower deletedUserRp = Power.getRolePowerForUser(userName);
                    if (deletedUserRp.SysAdmin)
                    {
                        return "你不能删除有系统管理权限的用户！";
                    }
                }

                Users.DelUser(userName);
                Users.OperaLog("删除用户：" + userName);
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// The name is trimmed before creation, and the trimmed name is what gets logged. An empty
        /// return means success. Failures come back as text prefixed with a failure notice.
        /// </summary>
        [WebMethod]
        public static string addUser(string userName, int unitid,string role)
        {
            try
            {
                userName = userName.Trim();
                Users.CreateInitUser(userName, unitid,role);
                Users.OperaLog("添加用户：" + userName);
                return "";
            }
            catch (Exception ex)
            {
                return "添加新用户失败：" + ex.Message;
            }
        }

        /// <summary>
        /// On success it returns "D" plus the new unit ID, the same form as the span ids ShowUnit
        /// gives subunits. Failures return text prefixed with a failure notice.
        /// </summary>
        [WebMethod]
        public static string addUnit(string unitName, int unitid)
        {
            try
            {
                int newUnitID = Users.CreateUnit(unitName, unitid);
                Users.OperaLog("添加机构："+unitName);
                return  "D" + newUnitID;
            }
            catch (Exception ex)
            {
                return "添加新机构失败：" + ex.Message;
            }
        }

        /// <summary>
        /// After the deletion the tree is rebuilt. ShowUnit is then called with tv as sender, which
        /// is not uploadXls, so the role list stays unchanged.
        /// </summary>
        protected void DelUnit(object sender, EventArgs e)
        {
            int delUnitid = int.Parse(this.curUnit.Value);
            Users.DelUnit(delUnitid);

            this.ReloadTree(null, null);
            ShowUnit(this.tv, null);
        }

        /// <summary>
        /// Fills and opens the attr dialog for the user in curUserName. It checks the user's roles
        /// case-insensitively, lists the subunits of the user's unit as manageable units, and adds
        /// extra fields only when enabled. It throws if getUserExtInfo returns null. getUnitPath
        /// also selects the user's unit node in tv.
        /// </summary>
        protected void ShowAttributes(object sender, EventArgs e)
        {
            string un = this.curUserName.Value;
            string[] rolesOfUser = System.Web.Security.Roles.GetRolesForUser(un);
            foreach (ListItem li in this.roles.Items)
            {
                li.Selected = Util.ArrayContains<string>(rolesOfUser, li.Value, StringComparer.OrdinalIgnoreCase);
            }

            UserExtInfo? userInfo = Users.getUserExtInfo(un);
            if (userInfo == null)
            {
                throw new Exception("该用户已被删除！");
            }

            UserExtInfo ui = userInfo.Value;
            this.hlUnit.NavigateUrl = "users.aspx?unitid=" + ui.UnitID;
            // The link to the user's unit is enabled only when the request carries key or role,
            // which is when ShowUnit lists search or role results.
            this.hlUnit.Enabled = Request["key"] != null || Request["role"] != null;
            string path = getUnitPath(ui.UnitID);
            this.hlUnit.Text = path;
            this.cbRector.Checked = ui.IsRector;

            Dictionary<int, string> subUnits = Users.getSubUnits(ui.UnitID);
            this.cblUnits.Items.Clear();
            foreach (KeyValuePair<int, string> kp in subUnits)
            {
                ListItem li = new ListItem(kp.Value, kp.Key.ToString());
                // With no ManagedUnits list, every subunit starts unchecked.
                li.Selected = ui.ManagedUnits == null ? false : ui.ManagedUnits.Contains(kp.Key);
                this.cblUnits.Items.Add(li);
            }

            this.managed.Visible = this.cblUnits.Items.Count > 0;

            // tbAnnex holds unit names made from RectedUnits. saveAttributes parses this text back
            // into unit IDs.
            this.tbAnnex.Text = Users.MakeUnitNames(ui.RectedUnits);

            StringBuilder sbUserInfo = new StringBuilder();
            
            // The false argument asks the provider not to update the user's last-activity time
            // just because the user was viewed.
            MembershipUser mu = System.Web.Security.Membership.GetUser(un, false);

            // Only the presence of each key decides whether a field is shown; the bool value is
            // not read.
            Dictionary<UserFields, bool> efs = Sys.EnabledUserFields;
            if (efs.ContainsKey(UserFields.Sex))
            {
                sbUserInfo.Append("<li>性别： " + (ui.Sex ? "男" : "女") + "</li>");
            }
            
            if (mu != null && efs.ContainsKey(UserFields.Email) && !string.IsNullOrEmpty(mu.Email))
            {
                sbUserInfo.Append("<li>电子邮箱： <a href=\"mailto:" + HttpUtility.HtmlEncode(mu.Email) + "\" target='_blank' class='u'>" + HttpUtility.HtmlEncode(mu.Email) + "</a></li>");
            }
            if (efs.ContainsKey(UserFields.Phone) && !string.IsNullOrEmpty(ui.Phone))
            {
                sbUserInfo.Append("<li>电话： " + HttpUtility.HtmlEncode(ui.Phone) + "</li>");
            }
            if (efs.ContainsKey(UserFields.Address) && !string.IsNullOrEmpty(ui.Address))
            {
                sbUserInfo.Append("<li>地址： " + HttpUtility.HtmlEncode(ui.Address) + "</li>");
            }
            if (efs.ContainsKey(UserFields.Zip) && !string.IsNullOrEmpty(ui.Zip))
            {
                sbUserInfo.Append("<li>邮编： " + HttpUtility.HtmlEncode(ui.Zip) + "</li>");
            }

            if (mu != null)
            {
                sbUserInfo.Append("<li>最近登录： " + mu.LastLoginDate.ToString("g"));

                bool enOpLog = Sys.EnOperaLog;
               bool logFileExists =enOpLog && File.Exists(Server.MapPath("~/Logs/" + un + ".txt"));

                if (logFileExists)
                {
                    sbUserInfo.Append("，<a href='Logs/" + Server.UrlEncode(un).Replace("+", "%20") + ".txt' class='u' onclick='return toPopup(this.href);' target='_blank'>查看操作日志</a>");
                }

                sbUserInfo.Append("</li>");
                
            }

            this.userInfo.Controls.Add(new LiteralControl(sbUserInfo.ToString()));
            this.divRelaName.Visible = Sys.EnRealName;
            if (this.divRelaName.Visible)
            {
                this.tbRealName.Text = ui.RealName;
            }

            // With an Access database the lock button is hidden. Otherwise its text and tooltip
            // switch between unlock and lock to match IsLockedOut, which is the same test
            // UnlockUser uses.
            if (Sys.DatabaseType == DatabaseType.Access)
            {
                this.btnUnlock.Visible = false;
            }
            else
            {
                this.btnUnlock.Visible = true;

                if (mu != null && mu.IsLockedOut)
                {
                    this.btnUnlock.Text = "解除锁定";
                    this.btnUnlock.ToolTip = "该用户现已被锁定。点此解除锁定，允许登录";
                }
                else
                {
                    this.btnUnlock.Text = "锁定";
                    this.btnUnlock.ToolTip = "锁定该用户，禁止登录";
                }
            }

            this.liWx.Visible = Sys.Weixin.Enabled;
            this.tbWx.Text = ui.Weixin;

            // 含有系统管理员角色的用户不能重置密码 
            bool bRp = false;
            // The loop stops at the first role whose power has SysAdmin.
            foreach (string r in rolesOfUser)
            {
                if (Power.getRolePower(r).SysAdmin)
                {
                    bRp = true;
                    break;
                }
            }
            this.btnResetPwd.Visible = !bRp;


            // setManagedUnitsArea is queued before Show, so it runs with the dialog on screen.
            this.attr.Title = un;
            this.attr.RegisterScript("setManagedUnitsArea();");
            this.attr.Show();
        }

        /// <summary>
        /// 保存用户的属性窗口的内容
        /// </summary>
        protected void saveAttributes(object sender, EventArgs e)
        {
            // Writes the dialog back in order: it checks the real name, saves the roles, parses
            // the managed and annex units, and then saves the extended info. Roles are written
            // before the annex check, so if that check throws, the role change is already saved.
            string un = this.curUserName.Value;

            string realName = this.tbRealName.Text.Trim();
            Users.chkRealName(realName, un);

            string weixinNum = this.tbWx.Text.Trim();

            List<string> selRoles = new List<string>();
            foreach (ListItem li in this.roles.Items)
            {
                if (li.Selected)
                {
                    selRoles.Add(li.Value);
                }
            }

            // The caller's own RolePower is passed along with the selected role names.
            Users.setRolesForUser(un, selRoles, ui.UserContext.RolePower);

            bool rector = this.cbRector.Checked;
            StringCollection uids = new StringCollection();
            foreach (ListItem li in this.cblUnits.Items)
            {
                if (li.Selected)
                {
                    uids.Add(li.Value);
                }
            }

            string annex = this.tbAnnex.Text.Trim();
            List<string> uidsOfAnnex = null;
            // Items are split on ; ； , ， and 、. An item such as "Sales(12)" or "Sales（12）" yields
            // "12" from the regex. Any other item is looked up by name through getUnitId, and a
            // name that is not found is dropped. Duplicates are kept once. Empty text leaves
            // uidsOfAnnex null, and null is what gets saved.
            string[] annexItems = annex.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (annexItems.Length > 0)
            {
                Regex rx = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)");

                uidsOfAnnex = new List<string>();
                foreach (string item in annexItems)
                {
                    Match m = rx.Match(item);
                    if (m.Success)
                    {
                        string tmpUidStr = m.Groups["uid"].Value;
                        if (!uidsOfAnnex.Contains(tmpUidStr))
                        {
                            uidsOfAnnex.Add(tmpUidStr);
                        }
                    }
                    else
                    {
                        string tmpUidStr = Users.getUnitId(item);
                        if (!string.IsNullOrEmpty(tmpUidStr) && !uidsOfAnnex.Contains(tmpUidStr))
                        {
                            uidsOfAnnex.Add(tmpUidStr);
                        }
                    }
                }
            }

            // A user may not be listed as head of the unit they belong to. The check compares
            // string IDs, so the user's UnitID is converted with ToString.
            if (uidsOfAnnex != null && uidsOfAnnex.Contains(Users.getUserInfo(un,false).UnitID.ToString()))
            {
                throw new Exception("用户不能兼任自己所在机构的负责人！"); 
            }


            Users.UpdateUserExInfo(un, realName, weixinNum,rector, uids, uidsOfAnnex);

            // Editing your own account calls ui.ClearPowerCache. Editing anyone else calls
            // Time.setLastPowerChanged instead.
            if (un == this.Page.User.Identity.Name)
            {
                ui.ClearPowerCache();
            }
            else
            {
                Time.setLastPowerChanged();
            }

            // The panel is redrawn and the change logged before the dialog is hidden.
            ShowUnit(null, null);
            Users.OperaLog("修改用户“" + un + "”的角色或属性");

            this.attr.Hide();
        }


        /// <summary>
        /// Returns "1" on success. Failures return a message prefixed with a failure notice, and
        /// nothing is logged here.
        /// </summary>
        [WebMethod]
        public static string MoveUserToUnit(int tarUnitId, string userName)
        {
            try
            {
                Users.MoveUser(userName, tarUnitId);

                return "1";
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
        }

        /// <summary>
        /// Users.MoveUnit takes the source unit first and the target second, the reverse of this
        /// method's parameter order.
        /// </summary>
        [WebMethod]
        public static string MoveUnitToUnit(int tarUnitId, int srcUnitId)
        {
            try
            {
                Users.MoveUnit(srcUnitId, tarUnitId);

                return "1";
            }
            catch (Exception ex)
            {
                return "操作失败：" + ex.Message;
            }
        }

        #endregion

        /// <summary>
        /// Session["ToCut"] must hold exactly two '_'-separated parts, so a user name containing
        /// '_' fails the length check. "Unit_&lt;id&gt;" moves that unit under the selected unit,
        /// then rebuilds the tree and reselects the target. Any other prefix treats the second part
        /// as a user name. On success the cut is cleared and the panel redrawn.
        /// </summary>
        protected void Paste(object sender, EventArgs e)
        {
            int curUnitid = int.Parse(this.tv.SelectedValue);
            if (Session["ToCut"] == null)
            {
                throw new Exception("会话丢失，请重试！");
            }
            string cut = (string)Session["ToCut"];
            string[] arr = cut.Split('_');
            if (arr.Length != 2)
            {
                throw new Exception("参数错误：" + Session["ToCut"]);
            }

            if (arr[0] == "Unit")
            {
                int unitid;
                if (!int.TryParse(arr[1], out unitid))
                {
                    throw new Exception("会话丢失，请重试！");
                }

                Users.MoveUnit(unitid, curUnitid);
                ReloadTree(null, null);
                TreeNode nd = FindByValue(curUnitid.ToString());
                if (nd != null)
                {
                    nd.Selected = true;
                }
            }
            else
            {
                string un = arr[1];
                Users.MoveUser(un, curUnitid);
                Users.OperaLog("移动用户“" + un + "”在组织机构中的位置");
            }

            Session["ToCut"] = null;
            ShowUnit(null, null);
        }

        /// <summary>
        /// Toggles the lock. A locked-out user is unlocked. Otherwise the user is locked by failing
        /// validation with "*" MaxInvalidPasswordAttempts times, which trips the membership
        /// provider's lockout counter. Only SysAdmin callers may lock a user who has SysAdmin
        /// power.
        /// </summary>
        protected void UnlockUser(object sender, EventArgs e)
        {
            string un = this.curUserName.Value;
            MembershipUser mu = System.Web.Security.Membership.GetUser(un);
            if (mu != null)
            {
                if (mu.IsLockedOut)
                {
                    mu.UnlockUser();

                    this.attr.RegisterScript("alert('已将 " + HttpUtility.JavaScriptStringEncode(un) + " 解除锁定！');");
                }
                else
                {
                    if (!ui.UserContext.RolePower.SysAdmin)
                    {
                        RolePower dst = Power.getRolePowerForUser(mu.UserName);
                        if (dst.SysAdmin)
                        {
                            throw new Exception("你没有权限锁定系统管理权限用户！");
                        }
                    }
                    
                    //以下代码肯定会出现密码错误，实现对用户的锁定
                    for (int i = 0; i < System.Web.Security.Membership.MaxInvalidPasswordAttempts; i++)
                    {
                        System.Web.Security.Membership.ValidateUser(un, "*");
                    }

                    this.attr.RegisterScript("alert('已将 " + HttpUtility.JavaScriptStringEncode(un) + " 锁定！');");
                }

                this.attr.Hide();
            }
            else
            {
                throw new Exception("当前操作的用户已不存在，可能已被其他管理员删除！");
            }
        }

        /// <summary>
        /// Refuses users with SysAdmin power. Otherwise it sets the password to the initial-data
        /// password. Both the success notice, which includes the new password, and the failure
        /// notice reach the caller as thrown exceptions.
        /// </summary>
        protected void ResetPass(object sender, EventArgs e)
        {
            string un = this.curUserName.Value;
            if (Power.getRolePowerForUser(un).SysAdmin)
            {
                throw new Exception("不允许为系统管理权限用户重置密码！"); 
            }

            string pwd = Users.getInitData(UserFields.Password);
            if (Users.SetPassword(un, pwd))
            {
                Users.OperaLog("为用户“" + un + "”重置密码");
                throw new Exception("已将用户\"" + un + "\"的密码重置为初始密码\"" + pwd + "\"！");
            }
            else
            {
                throw new Exception("重置密码失败！");
            }
        }

        /// <summary>
        /// Levels are split on , ， 、 | space ; and ；, with empty pieces removed. Example: "A、B C"
        /// gives A, B, C. Sys.Save persists them, and ShowUnit redraws the panel so level names
        /// shown there update.
        /// </summary>
        protected void SaveLevels(object sender, EventArgs e)
        {
            string lvs = this.tbLevels.Text.Trim();
            StringCollection lvc = new StringCollection();
            lvc.AddRange(lvs.Split(",，、| ;；".ToCharArray(), StringSplitOptions.RemoveEmptyEntries));


            Sys.WorkFlow.UnitLevels = lvc;
            Sys.Save();

            ShowUnit(null, null);
        }


        /// <summary>
        /// An empty string means the rename succeeded. Otherwise the exception message is returned.
        /// </summary>
        [WebMethod]
        public static string RenameUnit(int unitid, string newName)
        {
            try
            {
                Users.RenameUnit(unitid, newName);
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        #region 搜索
        /// <summary>
        /// Builds an Executor from the search form. When related users are requested, it takes
        /// exactly one base user from tbBase and, if that user is found (ID &gt; 0), uses their
        /// first identity as FlowCreator. It then lists the user names from the keys returned by
        /// wf.getExerUsers. Unlike ShowUnit, blocks carry no real name or role title, and only
        /// searchMode is set.
        /// </summary>
        protected void FindUsers(object sender, EventArgs e)
        {
            Executor ex = makeExecutor();
            NodeContext nc = null;

            if (cbRel.Checked)
            {
                string nk = this.tbBase.Text.Trim();
                // Any list separator in the base name means several users were entered, so it is
                // rejected.
                if (nk.IndexOfAny(";；,，、".ToCharArray()) > -1)
                {
                    throw new Exception("错误：指定平级、上级等相关用户选项时，只允许指定一个基准用户！");
                }
                UserInfo info = Users.getUserInfo(nk, true);
                if (info.ID > 0)
                {
                    Identity id = info.Identities[0];
                    nc = new NodeContext();
                    nc.FlowCreator = id;
                }
            }

            Dictionary<string, int> users = wf.getExerUsers(ex,nc);
            divLocation.InnerText = "搜索结果：";
            StringBuilder sbUnits = new StringBuilder();
            foreach (string user in users.Keys)
            {
                RolePower rp = Power.getRolePowerForUser(user);
                UserInfo info = Users.getUserInfo(user,false);
                bool admin = rp.SysAdmin;
                string userObj = info.IsRector ?
                        "<div class='obj rector'><div></div><span class='" + (admin ? "Rector Admin" : "Rector") + "'>" + user + "</span></div>" :
                        "<div class='obj userbg'><div></div><span" + (admin ? " class='Admin'" : "") + ">" + user + "</span></div>";

                sbUnits.Append(userObj);
            }
            this.objsDiv.InnerHtml = sbUnits.ToString();
            ScriptManager.RegisterStartupScript(this.upObjs, this.GetType(), "setCurVars", "searchMode=true;", true);
            this.upObjs.Update();
        }

        /// <summary>
        /// Each checked criterion adds its own list, parsed with the separators saveAttributes
        /// uses. Units accept "name(id)" or a plain name, with duplicates removed and unknown names
        /// dropped. When units are checked, at least one member type must also be checked,
        /// otherwise it throws. rblMode's value must parse as a byte.
        /// </summary>
        private Executor makeExecutor()
        {
            Executor ex = new Executor();
            ex.ExecutorMode = (ExecutorMode)Byte.Parse(this.rblMode.SelectedValue);

            if (this.cbUser.Checked)
            {
                string users = this.tbUsers.Text.Trim();
                string[] arrUsers = users.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

                ex.Users = new StringCollection();
                foreach (string u in arrUsers)
                {
                    ex.Users.Add(u);
                }
            }
            if (this.cbRole.Checked)
            {
                string roles = this.tbRoles.Text.Trim();
                string[] arrRoles = roles.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                ex.Roles = new StringCollection();
                foreach (string r in arrRoles)
                {
                    ex.Roles.Add(r);
                }
            }
            if (this.cbUnit.Checked)
            {
                string units = this.tbUnits.Text.Trim();
                string[] arrUnits = units.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                ex.Units = new List<int>();
                Regex rx = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)");
                foreach (string unit in arrUnits)
                {
                    Match m = rx.Match(unit);
                    if (m.Success)
                    {
                        int uid = int.Parse(m.Groups["uid"].Value);
                        if (!ex.Units.Contains(uid))
                        {
                            ex.Units.Add(uid);
                        }
                    }
                    else
                    {
                        string tmpUidStr = Users.getUnitId(unit);
                        int tmpUid;
                        if (int.TryParse(tmpUidStr, out tmpUid) && !ex.Units.Contains(tmpUid))
                        {
                            ex.Units.Add(tmpUid);
                        }
                    }
                }

                UnitMemberType mt = UnitMemberType.None;
                if (cb_Rector.Checked)
                {
                    mt |= UnitMemberType.Rector;
                }
                if (cbDirectly.Checked)
                {
                    mt |= UnitMemberType.Directly;
                }
                if (cbIndirect.Checked)
                {
                    mt |= UnitMemberType.Indirectly;
                }
                if (mt == UnitMemberType.None)
                {
                    throw new Exception("指定了机构，但未指定机构成员！");
                }
                ex.MemberOfUnit = mt;
            }
            // Related-colleague options are OR-ed into one flags value. The level member types
            // apply to the level picked in ddlLevels.
            if (cbRel.Checked)
            {
                ex.RelatedUser = RelatedUser.Indentity;
                Colleague c = Colleague.None;
                if (cbLateral.Checked)
                {
                    c |= Colleague.Lateral;
                }
                if (cbSuperior.Checked)
                {
                    c |= Colleague.DirectSuperior;
                }
                if (cbDirectUnderling.Checked)
                {
                    c |= Colleague.Underling;
                }
                if (cbUnderling.Checked)
                {
                    c |= Colleague.Underling;
                }
                if (cbLevel.Checked)
                {
                    c |= Colleague.DirectLevelRelative;
                }

                ex.RelatedColleague = c;
                ex.DirectLevelMember.LevelIndex = this.ddlLevels.SelectedIndex;
                UnitMemberType lvmt = UnitMemberType.None;
                if (cbLevelRector.Checked)
                {
                    lvmt |= UnitMemberType.Rector;
                }
                if (cbLevelDirectly.Checked)
                {
                    lvmt |= UnitMemberType.Directly;
                }

                ex.DirectLevelMember.Member = lvmt;
            }

            return ex;
        }
        #endregion

        /// <summary>
        /// Users.ToExcel(false) produces the template file, and only its file name is passed to the
        /// client down() call through io.RegisterScript with 'TempData'.
        /// </summary>
        protected void MakeExcelTemplet(object sender, EventArgs e)
        {
            FileInfo fi = Users.ToExcel(false);
            this.io.RegisterScript("down('" + fi.Name + "',null,'TempData');");
        }

        /// <summary>
        /// Same as MakeExcelTemplet, but Users.ToExcel is called with true.
        /// </summary>
        protected void ToExcel(object sender, EventArgs e)
        {
            FileInfo fi = Users.ToExcel(true);
            this.io.RegisterScript("down('" + fi.Name + "',null,'TempData');");
        }

        /// <summary>
        /// strOrder is passed to Users.UpdateUnitsOrder unchanged. An empty return means success.
        /// </summary>
        [WebMethod]
        public static string ToOrder(int curUnit, string strOrder)
        {
            try
            {
                Users.UpdateUnitsOrder(curUnit, strOrder);
                return "";
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// The file name is resolved under ~/Temp, and a missing file returns a message without
        /// attempting the import. When a report file is produced, a link to temp/ plus its file
        /// name is appended to the message.
        /// </summary>
        [WebMethod]
        public static string ImportExcel(string fileName)
        {
            string xif = HttpContext.Current.Server.MapPath("~/Temp/" + fileName);
            if (!File.Exists(xif))
            {
                return "找不到需要导入的Excel文件！";
            }

            try
            {
                string msg;
                string repFile = Users.ImportFromExcel(xif,out msg);
                if (!string.IsNullOrEmpty(repFile))
                {
                      msg = msg + "<a href='temp/" + Path.GetFileName(repFile) + "' target='_blank'>详细报告</a>";
                }
                return msg;
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// Shows the total user count and, when a role is given in the query, that role's member
        /// count. upInfo.Update is called only on postbacks; on first load the label renders with
        /// the page.
        /// </summary>
        protected void RefreshUsersCount(object sender, EventArgs e)
        {
            this.usersCount.Text = Users.getUserCount().ToString();
            this.inRole.Visible = !string.IsNullOrEmpty(Request["role"]);
            if (this.inRole.Visible)
            {
                this.inRole.InnerText = Request["role"] + "：" + System.Web.Security.Roles.GetUsersInRole(Request["role"]).Length;
            }

            if (this.IsPostBack)
            {
                this.upInfo.Update();
            }
        }

        /// <summary>
        /// The array is sized from users.Count and filled in enumeration order with each user's
        /// name.
        /// </summary>
        private string[] UsersToArray(MembershipUserCollection users)
        {
            string[] arr = new string[users.Count];
            int i = 0;
            foreach (MembershipUser mu in users)
            {
                arr[i] = mu.UserName;
                i++;
            }
            return arr;
        }
    }
}
