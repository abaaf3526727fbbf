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
    /// A form's filters and the rights of roles on forms through the business layer as the design centre's
    /// pages call it: advSearch.aspx's 保存为过滤器 and its list of a filter's records by name (the side bar's filter links),
    /// the rights box's save (Power.saveTempletPowers with the roles' rights the box keeps) and roles.aspx's
    /// deleting of a role.
    /// </summary>
    public class FormRightsTests
    {
        public FormRightsTests() { Site.Ready(); }

        static string Tag() { return Guid.NewGuid().ToString("N").Substring(0, 6); }

        [Fact]
        public void ASavedFilterListsItsRecordsAndASecondOfItsNameIsRefused()
        {
            Util.SetPrincipal("admin");
            Templet t = Templets.getTempletById(Templets.addTemplet("客户 " + Tag(), 0));
            Field city = new Field { Name = "城市", DataType = DataType.Text, ContentLen = 20 };
            Fields.addField(city, t.ID, false);
            Field cityField = Fields.getFields(t.ID, false, false).Find(f => f.Name == "城市");
            foreach (string c in new[] { "北京市区", "上海市区" })
            {
                var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
                o.Data[cityField] = c;
                Data.saveObjItem(o, null, null, DateTime.Now, null, null);
            }

            // advSearch.aspx's first condition (城市 包含 the value), 保存为过滤器's box named 北京客户 and its 确定: what the page answers
            string url = "advSearch.aspx?tid=" + t.ID;
            Func<string, string> saveAs = value =>
            {
                string page = Site.Run(url);
                return Site.Run(url, Site.Form(page, "dplFileds1", cityField.ID.ToString(), "dplOper1", CondOperator.包含.ToString(), "tb1_1", value,
                    "filterAttr$tbFilterName", "北京客户", "sm", "filterAttr$upPop|filterAttr$btnOK", "filterAttr$btnOK", "确定"));
            };
            saveAs("北京");
            // refused: the error left for the host's script module to answer the browser with its message
            Assert.Equal("已存在该名称的过滤器！", Assert.ThrowsAny<Exception>(() => saveAs("上海")).GetBaseException().Message);

            // The side bar's filter link (advSearch.aspx mode=applyFilter) lists the records by the form and the name.
            Site.Session = Site.NewSession();
            try
            {
                string moved = Site.Run(url + "&mode=applyFilter&FilterName=" + Uri.EscapeDataString("北京客户"));
                string list = Site.Run(System.Web.HttpUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Match(moved, "Object moved to <a href=\"/([^\"]*)\"").Groups[1].Value));
                Assert.Contains("北京市区", list);
                Assert.DoesNotContain("上海市区", list);
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void ARoleGivenRightsWithoutConditionsGivesThemToItsUserOnThatFormOnly()
        {
            Util.SetPrincipal("admin");
            string tag = Tag(), role = "销售" + tag, user = "u" + tag;
            Templet granted = Templets.getTempletById(Templets.addTemplet("客户 " + tag, 0));
            Templet other = Templets.getTempletById(Templets.addTemplet("合同 " + tag, 0));
            Users.AddRole(role);
            Membership.CreateUser(user, "pass1234", user + "@example.com");
            Roles.AddUserToRole(user, role);

            // The rights box for a role with no rights yet: all fields writable, the highest reading level, no
            // condition ticked (the box leaves the conditions empty), and a read condition for a second role.
            var powers = Power.getTempletPowers(granted.ID);
            powers[role] = new TempletPower
            {
                MainPower = OperatePower.Write, WritableAllFields = true, ReadPower = int.MaxValue,
                ReadConditions = null, EditConditions = null, Visible = true,
            };
            Filter cond = Data.BuildFilter(granted.ID, "Builder", DataType.Text, CondOperator.等于, "admin");
            powers["admin"] = new TempletPower { MainPower = OperatePower.Read, ReadPower = 0, ReadConditions = new List<Filter> { cond }, Visible = true };
            Power.saveTempletPowers(granted.ID, powers);

            TempletPower has = Power.getFreshTempletPower(granted.ID, user);
            Assert.Equal(OperatePower.Write, has.MainPower);
            Assert.True(has.Visible);
            Assert.Equal(OperatePower.None, Power.getFreshTempletPower(other.ID, user).MainPower);
            // The read condition is kept in the form it is read back in.
            Assert.Equal(cond.Filters[0].Value1, Power.getTempletPowers(granted.ID)["admin"].ReadConditions[0].Filters[0].Value1);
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
            RolePower rp = new RolePower { EnCreatTemplet = true };
            Power.setPower(role, rp);
            Power.saveTempletPowers(t.ID, new Dictionary<string, TempletPower> { { role, new TempletPower { MainPower = OperatePower.Read, Visible = true } } });

            Users.DelRole(role);
            Users.AddRole(role);

            Assert.False(Power.getRolePower(role).EnCreatTemplet);
            Assert.False(Power.getTempletPowers(t.ID).ContainsKey(role));
        }
    }
}
