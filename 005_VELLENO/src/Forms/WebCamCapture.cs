/*
 * Shows a fixed-size preview box with Capture and Close buttons, and on load reports that no
 * webcam is found and disables Capture. Capture copies the preview box's image into WebCamImage
 * and ends the dialog with OK. Close only closes the form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Takes a photo from the webcam into WebCamImage. The capture device is a host that this
    /// build does not drive: the form reports that no camera is found and WebCamImage stays
    /// null, which the callers take as "no photo taken".
    /// </summary>
    public partial class WebCamCapture : Form
    {
        /// <summary>
        /// Filled only by btnCapture_Click; the Close button leaves it as it was.
        /// </summary>
        public Image WebCamImage = null;

        public WebCamCapture()
        {
            InitializeComponent();
        }

        private void WebCamCapture_Load(object sender, EventArgs e)
        {
            lblStatus.Text = "No webcam found. Choose 'Browse' to take the photo from a file.";
            btnCapture.Enabled = false;
        }

        private void btnCapture_Click(object sender, EventArgs e)
        {
            // No code in this form assigns pbPreview.Image, so the value copied here can be null.
            WebCamImage = pbPreview.Image;
            // On a form shown with ShowDialog, setting DialogResult already ends the dialog; the
            // Close call that follows also closes a form shown without ShowDialog.
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // Closing a modal form without setting DialogResult makes ShowDialog return Cancel.
            Close();
        }

        private PictureBox pbPreview;
        private Label lblStatus;
        private ComButton btnCapture;
        private ComButton btnClose;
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
            this.pbPreview = new System.Windows.Forms.PictureBox();
            this.lblStatus = new System.Windows.Forms.Label();
            this.btnCapture = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.pbPreview)).BeginInit();
            this.SuspendLayout();
            this.pbPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pbPreview.Location = new System.Drawing.Point(12, 12);
            this.pbPreview.Size = new System.Drawing.Size(320, 240);
            this.pbPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.lblStatus.Location = new System.Drawing.Point(12, 260);
            this.lblStatus.Size = new System.Drawing.Size(320, 30);
            this.btnCapture.Location = new System.Drawing.Point(176, 295);
            this.btnCapture.Size = new System.Drawing.Size(75, 23);
            this.btnCapture.Text = "Capture";
            this.btnCapture.Click += new System.EventHandler(this.btnCapture_Click);
            this.btnClose.Location = new System.Drawing.Point(257, 295);
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(344, 330);
            this.Controls.Add(this.pbPreview);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.btnCapture);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "WebCamCapture";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Webcam";
            this.Load += new System.EventHandler(this.WebCamCapture_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pbPreview)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
