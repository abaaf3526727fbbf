/*
 * Fills the field-tag dropdown of the detail layout page with every tag a layout can insert, then
 * wires its change handler and a startup script. The items always come in this order: the
 * template's own fields, base attributes not yet listed, system variables, then the template ID
 * and record ID tags.
 */
using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno
{
    public partial class detailLayout : MyPage
    {
        /// <summary>
        /// 绑定可插入版式的字段标记：模板的字段，记录的基础属性，系统变量，模板ID和记录ID
        /// </summary>
        private void BindFields(List<Field> fields)
        {
            ddlfs.Items.Clear();
            foreach (Field f in fields)
                ddlfs.Items.Add(new ListItem(f.Name + "(" + f.ID + ")", f.FieldName));

            // With no fields, the page's tid supplies the template whose base attributes are
            // looked up; otherwise the first field's template does.
            int ftid = fields.Count > 0 ? fields[0].TempletId : tid;
            foreach (string name in Enum.GetNames(typeof(BaseAttribute)))
            {
                Field attr = Fields.getField(ftid, name);
                // A base attribute with no field in that template, or whose field name is already
                // listed, is skipped so no value appears twice.
                if (attr == null || ddlfs.Items.FindByValue(attr.FieldName) != null) continue;
                ListItem li = new ListItem(attr.Name, attr.FieldName);
                li.Attributes["class"] = "special";
                ddlfs.Items.Add(li);
            }
            foreach (string key in Enum.GetNames(typeof(Variable)))
            {
                string var = "$" + key + "$";
                ListItem li = new ListItem(Data.ReplaceVarText(var), var);
                li.Attributes["class"] = "special";
                ddlfs.Items.Add(li);
            }
            foreach (ListItem li in new[] { new ListItem("模板ID", "$TID$"), new ListItem("记录ID", "$ID$") })
            {
                li.Attributes["class"] = "special";
                ddlfs.Items.Add(li);
            }

            ddlfs.SelectedIndex = 0;
            ddlfs.Attributes["onchange"] = "fsChanged();";
            ScriptManager.RegisterStartupScript(up, GetType(), "ShowTag", "fsChanged();bindCopy('fieldTag');", true);
        }
    }
}
