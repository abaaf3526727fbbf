namespace VELLENO.Forms
{
    partial class StaffWiseAttendanceReport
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
            this.dtFromDate = new System.Windows.Forms.DateTimePicker();
            this.dtToDate = new System.Windows.Forms.DateTimePicker();
            this.grpbStaffAttRpt = new System.Windows.Forms.GroupBox();
            this.ddlTrainerName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblTrainerName = new System.Windows.Forms.Label();
            this.lblShowLastAttDate = new System.Windows.Forms.Label();
            this.lblLastAttTaken = new System.Windows.Forms.Label();
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnView = new VELLENO.UserComponents.ComButton(this.components);
            this.lblToDate = new System.Windows.Forms.Label();
            this.lblFromDate = new System.Windows.Forms.Label();
            this.grpbStaffAttRpt.SuspendLayout();
            this.SuspendLayout();
            // 
            // dtFromDate
            // 
            this.dtFromDate.Location = new System.Drawing.Point(98, 67);
            this.dtFromDate.Name = "dtFromDate";
            this.dtFromDate.Size = new System.Drawing.Size(89, 20);
            this.dtFromDate.TabIndex = 0;
            this.dtFromDate.ValueChanged += new System.EventHandler(this.dtFromDate_ValueChanged);
            // 
            // dtToDate
            // 
            this.dtToDate.Location = new System.Drawing.Point(97, 101);
            this.dtToDate.Name = "dtToDate";
            this.dtToDate.Size = new System.Drawing.Size(88, 20);
            this.dtToDate.TabIndex = 1;
            this.dtToDate.ValueChanged += new System.EventHandler(this.dtToDate_ValueChanged);
            // 
            // grpbStaffAttRpt
            // 
            this.grpbStaffAttRpt.Controls.Add(this.ddlTrainerName);
            this.grpbStaffAttRpt.Controls.Add(this.lblTrainerName);
            this.grpbStaffAttRpt.Controls.Add(this.lblShowLastAttDate);
            this.grpbStaffAttRpt.Controls.Add(this.lblLastAttTaken);
            this.grpbStaffAttRpt.Controls.Add(this.btnCancel);
            this.grpbStaffAttRpt.Controls.Add(this.btnView);
            this.grpbStaffAttRpt.Controls.Add(this.lblToDate);
            this.grpbStaffAttRpt.Controls.Add(this.lblFromDate);
            this.grpbStaffAttRpt.Controls.Add(this.dtFromDate);
            this.grpbStaffAttRpt.Controls.Add(this.dtToDate);
            this.grpbStaffAttRpt.Location = new System.Drawing.Point(12, 31);
            this.grpbStaffAttRpt.Name = "grpbStaffAttRpt";
            this.grpbStaffAttRpt.Size = new System.Drawing.Size(362, 219);
            this.grpbStaffAttRpt.TabIndex = 2;
            this.grpbStaffAttRpt.TabStop = false;
            this.grpbStaffAttRpt.Text = "Date Wise Staff Attendance";
            // 
            // ddlTrainerName
            // 
            this.ddlTrainerName.FormattingEnabled = true;
            this.ddlTrainerName.Location = new System.Drawing.Point(99, 31);
            this.ddlTrainerName.Name = "ddlTrainerName";
            this.ddlTrainerName.Size = new System.Drawing.Size(209, 21);
            this.ddlTrainerName.TabIndex = 24;
            // 
            // lblTrainerName
            // 
            this.lblTrainerName.Location = new System.Drawing.Point(16, 35);
            this.lblTrainerName.Name = "lblTrainerName";
            this.lblTrainerName.Size = new System.Drawing.Size(66, 13);
            this.lblTrainerName.TabIndex = 23;
            this.lblTrainerName.Text = "Staff Name :";
            // 
            // lblShowLastAttDate
            // 
            this.lblShowLastAttDate.AutoSize = true;
            this.lblShowLastAttDate.ForeColor = System.Drawing.Color.Red;
            this.lblShowLastAttDate.Location = new System.Drawing.Point(141, 144);
            this.lblShowLastAttDate.Name = "lblShowLastAttDate";
            this.lblShowLastAttDate.Size = new System.Drawing.Size(36, 13);
            this.lblShowLastAttDate.TabIndex = 22;
            this.lblShowLastAttDate.Text = "Date :";
            this.lblShowLastAttDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblLastAttTaken
            // 
            this.lblLastAttTaken.ForeColor = System.Drawing.Color.Red;
            this.lblLastAttTaken.Location = new System.Drawing.Point(26, 144);
            this.lblLastAttTaken.Name = "lblLastAttTaken";
            this.lblLastAttTaken.Size = new System.Drawing.Size(125, 13);
            this.lblLastAttTaken.TabIndex = 21;
            this.lblLastAttTaken.Text = "Last Attendance Taken :";
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(132, 173);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(65, 23);
            this.btnCancel.TabIndex = 5;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnView
            // 
            this.btnView.Location = new System.Drawing.Point(29, 173);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(66, 23);
            this.btnView.TabIndex = 4;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = true;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // lblToDate
            // 
            this.lblToDate.Location = new System.Drawing.Point(16, 104);
            this.lblToDate.Name = "lblToDate";
            this.lblToDate.Size = new System.Drawing.Size(67, 13);
            this.lblToDate.TabIndex = 3;
            this.lblToDate.Text = "To Date      :";
            // 
            // lblFromDate
            // 
            this.lblFromDate.Location = new System.Drawing.Point(17, 68);
            this.lblFromDate.Name = "lblFromDate";
            this.lblFromDate.Size = new System.Drawing.Size(68, 13);
            this.lblFromDate.TabIndex = 2;
            this.lblFromDate.Text = "From Date   :";
            // 
            // StaffWiseAttendanceReport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbStaffAttRpt);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "StaffWiseAttendanceReport";
            this.Text = "StaffAttendanceReport";
            this.Load += new System.EventHandler(this.StaffAttendanceReport_Load);
            this.Resize += new System.EventHandler(this.StaffAttendanceReport_Resize);
            this.grpbStaffAttRpt.ResumeLayout(false);
            this.grpbStaffAttRpt.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.DateTimePicker dtFromDate;
        private System.Windows.Forms.DateTimePicker dtToDate;
        private System.Windows.Forms.GroupBox grpbStaffAttRpt;
        private System.Windows.Forms.Label lblFromDate;
        private System.Windows.Forms.Label lblToDate;
        private VELLENO.UserComponents.ComButton btnView;
        private VELLENO.UserComponents.ComButton btnCancel;
        private System.Windows.Forms.Label lblShowLastAttDate;
        private System.Windows.Forms.Label lblLastAttTaken;
        private System.Windows.Forms.Label lblTrainerName;
        private VELLENO.UserComponents.ClsComboBox ddlTrainerName;
        private System.ComponentModel.BackgroundWorker worker;
        private processing process;
    }
}
