/*
 * Lists reference codes for templates and their fields. With a numeric tid in the request it shows
 * one template's readable fields sorted by ID. Without one it shows every template the current
 * user can read, each linking back to this page with its tid. WeChat browsers get a combined
 * "template.field" code and no visible page heading.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
  /// <summary>
	/// 代码表
	/// </summary>
	public partial class codes : velleno.MyPage
	{
    /// <summary>
    /// 页面加载
    /// </summary>
		protected void Page_Load(object sender, EventArgs e)
		{
      //检测是否为微信浏览器
      bool isWechatBrowser = !string.IsNullOrEmpty(Request.UserAgent)
        && Request.UserAgent.IndexOf("MicroMessenger", StringComparison.OrdinalIgnoreCase) > -1;
      int tid;
      // A missing or non-numeric tid falls through to the template list.
      if (int.TryParse(Request["tid"], out tid))
      {
        Templet t = Templets.getTempletById(tid);
        if (t == null)
          base.ToShowMsg("找不到指定的模板！", PromptType.Info);
        Title = t.Name + " > 字段代码表";
        //获得该模板所有可读的字段
        List<Field> fs = Fields.getFields(tid, true, false);

        // Fields are shown in ascending ID order.
        fs.Sort(
          delegate(Field x, Field y)
          {
            return x.ID.CompareTo(y.ID);
          }
        );
        foreach (Field f in fs)
        {
          HtmlTableRow tr = new HtmlTableRow();
          phCodes.Controls.Add(tr);

          HtmlTableCell td = new HtmlTableCell("td");
          // In WeChat the code joins the template and field ids. For example, template 3 and field
          // 12 give "3.12". Other browsers see the field id alone.
          td.InnerText = isWechatBrowser ? t.ID + "."+ f.ID : f.ID.ToString(); 
          tr.Controls.Add(td);

          td = new HtmlTableCell("td");
          td.InnerText = f.Name;
          tr.Controls.Add(td);

          td = new HtmlTableCell("td");
          td.InnerText = f.FieldName;
          tr.Controls.Add(td);
        }
      }
      else
      {
        Title = isWechatBrowser ? "数据代码表" : "模板代码表";
        // getReadableTemplets combines role-based read access with the templates returned for this
        // user by name.
        List<velleno.Model.Templet> ts = getReadableTemplets(ui.My.UserInfo.UserName);
        foreach (velleno.Model.Templet t in ts)
        {
          HtmlTableRow tr = new HtmlTableRow();
          phCodes.Controls.Add(tr);

          HtmlTableCell td = new HtmlTableCell("td");
          td.InnerText = t.ID.ToString();
          tr.Controls.Add(td);

          td = new HtmlTableCell("td");
          HtmlAnchor a = new HtmlAnchor();
          a.HRef = "codes.aspx?tid=" + t.ID.ToString();
          a.InnerText = t.Name;
          td.Controls.Add(a);
          tr.Controls.Add(td);

          td = new HtmlTableCell("td");
          td.InnerText = t.TableName;
          tr.Controls.Add(td);
        }
      }
      // The heading takes the same text as the page title, and is hidden in WeChat.
      pageTitle.Visible = !isWechatBrowser;
      pageTitle.InnerText = Title;
		}

    internal static List<velleno.Model.Templet> getReadableTemplets(string userName)
    {
      // The sorted dictionary keyed by template ID removes duplicates when a template is readable
      // through several roles, and returns templates in ascending ID order.
      SortedDictionary<int, Templet> sort = new SortedDictionary<int, Templet>();
      string[] roleNames = System.Web.Security.Roles.GetRolesForUser(userName);
      foreach (string roleName in roleNames)
      {
        List<Templet> roleTs = Templets.getTemplets(roleName, OperatePower.Read);
        foreach (Templet r in roleTs)
        {
          sort[r.ID] = r;
        }
      }
      // Templates from getNewTemplets are merged in by the same key, so a template already found
      // through a role is replaced, not added twice.
      List<Templet> ts = Templets.getNewTemplets(userName);
      foreach (Templet r in ts)
      {
        sort[r.ID] = r;
      }
      return new List<Templet>(sort.Values);
    }
  }
}
