namespace VELLENO.Forms
{
    partial class DateWiseStaffAttRpt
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
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.lblShowLastAttDate = new System.Windows.Forms.Label();
            this.lblLastAttTaken = new System.Windows.Forms.Label();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.dtToDate = new System.Windows.Forms.DateTimePicker();
            this.label5 = new System.Windows.Forms.Label();
            this.btnView = new VELLENO.UserComponents.ComButton(this.components);
            this.dtFromDate = new System.Windows.Forms.DateTimePicker();
            this.label4 = new System.Windows.Forms.Label();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.lblShowLastAttDate);
            this.groupBox2.Controls.Add(this.lblLastAttTaken);
            this.groupBox2.Controls.Add(this.btnClose);
            this.groupBox2.Controls.Add(this.dtToDate);
            this.groupBox2.Controls.Add(this.label5);
            this.groupBox2.Controls.Add(this.btnView);
            this.groupBox2.Controls.Add(this.dtFromDate);
            this.groupBox2.Controls.Add(this.label4);
            this.groupBox2.Location = new System.Drawing.Point(30, 30);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(382, 144);
            this.groupBox2.TabIndex = 9;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Date Wise Attendance Report";
            // 
            // lblShowLastAttDate
            // 
            this.lblShowLastAttDate.AutoSize = true;
            this.lblShowLastAttDate.ForeColor = System.Drawing.Color.Red;
            this.lblShowLastAttDate.Location = new System.Drawing.Point(214, 70);
            this.lblShowLastAttDate.Name = "lblShowLastAttDate";
            this.lblShowLastAttDate.Size = new System.Drawing.Size(36, 13);
            this.lblShowLastAttDate.TabIndex = 20;
            this.lblShowLastAttDate.Text = "Date :";
            this.lblShowLastAttDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblLastAttTaken
            // 
            this.lblLastAttTaken.ForeColor = System.Drawing.Color.Red;
            this.lblLastAttTaken.Location = new System.Drawing.Point(99, 70);
            this.lblLastAttTaken.Name = "lblLastAttTaken";
            this.lblLastAttTaken.Size = new System.Drawing.Size(125, 13);
            this.lblLastAttTaken.TabIndex = 19;
            this.lblLastAttTaken.Text = "Last Attendance Taken :";
            // 
            // btnClose
            // 
            this.btnClose.BackColor = System.Drawing.Color.Transparent;
            this.btnClose.Location = new System.Drawing.Point(193, 101);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(49, 21);
            this.btnClose.TabIndex = 4;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // dtToDate
            // 
            this.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtToDate.Location = new System.Drawing.Point(244, 34);
            this.dtToDate.Name = "dtToDate";
            this.dtToDate.Size = new System.Drawing.Size(86, 20);
            this.dtToDate.TabIndex = 2;
            this.dtToDate.Leave += new System.EventHandler(this.dtToDate_Leave);
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(192, 38);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(52, 13);
            this.label5.TabIndex = 12;
            this.label5.Text = "To Date :";
            // 
            // btnView
            // 
            this.btnView.BackColor = System.Drawing.Color.Transparent;
            this.btnView.Location = new System.Drawing.Point(131, 101);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(41, 21);
            this.btnView.TabIndex = 3;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = false;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // dtFromDate
            // 
            this.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtFromDate.Location = new System.Drawing.Point(99, 34);
            this.dtFromDate.Name = "dtFromDate";
            this.dtFromDate.Size = new System.Drawing.Size(89, 20);
            this.dtFromDate.TabIndex = 1;
            this.dtFromDate.Leave += new System.EventHandler(this.dtFromDate_Leave);
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(36, 38);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(62, 13);
            this.label4.TabIndex = 9;
            this.label4.Text = "From Date :";
            // 
            // DateWiseStaffAttRpt
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox2);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "DateWiseStaffAttRpt";
            this.Text = "DateWiseStaffAttRpt";
            this.Load += new System.EventHandler(this.DateWiseStaffAttRpt_Load);
            this.Resize += new System.EventHandler(this.DateWiseStaffAttRpt_Resize);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Label lblShowLastAttDate;
        private System.Windows.Forms.Label lblLastAttTaken;
        private VELLENO.UserComponents.ComButton btnClose;
        private System.Windows.Forms.DateTimePicker dtToDate;
        private System.Windows.Forms.Label label5;
        private VELLENO.UserComponents.ComButton btnView;
        private System.Windows.Forms.DateTimePicker dtFromDate;
        private System.Windows.Forms.Label label4;
    }
}
