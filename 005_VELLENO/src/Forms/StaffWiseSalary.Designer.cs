namespace VELLENO.Forms
{
    partial class StaffWiseSalary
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
            this.grpbDtWiseStaffPayDetl = new System.Windows.Forms.GroupBox();
            this.lblStaffName = new System.Windows.Forms.Label();
            this.dtToDate = new System.Windows.Forms.DateTimePicker();
            this.ddlStaffName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.dtFromDate = new System.Windows.Forms.DateTimePicker();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.lblToDate = new System.Windows.Forms.Label();
            this.lblFromDate = new System.Windows.Forms.Label();
            this.btnView = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbDtWiseStaffPayDetl.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpbDtWiseStaffPayDetl
            // 
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.lblStaffName);
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.dtToDate);
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.ddlStaffName);
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.dtFromDate);
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.btnClose);
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.lblToDate);
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.lblFromDate);
            this.grpbDtWiseStaffPayDetl.Controls.Add(this.btnView);
            this.grpbDtWiseStaffPayDetl.Location = new System.Drawing.Point(65, 39);
            this.grpbDtWiseStaffPayDetl.Name = "grpbDtWiseStaffPayDetl";
            this.grpbDtWiseStaffPayDetl.Size = new System.Drawing.Size(403, 193);
            this.grpbDtWiseStaffPayDetl.TabIndex = 6;
            this.grpbDtWiseStaffPayDetl.TabStop = false;
            this.grpbDtWiseStaffPayDetl.Text = "Staff Wise Payment Details";
            // 
            // lblStaffName
            // 
            this.lblStaffName.Location = new System.Drawing.Point(31, 45);
            this.lblStaffName.Name = "lblStaffName";
            this.lblStaffName.Size = new System.Drawing.Size(66, 13);
            this.lblStaffName.TabIndex = 12;
            this.lblStaffName.Text = "Staff Name :";
            // 
            // dtToDate
            // 
            this.dtToDate.Location = new System.Drawing.Point(265, 86);
            this.dtToDate.Name = "dtToDate";
            this.dtToDate.Size = new System.Drawing.Size(98, 20);
            this.dtToDate.TabIndex = 11;
            this.dtToDate.Leave += new System.EventHandler(this.dtToDate_Leave);
            // 
            // ddlStaffName
            // 
            this.ddlStaffName.FormattingEnabled = true;
            this.ddlStaffName.Location = new System.Drawing.Point(103, 42);
            this.ddlStaffName.Name = "ddlStaffName";
            this.ddlStaffName.Size = new System.Drawing.Size(121, 21);
            this.ddlStaffName.TabIndex = 0;
            // 
            // dtFromDate
            // 
            this.dtFromDate.Location = new System.Drawing.Point(103, 86);
            this.dtFromDate.Name = "dtFromDate";
            this.dtFromDate.Size = new System.Drawing.Size(98, 20);
            this.dtFromDate.TabIndex = 6;
            this.dtFromDate.Leave += new System.EventHandler(this.dtFromDate_Leave);
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(218, 142);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 10;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // lblToDate
            // 
            this.lblToDate.Location = new System.Drawing.Point(207, 90);
            this.lblToDate.Name = "lblToDate";
            this.lblToDate.Size = new System.Drawing.Size(52, 13);
            this.lblToDate.TabIndex = 9;
            this.lblToDate.Text = "To Date :";
            // 
            // lblFromDate
            // 
            this.lblFromDate.Location = new System.Drawing.Point(31, 89);
            this.lblFromDate.Name = "lblFromDate";
            this.lblFromDate.Size = new System.Drawing.Size(62, 13);
            this.lblFromDate.TabIndex = 8;
            this.lblFromDate.Text = "From Date :";
            // 
            // btnView
            // 
            this.btnView.Location = new System.Drawing.Point(116, 142);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(75, 23);
            this.btnView.TabIndex = 5;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = true;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // StaffWiseSalary
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbDtWiseStaffPayDetl);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "StaffWiseSalary";
            this.Text = "StaffWiseSlary";
            this.Load += new System.EventHandler(this.StaffWiseSlary_Load);
            this.Resize += new System.EventHandler(this.StaffWiseSalary_Resize);
            this.grpbDtWiseStaffPayDetl.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private VELLENO.UserComponents.ClsComboBox ddlStaffName;
        private System.Windows.Forms.GroupBox grpbDtWiseStaffPayDetl;
        private System.Windows.Forms.DateTimePicker dtToDate;
        private System.Windows.Forms.DateTimePicker dtFromDate;
        private VELLENO.UserComponents.ComButton btnClose;
        private System.Windows.Forms.Label lblToDate;
        private System.Windows.Forms.Label lblFromDate;
        private VELLENO.UserComponents.ComButton btnView;
        private System.Windows.Forms.Label lblStaffName;
    }
}
