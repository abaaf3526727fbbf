namespace VELLENO.Forms
{
    partial class BatchWiseAttendance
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
            this.gbBatch = new System.Windows.Forms.GroupBox();
            this.rdbDes = new System.Windows.Forms.RadioButton();
            this.rdbAsc = new System.Windows.Forms.RadioButton();
            this.label4 = new System.Windows.Forms.Label();
            this.cboSortBy = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblShowLastAttDate = new System.Windows.Forms.Label();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.viewAttendance = new VELLENO.UserComponents.ComButton(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.dtAttendance = new System.Windows.Forms.DateTimePicker();
            this.cmbBatch = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label2 = new System.Windows.Forms.Label();
            this.gbBatch.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbBatch
            // 
            this.gbBatch.Controls.Add(this.rdbDes);
            this.gbBatch.Controls.Add(this.rdbAsc);
            this.gbBatch.Controls.Add(this.label4);
            this.gbBatch.Controls.Add(this.cboSortBy);
            this.gbBatch.Controls.Add(this.lblShowLastAttDate);
            this.gbBatch.Controls.Add(this.chkArchive);
            this.gbBatch.Controls.Add(this.chkInactive);
            this.gbBatch.Controls.Add(this.chkActive);
            this.gbBatch.Controls.Add(this.comButton2);
            this.gbBatch.Controls.Add(this.viewAttendance);
            this.gbBatch.Controls.Add(this.label1);
            this.gbBatch.Controls.Add(this.dtAttendance);
            this.gbBatch.Controls.Add(this.cmbBatch);
            this.gbBatch.Controls.Add(this.label2);
            this.gbBatch.Location = new System.Drawing.Point(12, 28);
            this.gbBatch.Name = "gbBatch";
            this.gbBatch.Size = new System.Drawing.Size(459, 193);
            this.gbBatch.TabIndex = 7;
            this.gbBatch.TabStop = false;
            this.gbBatch.Text = "Batch Wise Attendance Report";
            // 
            // rdbDes
            // 
            this.rdbDes.AutoSize = true;
            this.rdbDes.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbDes.Location = new System.Drawing.Point(324, 89);
            this.rdbDes.Name = "rdbDes";
            this.rdbDes.Size = new System.Drawing.Size(135, 20);
            this.rdbDes.TabIndex = 69;
            this.rdbDes.Text = "Descending (Z→A)";
            this.rdbDes.UseVisualStyleBackColor = true;
            // 
            // rdbAsc
            // 
            this.rdbAsc.AutoSize = true;
            this.rdbAsc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.rdbAsc.Checked = true;
            this.rdbAsc.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbAsc.Location = new System.Drawing.Point(220, 89);
            this.rdbAsc.Name = "rdbAsc";
            this.rdbAsc.Size = new System.Drawing.Size(124, 20);
            this.rdbAsc.TabIndex = 68;
            this.rdbAsc.TabStop = true;
            this.rdbAsc.Text = "Ascending(A→Z)";
            this.rdbAsc.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(30, 94);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(47, 13);
            this.label4.TabIndex = 62;
            this.label4.Text = "Sort By :";
            // 
            // cboSortBy
            // 
            this.cboSortBy.FormattingEnabled = true;
            this.cboSortBy.Items.AddRange(new object[] {
            "StudentName",
            "Reg_No"});
            this.cboSortBy.Location = new System.Drawing.Point(79, 91);
            this.cboSortBy.Name = "cboSortBy";
            this.cboSortBy.Size = new System.Drawing.Size(137, 21);
            this.cboSortBy.TabIndex = 61;
            // 
            // lblShowLastAttDate
            // 
            this.lblShowLastAttDate.AutoSize = true;
            this.lblShowLastAttDate.ForeColor = System.Drawing.Color.Red;
            this.lblShowLastAttDate.Location = new System.Drawing.Point(218, 40);
            this.lblShowLastAttDate.Name = "lblShowLastAttDate";
            this.lblShowLastAttDate.Size = new System.Drawing.Size(0, 13);
            this.lblShowLastAttDate.TabIndex = 18;
            this.lblShowLastAttDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Checked = true;
            this.chkArchive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkArchive.Location = new System.Drawing.Point(255, 125);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 16;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Checked = true;
            this.chkInactive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkInactive.Location = new System.Drawing.Point(183, 125);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 15;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(118, 125);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 14;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(218, 152);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 21);
            this.comButton2.TabIndex = 7;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // viewAttendance
            // 
            this.viewAttendance.BackColor = System.Drawing.Color.Transparent;
            this.viewAttendance.Location = new System.Drawing.Point(158, 152);
            this.viewAttendance.Name = "viewAttendance";
            this.viewAttendance.Size = new System.Drawing.Size(47, 21);
            this.viewAttendance.TabIndex = 6;
            this.viewAttendance.Text = "View";
            this.viewAttendance.UseVisualStyleBackColor = false;
            this.viewAttendance.Click += new System.EventHandler(this.viewAttendance_Click);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(32, 40);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(41, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Batch :";
            // 
            // dtAttendance
            // 
            this.dtAttendance.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtAttendance.Location = new System.Drawing.Point(78, 64);
            this.dtAttendance.Name = "dtAttendance";
            this.dtAttendance.Size = new System.Drawing.Size(96, 20);
            this.dtAttendance.TabIndex = 5;
            this.dtAttendance.ValueChanged += new System.EventHandler(this.dtAttendance_ValueChanged);
            // 
            // cmbBatch
            // 
            this.cmbBatch.FormattingEnabled = true;
            this.cmbBatch.Location = new System.Drawing.Point(79, 37);
            this.cmbBatch.Name = "cmbBatch";
            this.cmbBatch.Size = new System.Drawing.Size(137, 21);
            this.cmbBatch.TabIndex = 3;
            this.cmbBatch.SelectedIndexChanged += new System.EventHandler(this.cmbBatch_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(32, 68);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(36, 13);
            this.label2.TabIndex = 4;
            this.label2.Text = "Date :";
            // 
            // BatchWiseAttendance
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.gbBatch);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "BatchWiseAttendance";
            this.Text = "BatchWiseAttendance";
            this.Load += new System.EventHandler(this.BatchWiseAttendance_Load);
            this.Resize += new System.EventHandler(this.BatchWiseAttendance_Resize);
            this.gbBatch.ResumeLayout(false);
            this.gbBatch.PerformLayout();
            this.ResumeLayout(false);
        }

        private VELLENO.UserComponents.ComButton viewAttendance;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.DateTimePicker dtAttendance;
        private VELLENO.UserComponents.ClsComboBox cmbBatch;
        private System.Windows.Forms.Label label2;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.CheckBox chkArchive;
        private System.Windows.Forms.CheckBox chkInactive;
        private System.Windows.Forms.CheckBox chkActive;
        private System.Windows.Forms.Label lblShowLastAttDate;
        public System.Windows.Forms.GroupBox gbBatch;
        private System.Windows.Forms.Label label4;
        private VELLENO.UserComponents.ClsComboBox cboSortBy;
        private System.Windows.Forms.RadioButton rdbDes;
        private System.Windows.Forms.RadioButton rdbAsc;
    }
}
