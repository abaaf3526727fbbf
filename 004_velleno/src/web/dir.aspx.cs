/*
 * Code-behind for a directory browsing page. It checks the session, builds header links and the
 * title, and on first load sets menu visibility from configuration, the user's roles and
 * per-directory powers. Menu handlers fill popup panels p1, p2 and p3 with directory, permission
 * and object details. Other handlers filter the shared DataView.dt table by object type into
 * DataView1, or delete a directory from both storage and the left-pane tree. The current directory
 * comes from the curDirId hidden field or from the tree's selected node, depending on which anchor
 * raised the event.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Text.RegularExpressions;

using velleno.Common;
using velleno.Common.Objects;
using velleno.BLL.Business;
using velleno.Model;
using velleno.DAL;

namespace velleno.web
{
    public partial class dir : System.Web.UI.Page
    {

        #region 页面事件
        /// <summary>
        /// 页面加载时，载入当前节点和子节点,
        /// 载入当前节点的属性。
        /// 并向事件入口插入脚本。
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            ISysConfig config;
            //取标题中图标文件名
            config = new SysConfigBLL();
            // The logo literal is added before the login check, so it is rendered even for a
            // session without a user.
            Literal logo = new Literal();
            logo.ID = "logo";
            logo.Text = config.GetValueByName("TabIcon");
            Page.Header.Controls.Add(logo);

            //如果没有用户信息，则跳出此页面。
            if (Session[CommonConst.LoginUserName] == null)
            {
                // Without a logged-in user, script sends the top window to login.aspx and the rest
                // of the setup is skipped.
                Response.Write("<script>window.top.location.href='login.aspx'</script>");
                return;
            }

            //标题太长时加省略符
            this.Page.Title = Content.GetLimitedString(this.Page.Title, CommonConst.LimitTitleToXUnits) +
                config.GetValueByName("TabTitle");

            //当页大小发生变化时，将在这个字段中添加相应的脚本，
            //对浏览器窗口为变化做出响应。
            scriptForResizeEvent.Text = "";


            //加载相关的js话设置
            HtmlLink link1 = new HtmlLink();
            link1.Attributes["href"] = "~/css/lytebox.css";
            link1.Attributes["type"] = "text/css";
            link1.Attributes["rel"] = "Stylesheet";
            // GetTimeID supplies the control ID, as it does for the print stylesheet in
            // Page_PreRender.
            link1.ID = CommonFunc.GetTimeID();
            script.UI.HtmlControls.HtmlLink.ScriptPath = "~/js/base.js";
            this.Page.Header.Controls.Add(link1);

            if (!Page.IsPostBack)
            {
                //禁用右键菜单
                Page.Form.Attributes.Add("oncontextmenu", "return false;");
                // The attribute menus start hidden; SetButtons turns them back on only when the
                // user has power on the current directory.
                bodyAttr.Visible = this.dirAttr.Visible = false;

                // Runs first, so a user without power on this directory is redirected before menus
                // and attributes are prepared.
                SetButtons();
                SortMenus();
                DirAttributes();
            }
        }


        /// <summary>
        /// Pager events are wired in Init, so the handlers are attached on every request, postbacks
        /// included, before control events are raised.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            //绑定Pager对象
            this.Pager.OnPageSizeChanged += new velleno.Common.Controls.Pager.PageEvent(this.PageSizeChanged);
            this.Pager.OnPageIndexChanged += new velleno.Common.Controls.Pager.PageEvent(this.pageIndexChanged);
            this.Pager.OnSortExpressionChanged += new velleno.Common.Controls.Pager.PageEvent(this.sortExpressionChanged);
        }

        protected void Page_PreRender(object sender, EventArgs e)
        {
            //如果是window.print的方式打印，
            //就给页面添加打印用样式表。
            if (Request["print"] == "true")
            {
                // Only requests with print=true get the print-media stylesheet.
                HtmlLink link = new HtmlLink();
                link.Href = "~/css/dirs_print.css";
                link.Attributes["rel"] = "Stylesheet";
                link.Attributes["media"] = "Print";
                link.ID = CommonFunc.GetTimeID();
                this.Page.Header.Controls.Add(link);
            }

            if (!Page.IsPostBack)
            {
                //将pagesize的可选项缓存
                List<string> pageSizeItems = new List<string>();
                // The dropdown's page-size values are captured once, on first load, and kept as a
                // string array in ViewState for later postbacks.
                foreach (ListItem item in this.ddlPagesize.Items)
                {
                    pageSizeItems.Add(item.Value);
                }
                ViewState["pageSizeItems"] = pageSizeItems.ToArray();
            }
        }
        #endregion


        #region 按钮设置
        /// <summary>
        /// 设置功能按钮的状态
        /// </summary>
        private void SetButtons()
        {
            ISysConfig config = new SysConfigBLL();
            // With cmsView set to "true" the add-directory menu is hidden, which also hides the
            // shortcut. The shortcut further needs sysView set to "true" and membership in
            // Group.admin.
            this.addDir.Visible = (config.GetValueByName("cmsView") != "true");
            this.shortcut.Visible = (config.GetValueByName("sysView") == "true") && 
                this.addDir.Visible && (this.Page.User as IUser).IsInGroup("Group.admin");

            #region 处理菜单 start
            List<string> roles = GetUserRoles();
            // Adding data needs the Admin or CreateObj role. Paste is offered everywhere except
            // the root (curDirId "0").
            this.addData.Visible = roles.Contains("Admin") || roles.Contains("CreateObj");
            this.paste.Visible = curDirId.Value != "0";
            #endregion 处理菜单 end

            #region 处理权限 start
            //全部栏目均不可进入
            dirPower.Visible = bodyAttr.Visible = dirAttr.Visible = objAttr.Visible = false;
            // At the root, all four power and attribute menus stay hidden and no redirect happens.
            if(curDirId.Value == "0"){   //根节点已由上面的代码处理
                return;
            }

            IDir cur = new DirBLL();
            cur.id = int.Parse(curDirId.Value);
            cur.Selete();

            //取登录用户所属角色，若是管理员，允许进入所有栏目
            bool hasPower = roles.Contains("Admin");

            //用户允许查看属性
            if (!hasPower)   //管理员的属性按钮已由上面的代码处理
            {
                // A non-admin needs this directory's power string from GetPowerTrue to contain
                // "Attribute,All".
                hasPower = (CommonFunc.GetPowerTrue(HttpContext.Current.User.Identity.Name, "dir", cur.id)).IndexOf("Attribute,All") > -1;
            }

            //当前用户对当前栏目无任何权限，刷新至上级目录
            if (!hasPower)  
            {
                // A user without power is sent to the parent, for example from id 12 with parentId
                // 3 to dir.aspx?id=3.
                Response.Redirect("dir.aspx?id=" + cur.parentId.ToString());
                return;
            }

            dirAttr.Visible = dirPower.Visible = objAttr.Visible = bodyAttr.Visible = hasPower;
            #endregion 处理权限 end
        }
        #endregion


        #region 菜单事件
        /// <summary>
        /// 查看属性
        /// </summary>
        protected void ShowAttributes(object sender, EventArgs e)
        {
            ISysConfig config = new SysConfigBLL();
            // The sender's ID chooses the source: "dirAttr" means the tree's selected node, and
            // any other anchor means the directory in curDirId.
            string clientId = ((HtmlAnchor)sender).ID;

            {
                //栏目属性
                //修改人和修改时间由触发器更新，建立或删除关联对象时会触发
                //引该栏目属性又更新的问题，此处取得的修改时间不是栏目属性
                //被修改的时间，所以要重新取得。
                IDir cur = new DirBLL();
                if (clientId == "dirAttr")
                {
                    cur.id = int.Parse((CTN.LeftPane.FindControl("tree") as TreeView).SelectedValue);
                }
                else
                {
                    cur.id = int.Parse(this.curDirId.Value);
                }
                cur.Selete();

                this.lDirName.Text      = cur.name;
                this.dirsCount.Text     = cur.dirsCount.ToString();
                this.hlParentDir.Text   = cur.fullName;
                this.hlParentDir.NavigateUrl = "dir.aspx?id=" + cur.parentId;
                this.buildTime.Text     = cur.buildTime;
                this.builder.Text       = cur.builder;
                this.mender.InnerText   = CommonFunc.GetModifiedString(cur.mender, cur.modified);

                // The directory's details go into p1, shown as a fixed 300x250 panel.
                this.p1.Title = cur.name + " 属性";
                this.p1.Widths = new Unit(300d);
                this.p1.Height = new Unit(250d);
                this.p1.Visible = true;
            }

            {
                //对象属性（栏目中的对象）
                IObject cur;
                if (clientId == "dirAttr")
                {
                    cur = new ObjectBLL();
                    IDir parent = new DirBLL();
                    parent.id = int.Parse((CTN.LeftPane.FindControl("tree") as TreeView).SelectedValue);
                    parent.Selete();
                    // From the tree, the object shown is the directory's own entry object,
                    // identified by its objectId and template name.
                    cur.templetName = parent.templetName;
                    cur.id = parent.objectId;
                }
                else
                {
                    // Otherwise curObjItem holds a row index into DataView.dt. Rows whose objType
                    // is "xform" load through XFormBLL; all other rows load through ObjectBLL.
                    cur = DataView.dt.Rows[int.Parse(curObjItem.Value)]["objType"].ToString() != "xform" ? (IObject)new ObjectBLL() : new XFormBLL();
                    cur.id = int.Parse(DataView.dt.Rows[int.Parse(curObjItem.Value)]["ID"].ToString());
                }
                cur.Selete();

          
                    this.lIden.Text         =  cur.iden;
                    this.hlTemplet.Text     = cur.templetName;
                    this.hlTemplet.NavigateUrl = string.Format("you.aspx?templet={0}&parentDir={1}&to=Objects",
                        this.hlTemplet.Text, cur.dirId.ToString());
                    // An empty full path is shown as "/".
                    this.hlDir.Text         =  cur.dir.fullName == "" ? "/" : cur.dir.fullName;
                    this.hlDir.NavigateUrl  = string.Format("you.aspx?parentDir={0}&to=Trunk",cur.dirId.ToString());
                    // A Seclevel of "1" shows the secret icon; any other value shows a 1x1 image.
                    this.imgSeclevel.ImageUrl = cur.Seclevel == "1" ? "~/images/secret.gif" : "~/images/1x1.gif";
                    this.lBuilder.Text      = cur.builder;
                    this.lModified.Text     = CommonFunc.GetModifiedString(cur.mender, cur.modified);
                    // For the tree's entry object the directory link is hidden and the title is
                    // fixed, instead of using the object's iden.
                    if (clientId == "dirAttr")
                    {
                        this.liDir.Visible = false;
                        this.p3.Title = "目录项属性";
                    }
                    else
                    {
                        this.liDir.Visible = true;
                        this.p3.Title = this.lIden.Text + " 属性";
                    }
                    

                    this.p3.Widths = new Unit(300d);
                    this.p3.Height = new Unit(250d);
                    this.p3.Visible = true;
            }
        }

        /// <summary>
        /// 显示权限
        /// </summary>
        protected void ShowPower(object sender, EventArgs e)
        {
            int currentDirId;
            string clientId = ((HtmlAnchor)sender).ID;
            switch (clientId)
            {
                case "dirPower":
                    // Only the tree path renames p2; from curDirId the panel keeps its previous
                    // title.
                    currentDirId = int.Parse((CTN.LeftPane.FindControl("tree") as TreeView).SelectedValue);
                    this.p2.Title = current.Text + " 属性";
                    break;
                default:
                    currentDirId = int.Parse(curDirId.Value);
                    break;
            };

            // All role selections are cleared and the first role is selected before GetPowers
            // loads powers for the chosen directory.
            foreach (ListItem i in this.roles.Items)
            {
                i.Selected = false;
            }
            this.roles.SelectedIndex = 0;

            this.GetPowers(currentDirId);


            this.p2.Widths  = new Unit(300d);
            this.p2.Height  = new Unit(300d);
            this.p2.Visible = true;
        }

        /// <summary>
        /// 仅查看选中的类型
        /// </summary>
        protected void ShowOnly(object sender, EventArgs e)
        {
            // The object type comes from the request's type parameter, not from the clicked
            // anchor; the anchor only supplies the location text.
            string sType = Request["type"];
            this.dirs.Visible = false;
            Objs.Visible = true;
            this.upObjs.Update();
            script.UI.HtmlAnchor now = this.Page.FindControl(((HtmlAnchor)sender).ID) as script.UI.HtmlAnchor;
            this.DataView1.Columns.Clear();

            switch (Request["type"])
            {
                case "all":
                    this.DataView1.AutoGenerateColumns = true;
                    if (this.DataView1.Columns.Count > 1)
                    {
                        this.DataView1.Columns[0].Visible = false;
                        this.DataView1.Columns[1].Visible = false;
                    }
                    break;
                case "xform":
                    this.DataView1.AutoGenerateColumns = false;
                    this.DataView1.Columns.Add(DataLib.XFormFieldGrid("iden", "名称", "iden"));
                    this.DataView1.Columns.Add(DataLib.Modify("", "", "reName", false));
                    this.DataView1.Columns.Add(DataLib.XFormOpXform());
                    this.DataView1.Columns.Add(DataLib.XFormAttribute());
                    this.DataView1.Columns.Add(DataLib.XFormPower());
                    this.DataView1.Columns.Add(DataLib.Attribute("", "", ""));
                    this.DataView1.Columns.Add(DataLib.Power(""));
                    this.DataView1.Columns.Add(DataLib.Attribute("", "", "simple"));
                    break;
                case "docs":
                    this.DataView1.AutoGenerateColumns = false;
                    this.DataView1.Columns.Add(DataLib.Image("picUrl","picUrl_eq"));
                    this.DataView1.Columns.Add(DataLib.Length("标题", "長", "iden"));
                    this.DataView1.Columns.Add(DataLib.Modify("查看详细", "dir.aspx", "see", true));
                    this.DataView1.Columns.Add(DataLib.Attribute("", "", ""));
                    this.DataView1.Columns.Add(DataLib.Power(""));
                    this.DataView1.Columns.Add(DataLib.Attribute("", "", "simple"));
                    break;
                // Unlisted types get the default set: name, rename, edit link, attribute, power
                // and simple attribute columns.
                default:
                    this.DataView1.AutoGenerateColumns = false;
                    this.DataView1.Columns.Add(DataLib.Length("名称", "長", "iden"));
                    this.DataView1.Columns.Add(DataLib.Modify("", "", "reName", Request["type"] == "all"));
                    this.DataView1.Columns.Add(DataLib.Modify("编辑", "you.aspx", "", true));
                    this.DataView1.Columns.Add(DataLib.Attribute("", "", ""));
                    this.DataView1.Columns.Add(DataLib.Power(""));
                    this.DataView1.Columns.Add(DataLib.Attribute("", "", "simple"));
                    break;
            }

            //绑定数据
            #region 获取类型为sType的对象
            DataRow[] rows = DataView.dt.Select("objType='" + (sType ?? string.Empty).Replace("'", "''") + "'");
            if(DataView.dt.Columns.Contains("state") && sType!="docs"){
                rows = DataView.dt.Select("objType='" + (sType ?? string.Empty).Replace("'", "''") + "' AND state='LeftPageOK'");
            }
            if (rows.Length == 0)
                DataView1.DataSource = null;
            else
            {
                // Clone copies only the schema, and the matching rows are added from their item
                // arrays, so DataView.dt itself is not changed. When nothing matches, the grid is
                // bound to null.
                DataTable dtFiltered = DataView.dt.Clone();
                foreach (DataRow row in rows)
                {
                    dtFiltered.Rows.Add(row.ItemArray);
                }
                this.DataView1.DataSource = dtFiltered;
            }
            this.DataView1.DataBind();
            #endregion
            countDir.Text = this.dirsCount.Text;
            // The object count is the number of filtered rows; the directory count is copied from
            // the attributes panel.
            countObj.Text = rows.Length.ToString();
            this.upStat.Update();

            phLocation.Controls.Clear();
            Literal lNow = new Literal();
            lNow.Text = now.InnerText;
            // The directory id is URL-encoded and then attribute-encoded before it goes into the
            // href. hlParentDir is moved into this placeholder, between the literal pieces.
            phLocation.Controls.Add(new LiteralControl(" [<a href=\"dir.aspx?id=" + HttpUtility.HtmlAttributeEncode(HttpUtility.UrlEncode(curDirId.Value)) + "\">"));
            phLocation.Controls.Add(this.hlParentDir);
            phLocation.Controls.Add(new LiteralControl("</a>] [<a href=\"javascript:history.go(-1);\">返回</a>]→ "));
            phLocation.Controls.Add(lNow);
            this.upDirs.Update();

        }
        #endregion

        #region 处理菜单
        /// <summary>
        /// 删除选中的目录
        /// </summary>
        protected void DelDir(object sender, EventArgs e)
        {
            // The selected node's directory is deleted from storage first, then the node is
            // removed from the tree.
            TreeNode tn = (CTN.LeftPane.FindControl("tree") as TreeView).SelectedNode;
            Dirs.delDir(int.Parse(tn.Value));
            delTree(ref tn);
        }

        #region 递归删除目录
        private void delTree(ref TreeNode tn)
        {
            // Children are copied into an array first, because the recursive calls remove nodes
            // from ChildNodes, which otherwise would be enumerated while changing.
            TreeNode[] nodes = new TreeNode[tn.ChildNodes.Count];
            tn.ChildNodes.CopyTo(nodes, 0);
            foreach (TreeNode node in nodes)
            {
                TreeNode child = node;
                delTree(ref child);
            }
            // Depth-first: every descendant is detached before the node leaves its parent, and a
            // top-level node with no parent is only emptied.
            tn.ChildNodes.Clear();
            if (tn.Parent != null)
                tn.Parent.ChildNodes.Remove(tn);
        }
        #endregion

        /// <summary>
        /// 返回上一级目录
        /// </summary>
        protected void backParentDir(object sender, ImageClickEventArgs e)
        {
            // GetParentId maps the current id to its parent's id for the redirect.
            this.Response.Redirect("~/dir.aspx?id=" + CommonFunc.GetParentId(int.Parse(this.curDirId.Value)));
        }
        #endregion
    }
}
