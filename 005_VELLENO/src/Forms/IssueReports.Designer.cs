namespace VELLENO.Forms
{
    partial class IssueReports
    {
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
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rdbStudentWiseItemsIssuedReport = new System.Windows.Forms.RadioButton();
            this.rdbDateWiseItemIssuedReport = new System.Windows.Forms.RadioButton();
            this.rdItemWiseIssuedReport = new System.Windows.Forms.RadioButton();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnShow = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.rdbStudentWiseItemsIssuedReport);
            this.groupBox1.Controls.Add(this.rdbDateWiseItemIssuedReport);
            this.groupBox1.Controls.Add(this.rdItemWiseIssuedReport);
            this.groupBox1.Location = new System.Drawing.Point(8, 26);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(285, 129);
            this.groupBox1.TabIndex = 3;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Item Issue Reports";
            // 
            // rdbStudentWiseItemsIssuedReport
            // 
            this.rdbStudentWiseItemsIssuedReport.AutoSize = true;
            this.rdbStudentWiseItemsIssuedReport.Location = new System.Drawing.Point(19, 86);
            this.rdbStudentWiseItemsIssuedReport.Name = "rdbStudentWiseItemsIssuedReport";
            this.rdbStudentWiseItemsIssuedReport.Size = new System.Drawing.Size(176, 17);
            this.rdbStudentWiseItemsIssuedReport.TabIndex = 3;
            this.rdbStudentWiseItemsIssuedReport.TabStop = true;
            this.rdbStudentWiseItemsIssuedReport.Text = "Student wise items issued report";
            this.rdbStudentWiseItemsIssuedReport.UseVisualStyleBackColor = true;
            // 
            // rdbDateWiseItemIssuedReport
            // 
            this.rdbDateWiseItemIssuedReport.AutoSize = true;
            this.rdbDateWiseItemIssuedReport.Location = new System.Drawing.Point(19, 32);
            this.rdbDateWiseItemIssuedReport.Name = "rdbDateWiseItemIssuedReport";
            this.rdbDateWiseItemIssuedReport.Size = new System.Drawing.Size(162, 17);
            this.rdbDateWiseItemIssuedReport.TabIndex = 0;
            this.rdbDateWiseItemIssuedReport.TabStop = true;
            this.rdbDateWiseItemIssuedReport.Text = "Date wise items issued report";
            this.rdbDateWiseItemIssuedReport.UseVisualStyleBackColor = true;
            // 
            // rdItemWiseIssuedReport
            // 
            this.rdItemWiseIssuedReport.AutoSize = true;
            this.rdItemWiseIssuedReport.Location = new System.Drawing.Point(19, 60);
            this.rdItemWiseIssuedReport.Name = "rdItemWiseIssuedReport";
            this.rdItemWiseIssuedReport.Size = new System.Drawing.Size(132, 17);
            this.rdItemWiseIssuedReport.TabIndex = 1;
            this.rdItemWiseIssuedReport.TabStop = true;
            this.rdItemWiseIssuedReport.Text = "Item wise issued report";
            this.rdItemWiseIssuedReport.UseVisualStyleBackColor = true;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(165, 166);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(61, 23);
            this.btnClose.TabIndex = 5;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnShow
            // 
            this.btnShow.Location = new System.Drawing.Point(85, 166);
            this.btnShow.Name = "btnShow";
            this.btnShow.Size = new System.Drawing.Size(62, 23);
            this.btnShow.TabIndex = 4;
            this.btnShow.Text = "Go";
            this.btnShow.UseVisualStyleBackColor = true;
            this.btnShow.Click += new System.EventHandler(this.btnShow_Click);
            // 
            // IssueReports
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnShow);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "IssueReports";
            this.Text = "IssueReports";
            this.Load += new System.EventHandler(this.IssueReports_Load);
            this.Resize += new System.EventHandler(this.IssueReports_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.RadioButton rdbStudentWiseItemsIssuedReport;
        private System.Windows.Forms.RadioButton rdbDateWiseItemIssuedReport;
        private System.Windows.Forms.RadioButton rdItemWiseIssuedReport;
        private VELLENO.UserComponents.ComButton btnClose;
        private VELLENO.UserComponents.ComButton btnShow;
    }
}
