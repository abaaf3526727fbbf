/*
 * Manages the table page's named column layouts and the role-based rules that pick a default
 * layout. OperaLayout takes one posted argument of the form operation_value and dispatches to
 * saving, renaming, deleting, setting the default and editing rules. Each change is saved with
 * Templets.Update(t), and the manage list is rebuilt through BindLayoutsAndRules. The rule dialog
 * keeps the id of the rule being edited in ViewState["RuleID"]. ShowRule sets it, ToAddRule clears
 * it, and SaveRule reads it. DoOpera runs a custom batch operation and then refreshes the grid.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Text;
using System.Web;
using System.Web.Services;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Utility;
using velleno.DAL;
using ui = velleno.Utility.UIUtility;
using xy = velleno.Utility.XmlUtility;
using ds = velleno.Utility.DataSource;
using ft = velleno.Utility.FieldType;
using iss = velleno.Model.store;
using portal = busi.RobotPortal;

namespace velleno.web
{
    public partial class table : MyPage, System.Web.SessionState.IRequiresSessionState
    {

        /// <summary>
        /// Rebuilds the layout rows in phLayouts and the rule list. phLayouts is cleared first, so
        /// calling this more than once in a request does not stack duplicate rows.
        /// </summary>
        protected void BindLayoutsAndRules()
        {
            phLayouts.Controls.Clear();

            // The first row stands for the automatic layout. Its layoutid is empty, and its radio
            // is checked when no DefaultLayout is set.
            StringBuilder sb = new StringBuilder("<tr layoutid=''><td class='left gray' title='系统版式'>自动版式</td><td><input id='l0' type='radio'"
            + (string.IsNullOrEmpty(t.ViewSetting.TableSetting.DefaultLayout) ? "checked='checked'" : "")
            + " name='layouts' onclick='setDefault();' /><label for='l0'>默认</label></td><td class='gray'>/</td><td class='gray'>/</td></tr>");

            if (t.ViewSetting.TableSetting.Layouts != null)
                foreach (TableLayout l in t.ViewSetting.TableSetting.Layouts)
                {
                    // The id comes from the builder's current length, which grows with every
                    // appended row. This keeps ids distinct and never equal to the fixed l0. For
                    // example, if the first row is 200 characters long, the next radio gets id
                    // l200.
                    string lid = "l" + sb.Length;
                    // The name is Base64-encoded in the layoutid attribute, the form that the
                    // default, delete and rename branches of OperaLayout decode. Where it is
                    // displayed, it is HTML-encoded instead.
                    sb.AppendLine("<tr layoutid='" + Util.EncodeBase64(l.Name) + "'><td class='left'>" + HttpUtility.HtmlEncode(l.Name) + "</td>"
                        + "<td><input id='" + lid + "' type='radio'"
                        + ((l.Name == t.ViewSetting.TableSetting.DefaultLayout) ? "checked='checked'" : "")
                        + " name='layouts' onclick='setDefault();' /><label for='" + lid + "'>默认</label></td>"
                        + "<td><a href='###' onclick='rename();'>更名</a></td>"
                        + "<td><img src='images/del.gif' onclick='delLayout();' title='删除版式' /></td>"
                        + "</tr>");
                }

            this.phLayouts.Controls.Add(new LiteralControl(sb.ToString()));

            // Rules are rebuilt together with the layouts because both appear in the manage panel.
            BindDefaultRules();

            manage.Update();
        }

        /// <summary>
        /// Writes one list item per rule into olRules. Each item has an edit link and a delete link
        /// that carry the rule id to editRule and delRule.
        /// </summary>
        private void BindDefaultRules()
        {
            List<DefaultLayoutRule> rules = t.ViewSetting.TableSetting.DefaultLayoutRules;
            StringBuilder sb = new StringBuilder();
            if (rules != null && rules.Count > 0)
                foreach (var r in rules)
                {
                    string s = "<li><a href='#' title='点击查看或编辑' onclick='return editRule(\"" + r.ID + "\");'>";
                    // A rule with no roles produces no list item, so it cannot be edited or
                    // deleted from this list.
                    if (r.Roles != null && r.Roles.Length > 0)
                    {
                        // Role names are joined with 、 and shortened by Util.TrimStr to 13 before
                        // encoding. An empty DefaultLayout is shown as the automatic layout.
                        s += HttpUtility.HtmlEncode(Util.TrimStr(Util.ListToString((ICollection<string>)r.Roles, "、", false, false), 13)) + "：";
                        if (string.IsNullOrEmpty(r.DefaultLayout))
                            s += "自动版式";
                        else
                            s += HttpUtility.HtmlEncode(r.DefaultLayout);

                        sb.Append(s + "</a> <a href='#' onclick='return delRule(\"" + r.ID + "\");' title='删除' class='del'>×</a></li>");
                    }
                }

            olRules.InnerHtml = sb.ToString();
        }

        /// <summary>
        /// Adds or updates the rule named by ViewState["RuleID"]. An empty id creates a new rule.
        /// Otherwise the rule must still exist in the list, or an exception is thrown.
        /// </summary>
        protected void SaveRule(object sender, EventArgs e)
        {
            string ruleid = this.ViewState["RuleID"] as string;
            if (t.ViewSetting.TableSetting.DefaultLayoutRules == null)
                t.ViewSetting.TableSetting.DefaultLayoutRules = new List<DefaultLayoutRule>();

            DefaultLayoutRule r;
            if (string.IsNullOrEmpty(ruleid))
                r = new DefaultLayoutRule();
            else
            {
                r = t.ViewSetting.TableSetting.DefaultLayoutRules.Find(rr => rr.ID == ruleid);
                if (r == null)
                    throw new Exception("找不到正在编辑的规则！");
            }

            string strRoles = tbRoles.Text.Trim();
            // Roles may be separated by ASCII or full-width semicolons and commas, or by 、, and
            // empty entries are dropped. For example, "A；B,,C" gives A, B and C.
            string[] roles = strRoles.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (roles.Length == 0)
                throw new Exception("请指定一个或多个角色！");

            // The roles are validated before the rule is touched, so rejected input leaves an
            // edited rule unchanged and adds no new rule.
            r.Roles = roles;
            string layout = ddlAll.SelectedValue;
            r.DefaultLayout = layout;
            // Only new rules are appended. An edited rule is already in the list and was changed
            // in place.
            if (string.IsNullOrEmpty(ruleid))//add
                t.ViewSetting.TableSetting.DefaultLayoutRules.Add(r);

            // The rule is saved and the list rebound before the dialog closes, so the list shows
            // the change.
            Templets.Update(t);
            BindLayoutsAndRules();
            rule.Hide();
        }

        protected void ToAddRule(object sender, EventArgs e)
        {
            // Clearing the id makes the next SaveRule create a rule rather than edit one.
            this.ViewState["RuleID"] = null;
            this.tbRoles.Text = "";
            this.BindLayoutsAndRules();
            rule.Show();
        }

        /// <summary>
        /// Stores the rule id for SaveRule and fills the dialog from the matching rule. An unknown
        /// id or an empty rule list throws.
        /// </summary>
        private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
        {
            this.ViewState["RuleID"] = ruleid;

            DefaultLayoutRule r = null;
            if (rules != null && rules.Count > 0)
                r = rules.Find(rr => rr.ID == ruleid);

            if (r == null)
                throw new Exception("找不到指定的规则！");

            Util.TrySetListValue(ddlAll, r.DefaultLayout);
            if (r.Roles != null && r.Roles.Length > 0)
                tbRoles.Text = Util.ListToString((ICollection<string>)r.Roles, "、", false, false);
            else tbRoles.Text = "";

            rule.Show();
        }

        /// <summary>
        /// Removes every rule with this id and saves only when a rule list exists. The lists are
        /// rebound either way.
        /// </summary>
        private void DelRule(string ruleid)
        {
            if (t.ViewSetting.TableSetting.DefaultLayoutRules != null)
            {
                t.ViewSetting.TableSetting.DefaultLayoutRules.RemoveAll(rr => rr.ID == ruleid);
                Templets.Update(t);
            }
            BindLayoutsAndRules();
        }

        /// <summary>
        /// Fills ddlAll with layout names, each used as both text and value. It then appends the
        /// automatic layout with an empty value, which SaveRule stores as an empty DefaultLayout.
        /// </summary>
        private void BindLayoutList()
        {
            ddlAll.DataSource = t.ViewSetting.TableSetting.Layouts;
            ddlAll.DataTextField = "Name";
            ddlAll.DataValueField = "Name";
            ddlAll.DataBind();
            ddlAll.Items.Add(new ListItem("自动版式", ""));

            if (IsPostBack)
                rule.Update();
        }

        /// <summary>
        /// Saves the grid's current column state into a layout. With isSaveas, a new layout is
        /// created under a free name. Otherwise the named layout must already exist. strLayout uses
        /// makeLayoutDict's format: fieldId,a,b entries separated by |.
        /// </summary>
        private void SaveLayout(bool isNewStyle, string strName, string strLayout, bool isSaveas)
        {
            string newName;
            TableLayout curLayout;
            if (isSaveas)
            {
                newName = strName;
                int i = 1;
                // A taken name gets the first free numeric suffix. If Sales and Sales1 both exist,
                // the new layout is named Sales2.
                while (t.ViewSetting.TableSetting.FindLayout(newName) != null)
                {
                    newName = strName + i;
                    i++;
                }

                curLayout = new TableLayout();
                curLayout.Name = newName;
            }
            else
            {
                curLayout = t.ViewSetting.TableSetting.FindLayout(strName);
                if (curLayout == null)
                    throw new Exception("未找到名为“" + strName + "”的版式！");
            }

            curLayout.Fields = makeLayoutDict(strLayout);
            curLayout.TableStyle = isNewStyle ? TableStyle.New : TableStyle.Original;
            // Hidden columns are the entries left unticked in fs. The collection is rebuilt on
            // every save, so earlier hidden columns are replaced.
            curLayout.HiddenCols = new StringCollection();
            foreach (ListItem li in fs.Items)
                if (!li.Selected)
                    curLayout.HiddenCols.Add(li.Value);

            curLayout.PageSize = int.Parse(ddlPagesize.SelectedValue);
            ComputeFunction? cf = null;
            // The value Field means no footer function. Any other value must be a ComputeFunction
            // name, or Enum.Parse throws.
            if (stats.SelectedValue != "Field")
                cf = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), stats.SelectedValue);
            curLayout.FooterFunction = cf;

            curLayout.ShowThumbs = ShowThumbs();

            string msg = "保存成功！";
            if (isSaveas)
            {
                if (t.ViewSetting.TableSetting.Layouts == null)
                    t.ViewSetting.TableSetting.Layouts = new List<TableLayout>();
                t.ViewSetting.TableSetting.Layouts.Add(curLayout);

                // The first layout ever added becomes the table's default layout.
                if (t.ViewSetting.TableSetting.Layouts.Count == 1)
                    t.ViewSetting.TableSetting.DefaultLayout = curLayout.Name;

                // The new layout becomes current only when no current layout name is stored yet.
                if (Util.IsNullOrEmpty(ViewState["curLayoutName"]))
                    this.ViewState["curLayoutName"] = curLayout.Name;

                BindLayoutsAndRules();
                BindLayoutList();
                msg = "已将当前版式保存为“" + curLayout.Name + "”！";
            }

            UpdateLayoutMenu();

            Templets.Update(t);

            // The message is JS-string-encoded because a layout name can contain quotes.
            ScriptManager.RegisterStartupScript(layouts, GetType(), "LayoutSaved", "ShowMsgPop('" + HttpUtility.JavaScriptStringEncode(msg) + "');", true);
        }

        protected void OperaLayout(object sender, EventArgs e)
        {
            string args = Request.Form[postEventArgumentID];

            // The argument is split at the first underscore only, so the value may itself contain
            // underscores. For example, saveAsLayout_Sales}3,0,1 gives the operation saveAsLayout
            // and the value Sales}3,0,1.
            string[] arrOpera = args.Split(new char[] { '_' }, 2);
            string opera = arrOpera[0];
            string argValue = arrOpera.Length > 1 ? arrOpera[1] : "";

            switch (opera)
            {
                case "orderChanged":
                case "widthChanged":
                    bool isOrderChanged = opera == "orderChanged";
                    this.ViewState["ColsStatus"] = argValue;
                    // A reorder also re-sorts the session field cache to the new order before the
                    // columns are rebuilt. A width change only stores the status string, which
                    // getFields reads later.
                    if (isOrderChanged && Session["FieldsCache"] != null)
                    {
                        List<Field> fs = (List<Field>)Session["FieldsCache"];
                        int i = Fields.SortTableFields(fs, makeLayoutDict(argValue));
                    }

                    AddGridViewCols();

                    break;
                case "switchThumb":
                    // Toggles the thumbnail flag, then reloads the rows with the footer refreshed
                    // and rebuilds the pager.
                    this.ViewState["ShowThumbs"] = !ShowThumbs();

                    this.Items["UpdateFooter"] = true;
                    this.showObjItems();
                    UpdatePagerBar(null, null);

                    ScriptManager.RegisterStartupScript(this, this.GetType(), "scroll", "scrollToTop();", true);
                    break;
                case "saveAsLayout":
                case "saveAsHrLayout":
                    bool isNewStyle = opera == "saveAsHrLayout";
                    // The name ends at the last }, so the name itself may contain }. A missing }
                    // or an empty name is rejected.
                    int index = argValue.LastIndexOf("}");
                    if (index <= 0)
                        throw new Exception("请输入版式名称！");

                    string strName = argValue.Substring(0, index);
                    string strLayout = argValue.Substring(index + 1);
                    SaveLayout(isNewStyle, strName, strLayout, true);

                    break;
                case "saveCurLayout":
                case "saveCurHrLayout":
                    isNewStyle = opera == "saveCurHrLayout";
                    // When saving the current layout, any text before the first } is ignored. The
                    // name comes from ViewState["curLayoutName"] instead.
                    index = argValue.IndexOf("}");
                    if (index < 0)
                        throw new Exception("参数错误！");
                    strName = this.ViewState["curLayoutName"] as string;
                    strLayout = argValue.Substring(index + 1);
                    if (string.IsNullOrEmpty(strName))
                        throw new Exception("意外错误：未找到当前版式名称！");
                    SaveLayout(isNewStyle, strName, strLayout, false);

                    break;
                case "default":
                    // The layout name arrives Base64-encoded, as written into the layoutid
                    // attribute.
                    argValue = Util.DecodeBase64(argValue);
                    t.ViewSetting.TableSetting.DefaultLayout = argValue;
                    Templets.Update(t);
                    manage.RegisterScript("ShowMsgPop('默认版式设置成功！');");
                    break;
                case "editRule":
                    ShowRule(t.ViewSetting.TableSetting.DefaultLayoutRules, argValue);
                    break;
                case "delRule":
                    DelRule(argValue);
                    break;
                case "manage":
                    BindLayoutsAndRules();
                    // The checkbox shows the inverse of LayoutChangable, and SwitchChange inverts
                    // it back. The templet is saved only when the value actually differs.
                    cbDisChange.Checked = !t.ViewSetting.TableSetting.LayoutChangable;
                    manage.Show();
                    break;
                case "SwitchChange":
                    bool b = !cbDisChange.Checked;
                    if (b != t.ViewSetting.TableSetting.LayoutChangable)
                    {
                        t.ViewSetting.TableSetting.LayoutChangable = b;
                        Templets.Update(t);
                        this.manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
                    }
                    break;
                case "delete":
                    argValue = Util.DecodeBase64(argValue);
                    TableSetting tset = t.ViewSetting.TableSetting;
                    TableLayout tl = tset.FindLayout(argValue);
                    if (tl != null)
                    {
                        tset.Layouts.Remove(tl);
                        // If the deleted layout was the default, the first remaining layout
                        // becomes the default, or none when no layouts remain. Rules that point at
                        // the deleted layout are removed with it.
                        if (tset.DefaultLayout == argValue)
                        {
                            if (tset.Layouts.Count > 0)
                                tset.DefaultLayout = tset.Layouts[0].Name;
                            else tset.DefaultLayout = "";
                        }
                        if (tset.DefaultLayoutRules != null)
                            tset.DefaultLayoutRules.RemoveAll(r => r.DefaultLayout == argValue);

                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();

                        Users.OperaLog("删除《" + t.Name + "》的表单版式“" + argValue + "”");
                    }

                    manage.RegisterScript("ShowMsgPop('已删除版式“" + HttpUtility.JavaScriptStringEncode(argValue) + "”！');");

                    break;
                default:
                    // Any other operation is a rename. The operation part is the Base64 new name,
                    // and the value is the Base64 old name.
                    argValue = Util.DecodeBase64(argValue);
                    string newName = Util.DecodeBase64(opera);

                    // A new name already in use throws before anything changes. This includes
                    // renaming a layout to its own name.
                    if (t.ViewSetting.TableSetting.FindLayout(newName) != null)
                        throw new Exception("该版式名称已被使用！");

                    tset = t.ViewSetting.TableSetting;
                    tl = tset.FindLayout(argValue);
                    if (tl != null)
                    {
                        tl.Name = newName;
                        // The default layout and every rule that names the old layout follow the
                        // rename, so no rule is left pointing at a missing name.
                        if (tset.DefaultLayout == argValue)
                            tset.DefaultLayout = newName;
                        if (tset.DefaultLayoutRules != null)
                            foreach (DefaultLayoutRule r in tset.DefaultLayoutRules)
                                if (r.DefaultLayout == argValue)
                                    r.DefaultLayout = newName;

                        Templets.Update(t);
                        BindLayoutsAndRules();
                        UpdateLayoutMenu();
                        BindLayoutList();
                    }

                    break;
            }
        }

        protected void DoOpera(object sender, EventArgs e)
        {
            string args = Request.Form[postEventArgumentID];
            // Empty parts are dropped. Anything other than exactly two parts, the operation id and
            // the parameter for Data.BatchOpera, throws.
            string[] arrOpera = args.Split(new char[] { '_' }, StringSplitOptions.RemoveEmptyEntries);
            if (arrOpera.Length != 2)
                throw new Exception("参数错误！");

            string opera = arrOpera[0];
            string param = arrOpera[1];
            Operation o = null;
            if (t.Operations != null)
                o = t.Operations.Find(od => od.ID == opera);

            if (o == null)
                throw new Exception("错误：该自定义操作已不存在！");

            // The current user must hold one of the operation's roles, as checked by
            // Users.InRoles.
            if (!Users.InRoles(o.Roles, ui.UserContext.Roles))
                throw new Exception("没有权限！");

            int r = Data.BatchOpera(t, o, param);
            string msg = (r <= 0) ? "没有操作任何记录！" : "成功操作" + r + "条记录！";

            if (r > 0)
                this.Items["UpdateFooter"] = true;

            //用户提交后状态信息会变，所以要重绑定
            if (t.ViewSetting.DefaultSort.According == SortAccording.Operation || o.Actions.Exists(act => act.Field == t.ViewSetting.DefaultSort.SortExpression))
            {
                // When the sort depends on operation state, or on a field this operation writes,
                // row order can shift. Paging therefore restarts at the first page and the pager
                // is rebuilt. Otherwise only the current page is reloaded.
                setting.PageIndex = 0;
                showObjItems();
                UpdatePagerBar(sender, null);
            }
            else
            {
                showObjItems();
            }
            ScriptManager.RegisterStartupScript(upObjs, GetType(), "Oprated", "ShowMsgPop('" + msg + "');HideDialog('" + batch.ClientHandlerID + "')", true);
        }
    }
}
