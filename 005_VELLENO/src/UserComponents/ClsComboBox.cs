/*
 * Combo box that takes a fixed highlight back colour when it gets the keyboard focus and
 * SystemColors.Window when it loses it, whatever colour it had before. Each override calls the
 * base handler first, so GotFocus and LostFocus subscribers run before the colour changes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VELLENO.UserComponents
{
    /// <summary>
    /// The program's drop-down list, marked while it has the focus.
    /// </summary>
    public class ClsComboBox : ComboBox
    {
        private IContainer components = null;

        public ClsComboBox()
        {
            InitializeComponent();
        }

        public ClsComboBox(IContainer container)
        {
            // Registers the control with the container so it is disposed with it; a null container
            // throws here.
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
            this.BackColor = Color.FromArgb(255, 255, 192);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            this.BackColor = SystemColors.Window;
        }
    }
}
