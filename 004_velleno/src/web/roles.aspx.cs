/*
 * Runs a role administration page: it lists every membership role as HTML tiles and offers static
 * web methods that add, delete and rename roles, logging each change. Posting a role name in
 * curRoleName through showAttributes runs ShowAttributes, which copies that role's RolePower into
 * checkboxes and opens the attr dialog. saveAttributes reads those checkboxes back into a new
 * RolePower, stores it, clears the power cache and rebuilds the tiles. ShowTempltPowers builds a
 * read-only table of per-template permissions through makePowerRow. Filter conditions are kept in
 * session under random keys for the client ShowFilter links.
 */
using System;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Text;
using System.Web.Security;
using velleno.Model;
using System.Linq;
using System.Web.Services;
using System.Web.SessionState;
namespace velleno.web
{
    public partial class roles : MyPage,IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Setup runs on the first request only; later postbacks rely on view state for list
            // items, visibility and the onclick attributes set here.
            if (!IsPostBack)
            {
                // Users without the user-admin right are shown the no-right message as an alert.
                if (!ui.UserContext.RolePower.UserAdmin)
                {
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }
                cbOrderAdmin.Visible = Sys.EnableEShop;
                anonyRole.Visible = !Sys.DenyAnonymous;
                BindRoles();
                ui.BindSecLevelList(ddlInfoLevel);
                // Appended after the levels from BindSecLevelList, this entry has value
                // int.MaxValue, so saveAttributes can parse it into ReadLevel like any other
                // level.
                ddlInfoLevel.Items.Add(new ListItem("最大", int.MaxValue.ToString()));
                // The client functions react to these checkboxes in the browser; on the server,
                // cbSysAdmin_changed and ShowAttributes set the matching batch spans.
                cbRead.Attributes["onclick"] = "setReadLevel();";
                cbSend.Attributes["onclick"] = "setBatchSend();";
                cbMailSend.Attributes["onclick"] = "setBatchSend();";
                cbMsgSend.Attributes["onclick"] = "setBatchSend();";
                cbWxSend.Attributes["onclick"] = "setBatchSend();";

                // Each channel's permission block is shown only when that channel is enabled in
                // system settings.
                smsPower.Visible = Sys.SmsSetting.Enabled;
                msgPower.Visible = Sys.EnableMessage;
                wxPower.Visible = Sys.Weixin.Enabled;
            }
            // This is called on every request, outside the IsPostBack check, because async
            // postback registration is not kept between requests; without it showAttributes would
            // cause a full postback.
            s1.RegisterAsyncPostBackControl(showAttributes);
        }
        private void BindRoles()
        {
            // Each role becomes a tile in GetAllRoles order, with its name escaped through
            // Util.ToHtml. Roles for which Users.IsAdministrator is true get a span with class
            // 'Admin', which gives the client a marker for styling.
            string[] roles = System.Web.Security.Roles.GetAllRoles();
            var sb = new System.Text.StringBuilder();
            foreach (string role in roles)
            {
                sb.Append("<div class='obj rolebg'><div></div><span" + (Users.IsAdministrator(role) ? " class='Admin'>" : ">"));
                sb.Append(Util.ToHtml(role));
                sb.Append("</span></div>");
            }
            phRoles.Controls.Add(new LiteralControl(sb.ToString()));
            // On a postback, such as after saveAttributes, the objsDiv panel is refreshed
            // explicitly so the partial response carries the rebuilt list.
            if(IsPostBack)objsDiv.Update();
        }
        /// <summary>
        /// Returns an empty string on success, otherwise the exception message, so the client can
        /// tell the two apart. If Users.DelRole throws, nothing is logged and the settings are not
        /// touched.
        /// </summary>
        [WebMethod]
        public static string delRole(string roleName)
        {
                try
                {
                    Users.DelRole(roleName);
                    Users.OperaLog("删除角色“" + roleName + "”");
                    // Errors while removing the role from sidebar and home settings are swallowed.
                    // Once the role is deleted and logged, the call still reports success.
                    try
                    {
                        ui.Sidebars.delRole(roleName);
                        Comm.setSidebars(ui.Sidebars);
                        ui.Homes.delRole(roleName);
                        Comm.setHomes(ui.Homes);
                    }
                    catch { }

                    return "";
                }
                catch (Exception ex)
                {
                    return ex.Message;
                }
        }
        /// <summary>
        /// Follows the same contract as delRole: it returns an empty string on success or the
        /// exception message on failure. The log entry is written only after AddRole returns
        /// without throwing.
        /// </summary>
        [WebMethod]
        public static string addRole(string roleName)
        {
                try
                {
                    Users.AddRole(roleName);
                    Users.OperaLog("添加角色“" + roleName + "”");
                    return "";
                }
                catch (Exception ex)
                {
                    return ex.Message;
                }
        }

        /// <summary>
        /// ShowAttributes also calls this with null arguments. Checking system admin forces the
        /// template and user admin boxes on and disables all three admin boxes. It also hides
        /// tPowers, commPower and info, whose values saveAttributes ignores for a system admin.
        /// </summary>
        protected void cbSysAdmin_changed(object sender, EventArgs e)
        {
            if (cbSysAdmin.Checked)
            {
                cbTempletAdmin.Checked = true;
                cbUserAdmin.Checked = true;
            }
            cbUserAdmin.Enabled = !cbSysAdmin.Checked;
            cbTempletAdmin.Enabled = !cbSysAdmin.Checked;
            cbOrderAdmin.Enabled = !cbSysAdmin.Checked;
            
            ui.SetVisibility(!cbSysAdmin.Checked, tPowers, commPower, info);
            // Each batch-send option is shown only while its send checkbox is checked, matching
            // saveAttributes, which clears batch rights when send is off.
            spanBatch.Style["display"] = cbSend.Checked ? "" : "none";
            spanMailBatch.Style["display"] = cbMailSend.Checked ? "" : "none";
            spanMsgBatch.Style["display"] = cbMsgSend.Checked ? "" : "none";
            spanWxBatch.Style["display"] = cbWxSend.Checked ? "" : "none";
        }
        protected void ShowAttributes(object sender, EventArgs e)
        {
            // The role name comes from the hidden field set on the client when a role tile is
            // chosen.
            RolePower rp = Power.getRolePower(curRoleName.Value);
            cbSysAdmin.Checked = rp.SysAdmin;
            cbTempletAdmin.Checked = rp.EnCreatTemplet;
            cbUserAdmin.Checked = rp.UserAdmin;
            cbOrderAdmin.Checked = rp.OrderAdmin;
            cbPublish.Checked = rp.InfoPower.AllowPublish;
            cbRead.Checked = rp.InfoPower.AllowRead;
            Util.TrySetListValue(ddlInfoLevel, rp.InfoPower.ReadLevel.ToString());
            cbComment.Checked = rp.InfoPower.AllowComment;
            cbAdmin.Checked = rp.InfoPower.AllowAdmin;

            cbSend.Checked = rp.SmsPower.AllowSend;
            cbBatchSend.Checked = rp.SmsPower.AllowBatchSend;
            cbReceive.Checked = rp.SmsPower.AllowReceive;
            spanBatch.Style["display"] = cbSend.Checked ? "" : "none";

            cbWxSend.Checked = rp.WeixinPower.AllowSend;
            cbWxBatchSend.Checked = rp.WeixinPower.AllowBatchSend;
            spanWxBatch.Style["display"] = cbWxSend.Checked ? "" : "none";

            cbMailSend.Checked = rp.MailPower.AllowSend;
            cbMailBatchSend.Checked = rp.MailPower.AllowBatchSend;
            spanMailBatch.Style["display"] = cbMailSend.Checked ? "" : "none";

            cbMsgSend.Checked = rp.MsgPower.AllowSend;
            cbMsgBatchSend.Checked = rp.MsgPower.AllowBatchSend;
            spanMsgBatch.Style["display"] = cbMsgSend.Checked ? "" : "none";
            attr.Title = curRoleName.Value;
            // This runs after every checkbox is loaded, so enabling and section visibility follow
            // the loaded SysAdmin flag rather than the previous role's.
            cbSysAdmin_changed(null, null);
            // Clears any template id kept in view state from an earlier dialog.
            ViewState["curTempletId"] = null;
            attr.Show();
        }
        protected void ShowTempltPowers(object sender, EventArgs e)
        {
            string roleName = curRoleName.Value;
            RolePower rp = Power.getRolePower(roleName);
            // A system admin or a role with no template powers stops here with an exception
            // carrying the message, and no table is built.
            if (rp.SysAdmin) throw new Exception("该角色是系统管理员，具有完全控制权限！");
            var ps = Power.getTempletPowers(roleName);
            if (ps.Count == 0) throw new Exception("该角色没有任何模板权限！");
            tps.Title = roleName;
            HtmlTable tbPowers = new HtmlTable();
            tbPowers.CellSpacing=1;
            tbPowers.Attributes["class"] = "normal";
            {
                // make header
                HtmlTableRow row = new HtmlTableRow();
                tbPowers.Rows.Add(row);
                HtmlTableCell th = new HtmlTableCell("th");
                th.InnerText = "模 板";
                row.Cells.Add(th);
                th = new HtmlTableCell("th");
                th.Width = "70px";
                th.InnerText = "浏览权限";
                row.Cells.Add(th);
                th = new HtmlTableCell("th");
                th.Width = "72px";
                th.InnerText = "编辑权限";
                row.Cells.Add(th);
                th = new HtmlTableCell("th");
                th.Width = "66px";
                th.InnerText = "评论权限";
                row.Cells.Add(th);
                th = new HtmlTableCell("th");
                th.InnerText = "隐藏";
                th.Attributes["class"] = "hide2";
                th.Width = "28px";
                row.Cells.Add(th);
                th = new HtmlTableCell("th");
                th.InnerText = "备 注";
                th.Attributes["class"] = "hide2";
                row.Cells.Add(th);
                // The table goes into the placeholder right after the header; rows added later
                // still render because they are added to the same table object.
                phPowers.Controls.Add(tbPowers);
            }
            foreach (var powp in ps)
            {
                Templet tpl = Templets.getTempletById(powp.Key);
                // The first pass shows templates the role has direct entries for, skipping missing
                // templates and those that borrow permissions through PowerAs.
                if (tpl == null || tpl.PowerAs != null) continue;
                TempletPower tp = powp.Value;
                HtmlTableRow r= makePowerRow(tpl, tpl.ID, tp, roleName);
                tbPowers.Rows.Add(r);
            }
            var tlpts = Templets.getTemplets();
            foreach (var tlt in tlpts)
            {
                // The second pass shows borrowing templates under their own names with the source
                // template's power. For example, if template 7 has PowerAs 3 and ps holds key 3,
                // the row is named after 7, uses ps[3] and gets srctid 3.
                if (tlt.PowerAs == null) continue;
                Templet src = Templets.getTempletById(tlt.PowerAs.Value);
                if (src != null)
                {
                    TempletPower tp;
                    if (ps.TryGetValue(src.ID, out tp))
                    {
                        HtmlTableRow r = makePowerRow(tlt, src.ID, tp, roleName);
                        tbPowers.Rows.Add(r);
                    }
                }
            }
            tps.Show();
        }
        /// <summary>
        /// Builds one row: name, read, edit, comment, hidden flag and remarks. Condition links are
        /// clickable only when t.ID equals srctid, so only the source template's row gets one. Rows
        /// borrowed through PowerAs show a gray label instead.
        /// </summary>
        private HtmlTableRow makePowerRow(Templet t,int srctid, TempletPower tp, string strRole)
        {
            HtmlTableRow r = new HtmlTableRow();
            HtmlTableCell to = new HtmlTableCell();
            to.InnerText = t.Name;
            // With full access the name cell is marked Admin, and the next three cells show every
            // icon whatever the detailed flags hold.
            if (tp.MainPower == OperatePower.FullAccess)
            {
                to.Attributes["class"] = "Admin";
                to.Attributes["title"] = "完全控制权限";
            }
            r.Cells.Add(to);
            
                if (tp.MainPower == OperatePower.FullAccess)
                {
                    to = new HtmlTableCell();
                    to.InnerHtml = "<img src=\"images/sec_max.gif\" title=\"最大浏览权限\" />";
                    r.Cells.Add(to);
                    to = new HtmlTableCell();
                    to.InnerHtml = "<img src=\"images/data_add.gif\" title=\"添加记录\" /><img src=\"images/edit_wf.gif\" title=\"编辑\" />";
                    r.Cells.Add(to);
                    to = new HtmlTableCell();
                    if (t.CommentSetting.Enabled)
                        to.InnerHtml = "<img src=\"images/eye.png\" title=\"查看评论\" /><img src=\"images/ment_add.png\" title=\"发表评论\" /><img src=\"images/ment_del.png\" title=\"管理评论\" />";
                    else to.InnerHtml = "&nbsp;";
                    r.Cells.Add(to);
                }
                else
                {
                    to = new HtmlTableCell();
                    to.Attributes["class"] = "middle";
                    string str1;
                    // Negative ReadPower leaves the cell blank, 0 to 10 picks a numbered icon, and
                    // anything higher uses the maximum icon. For example, ReadPower 3 gives
                    // images/sec3.gif.
                    if (tp.ReadPower < 0)
                        str1 = "&nbsp;";
                    else if (tp.ReadPower <= 10)
                        str1 = "<img src=\"images/sec" + tp.ReadPower + ".gif\" title=\"" + tp.ReadPower + "级浏览权限\" />";
                    else
                        str1 = "<img src=\"images/sec_max.gif\" title=\"最大浏览权限\" />";
                    if (tp.ReadPower >= 0 && tp.ReadConditions != null&&tp.ReadConditions.Count>0)
                    {
                        if (t.ID == srctid)
                        {
                            // Only the first read condition is kept, in session under "C_" plus
                            // five random characters. The key goes into the ShowFilter call so the
                            // client can ask for that condition by template id and key.
                            string _id = "C_"+Util.RanCode(5);
                            Session[_id] = tp.ReadConditions[0];
                            str1 += "<a onclick=\"return ShowFilter(" + srctid.ToString() + ",'" + _id + "');\" href=\"#\" class=\"u\">条件</a>";
                        }
                        else
                        {
                            str1 += "<a class=\"gray\">条件</a>";
                        }
                    }
                    to.InnerHtml = str1;
                    r.Cells.Add(to);

                    to = new HtmlTableCell();
                    to.Attributes["class"] = "middle";
                    str1 = "";
                    // Edit icons appear only when MainPower ranks above Read; otherwise the cell
                    // falls back to a blank.
                    if (tp.MainPower>OperatePower.Read)
                    {
                        if (tp.AllowAdd) str1 += "<img src=\"images/data_add.gif\" title=\"添加记录\" />";
                        if (tp.AdminMadeByOther) str1 += "<img src=\"images/edit_wf.gif\" title=\"编辑\" />";
                        else str1 += "<img src=\"images/edit_gray.gif\" title=\"禁止编辑他人添加的记录\" />";
                        if (tp.EditConditions != null && tp.EditConditions.Count > 0)
                        {
                            if (t.ID == srctid)
                            {
                                string _id = "C_"+Util.RanCode(5);
                                Session[_id] = tp.EditConditions[0];
                                str1 += "<a onclick=\"return ShowFilter("+srctid.ToString()+",'"+_id+"');\" href=\"#\" class=\"u\">条件</a>";
                            }
                            else
                            {
                                str1 += "<a class=\"gray\">条件</a>";
                            }
                        }
                    }
                    if (str1 == "") str1 = "&nbsp;";
                    to.InnerHtml = str1;
                    r.Cells.Add(to);

                    to = new HtmlTableCell();
                    str1 = "";
                    // Comment icons appear only when the template has comments enabled, even if
                    // the role holds comment flags.
                    if (t.CommentSetting.Enabled)
                    {
                        if (tp.Comment.Read) str1 += "<img src=\"images/eye.png\" title=\"查看评论\" />";
                        if (tp.Comment.Write) str1 += "<img src=\"images/ment_add.png\" title=\"发表评论\" />";
                        if (tp.Comment.Admin) str1 += "<img src=\"images/ment_del.png\" title=\"管理评论\" />";
                    }
                    if (str1 == "") str1 = "&nbsp;";
                    to.InnerHtml = str1;
                    r.Cells.Add(to);
                }
                to = new HtmlTableCell();
                to.Attributes["class"] = "center hide2";
                // An icon marks templates hidden from the role, that is, when tp.Visible is false.
                to.InnerHtml = tp.Visible ? "&nbsp;" : "<img src=\"images/true.gif\" />";
                r.Cells.Add(to);
                to = new HtmlTableCell();
                to.Attributes["class"] = "hide2";
                string str = "";
                // Data-protection remarks apply unless the role is listed in ExceptiveRoles. A
                // null ExceptiveRoles list means no role is exempt.
                if (t.SecOptions!=null &&
                    (t.SecOptions.ExceptiveRoles == null||!t.SecOptions.ExceptiveRoles.Contains(strRole)))
                {
                    if (t.SecOptions.DisRead) str += "禁止浏览";
                    // The read, edit and delete restrictions are joined with a separator after the
                    // first. If a condition exists, only this joined text is wrapped in the
                    // ShowFilter link; the add and export notes are appended after the link.
                    if (t.SecOptions.DisEdit) str += (str != "" ? "、编辑" : "禁止编辑");
                    if (t.SecOptions.DisDel) str += (str != "" ? "、删除" : "禁止删除");
                    if (str.Length > 0 && t.SecOptions.Condition != null)
                    {
                        string _id = "C_" + Util.RanCode(5);
                        Session[_id] = t.SecOptions.Condition;
                        str = "<a title='查看禁止操作的条件' onclick=\"return ShowFilter(" + t.ID + ",'" + _id + "');\" href=\"#\" class=\"u\">" + str + "</a>";
                    }

                    if (t.SecOptions.DisAdd) str += (str != "" ? "、" : "") + "添加/导入";
                    if (t.SecOptions.DisExport) str += (str != "" ? "、" : "") + "导出/备份";

                    if (str.Length > 0) str = "数据保护：" + str;
                }
                // A workflow note is added on its own line after any protection text when data
                // operations outside the flow are not plainly allowed.
                if (t.WorkFlow !=null &&
                    t.WorkFlow.DataOpera != DataOpera.Allow)
                    str += (str!="" ? "<br />" : "") + "流程外操作：" + (t.WorkFlow.DataOpera==DataOpera.ReadOnly ? "只读" : "不允许");

                if (str == "") str = "&nbsp;";
                to.InnerHtml = str;
                r.Cells.Add(to);
            
            return r;
        }
        protected void saveAttributes(object sender, EventArgs e)
        {
            // A fresh RolePower is built rather than the stored one edited. For a system admin,
            // the information, SMS, WeChat, mail and message powers keep their default values.
            RolePower rp = new RolePower();
            rp.SysAdmin = cbSysAdmin.Checked;
            rp.EnCreatTemplet = cbTempletAdmin.Checked;
            rp.UserAdmin = cbUserAdmin.Checked;
            rp.OrderAdmin = cbOrderAdmin.Checked;
            string roleName = curRoleName.Value;
            if (!rp.SysAdmin)
            {
                rp.InfoPower.AllowAdmin = cbAdmin.Checked;
                rp.InfoPower.AllowComment = cbComment.Checked;
                rp.InfoPower.AllowPublish = cbPublish.Checked;
                rp.InfoPower.AllowRead = cbRead.Checked;
                // The selected value is either a level from BindSecLevelList or the int.MaxValue
                // entry added in Page_Load.
                rp.InfoPower.ReadLevel = int.Parse(ddlInfoLevel.SelectedValue);

                rp.SmsPower.AllowSend = cbSend.Checked;
                // A batch right is saved only together with the matching send right, so a stale
                // batch checkbox under a hidden span cannot grant it.
                rp.SmsPower.AllowBatchSend = rp.SmsPower.AllowSend ? cbBatchSend.Checked : false;
                rp.SmsPower.AllowReceive = cbReceive.Checked;

                rp.WeixinPower.AllowSend = cbWxSend.Checked;
                rp.WeixinPower.AllowBatchSend = cbWxSend.Checked ? cbWxBatchSend.Checked : false;

                rp.MailPower.AllowSend = cbMailSend.Checked;
                rp.MailPower.AllowBatchSend = cbMailSend.Checked ? cbMailBatchSend.Checked : false;

                rp.MsgPower.AllowSend = cbMsgSend.Checked;
                rp.MsgPower.AllowBatchSend = cbMsgSend.Checked ? cbMsgBatchSend.Checked : false;
            }

            // The current user's own RolePower is passed with the new one. The cache is cleared
            // before BindRoles so the rebuilt list reflects the change.
            Power.setRolePower(roleName, rp,ui.UserContext.RolePower);
            ui.ClearPowerCache();
            BindRoles();
            Users.OperaLog("修改角色“" + roleName + "”的权限");
            attr.Hide();
        }

        protected void RolesPreRender(object sender, EventArgs e)
        {
            // The startup script is registered against objsDiv so the mouse handlers are attached
            // again whenever that panel is re-rendered, including after partial updates.
            ScriptManager.RegisterStartupScript(objsDiv, GetType(), "InitRoles", "attMouseEvent('objsDiv');", true);
        }

        /// <summary>
        /// Follows the same pattern as delRole: the rename and log must succeed, while sidebar and
        /// home updates are attempted and their errors swallowed. The result is an empty string or
        /// the exception message.
        /// </summary>
        [WebMethod]
        public static string RenameRole(string oldName,string newName)
        {
                try
                {
                    Users.RenameRole(oldName, newName);
                    Users.OperaLog("角色“" + oldName + "”重命名为“" + newName + "”");
                    try
                    {
                        ui.Sidebars.renameRole(oldName, newName);
                        Comm.setSidebars(ui.Sidebars);
                        ui.Homes.renameRole(oldName, newName);
                        Comm.setHomes(ui.Homes);
                    }
                    catch { }
                    return "";
                }
                catch (Exception ex)
                {
                    return ex.Message;
                }
        }
    }
}
