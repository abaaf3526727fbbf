/*
 * Builds the sidebar (left frame): it picks a layout, shows or hides each built-in block by role
 * powers and system switches, and fills the directory and template trees. The layout comes from
 * the user's profile, from the user's roles or from a named layout. With a "layout" request
 * parameter the page becomes the layout editor instead. The chosen layout is then deep-cloned into
 * ViewState["layout"], and postback handlers add, edit and delete custom blocks and their elements
 * against that copy. SaveLayout writes the copy back as a new named layout, an update of a named
 * one, or the user's profile layout. Further handlers let administrators manage named layouts: the
 * default layout, role assignment, renaming, deleting and the switch that lets users customize.
 * Across postbacks the handlers share state through the ViewState keys "layout", "CurrentLayout",
 * "BlockElements", "BlockEditing" and "CurLayoutName".
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Text;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using velleno.Model;

namespace velleno.web
{
    public partial class sidebar : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Layout for the current request. Page_Load sets it before BuildDynContents reads its
        /// BlockIds, so BuildDynContents must not run before Page_Load.
        /// </summary>
        private SidebarLayout layout;

        /// <summary>
        /// In normal mode, configures the built-in blocks and arranges them in layout order. In
        /// edit mode it also prepares the editor on first load. It also handles the "logout"
        /// postback.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // Edit mode is on whenever the "layout" key is present, even with an empty value.
            // NamedLayout additionally needs a non-empty value.
            bool incomm = (Request["layout"] != null);
            RolePower rp = ui.UserContext.RolePower;
            bool sysAdmin = rp.SysAdmin;
            // ViewState is enabled only in edit mode. The editing handlers keep the cloned layout
            // and the pending elements there.
            this.Page.EnableViewState = incomm; //禁用控件viewstate
            // spx is true when the page sits inside the desktop frame. It shows the login view and
            // the admin link and hides rt.
            bool spx = (Session["FrameInPage"] != null);//以收缩方式嵌于我的桌面  window.aspx

            // Starts from the profile-or-role layout and is replaced below when a named layout is
            // being edited.
            layout = getLayout();

            string ln;
            if (NamedLayout())
            {
                // Only administrators may edit a named layout; everyone else gets an error message
                // here.
                if (!sysAdmin) ToShowMsg("非管理员用户不允许编辑命名版式！", PromptType.Error);

                ln = getCurrentLayout();
                layout = ui.Sidebars.GetLayout(ln);

                // If the named layout can't be found, the first request reports it. On postback
                // the page falls back to the copy cloned into ViewState on first load, for example
                // after the layout was deleted from the manage dialog.
                if (layout == null)
                {
                    if (!IsPostBack)
                        ToShowMsg("不存在名为“" + ln + "”的版式！", PromptType.Error);
                    else
                        layout = (SidebarLayout)ViewState["layout"];
                }

                // Captions of the preview area and the candidate area carry the layout name.
                b1.InnerText = string.Concat(ln, " 预览区："); b2.InnerText = string.Concat(ln, " 候选区：");
            }

            // anon holds Request.IsAuthenticated, so every branch below that tests it applies to
            // signed-in users.
            bool anon = Request.IsAuthenticated;
            // In normal mode a built-in block is configured only if its id is listed in the
            // layout. In edit mode every block is configured, because the candidate area can show
            // any of them.
            var igs = layout.BlockIds;
            if (incomm || igs.Contains("CurrentInfo"))
            {
                // Signed-in users get a logout link that opens in the same frame. Everyone else
                // sees the registration link only when user registration is enabled.
                if (anon) { var l = (LinkButton)lv.FindControl("lbLogout"); if (l != null) l.Attributes["target"] = "_self"; }
                else lv.FindControl("spanReg").Visible = Sys.EnableUserReg;
                liLoginView.Visible = spx;
            }

            
            // Each link in the Starts block follows one role power or system switch. For example,
            // the admin link needs both the embedded desktop mode and the SysAdmin power.
            if (incomm || igs.Contains("Starts"))
            {
                templets.Visible = ui.UserContext.TempletAdmin;
                liInfo.Visible = rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
                addInfo.Visible = rp.InfoPower.AllowPublish;
                admin.Visible = spx && sysAdmin;
                Worktable.Visible = anon && Sys.WorkFlow.Enabled;
                MsgCenter.Visible = anon && Sys.EnableMessage;

                if (MsgCenter.Visible) sendMsg.Visible = rp.MsgPower.AllowSend;

                spanMsg.Visible = Sys.EnableMessage && rp.MsgPower.AllowSend;
                spanMail.Visible = rp.MailPower.AllowSend;
                spanWx.Visible = Sys.Weixin.Enabled && rp.WeixinPower.AllowSend;
                spanSms.Visible = Sys.SmsSetting.Enabled && rp.SmsPower.AllowSend
                    && !string.IsNullOrEmpty(Sys.SmsSetting.UserID);
                // The send item appears when at least one of the four channels is available. SMS
                // additionally needs a configured SMS user ID.
                liSend.Visible = spanMsg.Visible || spanMail.Visible || spanWx.Visible || spanSms.Visible;
            }

            if (incomm || igs.Contains("Online"))
            {
                Online.Visible = anon;
            }

            if (incomm || igs.Contains("InfoTree"))
            {
                InfoTree.Visible = rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
                // The tree is passed to the client as a "treedata" attribute for client-side
                // rendering.
                if (InfoTree.Visible) ulInfoTree.Attributes["treedata"] = ui.getInfoTree();
            }

            // Empties inMain and re-adds blocks in BlockIds order, so the rendered order follows
            // the layout. Adding a control that already has a parent moves it out of its old
            // container.
            if (!incomm)
            {
                inMain.Controls.Clear();

                //按历史布局显示
                foreach (var item in igs)
                {
                    switch (item)
                    {
                        case "Starts": inMain.Controls.Add(Starts); break;
                        case "Online": inMain.Controls.Add(Online); break;
                        case "MsgCenter": inMain.Controls.Add(MsgCenter); break;
                        case "Dirs": inMain.Controls.Add(Dirs); break;
                        case "CurrentInfo": inMain.Controls.Add(CurrentInfo); break;
                        case "Worktable": inMain.Controls.Add(Worktable); break;
                        case "InfoTree": inMain.Controls.Add(InfoTree); break;
                        // "Views" is accepted as an id but never rendered.
                        case "Views": break;
                        default:
                            // Any other id is looked up among the layout's custom blocks. An id
                            // with no matching block is skipped silently.
                            var block = layout.CustomBlocks.Find(cb => cb.ID == item);
                            if (block != null) inMain.Controls.Add(MakeBlockControl(block, false));
                            break;
                    }
                }
            }

            if (!IsPostBack)//首次加载
            {
                // Administrators can always customize; other users only when the system switch
                // allows it.
                bool diyable = sysAdmin ? true : Sys.SidebarChangable;
                if (incomm && !diyable) ToShowMsg("非管理员用户不允许自定义左侧栏！", PromptType.Error);
                diy.Visible = diyable;
                // The return link rt is shown only outside edit mode and outside the desktop
                // frame.
                rt.Visible = !spx && (!incomm);

                // The node, source and block-edit dialogs exist only in edit mode; the manage and
                // assign dialogs also need an administrator.
                ui.SetVisibility(incomm, addNode, src, edit);

                ui.SetVisibility(incomm && sysAdmin, manage, assign);

                if (incomm && sysAdmin)
                {
                    var roles = Roles.GetAllRoles();

                    cblRoles.DataSource = roles;
                    cblRoles.DataBind();

                    ddlRoles.DataSource = roles;
                    ddlRoles.DataBind();

                    // When anonymous access is allowed, the anonymous pseudo-role is offered next
                    // to the real roles.
                    if (!Sys.DenyAnonymous)
                    {
                        cblRoles.Items.Add(new ListItem("匿名用户", "匿名用户"));
                        ddlRoles.Items.Add(new ListItem("匿名用户", "匿名用户"));
                    }

                    // The entry with an empty value stands for all roles. setForRole passes it to
                    // setLayoutForAll, and ddlRolesChanged maps it to "no layout" in ddlLayouts.
                    ddlRoles.Items.Add(new ListItem("[所有角色]", ""));
                }

                // Builds the directory tree and the start-task lists on the first request. These
                // controls keep their state in ViewState afterwards.
                BuildDynContents(null, null);

                // Everything below prepares the layout editor only.
                if (!incomm) return;
                Page.Title = "自定义左侧栏";
                // A deep copy is edited, so the handlers mutate ViewState's object rather than the
                // layout held by Sidebars or the profile until SaveLayout runs.
                ViewState["layout"] = Util.FullClone<SidebarLayout>(layout);

                body.Attributes["class"] = "layout";
                ui.SetVisibility(true, custom, addEle, b1, btns, other);
                btnSaveas.Visible = sysAdmin;
                btnManage.Visible = sysAdmin && ui.Sidebars.Layouts.Count > 0;
                btnSelect.Visible = !sysAdmin;

                // Fills the add-element dialog. It must run on first load because its lists are
                // removed by fixed index.
                PreProcessForAddElement();

                // Every custom block is rendered with edit and delete icons into the candidate
                // area.
                foreach (var block in layout.CustomBlocks)
                {
                    var ctl = MakeBlockControl(block, true); inOther.Controls.Add(ctl);
                }

                // Online and InfoTree are forced into the candidates when missing from both lists,
                // so they can be dragged back in. For example, BlockIds [Starts, Dirs] with no
                // unused ids gives candidates [Online, InfoTree].
                var cus = new List<string>(layout.UnusedBlockIds);
                if (!igs.Contains("Online") && !cus.Contains("Online")) cus.Add("Online");
                if (!igs.Contains("InfoTree") && !cus.Contains("InfoTree")) cus.Add("InfoTree");
                // The client receives the used ids and the candidate ids as two arrays of one JSON
                // value.
                string json = Util.JsonSerialiaze(new List<string>[] { igs, cus });
                ClientScript.RegisterStartupScript(this.GetType(), "InitForLayout", "InitForLayout(" + json + ");", true);

                ui.ProcessPopHelp("sidebar");
            }
            else if (Request[postEventArgumentID] == "logout")
            {
                // Signs out, drops the session and reloads the parent window so every frame sees
                // the signed-out state.
                FormsAuthentication.SignOut();
                Session.Abandon();
                ScriptManager.RegisterStartupScript(main, GetType(), "afterSignOut", "parent.location.reload(true);", true);
            }
        }

        /// <summary>
        /// Resolves the layout assigned through roles. Anonymous users get the anonymous
        /// pseudo-role's layout or the default one. Signed-in users get their preferred role's
        /// layout, otherwise the most recently saved layout among their roles, or null when no role
        /// has one.
        /// </summary>
        private SidebarLayout getRoleDefaulted()
        {
            if (!Request.IsAuthenticated)
            {
                var l = ui.Sidebars.GetLayout(ui.Sidebars.getRoleLayout("匿名用户"));
                if (l == null) l = ui.Sidebars.GetDefaultLayout();
                return l;
            }

            // A null role list falls back to the default layout, while an empty list falls through
            // and returns null.
            var roles = ui.UserContext.Roles;
            if (roles == null) return ui.Sidebars.GetDefaultLayout();

            string sidebarSource = Profile.CommProfile.SidebarSource;
            SidebarLayout l2;

            // SidebarSource counts only while the user still holds that role, compared
            // case-insensitively, and only if that role's layout exists.
            if (!string.IsNullOrEmpty(sidebarSource) &&
                Util.ArrayContains(roles, sidebarSource, StringComparer.OrdinalIgnoreCase))
            {
                l2 = ui.Sidebars.GetLayout(ui.Sidebars.getRoleLayout(sidebarSource));
                if (l2 != null) return l2;
            }

            // Keys are SavedAt values, so two roles whose layouts have the same timestamp keep
            // only the later one in role order. Example: role A's layout saved at t1 and role B's
            // at t2 > t1 gives max = t2, and B's layout is returned.
            var dic = new Dictionary<DateTime, SidebarLayout>();
            var max = DateTime.MinValue;

            foreach (var item in roles)
            {
                l2 = ui.Sidebars.GetLayout(ui.Sidebars.getRoleLayout(item));
                if (l2 != null)
                {
                    dic[l2.SavedAt] = l2;
                    if (l2.SavedAt > max) max = l2.SavedAt;
                }
            }
            // With no role layout, the dictionary stays empty and max stays MinValue, so the
            // lookup fails and null is returned.
            if (dic.TryGetValue(max, out l2)) return l2;
             return null;
        }
        /// <summary>
        /// Chooses between the profile layout and the role layout, falling back to the default
        /// layout. The profile layout can win only when customizing is allowed.
        /// </summary>
        private SidebarLayout getLayout()
        {
            var roleLayout = getRoleDefaulted();

            // Editable means the user may customize: an administrator, or any user while the
            // system switch is on.
            bool editable = ui.UserContext.RolePower.SysAdmin || Sys.SidebarChangable;

            if (editable || Request.IsAuthenticated)
            {
                var ml = Profile.CommProfile.SidebarLayout;// profile为实例！！改变会对Profile有影响的？

                // A profile layout never saved has SavedAt MinValue and is ignored.
                // SetLayoutSource sets MinValue to force the role layout and MaxValue to force the
                // profile layout.
                if (editable && ml.SavedAt > DateTime.MinValue)
                {
                    // The newer of the two wins. Example: role layout saved at t1 and profile
                    // saved at t2 > t1 returns the profile layout.
                    if (roleLayout == null || roleLayout.SavedAt < ml.SavedAt)
                    {
                        // A profile layout with no blocks yields the default layout rather than an
                        // empty sidebar.
                        return ml.BlockIds.Count == 0 ? ui.Sidebars.GetDefaultLayout() : ml;
                    }
                    else return roleLayout;
                }
                else return roleLayout ?? ui.Sidebars.GetDefaultLayout();
            }

            return roleLayout ?? ui.Sidebars.GetDefaultLayout();
        }

        /// <summary>
        /// The layout name is read from the request only on first load and kept in ViewState
        /// afterwards. That lets save-as and rename change it during the session.
        /// </summary>
        private string getCurrentLayout()
        {
            if (!IsPostBack)
            {
                string l = Request["layout"];
                ViewState["CurrentLayout"] = l;
                return l;
            }
            else return ViewState["CurrentLayout"] as string;
        }
        /// <summary>
        /// True when a non-empty layout name is being edited. An empty "layout" value means the
        /// user's own layout.
        /// </summary>
        private bool NamedLayout() { return !string.IsNullOrEmpty(getCurrentLayout()); }

        /// <summary>
        /// Prepares the lists of the add-element dialog from the user's powers, profile favorites
        /// and shortcuts.
        /// </summary>
        private void PreProcessForAddElement()
        {
            RolePower rp = ui.UserContext.RolePower;
            // Texts are set by original index before any removal shifts the items.
            ddlPage.Items[1].Text = Sys.InfoCenterText;
            ddlPage.Items[3].Text = Sys.DataCenterText;
            // Removals go from the highest index down (9, 6, 4, then 2 and 1), so each index still
            // names the original item. Removing 1 before 2 would make the old item 3 sit at index
            // 2.
            if (!rp.SysAdmin) ddlPage.Items.RemoveAt(9);//个人控制面板
            if (!Sys.WorkFlow.Enabled) ddlPage.Items.RemoveAt(6);//公文审批
            if (!ui.UserContext.TempletAdmin) ddlPage.Items.RemoveAt(4);
            bool useInfoCenter = rp.SysAdmin || rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
            // Without any info power both info items go. With read power only, the publish item
            // goes. Otherwise the publish item's text gets the configured info type.
            if (!useInfoCenter)
            {
                ddlPage.Items.RemoveAt(2);
                ddlPage.Items.RemoveAt(1);
            }
            else if (!rp.InfoPower.AllowPublish) ddlPage.Items.RemoveAt(2);
            else ddlPage.Items[2].Text = "发布" + Sys.InfoType;//发布天气预报

            // Browse and search offer readable templates, and add offers writable ones. An empty
            // list gets a "-无-" item with an empty value, which AddElement rejects.
            var templets = Templets.getTemplets(OperatePower.Read, false);
            DropDownList[] ddls = new DropDownList[] { ddlBrowse, ddlSearch };
            foreach (var item in ddls)
            {
                item.DataSource = templets; item.DataTextField = "Name"; item.DataValueField = "ID"; item.DataBind();
                if (item.Items.Count == 0) item.Items.Add(new ListItem("-无-", ""));
            }

            templets = Templets.getTemplets(OperatePower.Write, false);
            ddlAdd.DataSource = templets; ddlAdd.DataTextField = "Name"; ddlAdd.DataValueField = "ID"; ddlAdd.DataBind();
            if (ddlAdd.Items.Count == 0) ddlAdd.Items.Add(new ListItem("-无-", ""));

            // Only templates with a workflow can be started. When there are none, the Start
            // element type is removed as well.
            if (Sys.WorkFlow.Enabled)
            {
                ddlStart.DataSource = Templets.getTemplets().FindAll(
                    t => t.WorkFlow != null);
                ddlStart.DataTextField = "Name"; ddlStart.DataValueField = "ID"; ddlStart.DataBind();
            }
            ddlStart.Visible = ddlStart.Items.Count > 0;
            if (ddlStart.Items.Count == 0)
            {
                var li = ddlTypes.Items.FindByValue("Start");
                if (li != null) ddlTypes.Items.Remove(li);
            }

            var dir = velleno.Dirs.getDirById(0);
            // The root directory has id 0. Its name is masked when the user can't read it, but id
            // 0 is still preset for the Dir element.
            if (!Power.chkDirPower(0, OperatePower.Read)) selectDir.InnerText = "***"; else selectDir.InnerText = dir.DirName;
            selectDir.Attributes.Add("dirid", "0");

            var mss = Profile.MyShortcuts;
            if (mss != null && mss.Count > 0)
            {
                foreach (var item in mss)
                {
                    ddlShortcut.Items.Add(new ListItem(item.Name, item.ID));
                }
            }
            else ddlShortcut.Items.Add(new ListItem("-无-", ""));

            // A favorite with TempletID > 0 links to a record detail page; otherwise it links to
            // an info page by RecordID.
            foreach (var item in Profile.Favorites)
            {
                string href = item.Key.TempletID > 0 ? "detail.aspx?tid=" + item.Key.TempletID + "&rid=" + item.Key.RecordID
                    : "info.aspx?id=" + item.Key.RecordID;
                ddlFav.Items.Add(new ListItem(item.Value, href));
            }
            if (ddlFav.Items.Count == 0) ddlFav.Items.Add(new ListItem("-无-", ""));
        }

        /// <summary>
        /// Takes the directory picked on the client from the event argument and records it on
        /// selectDir for the Dir element in AddElement.
        /// </summary>
        protected void DirChanged(object sender, EventArgs e)
        {
            var dirid = Request.Form[postEventArgumentID];
            // A non-numeric argument makes int.Parse throw. A directory the user can't read raises
            // an error before anything is recorded.
            var dir = velleno.Dirs.getDirById(int.Parse(dirid));
            if (!Power.chkDirPower(dir.ID, OperatePower.Read)) throw new Exception("您没有权限浏览选定的目录！请重新选择，或联系管理员授予权限。");
            selectDir.Attributes["dirid"] = dirid;
            selectDir.InnerText = dir.DirName;
        }

        /// <summary>
        /// Builds the Dirs tree and the Starts lists when the layout uses them or in edit mode.
        /// Otherwise it removes those blocks from inMain.
        /// </summary>
        protected void BuildDynContents(object sender, EventArgs e)//读取类型数据
        {
            bool incomm = (Request["layout"] != null);

            if (incomm || layout.BlockIds.Contains("Dirs"))
            {
                OperatePower op = Power.getDirPower(0);
                // Any power above None on the root directory is enough to show the tree.
                if (op > OperatePower.None)
                {
                    BuildTree(null, null);
                    d.Nodes[0].Text = Sys.RootDirName;
                    // More than 7 top-level directories start the tree collapsed.
                    if (d.Nodes[0].ChildNodes.Count > 7) d.ExpandDepth = 0;
                }
                else inMain.Controls.Remove(Dirs);
            }
            else inMain.Controls.Remove(this.Dirs);

            if (incomm || layout.BlockIds.Contains("Starts")) SetStartTasks(null, null);
            else inMain.Controls.Remove(Starts);
        }
        
        /// <summary>
        /// Recursively fills Nds with template folders and templates under ParentID. At the root it
        /// caps the visible entries: folders are auto-expanded only while the count is low, and
        /// overflow templates collapse into one dropdown node.
        /// </summary>
        protected void initTempletTree(List<Templet> templets, TreeNodeCollection Nds, int ParentID, string baseUrl, string iconFile)
        {
            Nds.Clear();
            SortSetting ss = Templets.getTempletSort(ParentID, Profile.TempletOrders, ui.UserContext.RolePower.SysAdmin);
            List<TempletFolder> templetDirs = Templets.getSubDirs(ParentID, ss);
            int limit = 0;
            foreach (var item in templetDirs)
            {
                int folderid = item.ID;
                var ts = templets.FindAll(item2 => item2.FolderID == folderid);
                // A folder is shown only if it holds templates from the given list directly or in
                // a descendant folder.
                if (ts.Count > 0 || Templets.ExistChildren(folderid, templets))
                {
                    TreeNode node = new TreeNode(item.Name);
                    node.SelectAction = TreeNodeSelectAction.Expand;
                    // At the root, limit counts the entries shown, plus the templates of each
                    // expanded folder.
                    if (ParentID == 0)
                    {
                        // Example: a first folder with 3 templates gives 0 < 10 and 3 <= 4, so it
                        // is expanded and limit becomes 1 + 3 = 4. A folder with 5 templates stays
                        // collapsed and adds only 1.
                        node.Expanded = (limit < 10 && ts.Count <= 4);
                        limit++; if (node.Expanded.Value) limit += ts.Count;
                    }

                    node.NavigateUrl = "templets.aspx?mode=data&folder=" + folderid;
                    Nds.Add(node);
                    initTempletTree(templets, Nds[Nds.Count - 1].ChildNodes, folderid, baseUrl, iconFile);
                }
            }

            List<Templet> templets2 = templets.FindAll(item2 => item2.FolderID == ParentID);
            bool isView = baseUrl.StartsWith("view.aspx");
            for (int i = 0; i < templets2.Count; i++)
            {
                // At the root, once limit reaches 12 and at least three templates remain, all
                // remaining templates go into one dropdown node and the method returns. Example:
                // with 3 templates left at i = 0, 0 < 1 is true and all 3 go into the dropdown.
                // With 2 left they are listed.
                if (ParentID == 0 && limit >= 12 && i < templets2.Count - 2)
                {
                    var right = templets2.GetRange(i, templets2.Count - i);
                    var dblist = makeDropDownList(right, baseUrl);

                    TreeNode node = new TreeNode(Util.RenderControlHTML(dblist));//数据中心
                    node.SelectAction = TreeNodeSelectAction.Expand; node.ImageUrl = iconFile;
                    Nds.Add(node); 
                    return;
                }

                Templet templet = templets2[i]; TreeNode node2 = new TreeNode(templet.Name);

                // In the view tree, each visible filter becomes a child node that applies it on
                // the advanced search page. The template node gets the icon only when it has no
                // such child.
                if (isView && templet.Filters != null && templet.Filters.Count > 0)
                {
                    foreach (var filter in templet.Filters)
                    {
                        if (filter.Visible)
                        {
                            TreeNode node3 = new TreeNode(filter.Name);
                            node3.NavigateUrl = "advSearch.aspx?tid=" + templet.ID + "&mode=applyFilter&filterName=" +
                                Server.UrlEncode(filter.Name);
                            node3.ImageUrl = "images/filter.gif";
                            node2.ChildNodes.Add(node3);
                        }
                    }
                    node2.Expanded = false;
                    if (node2.ChildNodes.Count == 0) node2.ImageUrl = iconFile;
                }
                else node2.ImageUrl = iconFile;

                node2.NavigateUrl = baseUrl + templet.ID.ToString();
                Nds.Add(node2);
                if (ParentID == 0) limit++;
            }
        }

        protected void SetStartTasks(object sender, EventArgs e)
        {
            // At most 15 links per list before the rest moves into a "more" dropdown.
            int max = 15;
            bool sysAdmin = ui.UserContext.RolePower.SysAdmin;
            List<Templet> templets = Templets.getTemplets();

            // Collects the table names used as related tables by any template; these are child
            // tables.
            var children = new Dictionary<string, string>();
            foreach (var item in templets)
            {
                if (item.Relations != null)
                {
                    foreach (var rel in item.Relations) children[rel.TempletTable] = null;
                }
            }
            
            // The add section exists only for data administrators.
            ui.SetVisibility(ui.UserContext.DataAdmin, add, liAdd, spanAdd);

            if (add.Visible)
            {
                templets = Templets.getTemplets(OperatePower.Write, true);
                // A child-table template is offered for adding only if it has relations of its own
                // or a default directory (DefaultDir > -1). It must also be visible to the user
                // unless the user is an administrator.
                var t_h = templets.FindAll(
                    t => (sysAdmin || Power.getTempletPower(t.ID).Visible) &&
                        ((t.Relations != null && t.Relations.Count > 0) || t.DefaultDir > -1 || !children.ContainsKey(t.TableName)));
                initTempletTree(t_h, d1.Nodes, 0, "edit.aspx?tid=", "images/data_add.gif");
            }

            templets = Templets.getTemplets(OperatePower.Read, true);
            // && binds tighter than ||. A template is removed when it is a child-table template
            // with no default directory and no relations, or separately when it is invisible to a
            // non-administrator.
            templets.RemoveAll(
                    t => children.ContainsKey(t.TableName) && t.DefaultDir < 0 && (t.Relations == null || t.Relations.Count == 0)
                            || (!sysAdmin && !Power.getTempletPower(t.ID).Visible));

            // The same filtered list feeds both the view tree and the search tree.
            initTempletTree(templets, d2.Nodes, 0, "view.aspx?tid=", "images/eye.png");

            initTempletTree(templets, d3.Nodes, 0, "search.aspx?tid=", "images/find.png");

            ui.SetVisibility(Sys.EnFavorites && Profile.Favorites != null && Profile.Favorites.Count > 0, fav, liFav);
            ui.SetVisibility(Profile.MyShortcuts != null && Profile.MyShortcuts.Count > 0, shortcut, liSc);

            if (fav.Visible)
            {
                int ii = 0; DropDownList dl = null;
                foreach (var item in Profile.Favorites)
                {
                    // The first 15 favorites become links. The rest go into a dropdown, except
                    // that a last item which would sit alone in the dropdown becomes a link.
                    // Example: 16 favorites give 16 links, while 17 give 15 links and a dropdown
                    // of 2.
                    if (divFavs.Controls.Count < max || (ii == Profile.Favorites.Count - 1 && dl == null))
                    {
                        if (item.Key.TempletID > 0) addLink(divFavs, "detail.aspx?tid=" + item.Key.TempletID + "&rid=" + item.Key.RecordID, item.Value);
                        else addLink(divFavs, "info.aspx?id=" + item.Key.RecordID, item.Value);
                    }
                    else
                    {
                        // Dropdown values join TempletID and RecordID with '|', and baseUrl is
                        // empty for this list.
                        if (dl == null) dl = new DropDownList();
                        dl.Items.Add(new ListItem(item.Value, item.Key.TempletID + "|" + item.Key.RecordID));
                    }

                    ii++;
                }
                if (dl != null) addDropdownlist(dl, divFavs, null, "");
            }

            if (Profile.MyShortcuts != null)
            {
                for (int i = 0; i < Profile.MyShortcuts.Count; i++)
                {
                    var sc = Profile.MyShortcuts[i];
                    addLink(divShortcuts, "view.aspx?shortcut=" + sc.ID, sc.Name);

                    // Once 15 links exist, the remaining shortcuts move into a dropdown only if at
                    // least two remain. Example: 16 shortcuts give 16 links, while 17 give 15
                    // links and a dropdown of 2.
                    if (divShortcuts.Controls.Count >= max)
                    {
                        if (i < Profile.MyShortcuts.Count - 2)
                        {
                            DropDownList ddl = new DropDownList();

                            foreach (var item in Profile.MyShortcuts.GetRange(i + 1, Profile.MyShortcuts.Count - i - 1))
                            {
                                ddl.Items.Add(new ListItem(item.Name, item.ID));
                            }
                            addDropdownlist(ddl, divShortcuts, null, "view.aspx?shortcut=");
                            break;
                        }
                    }
                }
            }

            // Each empty list shows its placeholder message instead.
            msg1.Visible = d1.Nodes.Count == 0; msg2.Visible = d2.Nodes.Count == 0; msg3.Visible = d3.Nodes.Count == 0;
            msg4.Visible = divFavs.Controls.Count == 0; msg5.Visible = divShortcuts.Controls.Count == 0;
        }

        /// <summary>
        /// Appends a "more" dropdown as a list item to container. If ddl is null, the dropdown is
        /// built from the templates in list.
        /// </summary>
        private void addDropdownlist(DropDownList ddl, HtmlGenericControl container, List<Templet> list, string baseUrl)
        {
            if (ddl == null)
            {
                ddl = new DropDownList();
                ddl.DataSource = list; ddl.DataTextField = "Name"; ddl.DataValueField = "ID"; ddl.DataBind();
            };
            // The first entry has an empty value and stays selected, so any real choice fires
            // onchange with baseUrl.
            ddl.Items.Insert(0, new ListItem("-更多-", "")); ddl.SelectedIndex = 0;
            ddl.Attributes["onchange"] = "ddlChanged('" + baseUrl + "');";
            Util.LimitDdlWidth(ddl, 182);

            var li = new HtmlGenericControl("li"); li.Controls.Add(ddl);
            container.Controls.Add(li);
        }
        /// <summary>
        /// Same dropdown as addDropdownlist, but returned for rendering to HTML inside a tree node.
        /// </summary>
        private DropDownList makeDropDownList(List<Templet> list, string baseUrl)
        {
            DropDownList ddl = new DropDownList();
            {
                ddl.DataSource = list; ddl.DataTextField = "Name"; ddl.DataValueField = "ID"; ddl.DataBind();
            };
            ddl.Items.Insert(0, new ListItem("-更多-", "")); ddl.SelectedIndex = 0;
            ddl.Attributes["onchange"] = "ddlChanged('" + baseUrl + "');";
            Util.LimitDdlWidth(ddl, 182);

            return ddl;
        }

        /// <summary>
        /// Appends one list item with a link whose text is shortened by Util.TrimStr to 16.
        /// </summary>
        private void addLink(HtmlGenericControl container, string href, string text)
        {
            HtmlAnchor link = new HtmlAnchor();
            link.HRef = href; link.InnerText = Util.TrimStr(text, 16);
            HtmlGenericControl li = new HtmlGenericControl("li"); li.Controls.Add(link);
            container.Controls.Add(li);
        }

        /// <summary>
        /// Rebuilds the directory tree under the root node. On postback it reopens the path to the
        /// directory id passed as the event argument.
        /// </summary>
        protected void BuildTree(object sender, EventArgs e)
        {
            // initTree reads this table through Items["dirs"], so it must be stored first.
            Items["dirs"] = velleno.Dirs.getDirsTable();
            initTree(d.Nodes[0].ChildNodes, 0);

            int curId;
            // A non-numeric event argument leaves the tree collapsed as built.
            if (IsPostBack && int.TryParse(Request.Form[postEventArgumentID], out curId))
            {
                TreeNode fn = FindByValue(curId.ToString());
                if (fn != null)
                {
                    fn.Expanded = true;
                    ExpandParent(fn);
                }

            }
        }

        /// <summary>
        /// Recursively adds the readable child directories of ParentID, either sorted by a column
        /// or in a saved custom id order. An unreadable directory is skipped together with its
        /// whole subtree.
        /// </summary>
        protected void initTree(TreeNodeCollection Nds, int ParentID)
        {
            Nds.Clear();
            SortSetting ss = velleno.Dirs.getDirSort(ParentID, Profile.DirOrders);
            DataView dv = new DataView((DataTable)Items["dirs"], "ParentID=" + ParentID,
                "ID", DataViewRowState.CurrentRows);

            // The column sort applies to the add-time and name orders, and to any order without a
            // saved expression.
            if (ss.According == SortAccording.Addtime || ss.According == SortAccording.Dirname ||
                string.IsNullOrEmpty(ss.SortExpression))
            {
                // The add-time order sorts by ID.
                string s = ss.According != SortAccording.Dirname ? "ID" : "DirName";
                if (ss.SortDirection == SortDirection.Descending) s += " desc";
                dv.Sort = s;

                foreach (DataRowView drv in dv)
                {
                    var id = (int)drv["ID"];
                    if (Power.getDirPower(id) >= OperatePower.Read)
                    {
                        TreeNode node = new TreeNode((string)drv["DirName"]);
                        node.Value = node.NavigateUrl = id.ToString();
                        Nds.Add(node);
                        initTree(Nds[Nds.Count - 1].ChildNodes, id);
                    }
                }
            }
            else
            {
                // The custom order keeps only readable children, then sorts them by the saved id
                // list.
                var childs = new List<KeyValuePair<int, string>>();
                foreach (DataRowView drv in dv)
                {
                    var id = (int)drv["ID"];
                    if (Power.getDirPower(id) >= OperatePower.Read) childs.Add(
                        new KeyValuePair<int, string>(id, (string)drv["DirName"]));
                }

                // Wrapping the list and each id in commas makes ",2," not match inside ",12,".
                string orders = "," + ss.SortExpression + ",";
                int xIndex, yIndex;
                // Listed ids come first in listed order, and unlisted ids follow by ascending id.
                // Example: SortExpression "5,2" with children 2, 3, 5, 7 gives 5, 2, 3, 7.
                childs.Sort((KeyValuePair<int, string> x, KeyValuePair<int, string> y) =>
                {
                    xIndex = orders.IndexOf("," + x.Key + ",");
                    yIndex = orders.IndexOf("," + y.Key + ",");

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
                }
                );

                foreach (var item in childs)
                {
                    var t = item.Value; var id = item.Key;
                    TreeNode node = new TreeNode(t, id.ToString()); node.NavigateUrl = item.Key.ToString();
                    Nds.Add(node);
                    initTree(Nds[Nds.Count - 1].ChildNodes, item.Key);
                }
            }
        }

        /// <summary>
        /// Depth-first search of the directory tree for the first node whose Value matches. That
        /// node is also marked Selected.
        /// </summary>
        public TreeNode FindByValue(string id)
        {
            TreeNode node = null;

            foreach (TreeNode tn in d.Nodes)
            {
                node = RuleFindNode(tn, id);
                if (node != null)
                    break;
            }
            return node;
        }
        /// <summary>
        /// Returns null for a null node; otherwise returns the first match in pre-order.
        /// </summary>
        private TreeNode RuleFindNode(TreeNode tnParent, string strValue)
        {
            if (tnParent == null) return null;

            if (tnParent.Value == strValue)
            {
                tnParent.Selected = true;
                return tnParent;
            }

            TreeNode tnRet = null;
            foreach (TreeNode tn in tnParent.ChildNodes)
            {
                tnRet = RuleFindNode(tn, strValue);
                if (tnRet != null)
                    break;
            }
            return tnRet;
        }

        /// <summary>
        /// Walks up the parents and expands each one, so the node becomes visible.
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

        /// <summary>
        /// Re-runs the client Init() after postbacks.
        /// </summary>
        protected void AddInitScript(object sender, EventArgs e)
        {
            if (IsPostBack)
                ScriptManager.RegisterStartupScript(main, GetType(), "DoInit", "Init();", true);
        }

        /// <summary>
        /// Fills the filter list for the template chosen in ddlBrowse, then refreshes the layout
        /// lists through FillLayouts.
        /// </summary>
        protected void FillFilters(object sender, EventArgs e)
        {
            ddlFilters.Visible = false;
            int tid;

            // The list stays hidden when the value is not a number, the template is missing, or it
            // has no visible filter.
            if (int.TryParse(ddlBrowse.SelectedValue, out tid))
            {
                var t = Templets.getTempletById(tid);

                if (t != null && t.Filters != null)
                {
                    var filters = t.Filters.FindAll(filter => filter.Visible);

                    if (filters.Count > 0)
                    {
                        ddlFilters.DataSource = filters;
                        ddlFilters.DataTextField = "Name"; ddlFilters.DataValueField = "Name"; ddlFilters.DataBind();
                        ddlFilters.Items.Insert(0, new ListItem("-过滤器-", ""));
                        ddlFilters.SelectedIndex = 0;
                        ddlFilters.Visible = true;
                        Util.LimitDdlWidth(ddlBrowse, 180); Util.LimitDdlWidth(ddlFilters, 180);
                    }
                }
            }
            // Runs on every path, so the layout options always follow the current choice.
            FillLayouts(null, null);
        }

        /// <summary>
        /// Creates a custom block from the entered title and either the posted HTML or the pending
        /// element list. The block goes into the edited layout's candidate area.
        /// </summary>
        protected void AddBlock(object sender, EventArgs e)
        {
            string blockTitle = tbTitle.Text.Trim();
            if (string.IsNullOrEmpty(blockTitle)) throw new Exception("必须输入版块标题！");
            // The title must not exceed 14 units as counted by Util.CountCharsAsCHS.
            if (Util.CountCharsAsCHS(blockTitle) > 14) throw new Exception("标题太长！请删减。");
            CustomBlock block = new CustomBlock();
            block.Title = blockTitle;

            // A non-empty event argument is used as the content directly, either a free HTML block
            // or a single list element.
            string html = Request.Form[postEventArgumentID];
            if (string.IsNullOrEmpty(html))
            {
                List<CustomElement> blockEles = (List<CustomElement>)ViewState["BlockElements"];
                if (blockEles == null || blockEles.Count == 0) throw new Exception("请先添加元素！");

                RenderElements(blockEles);
                // The rendered element list takes the block's id in its element id, so each
                // block's list gets its own id.
                block.ContentHtml = Util.RenderControlHTML(ulEles).Replace(ulEles.ID, "ul_" + block.ID);
            }
            else block.ContentHtml = html;//自由版块或一个独立列表元素

            // New blocks start in the unused list, so they appear among the candidates until
            // placed.
            SidebarLayout s = (SidebarLayout)ViewState["layout"];
            s.UnusedBlockIds.Add(block.ID);
            s.CustomBlocks.Add(block);

            // If the edited layout is the profile's own layout, identified by name, the block is
            // added to the profile copy as well.
            if (s.Name == Profile.CommProfile.SidebarLayout.Name)
                Profile.CommProfile.SidebarLayout.CustomBlocks.Add(block);

            // A random script key keeps several registrations in one request from replacing each
            // other.
            ScriptManager.RegisterStartupScript(custom, this.GetType(), "Script_" + Util.RanCode(4),
                "BlockAdded('" + block.ID + "');"//生成一个新版块`加入候补区
                , true);

            custom.Update();
        }

        /// <summary>
        /// Renders a custom block as a titled div whose id is the block id. In edit mode
        /// (addDelControl) the title also carries edit and delete icons that call the client
        /// editBlock and delBlock.
        /// </summary>
        private Control MakeBlockControl(CustomBlock b, bool addDelControl)
        {
            HtmlGenericControl block = new HtmlGenericControl("div"); block.ID = b.ID; block.Attributes["class"] = "item";
            HtmlGenericControl head = new HtmlGenericControl("div"); head.Attributes["class"] = "title bgu";
            string html = "<span></span>"; html += b.Title;
            if (addDelControl) html += " <a href='#' title='编辑版块' class='operaIcon' onclick=\"return editBlock('"
                        + b.ID + "');\">&#10011;</a>" + "<a href='#' title='删除版块' class='operaIcon' onclick=\"return delBlock('"
                        + b.ID + "');\">&#10007;</a>";
            head.InnerHtml = html;
            block.Controls.Add(head);

            HtmlGenericControl head2 = new HtmlGenericControl("div"); head2.Attributes["class"] = "taskArea";

            // Content starting with "[{" is tree data. It goes into a randomly-ided ztree list's
            // "treedata" attribute; any other content is inserted as raw HTML.
            if (b.ContentHtml.StartsWith("[{"))
            {
                HtmlGenericControl ul = new HtmlGenericControl("ul");
                ul.Attributes["class"] = "ztree"; ul.ID = "ul_" + Util.RanCode(4); ul.Attributes["treedata"] = b.ContentHtml;
                head2.Controls.Add(ul);
            }
            else head2.InnerHtml = b.ContentHtml;

            block.Controls.Add(head2);
            return block;
        }

        /// <summary>
        /// Event argument "edit_&lt;id&gt;" opens the editor for that block; any other value is the
        /// id of a block to delete.
        /// </summary>
        protected void OperaBlock(object sender, EventArgs e)
        {
            string arg = Request.Form[postEventArgumentID];
            if (string.IsNullOrEmpty(arg)) throw new Exception("未指定版块ID参数！");

            SidebarLayout s = (SidebarLayout)ViewState["layout"];

            if (arg.StartsWith("edit_"))
            {
                string blockid = Util.TrimStart(arg, "edit_");
                var block = s.CustomBlocks.Find(block1 => block1.ID == blockid);

                if (block == null) throw new Exception("该版块已被删除！");

                // Tree content is edited in the tree control, and HTML content in the text box.
                if (block.ContentHtml.StartsWith("[{"))
                {
                    tbCon.Visible = false;
                    ulTree.Visible = true;
                    ulTree.Attributes["class"] = "ztree";
                    ulTree.Attributes["treedata"] = block.ContentHtml;
                }
                else
                {
                    tbCon.Text = block.ContentHtml;
                    tbCon.Visible = true;
                    ulTree.Visible = false;
                }
                
                // SaveBlock reads the block id from here.
                ViewState["BlockEditing"] = blockid;
                tbNewTitle.Text = block.Title;
                edit.RegisterScript("InitEdit();");
                edit.Show();
            }
            else
            {
                // Deleting removes the block from the unused list and from the custom blocks of
                // the ViewState copy, and of the profile copy when the names match.
                string blockid = arg;

                s.UnusedBlockIds.Remove(blockid);

                s.CustomBlocks.RemoveAll(cb => cb.ID == blockid);

                if (Profile.CommProfile.SidebarLayout.Name == s.Name)
                    Profile.CommProfile.SidebarLayout.CustomBlocks.RemoveAll(cb => cb.ID == blockid);
            }
        }

        /// <summary>
        /// Applies the edited title and content to the block in the ViewState layout and in the
        /// profile layout of the same name, then re-renders it for the client.
        /// </summary>
        protected void SaveBlock(object sender, EventArgs e)
        {
            string title = tbNewTitle.Text.Trim();
            var blockid = ViewState["BlockEditing"] as string;

            if (string.IsNullOrEmpty(title)) throw new Exception("必须输入版块标题！");
            if (string.IsNullOrEmpty(blockid)) throw new Exception("意外错误：当前正在编辑的版块ID参数丢失！");

            SidebarLayout s = (SidebarLayout)ViewState["layout"];
            var block = s.CustomBlocks.Find(block1 => block1.ID == blockid);

            if (block == null) throw new Exception("意外错误：找不到当前正在编辑的版块！");

            // Tree content is posted as the event argument, and HTML content comes from the text
            // box.
            string con;
            if (block.ContentHtml.StartsWith("[{")) con = Request[postEventArgumentID];
            else con = tbCon.Text.Trim();

            if (string.IsNullOrEmpty(con)) throw new Exception("必须输入版块内容！");

            block.ContentHtml = con;
            block.Title = title;

            // The profile copy is a separate object, so it is updated by id as well.
            var playout = Profile.CommProfile.SidebarLayout;
            if (s.Name == playout.Name)
            {
                var pblock = playout.CustomBlocks.Find(block1 => block1.ID == blockid);
                if (pblock != null)
                {
                    pblock.ContentHtml = con;
                    pblock.Title = title;
                }
            }

            // The block is rebuilt with its icons and handed to the client through newBlock;
            // BlockEdited replaces it there.
            Control ctl = MakeBlockControl(block, true);

            newBlock.Controls.Clear(); newBlock.Controls.Add(ctl);
            edit.Update();
            edit.RegisterScript("BlockEdited('" + blockid + "');");
            edit.Hide();
        }

        /// <summary>
        /// Builds one element from the dialog. In "geturl" mode only its URL is returned to the
        /// client; otherwise the element is appended to the pending list in ViewState.
        /// </summary>
        protected void AddElement(object sender, EventArgs e)
        {
            string et = ddlTypes.SelectedValue;
            if (string.IsNullOrEmpty(et)) throw new Exception("请选择元素类型！");

            CustomElement ele = new CustomElement();
            // Enum.Parse throws for a type name that isn't a CustomElementType member.
            ele.ElementType = (CustomElementType)Enum.Parse(typeof(CustomElementType), et);

            switch (ele.ElementType)
            {
                case CustomElementType.Add:
                    string tid = ddlAdd.SelectedValue;
                    if (tid == "") throw new Exception("操作无效！");
                    ele.Argument = "edit.aspx?tid=" + tid;
                    // "classical" picks the classic edit form and is sent as an empty layout
                    // parameter.
                    if (laysEdit.Visible)
                    {
                        string ln = laysEdit.SelectedValue;
                        if (!string.IsNullOrEmpty(ln))
                        {
                            if (ln == "classical") ln = "";
                            ele.Argument += "&layout=" + Server.UrlEncode(ln);
                        }
                    }
                    ele.Text = ddlAdd.SelectedItem.Text; 
                    break;
                case CustomElementType.Browse:
                    tid = ddlBrowse.SelectedValue;
                    if (tid == "") throw new Exception("操作无效！");

                    // With a filter chosen, Browse opens the advanced search with that filter and
                    // takes the filter name as its text.
                    if (ddlFilters.Visible && ddlFilters.SelectedValue != "")
                    {
                        ele.Argument = "advSearch.aspx?tid=" + tid + "&mode=applyFilter&filterName=" + Server.UrlEncode(ddlFilters.SelectedValue);
                        ele.Text = ddlFilters.SelectedValue;
                    }
                    else
                    {
                        ele.Argument = "view.aspx?tid=" + tid; ele.Text = ddlBrowse.SelectedItem.Text;
                    }
                    
                    break;
                case CustomElementType.Search:
                    tid = ddlSearch.SelectedValue;
                    if (tid == "") throw new Exception("操作无效！");
                    if (laysSearch.Visible && laysSearch.SelectedValue != "")
                        ele.Argument = "search.aspx?tid=" + tid + "&layout=" + Server.UrlEncode(laysSearch.SelectedValue);
                    else
                        ele.Argument = "advSearch.aspx?tid=" + tid;
                    ele.Text = ddlSearch.SelectedItem.Text; 
                    break;
                case CustomElementType.Favorite:
                    string id = ddlFav.SelectedValue;
                    if (id == "") throw new Exception("操作无效！");
                    ele.Argument = id; ele.Text = ddlFav.SelectedItem.Text; 
                    break;
                case CustomElementType.Shortcut:
                    id = ddlShortcut.SelectedValue;
                    if (id == "") throw new Exception("操作无效！");
                    ele.Argument = "view.aspx?shortcut=" + id; ele.Text = ddlShortcut.SelectedItem.Text; 
                    break;
                case CustomElementType.Dir:
                    string dirid = this.selectDir.Attributes["dirid"];
                    if (string.IsNullOrEmpty(dirid)) throw new Exception("无效的目录！");
                    ele.Argument = "dir.aspx?id=" + dirid; ele.Text = this.selectDir.InnerText;
                    break;
                case CustomElementType.Start:
                    // Start takes the page list value as is, with no empty check.
                    ele.Argument = ddlPage.SelectedValue; ele.Text = ddlPage.SelectedItem.Text;
                    break;
                case CustomElementType.HTML:
                    ele.Argument = tbHtml.Text; if (ele.Argument == "") throw new Exception("必须输入内容！");
                    break;
                case CustomElementType.TableView:
                case CustomElementType.ThumbView:
                case CustomElementType.SummaryView:
                case CustomElementType.Detail:
                case CustomElementType.Chart:
                case CustomElementType.Report:
                    tid = ddlBrowse.SelectedValue;
                    if (tid == "") throw new Exception("操作无效！");
                    // These six view types share the browse template and filter, and getPage picks
                    // the target page. Their filter goes into a "filter" parameter, while Browse
                    // uses "filterName" on the advanced search page.
                    string page = getPage(ele.ElementType);
                    if (ddlFilters.Visible && ddlFilters.SelectedValue != "")
                    {
                        page += "?tid=" + tid + "&filter=" + Server.UrlEncode(ddlFilters.SelectedValue);
                        ele.Text = ddlFilters.SelectedValue;
                    }
                    else
                    {
                        page += "?tid=" + tid; ele.Text = ddlBrowse.SelectedItem.Text;
                    }

                    // Example: TableView, tid 7, no filter and layout "automatic" give
                    // "table.aspx?tid=7&layout=", which is the automatic layout.
                    if (ele.ElementType == CustomElementType.TableView)
                    {
                        string l = laysTable.SelectedValue;
                        if (laysTable.Visible && l != "")
                        {
                            if (l == "automatic") l = "";
                            page += "&layout=" + Server.UrlEncode(l);
                        }
                    }
                    else if (ele.ElementType == CustomElementType.Detail)
                    {
                        if (laysDetail.Visible && laysDetail.SelectedValue != "")
                            page += "&layout=" + Server.UrlEncode(laysDetail.SelectedValue);
                    }
                    else if (ele.ElementType == CustomElementType.Chart)
                    {
                        if (laysChart.Visible && laysChart.SelectedValue != "")
                            page += "&chart=" + Server.UrlEncode(laysChart.SelectedValue);
                    }
                    else if (ele.ElementType == CustomElementType.Report)
                    {
                        if (laysReport.Visible && laysReport.SelectedValue != "")
                            page += "&report=" + Server.UrlEncode(laysReport.SelectedValue);
                    }

                    ele.Argument = page; break;
                case CustomElementType.WorkFlow:
                    tid = ddlStart.SelectedValue;
                    if (tid == "") throw new Exception("操作无效！");
                    ele.Argument = "edit.aspx?tid=" + tid + "&mode=flow";
                    ele.Text = ddlStart.SelectedItem.Text; 
                    break;
                default: throw new Exception("意外的CustomElementType枚举值！");
            }

            // geturl mode returns the element's text and URL to the client through setUrl and
            // keeps no element.
            bool geturl = Request.Form[postEventArgumentID] == "geturl";
            if (geturl)
            {
                string url = ele.Argument;
                if (ele.ElementType == CustomElementType.HTML)
                {
                    // For HTML, the first href attribute value is taken as the URL. For example,
                    // "<a href='x.aspx'>" yields x.aspx; without one, the whole HTML is sent.
                    MatchCollection ms = Regex.Matches(url, @"\s+href=['\""](?<href>[^'\""]+)['\""]");
                    if (ms.Count > 0) url = ms[0].Groups["href"].Value;
                }

                addEle.RegisterScript("setUrl('" + ele.Text + "','" + url + "');");
            }
            else
            {
                // Each pending element gets an "E" id plus random characters.
                ele.ID = "E" + Util.RanCode(4);

                if (ViewState["BlockElements"] == null)
                    ViewState["BlockElements"] = new List<CustomElement>();
                var eles = (List<CustomElement>)ViewState["BlockElements"];

                eles.Add(ele);
                RenderElements(eles);
                aAddTree.Visible = false;
                custom.Update();
            }

            addEle.Hide();
        }

        /// <summary>
        /// Maps a view-type element to its page; any other type gets the detail page.
        /// </summary>
        private string getPage(CustomElementType eleType)
        {
            switch (eleType)
            {
                case CustomElementType.TableView: return "table.aspx";
                case CustomElementType.ThumbView: return "thumb.aspx";
                case CustomElementType.SummaryView: return "summary.aspx";
                case CustomElementType.Detail: return "detail.aspx";
                case CustomElementType.Chart: return "chart.aspx";
                case CustomElementType.Report: return "report.aspx";
                default: return "detail.aspx";
            }
        }

        /// <summary>
        /// Empties the pending element list in place and its rendering, and shows the add-tree link
        /// again.
        /// </summary>
        protected void ClearElements(object sender, EventArgs e)
        {
            if (ViewState["BlockElements"] != null)
            {
                var eles = (List<CustomElement>)ViewState["BlockElements"];
                eles.Clear();
            }
            ulEles.Controls.Clear();
            aAddTree.Visible = true;
            custom.Update();
        }

        /// <summary>
        /// Re-renders every pending element as one list item in ulEles. AddBlock renders this list
        /// to HTML for the block content.
        /// </summary>
        private void RenderElements(List<CustomElement> eles)
        {
            ulEles.Controls.Clear();
            foreach (var item in eles)
            {
                Control ele = MakeCtlByElement(item);

                HtmlGenericControl li = new HtmlGenericControl("li");
                li.Controls.Add(ele);
                ulEles.Controls.Add(li);
            }
        }

        /// <summary>
        /// HTML elements become a "freehtml" div with the raw markup. Others become links whose
        /// class is the element type name and whose text is shortened to 16.
        /// </summary>
        private Control MakeCtlByElement(CustomElement ele)
        {
            if (ele.ElementType == CustomElementType.HTML)
            {
                HtmlGenericControl liteCtl = new HtmlGenericControl("div");
                liteCtl.Attributes["class"] = "freehtml";
                liteCtl.InnerHtml = ele.Argument;
                return liteCtl;
            }
            else return new LiteralControl("<a class='" + ele.ElementType + "' href='" + ele.Argument + "'>"
                + Util.TrimStr(ele.Text, 16) + "</a>");
        }

        /// <summary>
        /// Reads the edited layout from the event argument and saves it as a new named layout, as
        /// an update of the named one being edited, or as the user's profile layout.
        /// </summary>
        protected void SaveLayout(object sender, EventArgs e)
        {
            string json = null;
            string lid = Request.Form[postEventArgumentID];
            // Text before the last '}' is passed to Sidebars.Add, and the rest holds the block
            // lists.
            int index = lid.LastIndexOf("}");

            if (index > -1)
            {
                json = lid.Substring(0, index); lid = lid.Substring(index + 1);
            }

            // The rest has the form "used|unused" with comma-separated ids. An argument without
            // '|' makes s[1] throw.
            var s = lid.Split('|');

            SidebarLayout sl = (SidebarLayout)ViewState["layout"];

            // Both lists are replaced wholesale, keeping order and skipping empty entries.
            // Example: "Starts,Dirs|Online" gives BlockIds [Starts, Dirs] and UnusedBlockIds
            // [Online].
            sl.BlockIds = new List<string>();
            string[] igs = s[0].Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < igs.Length; i++)
            {
                string item = igs[i];
                sl.BlockIds.Add(item);
            }

            sl.UnusedBlockIds = new List<string>();
            string[] ces = s[1].Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < ces.Length; i++)
            {
                string item = ces[i];
                sl.UnusedBlockIds.Add(item);
            }

            // The new timestamp lets a saved profile layout beat older role layouts in getLayout.
            sl.SavedAt = DateTime.Now;

            if (!string.IsNullOrEmpty(json))
            {
                // The string returned by Add becomes the layout's name and the current layout, so
                // later saves on this page update it instead of adding another.
                json = ui.Sidebars.Add((SidebarLayout)sl, json, findShortcuts(sl));
                sl.Name = json;
                ViewState["CurrentLayout"] = json;

                // Every change to the shared layouts is followed by Comm.setSidebars.
                Comm.setSidebars(ui.Sidebars);

                btnManage.Visible = true;
                ScriptManager.RegisterStartupScript(btns, GetType(), "SaveOK", "savedAs('" + Util.EncodeBase64(json) + "');", true);
            }
            else if (NamedLayout())
            {
                // Shortcuts referenced by the layout are handed over together with it.
                ui.Sidebars.UpdateLayout(sl, findShortcuts(sl));
                Comm.setSidebars(ui.Sidebars);

                ScriptManager.RegisterStartupScript(btns, GetType(), "SaveOK", "ShowMsgPop('保存成功！');", true);
            }
            else
            {
                // Profile save: the left frame is reloaded to show the new layout.
                Profile.CommProfile.SidebarLayout = sl;
                ScriptManager.RegisterStartupScript(btns, GetType(), "SaveOK", "parent.leftFrame.location.reload(true);"
                + "ShowMsgPop('保存成功！');", true);
            }
        }

        /// <summary>
        /// Finds the profile shortcuts that the layout links to through "shortcut=&lt;id&gt;" in
        /// its XML form. Only ids made of word characters match.
        /// </summary>
        private List<Shortcut> findShortcuts(SidebarLayout sl)
        {
            var xml = Util.XmlSerialiaze(sl);
            const string sharp = @"\bshortcut\=\b(?<sc>\w+)\b";
            MatchCollection ms = new Regex(sharp).Matches(xml);
            var ids = new List<string>();
            foreach (Match m in ms) ids.Add(m.Groups["sc"].Value);

            // Without profile shortcuts an empty list is returned.
            if (Profile.MyShortcuts == null) return new List<Shortcut>();
            return Profile.MyShortcuts.FindAll(item => ids.Contains(item.ID));
        }

        /// <summary>
        /// Opens the manage dialog with the layout list, the current role's layout and the inverted
        /// customize switch.
        /// </summary>
        protected void toManage(object sender, EventArgs e)
        {
            BindLayouts();
            ddlRolesChanged(null, null);
            cbDisChange.Checked = !Sys.SidebarChangable;
            manage.Show();
        }

        /// <summary>
        /// Rebuilds the layout table and selects the layout assigned to the chosen role.
        /// </summary>
        protected void ddlRolesChanged(object sender, EventArgs e)
        {
            BindLayoutsTable();
            string role = ddlRoles.SelectedValue;
            Util.TrySetListValue(ddlLayouts, ui.Sidebars.getRoleLayout(role));

            // The all-roles entry has an empty value and selects "-无-".
            if (string.IsNullOrEmpty(role)) Util.TrySetListValue(ddlLayouts, "");
            else Util.TrySetListValue(ddlLayouts, ui.Sidebars.getRoleLayout(role));
        }

        /// <summary>
        /// Assigns the chosen layout to one role, or to all roles when the all-roles entry is
        /// chosen. An empty layout name is allowed.
        /// </summary>
        protected void setForRole(object sender, EventArgs e)
        {
            string role = ddlRoles.SelectedValue;
            string ln = ddlLayouts.SelectedValue;//ln可以是""

            if (string.IsNullOrEmpty(role)) ui.Sidebars.setLayoutForAll(ln, Roles.GetAllRoles());
            else ui.Sidebars.setRoleLayout(role, ln);

            Comm.setSidebars(ui.Sidebars);

            BindLayoutsTable();
            manage.RegisterScript(@"alert('操作成功！')");
        }

        /// <summary>
        /// Builds one HTML table row per named layout. The name is Base64-encoded in the "layoutid"
        /// attribute so the client can post it back to OperaLayout.
        /// </summary>
        protected void BindLayoutsTable()
        {
            phLayouts.Controls.Clear();
            StringBuilder sb = new StringBuilder();

            if (ui.Sidebars.Layouts != null)
            {
                foreach (var item in ui.Sidebars.Layouts)
                {
#pragma warning disable 0219
                    // sb.Length grows with each row, so each radio id is unique.
                    string idKey = "l" + sb.Length;
#pragma warning restore 0219

                    sb.AppendLine(

@"<tr layoutid='" + Util.EncodeBase64(item.Name) + "'><td class='left' title='点击版式名称应用到角色'>"
+ "<a onclick='assign();'>" + item.Name + "</a></td>"
                
+ @"<td><input id='" + idKey + "' type='radio'" + (item.Name == ui.Sidebars.DefaultLayout ? "checked='checked'" : "")
+ @" name='layouts' onclick='setDefault();' /><label for='" + idKey + "'>默认</label></td>"

+ @"<td><a href='###' onclick='rename();'>更名</a></td>"
+ @"<td><img src='images/edit.gif' onclick='edit();' title='编辑版式' /></td>"

+ @"<td><img src='images/del.gif' onclick='delLayout();' title='删除版式' /></td>"
+ @"</tr>"

                    );
                }
            }

            phLayouts.Controls.Add(new LiteralControl(sb.ToString()));
        }

        /// <summary>
        /// Binds all named layouts, with a leading "-无-" item whose empty value means no layout.
        /// </summary>
        protected void BindLayouts()
        {
            ddlLayouts.DataSource = ui.Sidebars.Layouts;
            ddlLayouts.DataTextField = "Name";
            ddlLayouts.DataValueField = "Name";
            ddlLayouts.DataBind();
            ddlLayouts.Items.Insert(0, new ListItem("-无-", ""));
        }

        /// <summary>
        /// Ticks the roles currently assigned to the layout and remembers its name for ApplyTo.
        /// </summary>
        protected void ShowRoleLayouts(string layoutName)
        {
            StringCollection sc = ui.Sidebars.getAssignedRoles(layoutName);
            foreach (ListItem item in cblRoles.Items)
            {
                item.Selected = sc.Contains(item.Value);
            }
            ViewState["CurLayoutName"] = layoutName;
            assign.Title = layoutName + " 应用到以下角色：";
            assign.Show();
        }

        /// <summary>
        /// Assigns the remembered layout to exactly the checked roles, then returns to the manage
        /// dialog.
        /// </summary>
        protected void ApplyTo(object sender, EventArgs e)
        {
            string ln = ViewState["CurLayoutName"] as string;
            // The layout may have been removed since the dialog opened.
            if (ui.Sidebars.GetLayout(ln) == null) throw new Exception("意外错误：当前操作的版式已不存在！");

            var roles = new StringCollection();
            foreach (ListItem item in cblRoles.Items)
                if (item.Selected) roles.Add(item.Value);

            ui.Sidebars.Assign(ln, roles);
            Comm.setSidebars(ui.Sidebars);

            assign.Hide();
            ddlRolesChanged(null, null);
            manage.Show();
        }

        /// <summary>
        /// The event argument is "&lt;operation&gt;_&lt;Base64 name&gt;". For a rename, the
        /// operation part is the Base64-encoded new name.
        /// </summary>
        protected void OperaLayout(object sender, EventArgs e)
        {
            string arg = Request.Form[postEventArgumentID];
            // Standard Base64 has no '_', so splitting on it can't break either part.
            string[] ss = arg.Split('_');
            string oper = ss[0], ln = ss.Length > 1 ? ss[1] : "";
            if (!string.IsNullOrEmpty(ln)) ln = Util.DecodeBase64(ln);

            switch (oper)
            {
                case "default":
                    ui.Sidebars.DefaultLayout = ln;
                    Comm.setSidebars(ui.Sidebars);

                    manage.RegisterScript(@"ShowMsgPop('默认版式设置成功！');");
                    BindLayoutsTable(); break;
                case "assign":
                    ShowRoleLayouts(ln);
                    BindLayoutsTable(); break;
                case "delete":
                    ui.Sidebars.Remove(ln);
                    Comm.setSidebars(ui.Sidebars);

                    BindLayouts();
                    ddlRolesChanged(null, null);
                    // With no named layouts left, the manage button is hidden and its panel
                    // refreshed.
                    if (ui.Sidebars.Layouts.Count == 0)
                    {
                        btnManage.Visible = false;
                        btns.Update();
                    }

                    Users.OperaLog("删除左侧栏版式“" + ln + "”");
                    manage.RegisterScript("ShowMsgPop('已删除版式“" + ln.Replace("'", @"\'") + "”！');");
                    break;
                // The customize switch is saved only when the checkbox differs from the current
                // setting.
                case "SwitchChange":
                    if (!ui.UserContext.RolePower.SysAdmin) throw new Exception("没有权限！");
                    BindLayoutsTable();
                    bool b = !cbDisChange.Checked;
                    if (b != Sys.SidebarChangable)
                    {
                        Sys.SidebarChangable = b;
                        Sys.Save();
                        manage.RegisterScript(@"ShowMsgPop('选项更改已保存！');");
                    }
                    break;
                default://重命名
                    // A rename to a name already in use is refused.
                    string newName = Util.DecodeBase64(oper);
                    var sl = ui.Sidebars.GetLayout(newName);
                    if (sl != null) throw new Exception("该版式名称已被使用！");
                    ui.Sidebars.renameLayout(ln, newName);
                    Comm.setSidebars(ui.Sidebars);

                    BindLayouts();
                    ddlRolesChanged(null, null);

                    // If the renamed layout is the one being edited, the stored name and the page
                    // title follow it.
                    if (getCurrentLayout() == ln)
                    {
                        ViewState["CurrentLayout"] = newName;
                        manage.RegisterScript("changeTitle('" + newName.Replace("'", @"\'") + "');");
                    }
                    break;
            }
        }

        /// <summary>
        /// Opens the source dialog, preselecting "my layout" exactly when getLayout would prefer
        /// the profile layout.
        /// </summary>
        protected void SelectLayout(object sender, EventArgs e)
        {
            ddlMyRole.DataSource = ui.UserContext.Roles;
            ddlMyRole.DataBind();
            ddlMyRole.Items.Insert(0, new ListItem("-未指定-", ""));
            SidebarLayout roleDefalted = getRoleDefaulted();
            SidebarLayout pf = Profile.CommProfile.SidebarLayout;
            // A profile layout wins only if it was saved, is non-empty and is newer than the role
            // layout, or if no role layout exists.
            if (pf.SavedAt > DateTime.MinValue)
            {
                bool isByMe = roleDefalted != null ?
                    (roleDefalted.SavedAt < pf.SavedAt && pf.BlockIds.Count > 0) : true;

                rbMy.Checked = isByMe; rbRole.Checked = !isByMe;
            }
            else
            {
                rbMy.Checked = false; rbRole.Checked = true;
            }
            Util.TrySetListValue(ddlMyRole, Profile.CommProfile.SidebarSource);
            src.Show();
        }

        /// <summary>
        /// Stores the user's choice by setting the profile layout's SavedAt, which getLayout
        /// compares.
        /// </summary>
        protected void SetLayoutSource(object sender, EventArgs e)
        {
            if (rbMy.Checked)
            {
                if (Profile.CommProfile.SidebarLayout.BlockIds.Count == 0)
                    Profile.CommProfile.SidebarLayout = ui.Sidebars.GetDefaultLayout();

                // MaxValue makes the profile layout newer than any role layout saved at an earlier
                // time. An empty profile layout is first replaced by the default one.
                Profile.CommProfile.SidebarLayout.SavedAt = DateTime.MaxValue;
                Profile.CommProfile.SidebarSource = null;
            }
            else
            {
                // MinValue makes getLayout ignore the profile layout. The chosen role becomes the
                // preferred source for getRoleDefaulted, and an empty choice leaves that to the
                // newest role layout.
                Profile.CommProfile.SidebarLayout.SavedAt = DateTime.MinValue;
                Profile.CommProfile.SidebarSource = ddlMyRole.SelectedValue;
            }
            src.RegisterScript("parent.leftFrame.location.reload(true);");//当前页面即使有这行无效
        }
        
        /// <summary>
        /// Shows the layout, chart or report choices for the template picked in the list that
        /// matches the element type.
        /// </summary>
        protected void FillLayouts(object sender, EventArgs e)
        {
            string optype = ddlTypes.SelectedValue, tid;
            // Add uses ddlAdd, Search uses ddlSearch, and every other type uses ddlBrowse.
            if (optype == "Add") tid = ddlAdd.SelectedValue;
            else if (optype == "Search") tid = ddlSearch.SelectedValue;
            else tid = ddlBrowse.SelectedValue;
            // With no template chosen, the view layout lists are hidden and nothing else is
            // loaded.
            if (tid == "") { ui.SetVisibility(false, laysTable, laysDetail, laysChart, laysReport, laysEdit); return; }

            var templet = Templets.getTempletById(int.Parse(tid));
            switch (optype)
            {
                // Each case shows its list only when there are choices. A leading item with an
                // empty value means no parameter in AddElement.
                case "Table":
                    bool b = templet.ViewSetting.TableSetting.Layouts != null && templet.ViewSetting.TableSetting.Layouts.Count > 0;
                    laysTable.Visible = b; if (!b) break;
                    laysTable.DataSource = templet.ViewSetting.TableSetting.Layouts;
                    laysTable.DataTextField = "Name"; laysTable.DataValueField = "Name"; laysTable.DataBind();
                    // "automatic" is sent as an empty layout parameter by AddElement.
                    laysTable.Items.Insert(0, new ListItem("自动版式", "automatic"));
                    laysTable.Items.Insert(0, new ListItem("-版式-", ""));
                    break;
                case "Detail":
                    b = templet.ViewSetting.DetailSetting.HtmlTemplets != null
                            && templet.ViewSetting.DetailSetting.HtmlTemplets.Count > 0;
                    laysDetail.Visible = b; if (!b) break;
                    laysDetail.Items.Clear();
                    foreach (var item in templet.ViewSetting.DetailSetting.HtmlTemplets)
                        laysDetail.Items.Add(new ListItem(item.Name, item.Name));

                    // Detail offers "Table" as a layout next to the template's HTML layouts.
                    laysDetail.Items.Insert(0, new ListItem("表格版式", "Table"));
                    laysDetail.Items.Insert(0, new ListItem("-版式-", ""));
                    break;
                case "Chart":
                    // Charts and reports need more than one entry before a choice is offered.
                    b = templet.ViewSetting.ChartSetting.Charts != null && templet.ViewSetting.ChartSetting.Charts.Count > 1;
                    laysChart.Visible = b; if (!b) break;
                    laysChart.DataSource = templet.ViewSetting.ChartSetting.Charts;
                    laysChart.DataTextField = "Name"; laysChart.DataValueField = "Name"; laysChart.DataBind();
                    laysChart.Items.Insert(0, new ListItem("-图表-", ""));
                    break;
                case "Report":
                    b = templet.ViewSetting.ReportSetting.Reports != null && templet.ViewSetting.ReportSetting.Reports.Count > 1;
                    laysReport.Visible = b; if (!b) break;
                    laysReport.DataSource = templet.ViewSetting.ReportSetting.Reports;
                    laysReport.DataTextField = "Name"; laysReport.DataValueField = "Name"; laysReport.DataBind();
                    laysReport.Items.Insert(0, new ListItem("-报表-", ""));
                    break;
                case "Add":
                    b = templet.ViewSetting.EditSetting.Layouts != null && templet.ViewSetting.EditSetting.Layouts.Count > 0;
                    laysEdit.Visible = b; if (!b) break;
                    laysEdit.DataSource = templet.ViewSetting.EditSetting.Layouts;
                    laysEdit.DataTextField = "Name"; laysEdit.DataValueField = "Name"; laysEdit.DataBind();
                    // "classical" is sent as an empty layout parameter by AddElement.
                    laysEdit.Items.Insert(0, new ListItem("经典版式", "classical"));
                    laysEdit.Items.Insert(0, new ListItem("-版式-", ""));
                    break;
                case "Search":
                    b = templet.Search != null && templet.Search.Layouts != null && templet.Search.Layouts.Count > 0;
                    laysSearch.Visible = b;
                    if (b)
                    {
                        laysSearch.DataSource = templet.Search.Layouts;
                        laysSearch.DataTextField = "Name"; laysSearch.DataValueField = "Name"; laysSearch.DataBind();
                        laysSearch.Items.Insert(0, new ListItem("-版式-", ""));
                    }
                    break;
            }
        }
    }
}
