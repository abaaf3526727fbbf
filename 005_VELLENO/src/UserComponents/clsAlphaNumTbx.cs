using System;
using System.ComponentModel;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.UserComponents
{
    /// <summary>
    /// Text box for names, addresses, e-mail addresses and the SMS server string: every key but
    /// quotes, which would end the text in the SQL that the forms join.
    /// </summary>
    public class clsAlphaNumTbx : TextBox
    {
        private IContainer components = null;
        Validation val = new Validation();

        public clsAlphaNumTbx()
        {
            InitializeComponent();
        }

        public clsAlphaNumTbx(IContainer container)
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
            char c = e.KeyChar;
            if (!e.Handled)
                e.Handled = c == '\'' || c == '"';
        }
    }
}
