/*
 * A small dialog asking whether a photo should come from a file or the webcam. The caller reads
 * imgSource, which holds "Browse" or "WebCam" after an OK close.
 */
using System;
using System.Windows.Forms;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Asks where a photo comes from: a file ("Browse") or the webcam ("WebCam"); imgSource
    /// stays "" when the user cancels.
    /// </summary>
    public partial class ImageOption : Form
    {
        /// <summary>
        /// Set only by the buttons; stays "" on Cancel or Esc.
        /// </summary>
        public string imgSource = "";

        public ImageOption()
        {
            InitializeComponent();
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            imgSource = "Browse";
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnWebCam_Click(object sender, EventArgs e)
        {
            imgSource = "WebCam";
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// Esc also lands here, because the form's CancelButton is this button; the dialog closes
        /// without an OK result.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            imgSource = "";
            Close();
        }

        private Label label1;
        private ComButton btnBrowse;
        private ComButton btnWebCam;
        private ComButton btnCancel;
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.btnBrowse = new VELLENO.UserComponents.ComButton(this.components);
            this.btnWebCam = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.SuspendLayout();
            this.label1.Location = new System.Drawing.Point(15, 15);
            this.label1.Size = new System.Drawing.Size(250, 13);
            this.label1.Text = "Take the photo from :";
            this.btnBrowse.Location = new System.Drawing.Point(15, 40);
            this.btnBrowse.Size = new System.Drawing.Size(80, 23);
            this.btnBrowse.Text = "Browse";
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            this.btnWebCam.Location = new System.Drawing.Point(100, 40);
            this.btnWebCam.Size = new System.Drawing.Size(80, 23);
            this.btnWebCam.Text = "WebCam";
            this.btnWebCam.Click += new System.EventHandler(this.btnWebCam_Click);
            this.btnCancel.Location = new System.Drawing.Point(185, 40);
            this.btnCancel.Size = new System.Drawing.Size(80, 23);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.CancelButton = this.btnCancel;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(282, 80);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnBrowse);
            this.Controls.Add(this.btnWebCam);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "ImageOption";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Photo";
            this.ResumeLayout(false);
        }
    }
}
