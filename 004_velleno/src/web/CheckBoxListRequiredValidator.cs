/*
 * Checks that at least one item of the target CheckBoxList is checked, both on the server and in
 * the browser. EvaluateIsValid hands the server check to EvaluateIsChecked, which scans the list
 * items. When client script is enabled, OnPreRender calls ClientScript, which points the
 * validator's evaluationfunction attribute at a script function that calls hasSelected on the
 * validated control.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace velleno.web
{
    public class CheckBoxListRequiredValidator : BaseValidator
    {
        /// <summary>
        /// Returning true skips the base class's check of the ControlToValidate target.
        /// </summary>
        protected override bool ControlPropertiesValid()
        {
            return true;
        }

        protected override bool EvaluateIsValid()
        {
            return EvaluateIsChecked();
        }


        protected bool EvaluateIsChecked()
        {
            // FindControl searches within the validator's naming container, and the cast throws if
            // the control found is not a CheckBoxList.
            CheckBoxList source = (CheckBoxList)FindControl(ControlToValidate);
            foreach (ListItem li in source.Items)
            {
                if (li.Selected)
                    return true;
            }
            return false;
        }

        protected override void OnPreRender(EventArgs e)
        {
            if (EnableClientScript)
            {
                ClientScript();
            }
            base.OnPreRender(e);
        }

        protected void ClientScript()
        {
            Attributes["evaluationfunction"] = "cb_vefify";
            string script = @"function cb_vefify(src){return hasSelected($f(src.id).controltovalidate);}";
            // The type and key are fixed, so the block is registered once per page, however many
            // validators render.
            Page.ClientScript.RegisterClientScriptBlock(GetType(), "RBLScript", script, true);
        }
    }
}
