/*
 * Text box that lets through only digits and control characters as they are typed. It passes
 * itself to its own Validation instance when focus arrives (FunSetFormat) and when focus leaves
 * (FunUnsetFormat), each time after the base handler has raised the focus event.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.UserComponents
{
    /// <summary>
    /// Text box for amounts and counts: it takes digits and control keys only. The format
    /// changes on focus come from Validation.
    /// </summary>
    public class ClsNumbers : TextBox
    {
        private IContainer components = null;
        Validation val = new Validation();

        public ClsNumbers()
        {
            InitializeComponent();
        }

        public ClsNumbers(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            val.FunSetFormat(this);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            val.FunUnsetFormat(this);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            // Filters only keys that no KeyPress subscriber has already handled. For example, '7'
            // and Backspace pass, while '.', '-' and a space are rejected, so decimals and
            // negative numbers cannot be typed.
            if (!e.Handled)
                e.Handled = !(char.IsDigit(e.KeyChar) || char.IsControl(e.KeyChar));
        }
    }
}
