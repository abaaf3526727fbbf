/*
 * Lets a user try out an executor definition (users, roles, units and colleagues related to a base
 * user) and see which accounts it resolves to. makeExecutor turns the checked boxes and text
 * fields into an Executor in Assigned mode. Query passes it to wf.getExerUsers, once per identity
 * of the base user as flow creator when the colleague option is used, then merges the results and
 * writes the names into divResult. Page_Load only fills the level list and reports when messaging
 * is disabled.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.Security;
using System.Web.SessionState;
using System.Collections.Specialized;

namespace velleno.work
{
    public partial class userRelations : MyPage, IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                if (!Sys.EnableMessage)
                    ToShowMsg("系统当前已禁用消息功能！", PromptType.Alert);

                // With no unit levels configured the level selector is hidden; otherwise each
                // configured level becomes an item, whose index makeExecutor later reads.
                StringCollection levels = Sys.WorkFlow.UnitLevels;
                if (levels == null || levels.Count == 0)
                    spanLevels.Visible = false;
                else
                {
                    ddlLevels.DataSource = levels;
                    ddlLevels.DataBind();
                }
            }
        }

        protected void Query(object sender, EventArgs e)
        {
            Executor exer = makeExecutor();
            List<Identity> crts = null;
            if (cbRel.Checked)
            {
                string baseUser = tbBase.Text.Trim();
                // makeExecutor splits lists on Comm.SplitChrs, so any of those characters in the
                // base-user box means more than one name was given.
                if (baseUser.IndexOfAny(Comm.SplitChrs) > -1)
                    throw new Exception("错误：指定平级、上级等相关用户选项时，只允许指定一个基准用户！");

                // A base user who is not found (ID not above 0) leaves crts null, and the query
                // then runs once with no creator context.
                UserInfo ui = Users.getUserInfo(baseUser, true);
                if (ui.ID > 0)
                    crts = ui.Identities;
            }
            Dictionary<string, int> users = null;
            if (crts == null)
                users = wf.getExerUsers(exer, null);
            else
            {
                // Each identity of the base user is tried as the flow creator; results are merged
                // by user name, and a name found again keeps the later value.
                foreach (Identity crt in crts)
                {
                    NodeContext ctx = new NodeContext() { FlowCreator = crt };
                    Dictionary<string, int> us = wf.getExerUsers(exer, ctx);
                    if (users == null)
                        users = us;
                    else
                    {
                        foreach (KeyValuePair<string, int> item in us)
                            users[item.Key] = item.Value;
                    }
                }
            }
            divResult.Visible = true;
            if (users.Count > 0)
            {
                // With real names enabled, the merged names are mapped through Users.getRealNames;
                // either way they are joined with the Chinese enumeration comma.
                if(Sys.EnRealName)
                    divResult.InnerText = Util.ListToString(Users.getRealNames(users), "、", false);
                else
                    divResult.InnerText = Util.ListToString(users.Keys, "、", false);
            }
            else
                divResult.InnerHtml = "<i class='infoico'></i>没有结果。";
        }

        /// <summary>
        /// Builds the Executor from the form; each checked section fills its part, and unchecked
        /// sections leave the corresponding property unset.
        /// </summary>
        private Executor makeExecutor()
        {
            Executor exer = new Executor() { ExecutorMode = ExecutorMode.Assigned };
            string value;
            string[] vals;
            if (cbUser.Checked)
            {
                value = tbUsers.Text.Trim();
                // Blank entries between separators are dropped, and names are added as typed
                // without removing duplicates.
                vals = value.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                exer.Users = new StringCollection();
                foreach (string uName in vals)
                    exer.Users.Add(uName);
            }
            if (cbRole.Checked)
            {
                value = tbRoles.Text.Trim();
                vals = value.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                exer.Roles = new StringCollection();
                foreach (string role in vals)
                    exer.Roles.Add(role);
            }
            if (cbUnit.Checked)
            {
                value = tbUnits.Text.Trim();
                vals = value.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                exer.Units = new List<int>();
                // A unit written with its id in half- or full-width parentheses, at the end or
                // before a comma (e.g. Sales(12) or 财务（7）), gives the id directly. Other text is
                // looked up with Users.getUnitId and skipped if that does not return a number. Ids
                // already added are not added again.
                Regex uidRegex = new Regex(@"[(（](?<uid>\d+)[)）]([,，]|$)");
                foreach (string unit in vals)
                {
                    Match m = uidRegex.Match(unit);
                    if (m.Success)
                    {
                        int uid = int.Parse(m.Groups["uid"].Value);
                        if (!exer.Units.Contains(uid))
                            exer.Units.Add(uid);
                    }
                    else
                    {
                        value = Users.getUnitId(unit);
                        int uid;
                        if (int.TryParse(value, out uid) && !exer.Units.Contains(uid))
                            exer.Units.Add(uid);
                    }
                }
                UnitMemberType members = UnitMemberType.None;
                if (cbRector.Checked)
                    members |= UnitMemberType.Rector;
                if (cbDirectly.Checked)
                    members |= UnitMemberType.Directly;
                if (cbIndirect.Checked)
                    members |= UnitMemberType.Indirectly;
                // Units alone are rejected: at least one of rector, direct or indirect members
                // must be ticked.
                if (members == UnitMemberType.None)
                    throw new Exception("指定了机构，但未指定机构成员！");
                exer.MemberOfUnit = members;
            }
            if (cbRel.Checked)
            {
                // Colleagues are taken relative to the flow creator, which Query fills from the
                // base user's identities.
                exer.RelatedUser = RelatedUser.Creator;
                Colleague cleagues = Colleague.None;
                if (cbLateral.Checked)
                    cleagues |= Colleague.Lateral;
                if (cbSuperior.Checked)
                    cleagues |= Colleague.DirectSuperior;
                if (cbDirectUnderling.Checked)
                    cleagues |= Colleague.DirectUnderling;
                if (cbUnderling.Checked)
                    cleagues |= Colleague.Underling;
                if (cbLevel.Checked)
                    cleagues |= Colleague.DirectLevelRelative;
                exer.RelatedColleague = cleagues;
                // The level index is the dropdown's position, matching the order of
                // Sys.WorkFlow.UnitLevels bound in Page_Load; unlike the unit members above, the
                // level member flags may all be left off.
                exer.DirectLevelMember.LevelIndex = ddlLevels.SelectedIndex;
                UnitMemberType members = UnitMemberType.None;
                if (cbLevelRector.Checked)
                    members |= UnitMemberType.Rector;
                if (cbLevelDirectly.Checked)
                    members |= UnitMemberType.Directly;
                if (cbLevelIndirect.Checked)
                    members |= UnitMemberType.Indirectly;
                exer.DirectLevelMember.Member = members;
            }
            return exer;
        }
    }
}
