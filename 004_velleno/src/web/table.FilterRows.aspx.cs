/*
 * Adds filter rows for date, numeric and boolean fields to wb.ulFilter, one list item per field.
 * Each of wd, we and wg checks the field's type through Fields.getDbtype and does nothing when it
 * is not the type it handles. Otherwise it builds the row, adds an exec button through
 * wb.addExecButton and increments count. Control IDs join a prefix with the field ID, so they stay
 * distinct per field. The li, cb, rb, span, tb, ddl, item and rbl members are overwritten on every
 * call.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using velleno.Model;
using velleno.BLL;
using velleno.Utility;

namespace velleno.web
{
    public partial class table : MyPage,System.Web.SessionState.IRequiresSessionState
    {
        private sealed partial class ei
        {
            /// <summary>
            /// The rb1_, rb2_ and rb3_ buttons share the group rb_ plus the field ID, so exactly
            /// one mode applies. The modes are an explicit range, a date part with a section, or a
            /// year, month and day choice, and the last is checked by default.
            /// </summary>
            public void wd(Field f)
            {
                if (Fields.getDbtype(f) == DbType.DateTime)
                {
                    li = new HtmlGenericControl("li");

                    cb = new CheckBox();
                    cb.ID = "cb_" + f.ID;
                    cb.Text = Util.TrimStr(f.Name, 8) + "：";
                    li.Controls.Add(cb);

                    rb = new RadioButton();
                    rb.ID = "rb1_" + f.ID;
                    rb.GroupName = "rb_" + f.ID;
                    span = new HtmlGenericControl("span");
                    span.Controls.Add(rb);

                    tb = new TextBox();
                    tb.ID = "tb1_" + f.ID;
                    // Both range boxes open WdatePicker in the format that Time.getFormat returns
                    // for the field's DateTimeType, called with false.
                    tb.Attributes["onfocus"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "'})";
                    span.Controls.Add(tb);
                    span.Controls.Add(new LiteralControl("～"));

                    tb = new TextBox();
                    tb.ID = "tb2_" + f.ID;
                    tb.Attributes["onfocus"] = "WdatePicker({dateFmt:'" + Time.getFormat(f.DateTimeType, false) + "'})";
                    span.Controls.Add(tb);

                    li.Controls.Add(span);
                    // After a line break, a hidden span repeats a plain checkbox with the same
                    // trimmed name as the visible checkbox.
                    li.Controls.Add(new LiteralControl("<br /><span class='hidden'><input type='checkbox' />" + Util.TrimStr(f.Name, 8) + "：</span>"));

                    rb = new RadioButton();
                    rb.ID = "rb2_" + f.ID;
                    rb.GroupName = "rb_" + f.ID;
                    span = new HtmlGenericControl("span");
                    span.Controls.Add(rb);

                    ddl = new DropDownList();
                    ddl.ID = "ddl1_" + f.ID;
                    ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Year), DatePart.Year.ToString()));
                    ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Month), DatePart.Month.ToString()));
                    ddl.Items.Add(new ListItem(ui.getDatePartDisplayText(DatePart.Day), DatePart.Day.ToString()));
                    span.Controls.Add(ddl);

                    ddl = new DropDownList();
                    ui.GenerateDateSectionList(ddl);
                    ddl.ID = "ddl2_" + f.ID;
                    span.Controls.Add(ddl);

                    li.Controls.Add(span);

                    rb = new RadioButton();
                    rb.ID = "rb3_" + f.ID;
                    rb.GroupName = "rb_" + f.ID;
                    rb.Checked = true;

                    span = new HtmlGenericControl("span");
                    span.Attributes["style"] = "margin-left:8px";
                    span.Controls.Add(rb);

                    ddl = new DropDownList();
                    ddl.ID = "ddly_" + f.ID;
                    ddl.Width = new Unit(64);
                    // Years run from 1950 to the later of 2025 and the current year, so in 2030
                    // the last entry is 2030. The current year is preselected.
                    for (int i = 1950; i <= Math.Max(2025, DateTime.Now.Year); i++) ddl.Items.Add(new ListItem(i.ToString() + "年", i.ToString()));
                    ddl.SelectedValue = DateTime.Now.Year.ToString();
                    span.Controls.Add(ddl);

                    ddl = new DropDownList();
                    ddl.ID = "ddlm_" + f.ID;
                    item = new ListItem("-选择-", "");
                    ddl.Items.Add(item);
                    ddl.Width = new Unit(54);
                    for (int i = 1; i <= 12; i++) ddl.Items.Add(new ListItem(i.ToString() + "月", i.ToString()));
                    // The month list has an empty-valued placeholder but preselects the current
                    // month. The day list below leaves its placeholder selected, so by default no
                    // day is chosen.
                    ddl.SelectedValue = DateTime.Now.Month.ToString();
                    span.Controls.Add(ddl);

                    ddl = new DropDownList();
                    ddl.ID = "ddld_" + f.ID;
                    ddl.Width = new Unit(58);
                    item = new ListItem("-选择-", "");
                    item.Selected = true;
                    ddl.Items.Add(item);
                    for (int i = 1; i <= 31; i++) ddl.Items.Add(new ListItem(i.ToString() + "日", i.ToString()));
                    span.Controls.Add(ddl);

                    wb.addExecButton(span, "btn_" + f.ID);

                    li.Controls.Add(span);
                    wb.ulFilter.Controls.Add(li);
                    count++;
                }
            }
            /// <summary>
            /// A numeric row is a from–to pair of text boxes. Both carry acfid as the template ID
            /// and field ID joined by a bar, e.g. "3|17", and an enchars value of numeric with '+',
            /// '-' and '.' allowed.
            /// </summary>
            public void we(Field f)
            {
                if (Fields.getDbtype(f) == DbType.Double)
                {
                    li = new HtmlGenericControl("li");

                    cb = new CheckBox();
                    cb.ID = "cb_" + f.ID;
                    cb.Text = Util.TrimStr(f.Name, 8) + "：";
                    li.Controls.Add(cb);

                    tb = new TextBox();
                    tb.ID = "tb1_" + f.ID;
                    tb.Attributes["acfid"] = f.TempletId.ToString() + "|" + f.ID.ToString();
                    tb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                    li.Controls.Add(tb);
                    li.Controls.Add(new LiteralControl("～"));

                    tb = new TextBox();
                    tb.ID = "tb2_" + f.ID;
                    tb.Attributes["acfid"] = f.TempletId.ToString() + "|" + f.ID.ToString();
                    tb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                    li.Controls.Add(tb);

                    // This button's ID uses the btn2_ prefix, while the date and boolean rows use
                    // btn_.
                    wb.addExecButton(li, "btn2_" + f.ID);

                    wb.ulFilter.Controls.Add(li);
                    count++;
                }
            }
            /// <summary>
            /// A boolean row is a horizontal flow-layout yes/no list with values "true" and
            /// "false", and the first item is preselected. Unlike the other rows, its label uses
            /// the full field name without TrimStr.
            /// </summary>
            public void wg(Field f)
            {
                if (Fields.getDbtype(f) == DbType.Boolean)
                {
                    li = new HtmlGenericControl("li");

                    cb = new CheckBox();
                    cb.ID = "cb_" + f.ID;
                    cb.Text = f.Name + "：";
                    li.Controls.Add(cb);

                    rbl = new RadioButtonList();
                    rbl.RepeatLayout = RepeatLayout.Flow;
                    rbl.RepeatDirection = RepeatDirection.Horizontal;
                    rbl.ID = "rbl_" + f.ID;
                    rbl.Items.Add(new ListItem("是 ", "true"));
                    rbl.Items.Add(new ListItem("否", "false"));
                    rbl.SelectedIndex = 0;
                    li.Controls.Add(rbl);

                    wb.addExecButton(li, "btn_" + f.ID);

                    wb.ulFilter.Controls.Add(li);
                    count++;
                }
            }
        }
    }
}
