using System;
using System.Drawing;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace VELLENO.Class
{
    /// <summary>
    /// Checks of entered values, the focus colour of the text boxes, and the size of the child
    /// forms, which fill the MDI client area of frmMainMDI.
    /// </summary>
    class Validation
    {
        static readonly Color FocusColor = Color.FromArgb(255, 255, 192);

        /// <summary>
        /// Places a child form at the top left of the client area of its MDI parent and gives it
        /// the size of that area; a form with no parent keeps its size.
        /// </summary>
        public void SetFrmSize(Form frm)
        {
            if (frm.MdiParent == null || frm.WindowState != FormWindowState.Normal)
                return;
            foreach (Control c in frm.MdiParent.Controls)
            {
                if (c is MdiClient)
                {
                    Size size = c.ClientSize;
                    if (frm.Location != Point.Empty)
                        frm.Location = Point.Empty;
                    if (frm.Size != size)
                        frm.Size = size;
                    return;
                }
            }
        }

        /// <summary>Drops the last comma of a list built as "1,2,3,".</summary>
        public string RemoveLastComa(string str)
        {
            if (str.EndsWith(","))
                return str.Substring(0, str.Length - 1);
            return str;
        }

        public bool IsNumeric(object value)
        {
            double d;
            return double.TryParse(Convert.ToString(value), NumberStyles.Any, NumberFormatInfo.InvariantInfo, out d);
        }

        /// <summary>True when the text holds letters, digits, spaces and . - ( ) / only.</summary>
        public bool specharacter(string str)
        {
            return Regex.IsMatch(str, @"^[\w\s\.\-\(\)/]*$") && !str.Contains("_");
        }

        /// <summary>Checks the address in the box; warns and returns false when it is not one.</summary>
        public bool EmailValidation(TextBox txt)
        {
            if (Regex.IsMatch(txt.Text.Trim(), @"^[\w\.\-]+@[\w\-]+(\.[\w\-]+)+$"))
                return true;
            getSettings.Message_Warning("Invalid e-mail address.");
            return false;
        }

        /// <summary>Marks the box that has the focus.</summary>
        public void FunSetFormat(TextBox txt)
        {
            txt.BackColor = FocusColor;
        }

        /// <summary>Restores the box when it loses the focus.</summary>
        public void FunUnsetFormat(TextBox txt)
        {
            txt.BackColor = SystemColors.Window;
        }
    }
}
