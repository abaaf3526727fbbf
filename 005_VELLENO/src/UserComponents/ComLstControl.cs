/*
 * A ListView that highlights itself while the mouse rests on it: hovering sets a lavender-blush
 * background, navy text and a bold font, and leaving restores white, black and a regular font. The
 * fonts it creates are kept in ownedFont so that each can be disposed once it has been replaced.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace VELLENO.UserComponents
{
    public class ComLstControl : ListView
    {
        private IContainer components = null;
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        private Font ownedFont = null;
        public ComLstControl()
        {
            InitializeComponent();
        }

        public ComLstControl(IContainer container)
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
        #region "Mouse Event"
        protected override void OnMouseHover(System.EventArgs e)
        {
            base.OnMouseHover(e);
            this.BackColor = Color.LavenderBlush;
            this.ForeColor = Color.Navy;
            if (!Font.Bold)
            {
                // The new font is assigned before the old one is disposed, so the control never
                // holds a disposed font, and only fonts this control made are disposed, never one
                // set from outside.
                Font previous = ownedFont;
                ownedFont = new Font(Font, FontStyle.Bold);
                Font = ownedFont;
                if (previous != null) previous.Dispose();
            }
        }
        protected override void OnMouseLeave(System.EventArgs e)
        {
            base.OnMouseLeave(e);
            this.BackColor = Color.White;
            this.ForeColor = Color.Black;
            // Leaving swaps the font only if it is bold, so a bold font set from outside is also
            // made regular.
            if (Font.Bold)
            {
                Font previous = ownedFont;
                ownedFont = new Font(Font, FontStyle.Regular);
                Font = ownedFont;
                if (previous != null) previous.Dispose();
            }
        }
        #endregion
    }

}
