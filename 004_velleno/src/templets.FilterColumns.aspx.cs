/*
 * Builds the filter list for the template whose ID is in curTempletId. Each decimal field gets a
 * range row: a checkbox, then two numeric text boxes joined by "～". After all of those, each
 * boolean field gets a row with a checkbox and a 是/否 choice. If neither kind exists, a single
 * message is shown instead.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    /// <summary>
    /// templets 的摘要说明
    /// </summary>
    public partial class templets : MyPage
    {
        /// <summary>
        /// 显示筛选列
        /// </summary>
        public void showFilterCols()
        {
            // curTempletId.Value must be an integer; int.Parse throws on anything else.
            List<Field> fields = Fields.getFields(int.Parse(curTempletId.Value), true);
            int count = 0;
            foreach (Field f in fields)
            {
                if (Fields.getDbtype(f) == DbType.Decimal)
                {
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    li.Attributes["class"]= "between";
                    CheckBox cb = new CheckBox();
                    // Control IDs are the field ID with a prefix: cb_ for the checkbox, tb1_ and
                    // tb2_ for the range ends; the boolean rows use cb_ and rbl_.
                    cb.ID = "cb_"+f.ID;
                    // Decimal labels go through Util.TrimStr with 8, while boolean labels below
                    // use the full field name.
                    cb.Text = Util.TrimStr(f.Name,8) + "：";
                    li.Controls.Add(cb);
                    TextBox tb = new TextBox();
                    tb.ID = "tb1_"+f.ID;
                    // Both range boxes carry "templetId|fieldId", e.g. "3|17", in the acfid
                    // attribute.
                    tb.Attributes["acfid"] = f.TempletId + "|"+ f.ID;
                    tb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                    li.Controls.Add(tb);
                    li.Controls.Add(new LiteralControl("～"));
                    tb = new TextBox();
                    tb.ID = "tb2_" + f.ID;
                    tb.Attributes["acfid"] = f.TempletId + "|" + f.ID;
                    tb.Attributes["enchars"] = "numeric({allow:'+-.'})";
                    li.Controls.Add(tb);
                    ulFilter.Controls.Add(li);
                    count++;
                }
            }
            // The field list is fetched again for a second pass, so every decimal row comes before
            // every boolean row.
            fields = Fields.getFields(int.Parse(curTempletId.Value), true);
            foreach (Field f in fields)
            {
                if (Fields.getDbtype(f) == DbType.Boolean)
                {
                    HtmlGenericControl li = new HtmlGenericControl("li");
                    CheckBox cb = new CheckBox();
                    cb.ID = "cb_" + f.ID;
                    cb.Text = f.Name + "：";
                    li.Controls.Add(cb);
                    RadioButtonList rbl = new RadioButtonList();
                    rbl.RepeatLayout = RepeatLayout.Flow;
                    rbl.RepeatDirection = RepeatDirection.Horizontal;
                    rbl.ID = "rbl_" + f.ID;
                    rbl.Items.Add(new ListItem("是", "true"));
                    rbl.Items.Add(new ListItem("否", "false"));
                    // "是" (value "true") is preselected on each boolean row.
                    rbl.SelectedIndex = 0;
                    li.Controls.Add(rbl);
                    ulFilter.Controls.Add(li);
                    count++;
                }
            }
            // count covers both decimal and boolean rows, so the message appears only when there
            // are none of either kind.
            if (count == 0)
            {
                ulFilter.Controls.Add(new LiteralControl("没有开通筛选字段。"));
            }
        }
    }
}
