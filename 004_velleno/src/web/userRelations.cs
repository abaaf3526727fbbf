/*
 * Builds an assignment-mode executor from the checked options and shows which users it resolves
 * to. The options cover listed users, roles, units with chosen member types, and colleagues
 * related to one base user. Page_Load fills the unit-level dropdown. Query calls makeExecutor,
 * then turns the base user's first identity into a NodeContext FlowCreator, and passes both to
 * wf.getExerUsers. The result keys appear as real names when Sys.EnRealName is set, otherwise
 * joined with "、".
 */
using System;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.SessionState;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

namespace velleno.web {
    public class userRelations : MyPage,IRequiresSessionState{
        protected ScriptManager sm;
        protected HtmlInputCheckBox cbUser;
        protected TextBox tbUsers;
        protected HtmlInputCheckBox cbRole;
        protected TextBox tbRoles;
        protected HtmlInputCheckBox cbUnit;
        protected TextBox tbUnits;
        protected HtmlInputCheckBox cbRector;
        protected HtmlInputCheckBox cbDirectly;
        protected HtmlInputCheckBox cbIndirect;
        protected HtmlInputCheckBox cbRel;
        protected TextBox tbBase;
        protected HtmlInputCheckBox cbLateral;
        protected HtmlInputCheckBox cbSuperior;
        protected HtmlInputCheckBox cbDirectUnderling;
        protected HtmlInputCheckBox cbUnderling;
        protected HtmlInputCheckBox cbLevel;
        protected DropDownList ddlLevels;
        protected HtmlInputCheckBox cbLevelRector;
        protected HtmlInputCheckBox cbLevelDirectly;
        protected HtmlGenericControl spanLevels;
        protected Button btnQuery;
        protected HtmlGenericControl divResult;
        protected UpdatePanel up;
        protected HtmlForm Form1;

        protected void Page_Load(object sender, EventArgs e) {
            if (!IsPostBack) {
                // The message feature must be enabled before the page does anything else.
                if (!Sys.EnableMessage) ToShowMsg("系统当前已禁用消息功能！", PromptType.Alert);
                StringCollection strcoll = Sys.WorkFlow.UnitLevels;
                // With no unit levels configured, the whole level section is hidden and the
                // dropdown stays empty.
                if (strcoll == null || strcoll.Count == 0) {
                    spanLevels.Visible = false;
                } else {
                    ddlLevels.DataSource = strcoll;
                    ddlLevels.DataBind();
                }
            }
        }

        protected void Query(object sender, EventArgs e) {
            velleno.Model.Executor exec = makeExecutor();
            velleno.Model.NodeContext nc = null;
            if (cbRel.Checked) {
                string userName = tbBase.Text.Trim();
                // The base user must be a single name. Any separator that makeExecutor splits on,
                // such as "a,b", is rejected.
                if (userName.IndexOfAny("；;，,、".ToCharArray()) > -1) {
                    throw new Exception("错误：指定平级、上级等相关用户选项时，只允许指定一个基准用户！");
                }
                velleno.Model.UserInfo ui = Users.getUserInfo(userName, true);
                // An ID of 0 or less means no such user. In that case nc stays null and is passed
                // to getExerUsers as is.
                if (ui.ID > 0) {
                    velleno.Model.Identity ident = ui.Identities[0];//基准用户只用了一个身份，不存在歧义！
                    nc = new velleno.Model.NodeContext();
                    nc.FlowCreator = ident;
                }
            }
            // The dictionary keys are user names; they are what the result text is built from.
            Dictionary<string, int> users = wf.getExerUsers(exec, nc);
            if (users.Count > 0) {
                if (Sys.EnRealName) {
                    divResult.InnerText = Users.getRealNames(users);
                } else {
                    divResult.InnerText = Util.ListToString(users.Keys, "、");
                }
            } else {
                divResult.InnerText = "";
            }

        }

        /// <summary>
        /// Each section is filled only when its checkbox is ticked, so unticked options leave the
        /// executor's collections untouched.
        /// </summary>
        private velleno.Model.Executor makeExecutor() {
            velleno.Model.Executor exec = new velleno.Model.Executor();
            exec.ExecutorMode = velleno.Model.ExecutorMode.Assign;
            if (cbUser.Checked) {
                string uids = tbUsers.Text.Trim();
                // The input is split on full-width and half-width semicolons and commas and on
                // "、", dropping empty entries, so "a,,b；" yields "a" and "b".
                string[] arr = uids.Split("；;，,、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                exec.Users = new StringCollection();
                foreach (string u in arr) {
                    exec.Users.Add(u);
                }
            }
            if (cbRole.Checked) {
                string roles = tbRoles.Text.Trim();
                string[] arr = roles.Split("；;，,、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                exec.Roles = new StringCollection();
                foreach (string r in arr) {
                    exec.Roles.Add(r);
                }
            }
            if (cbUnit.Checked) {
                string units = tbUnits.Text.Trim();
                string[] arr = units.Split("；;，,、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                exec.Units = new List<int>();
                foreach (string u in arr) {
                    // An entry such as "Sales(12)" or "Sales（12）" gives unit id 12 directly. Any
                    // other entry is looked up by name, and non-numeric lookup results are
                    // dropped. Repeated ids are added once.
                    Match m = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)").Match(u);
                    if (m.Success) {
                        int uid = int.Parse(m.Groups["uid"].Value);
                        if (!exec.Units.Contains(uid)) exec.Units.Add(uid);
                    } else {
                        string ustr = Users.getUnitId(u);
                        int uid;
                        if (int.TryParse(ustr, out uid) && !exec.Units.Contains(uid)) {
                            exec.Units.Add(uid);
                        }
                    }
                }
                velleno.Model.UnitMemberType mem = velleno.Model.UnitMemberType.None;
                if (cbRector.Checked) mem |= velleno.Model.UnitMemberType.Rector;
                if (cbDirectly.Checked) mem |= velleno.Model.UnitMemberType.Directly;
                if (cbIndirect.Checked) mem |= velleno.Model.UnitMemberType.Indirectly;
                // Units alone are not enough, so at least one member type must be ticked.
                if (mem == velleno.Model.UnitMemberType.None) {
                    throw new Exception("指定了机构，但未指定机构成员！");
                } else {
                    exec.MemberOfUnit = mem;
                }
            }
            if (cbRel.Checked) {
                // The colleague flags may all stay None; the level settings below are still
                // copied.
                exec.RelatedUser = velleno.Model.RelatedUser.PartUsers;
                velleno.Model.Colleague col = velleno.Model.Colleague.None;
                if (cbLateral.Checked) col |= velleno.Model.Colleague.Lateral;
                if (cbSuperior.Checked) col |= velleno.Model.Colleague.DirectSuperior;
                if (cbDirectUnderling.Checked) col |= velleno.Model.Colleague.DirectUnderling;
                if (cbUnderling.Checked) col |= velleno.Model.Colleague.Underling;
                if (cbLevel.Checked) col |= velleno.Model.Colleague.DirectLevelRelative;
                exec.RelatedColleague = col;
                // SelectedIndex is -1 when the dropdown has no items because no levels are
                // configured.
                exec.DirectLevelMember.LevelIndex = ddlLevels.SelectedIndex;
                velleno.Model.UnitMemberType mem = velleno.Model.UnitMemberType.None;
                if (cbLevelRector.Checked) mem |= velleno.Model.UnitMemberType.Rector;
                if (cbLevelDirectly.Checked) mem |= velleno.Model.UnitMemberType.Directly;
                exec.DirectLevelMember.Member = mem;
            }
            return exec;
        }
    }
}
