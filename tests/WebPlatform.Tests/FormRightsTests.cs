/*
 * Tests that drive the pages through Site.Run, posting forms built from the text of earlier
 * responses, then check what was stored through Power, Templets and Data. Each test sets the admin
 * principal and gives its forms, roles and users a random tag, so runs do not collide with data
 * left by earlier ones. Tests that need a session set Site.Session to a new one and reset it to
 * null in a finally block. The role tests call roles.aspx's page methods inside Site.Request
 * instead of posting a page.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Security;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;
using Power = velleno.Power;

namespace WebPlatform.Tests
{
    /// <summary>
    /// A form's filters and the rights of roles on forms through the pages: advSearch.aspx's 保存为过滤器 and its list of a
    /// filter's records by name (the side bar's filter links), templets.aspx's 权限 box and roles.aspx's deleting of a role.
    /// </summary>
    public class FormRightsTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so Site.Ready runs before every test.
        /// </summary>
        public FormRightsTests() { Site.Ready(); }

        /// <summary>
        /// Six hex characters from a new GUID, appended to names to keep them distinct between
        /// runs.
        /// </summary>
        static string Tag() { return Guid.NewGuid().ToString("N").Substring(0, 6); }

        [Fact]
        public void ASavedFilterListsItsRecordsAndASecondOfItsNameIsRefused()
        {
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("客户 " + Tag(), 0));
            Field city = new Field { Name = "城市", DataType = DataType.Text, ContentLen = 20 };
            Fields.addField(city, t.ID, false);
            // The field is re-read by name from the stored fields; its ID is what the condition
            // list posts and the key for the record data.
            Field cityField = Fields.getFields(t.ID, false, false).Find(f => f.Name == "城市");
            foreach (string c in new[] { "北京市区", "上海市区" })
            {
                var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
                o.Data[cityField] = c;
                Data.saveObjItem(o, null, null, DateTime.Now, null, null);
            }

            // advSearch.aspx's first condition (城市 包含 the value), 保存为过滤器's box named 北京客户 and its 确定: what the page answers
            string url = "advSearch.aspx?tid=" + t.ID;
            // Each call fetches the page afresh and posts one condition with the filter name 北京客户,
            // so both calls use the same name with different values.
            Func<string, string> saveAs = value =>
            {
                string page = Site.Run(url);
                return Site.Run(url, Site.Form(page, "dplFileds1", cityField.ID.ToString(), "dplOper1", CondOperator.包含.ToString(), "tb1_1", value,
                    "filterAttr$tbFilterName", "北京客户", "sm", "filterAttr$upPop|filterAttr$btnOK", "filterAttr$btnOK", "确定"));
            };
            // The first save creates the filter; the second call, with the same name, is expected
            // to throw.
            saveAs("北京");
            // refused: the error left for the host's script module to answer the browser with its message
            Assert.Equal("已存在该名称的过滤器！", Assert.ThrowsAny<Exception>(() => saveAs("上海")).GetBaseException().Message);

            // The side bar's filter link (advSearch.aspx mode=applyFilter) lists the records by the form and the name.
            Site.Session = Site.NewSession();
            // The listing runs in its own session, reset to null in finally so later tests do not
            // share it.
            try
            {
                string moved = Site.Run(url + "&mode=applyFilter&FilterName=" + Uri.EscapeDataString("北京客户"));
                // applyFilter answers with a redirect page; its target path is taken from the
                // "Object moved to" link, HTML-decoded because the href escapes ampersands, and
                // then run to get the list.
                string list = Site.Run(System.Web.HttpUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Match(moved, "Object moved to <a href=\"/([^\"]*)\"").Groups[1].Value));
                // Only the record whose city contains 北京 should be listed.
                Assert.Contains("北京市区", list);
                Assert.DoesNotContain("上海市区", list);
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void ARoleGivenRightsWithoutConditionsGivesThemToItsUserOnThatFormOnly()
        {
            Util.SetPrincipal("admin");
            // One tag is shared by the role, the user and both forms.
            string tag = Tag(), role = "销售" + tag, user = "u" + tag;
            Templet granted = Templets.getTempletById(Templets.addTemplet("客户 " + tag, 0));
            Templet other = Templets.getTempletById(Templets.addTemplet("合同 " + tag, 0));
            Users.AddRole(role);
            Membership.CreateUser(user, "pass1234", user + "@example.com");
            Roles.AddUserToRole(user, role);

            // templets.aspx's 权限 on the form, the role chosen in the box, 全部字段 with no condition ticked, its 确定
            Site.Session = Site.NewSession();
            try
            {
                string tid = granted.ID.ToString(), page = Site.Run("templets.aspx");
                // Each partial response is appended to page, and the next form is built from the
                // accumulated text.
                page += Site.Run("templets.aspx", Site.Form(page, "curTempletId", tid, "__EVENTTARGET", "showPower", "s1", "objsDiv|showPower"));
                // Choosing the role in the box is itself a postback (__EVENTTARGET power$roles),
                // made before 确定.
                page += Site.Run("templets.aspx", Site.Form(page, "curTempletId", tid, "power$roles", role, "__EVENTTARGET", "power$roles", "s1", "power$upPop|power$roles"));
                // rbAll is the 全部字段 choice; no condition field is posted.
                Site.Run("templets.aspx", Site.Form(page, "curTempletId", tid, "power$fieldsPower", "rbAll", "s1", "power$upPop|power$btnOK", "power$btnOK", "确定"));
            }
            finally { Site.Session = null; }

            TempletPower has = Power.getFreshTempletPower(granted.ID, user);
            Assert.Equal(OperatePower.Write, has.MainPower);
            Assert.True(has.Visible);
            // The second form, made in the same test, keeps None, so the grant did not spread to
            // it.
            Assert.Equal(OperatePower.None, Power.getFreshTempletPower(other.ID, user).MainPower);
        }

        [Fact]
        public void TheRightsBoxListsTextFieldsForRightsOnSomeFields()
        {
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("字段权限 " + Tag(), 0));
            Fields.addField(new Field { Name = "备注", DataType = DataType.Text, ContentLen = 50 }, t.ID, false);
            Fields.addField(new Field { Name = "数量", DataType = DataType.Numeric }, t.ID, false);

            // 权限 in the design centre on that form, for the role first in the box (admin).
            string page = Site.Run("templets.aspx");
            // Only the view state is carried from the first response here.
            page = Site.Run("templets.aspx", "__VIEWSTATE", Site.ViewState(page), "curTempletId", t.ID.ToString(), "__EVENTTARGET", "showPower", "s1", "objsDiv|showPower");
            // 部分字段: the text field can be given alone.
            Assert.Matches("name=\"power\\$cblFields\\$\\d+\"[^>]*/><label[^>]*>备注</label>", page);
        }

        [Fact]
        public void ADeletedRolesRightsAreNotInheritedByANewRoleOfItsName()
        {
            Util.SetPrincipal("admin");
            string role = "临时" + Tag();
            Templet t = Templets.getTempletById(Templets.addTemplet("表 " + role, 0));
            Users.AddRole(role);
            // EnCreatTemplet is set so that finding it false after the role is re-added shows that
            // the system rights were removed.
            RolePower rp = new RolePower { EnCreatTemplet = true };
            Power.setPower(role, rp);
            Power.saveTempletPowers(t.ID, new Dictionary<string, TempletPower> { { role, new TempletPower { MainPower = OperatePower.Read, Visible = true } } });

            // roles.aspx's 删除 and 添加 ask its page methods delRole and addRole
            Site.Request("roles.aspx/delRole", () => Assert.Equal("", roles.delRole(role)));
            // The role is added again under the same name, after the delete.
            Site.Request("roles.aspx/addRole", () => Assert.Equal("", roles.addRole(role, "")));

            Assert.False(Power.getRolePower(role).EnCreatTemplet);
            // The form's rights no longer hold an entry for the re-added role.
            Assert.False(Power.getTempletPowers(t.ID).ContainsKey(role));
        }

        [Fact]
        public void AFormWhoseRightsFollowAnotherIsListedForARoleWithRightsOnThatOther()
        {
            Util.SetPrincipal("admin");
            string role = "映射" + Tag();
            Templet source = Templets.getTempletById(Templets.addTemplet("源 " + role, 0));
            Templet follower = Templets.getTempletById(Templets.addTemplet("随 " + role, 0));
            // Rights are saved only on source; follower gets them through PowerAs, stored by
            // Update.
            follower.PowerAs = source.ID;
            Templets.Update(follower);
            Users.AddRole(role);
            Power.saveTempletPowers(source.ID, new Dictionary<string, TempletPower> { { role, new TempletPower { MainPower = OperatePower.Read, Visible = true } } });

            // The follower is listed for Read even though it has no rights of its own.
            Assert.Contains(Templets.getTemplets(role, OperatePower.Read), t => t.ID == follower.ID);
        }

        [Fact]
        public void AUserWithoutSystemRightsCannotDeleteARole()
        {
            Util.SetPrincipal("admin");
            string tag = Tag(), role = "角色" + tag, user = "u" + tag;
            Users.AddRole(role);
            Membership.CreateUser(user, "pass1234", user + "@example.com");
            // The new user was added to no role.
            Util.SetPrincipal(user);
            try
            {
                // The request's user is set from the thread principal so that the page method sees
                // the same user.
                Site.Request("roles.aspx/delRole", () => { System.Web.HttpContext.Current.User = System.Threading.Thread.CurrentPrincipal;
                    Assert.Equal("没有权限！", roles.delRole(role)); });
            }
            finally { Util.SetPrincipal("admin"); }
            // The refusal left the role in place.
            Assert.True(Roles.RoleExists(role));
        }
    }
}
