using System;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
    /// <summary>
    /// The "please wait" box shown while a worker builds a report or sends messages. The caller
    /// closes it when the work completes; made or opened while GlobalClass.showProcess is true, it
    /// also closes itself once the flag turns false.
    /// </summary>
    public partial class processing : Form
    {
        private Label lblWait;
        private ProgressBar progressBar1;
        private Timer timer1;
        private System.ComponentModel.IContainer components = null;
        private bool watchFlag;

        public processing()
        {
            InitializeComponent();
            // Made by a worker while the flag is up, it watches the flag even if the work ends
            // before the box loads.
            watchFlag = GlobalClass.showProcess;
        }

        /// <summary>
        /// Mono's message loop of a box shown by a worker can die of a race with the UI thread (an
        /// InvalidOperationException, "Collection was modified", from its paint bookkeeping); the box
        /// then closes rather than stay open with no loop to close it.
        /// </summary>
        public new DialogResult ShowDialog()
        {
            try
            {
                return base.ShowDialog();
            }
            catch (InvalidOperationException)
            {
                Dispose();
                return DialogResult.Abort;
            }
        }

        private void processing_Load(object sender, EventArgs e)
        {
            watchFlag = watchFlag || GlobalClass.showProcess;
            timer1.Start();
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            if (watchFlag && !GlobalClass.showProcess)
            {
                timer1.Stop();
                Close();
            }
        }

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
            this.lblWait = new System.Windows.Forms.Label();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // lblWait
            // 
            this.lblWait.AutoSize = true;
            this.lblWait.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblWait.Location = new System.Drawing.Point(20, 15);
            this.lblWait.Name = "lblWait";
            this.lblWait.Text = "Processing, please wait...";
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(20, 42);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(250, 18);
            this.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee;
            // 
            // timer1
            // 
            this.timer1.Interval = 200;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // processing
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(290, 80);
            this.ControlBox = false;
            this.Controls.Add(this.lblWait);
            this.Controls.Add(this.progressBar1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "processing";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "CIMS";
            this.Load += new System.EventHandler(this.processing_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
