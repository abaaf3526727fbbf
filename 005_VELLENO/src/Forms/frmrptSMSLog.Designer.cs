using System;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    
    public partial class frmrptSMSLog : System.Windows.Forms.Form
    {
        System.ComponentModel.BackgroundWorker worker;
        System.Data.DataSet repds;
        private System.Windows.Forms.Panel pnlTop;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.pnlTop = new System.Windows.Forms.Panel();
            this.gbSmsLog = new System.Windows.Forms.GroupBox();
            this.dtEnquiryFrom = new System.Windows.Forms.DateTimePicker();
            this.cmdShow = new VELLENO.UserComponents.ComButton(this.components);
            this.label38 = new System.Windows.Forms.Label();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.label39 = new System.Windows.Forms.Label();
            this.dtEnquiryTo = new System.Windows.Forms.DateTimePicker();
            this.pnlTop.SuspendLayout();
            this.gbSmsLog.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.gbSmsLog);
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(475, 214);
            this.pnlTop.TabIndex = 0;
            // 
            // gbSmsLog
            // 
            this.gbSmsLog.Controls.Add(this.dtEnquiryFrom);
            this.gbSmsLog.Controls.Add(this.cmdShow);
            this.gbSmsLog.Controls.Add(this.label38);
            this.gbSmsLog.Controls.Add(this.btnClose);
            this.gbSmsLog.Controls.Add(this.label39);
            this.gbSmsLog.Controls.Add(this.dtEnquiryTo);
            this.gbSmsLog.Location = new System.Drawing.Point(37, 24);
            this.gbSmsLog.Name = "gbSmsLog";
            this.gbSmsLog.Size = new System.Drawing.Size(393, 110);
            this.gbSmsLog.TabIndex = 40;
            this.gbSmsLog.TabStop = false;
            this.gbSmsLog.Text = "SMS Log";
            // 
            // dtEnquiryFrom
            // 
            this.dtEnquiryFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtEnquiryFrom.Location = new System.Drawing.Point(74, 25);
            this.dtEnquiryFrom.Name = "dtEnquiryFrom";
            this.dtEnquiryFrom.Size = new System.Drawing.Size(110, 20);
            this.dtEnquiryFrom.TabIndex = 35;
            this.dtEnquiryFrom.ValueChanged += new System.EventHandler(this.dtEnquiryFrom_ValueChanged);
            // 
            // cmdShow
            // 
            this.cmdShow.Location = new System.Drawing.Point(118, 63);
            this.cmdShow.Name = "cmdShow";
            this.cmdShow.Size = new System.Drawing.Size(63, 23);
            this.cmdShow.TabIndex = 39;
            this.cmdShow.Text = "View";
            this.cmdShow.UseVisualStyleBackColor = true;
            this.cmdShow.Click += new System.EventHandler(this.cmdShow_Click);
            // 
            // label38
            // 
            this.label38.Location = new System.Drawing.Point(211, 27);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(52, 13);
            this.label38.TabIndex = 38;
            this.label38.Text = "To Date :";
            // 
            // btnClose
            // 
            this.btnClose.BackColor = System.Drawing.Color.Transparent;
            this.btnClose.Location = new System.Drawing.Point(211, 63);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(63, 23);
            this.btnClose.TabIndex = 10;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // label39
            // 
            this.label39.Location = new System.Drawing.Point(6, 27);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(62, 13);
            this.label39.TabIndex = 37;
            this.label39.Text = "From Date :";
            // 
            // dtEnquiryTo
            // 
            this.dtEnquiryTo.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtEnquiryTo.Location = new System.Drawing.Point(269, 25);
            this.dtEnquiryTo.Name = "dtEnquiryTo";
            this.dtEnquiryTo.Size = new System.Drawing.Size(110, 20);
            this.dtEnquiryTo.TabIndex = 36;
            this.dtEnquiryTo.ValueChanged += new System.EventHandler(this.dtEnquiryTo_ValueChanged);
            // 
            // frmrptSMSLog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.pnlTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmrptSMSLog";
            this.Text = "SMS Log";
            this.Load += new System.EventHandler(this.frmrptSmsLog_Load);
            this.Resize += new System.EventHandler(this.frmrptSmsLog_Resize);
            this.pnlTop.ResumeLayout(false);
            this.gbSmsLog.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private VELLENO.UserComponents.ComButton btnClose;
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.DateTimePicker dtEnquiryTo;
        private System.Windows.Forms.DateTimePicker dtEnquiryFrom;
        private System.Windows.Forms.Label label38;
        private VELLENO.UserComponents.ComButton cmdShow;
        public GroupBox gbSmsLog;

    }
}
