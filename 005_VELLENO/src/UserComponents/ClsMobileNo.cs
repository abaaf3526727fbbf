/*
 * Text box for phone numbers that accepts only digits, separators, control keys, parentheses and
 * hyphens, and caps input at 20 characters. It calls Validation.FunSetFormat on gaining focus and
 * FunUnsetFormat on losing it.
 */
using System;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.UserComponents
{
    public class ClsMobileNo : TextBox
    {
        Validation val = new Validation();

        private System.ComponentModel.IContainer components = null;

        public ClsMobileNo()
            : base()
        {
            InitializeComponent();
        }

        // >> Wrapping the designer constructor
        public ClsMobileNo(System.ComponentModel.IContainer container)
        {
            // Registering with the container means that disposing the container also disposes this
            // box.
            container.Add(this);
            InitializeComponent();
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
            // Setting Handled discards the keystroke: '7', a space, '(' or Backspace pass, while
            // 'a' or '+' is dropped.
            e.Handled = !(Char.IsDigit(e.KeyChar) | Char.IsSeparator(e.KeyChar) | Char.IsControl(e.KeyChar) | (e.KeyChar == '(') | (e.KeyChar == ')') | (e.KeyChar == '-'));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Only sets MaxLength to 20, so typing stops at 20 characters.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // txtMobileNo
            // 
            this.MaxLength = 20;
            this.ResumeLayout(false);
        }
    }
}
