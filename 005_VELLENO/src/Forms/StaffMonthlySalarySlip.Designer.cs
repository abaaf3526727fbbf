namespace VELLENO.Forms
{
    partial class StaffMonthlySalarySlip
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
            this.grpbStaffMonthlySalSlip = new System.Windows.Forms.GroupBox();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnView = new VELLENO.UserComponents.ComButton(this.components);
            this.lblYear = new System.Windows.Forms.Label();
            this.lblMonth = new System.Windows.Forms.Label();
            this.ddlStaffName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblStaffName = new System.Windows.Forms.Label();
            this.ddlYear = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.ddlMonth = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.grpbStaffMonthlySalSlip.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpbStaffMonthlySalSlip
            // 
            this.grpbStaffMonthlySalSlip.Controls.Add(this.btnClose);
            this.grpbStaffMonthlySalSlip.Controls.Add(this.btnView);
            this.grpbStaffMonthlySalSlip.Controls.Add(this.lblYear);
            this.grpbStaffMonthlySalSlip.Controls.Add(this.lblMonth);
            this.grpbStaffMonthlySalSlip.Controls.Add(this.ddlStaffName);
            this.grpbStaffMonthlySalSlip.Controls.Add(this.lblStaffName);
            this.grpbStaffMonthlySalSlip.Controls.Add(this.ddlYear);
            this.grpbStaffMonthlySalSlip.Controls.Add(this.ddlMonth);
            this.grpbStaffMonthlySalSlip.Location = new System.Drawing.Point(48, 41);
            this.grpbStaffMonthlySalSlip.Name = "grpbStaffMonthlySalSlip";
            this.grpbStaffMonthlySalSlip.Size = new System.Drawing.Size(452, 162);
            this.grpbStaffMonthlySalSlip.TabIndex = 4;
            this.grpbStaffMonthlySalSlip.TabStop = false;
            this.grpbStaffMonthlySalSlip.Text = "Staff Monthly Salary Slip";
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(203, 114);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(56, 23);
            this.btnClose.TabIndex = 11;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnView
            // 
            this.btnView.Location = new System.Drawing.Point(114, 114);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(58, 23);
            this.btnView.TabIndex = 10;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = true;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // lblYear
            // 
            this.lblYear.AutoSize = true;
            this.lblYear.Location = new System.Drawing.Point(221, 78);
            this.lblYear.Name = "lblYear";
            this.lblYear.Size = new System.Drawing.Size(35, 13);
            this.lblYear.TabIndex = 9;
            this.lblYear.Text = "Year :";
            // 
            // lblMonth
            // 
            this.lblMonth.AutoSize = true;
            this.lblMonth.Location = new System.Drawing.Point(6, 76);
            this.lblMonth.Name = "lblMonth";
            this.lblMonth.Size = new System.Drawing.Size(43, 13);
            this.lblMonth.TabIndex = 8;
            this.lblMonth.Text = "Month :";
            // 
            // ddlStaffName
            // 
            this.ddlStaffName.FormattingEnabled = true;
            this.ddlStaffName.Location = new System.Drawing.Point(80, 31);
            this.ddlStaffName.Name = "ddlStaffName";
            this.ddlStaffName.Size = new System.Drawing.Size(179, 21);
            this.ddlStaffName.TabIndex = 7;
            // 
            // lblStaffName
            // 
            this.lblStaffName.AutoSize = true;
            this.lblStaffName.Location = new System.Drawing.Point(6, 34);
            this.lblStaffName.Name = "lblStaffName";
            this.lblStaffName.Size = new System.Drawing.Size(66, 13);
            this.lblStaffName.TabIndex = 6;
            this.lblStaffName.Text = "Staff Name :";
            // 
            // ddlYear
            // 
            this.ddlYear.FormattingEnabled = true;
            this.ddlYear.Items.AddRange(new object[] {
            "Select",
            "2010",
            "2011",
            "2012",
            "2013",
            "2014",
            "2015",
            "2016",
            "2017",
            "2018",
            "2019",
            "2020",
            "2021",
            "2022",
            "2023",
            "2024",
            "2025"});
            this.ddlYear.Location = new System.Drawing.Point(262, 75);
            this.ddlYear.Name = "ddlYear";
            this.ddlYear.Size = new System.Drawing.Size(104, 21);
            this.ddlYear.TabIndex = 5;
            // 
            // ddlMonth
            // 
            this.ddlMonth.FormattingEnabled = true;
            this.ddlMonth.Items.AddRange(new object[] {
            "Select",
            "January",
            "February",
            "March",
            "April",
            "May",
            "June",
            "July",
            "August",
            "September",
            "October",
            "November",
            "December"});
            this.ddlMonth.Location = new System.Drawing.Point(79, 73);
            this.ddlMonth.Name = "ddlMonth";
            this.ddlMonth.Size = new System.Drawing.Size(108, 21);
            this.ddlMonth.TabIndex = 4;
            // 
            // StaffMonthlySalarySlip
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbStaffMonthlySalSlip);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "StaffMonthlySalarySlip";
            this.Text = "StaffMonthlySalarySlip";
            this.Load += new System.EventHandler(this.StaffMonthlySalarySlip_Load);
            this.Resize += new System.EventHandler(this.StaffMonthlySalarySlip_Resize);
            this.grpbStaffMonthlySalSlip.ResumeLayout(false);
            this.grpbStaffMonthlySalSlip.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox grpbStaffMonthlySalSlip;
        private VELLENO.UserComponents.ClsComboBox ddlStaffName;
        private System.Windows.Forms.Label lblStaffName;
        private VELLENO.UserComponents.ClsComboBox ddlYear;
        private VELLENO.UserComponents.ClsComboBox ddlMonth;
        private System.Windows.Forms.Label lblYear;
        private System.Windows.Forms.Label lblMonth;
        private VELLENO.UserComponents.ComButton btnClose;
        private VELLENO.UserComponents.ComButton btnView;
    }
}
