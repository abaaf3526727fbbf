using System;
using System.Linq;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// table.aspx with a form's filters: the 筛选 box's 确定, whose postback the
    /// page knows by its source ft$btnOK, and the list of a search made on dataHome.aspx (the reader Searching).
    /// </summary>
    public class TableFiltersTests
    {
        public TableFiltersTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        /// <summary>A form 客户 with a text field 城市 and the filter 北京客户 (城市 = 北京).</summary>
        static Templet FormWithFilter()
        {
            int tid = Templets.addTemplet("客户 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0);
            Fields.addField(new Field { Name = "城市", DataType = DataType.Text, ContentLen = 50, AllowNull = true, AllowRepeat = true, Visible = true }, tid, false);
            Templet t = Templets.getTempletById(tid);
            var filter = new Filter(tid) { Name = "北京客户" };
            filter.Filters.Add(new FilterCondition { FieldName = Fields.getFields(tid, false, false).First(f => f.Name == "城市").FieldName, Operator = CondOperator.等于, Value1 = "北京", CondIndex = 1 });
            t.Filters.Add(filter);
            Templets.Update(t);
            return Templets.getTempletById(tid);
        }

        [Fact]
        public void TheFilterBoxsOkNamesItselfAsThePostbacksSource()
        {
            // table.aspx as the site's host runs it: the 筛选 box ft's 确定, a submit, puts its name ft$btnOK where __doPostBack
            // puts a postback's source (__EVENTTARGET), by which the page knows it
            string page = Site.Run("table.aspx?tid=" + FormWithFilter().ID);
            Assert.Matches("name=\"ft\\$btnOK\"[^>]*onclick=\"[^\"]*this\\.form\\.__EVENTTARGET\\.value=this\\.name;", page);
        }

        [Fact]
        public void ASearchOnAFormWithFiltersIsListed()
        {
            Templet t = FormWithFilter();
            var o = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
            o.Data[Fields.getFields(t.ID, false, false).First(f => f.Name == "城市")] = "北京";
            Data.saveObjItem(o, null, null, DateTime.Now, null, null);

            // dataHome.aspx's search of the form (its key 北京), whose answer goes on to the list (the session keeps the reader)
            Site.Session = Site.NewSession();
            try
            {
                string moved = Site.Run("dataHome.aspx", "__VIEWSTATE", Site.ViewState(Site.Run("dataHome.aspx")), "ddlts", t.ID.ToString(), "kw", "北京", "btnDo", "搜索");
                string page = Site.Run(System.Web.HttpUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Match(moved, "Object moved to <a href=\"/([^\"]*)\"").Groups[1].Value));
                // the path shows the form's filter buttons, none of them chosen
                Assert.Matches("class=\"btn sec\" filter=\"[^\"]*\">北京客户</button>", page);
            }
            finally { Site.Session = null; }
        }

        // table.aspx's 保存为… of the layouts' menu (btnOpr: "saveAsLayout_<name>}") with a name holding an underscore keeps
        // the whole name.
        [Fact]
        public void ALayoutSavedAsANameWithAnUnderscoreKeepsIt()
        {
            Templet t = FormWithFilter();
            string url = "table.aspx?tid=" + t.ID, page = Site.Run(url);
            Site.Run(url, Site.Form(page, "__EVENTTARGET", "btnOpr", "__EVENTARGUMENT", "saveAsLayout_月报_北京}"));
            Assert.NotNull(Templets.getTempletById(t.ID).ViewSetting.TableSetting.FindLayout("月报_北京"));
        }
    }
}
