/*
 * Button with a hand cursor whose text turns navy while the pointer is over it and returns to
 * SystemColors.ControlText when the pointer leaves, whatever colour it had before. The base
 * handlers run first, so MouseEnter and MouseLeave subscribers fire ahead of the colour change.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VELLENO.UserComponents
{
    /// <summary>
    /// The program's button: highlighted while the mouse is over it, like the other list and
    /// text controls of UserComponents.
    /// </summary>
    public class ComButton : Button
    {
        private IContainer components = null;

        public ComButton()
        {
            InitializeComponent();
        }

        public ComButton(IContainer container)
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

        /// <summary>
        /// Setting the cursor here gives both constructors the hand cursor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.Cursor = Cursors.Hand;
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            this.ForeColor = Color.Navy;
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            this.ForeColor = SystemColors.ControlText;
        }
    }
}
