namespace VELLENO.Forms
{
    partial class StudentAttendanceDatewise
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StudentAttendanceDatewise));
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.lblShowLastAttDate = new System.Windows.Forms.Label();
            this.lblLastAttTaken = new System.Windows.Forms.Label();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.pMagn = new System.Windows.Forms.PictureBox();
            this.txtIncSearch = new VELLENO.UserComponents.clsChar(this.components);
            this.cmbStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.cmbBatch1 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.dtToDate = new System.Windows.Forms.DateTimePicker();
            this.label9 = new System.Windows.Forms.Label();
            this.dtFromDate = new System.Windows.Forms.DateTimePicker();
            this.label10 = new System.Windows.Forms.Label();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pMagn)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.lblShowLastAttDate);
            this.groupBox5.Controls.Add(this.lblLastAttTaken);
            this.groupBox5.Controls.Add(this.chkArchive);
            this.groupBox5.Controls.Add(this.chkInactive);
            this.groupBox5.Controls.Add(this.chkActive);
            this.groupBox5.Controls.Add(this.pMagn);
            this.groupBox5.Controls.Add(this.txtIncSearch);
            this.groupBox5.Controls.Add(this.cmbStudent);
            this.groupBox5.Controls.Add(this.label1);
            this.groupBox5.Controls.Add(this.label3);
            this.groupBox5.Controls.Add(this.cmbBatch1);
            this.groupBox5.Controls.Add(this.comButton2);
            this.groupBox5.Controls.Add(this.comButton1);
            this.groupBox5.Controls.Add(this.dtToDate);
            this.groupBox5.Controls.Add(this.label9);
            this.groupBox5.Controls.Add(this.dtFromDate);
            this.groupBox5.Controls.Add(this.label10);
            this.groupBox5.Location = new System.Drawing.Point(12, 31);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(425, 238);
            this.groupBox5.TabIndex = 5;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Date wise student attendance";
            // 
            // lblShowLastAttDate
            // 
            this.lblShowLastAttDate.AutoSize = true;
            this.lblShowLastAttDate.ForeColor = System.Drawing.Color.Red;
            this.lblShowLastAttDate.Location = new System.Drawing.Point(157, 161);
            this.lblShowLastAttDate.Name = "lblShowLastAttDate";
            this.lblShowLastAttDate.Size = new System.Drawing.Size(36, 13);
            this.lblShowLastAttDate.TabIndex = 52;
            this.lblShowLastAttDate.Text = "Date :";
            this.lblShowLastAttDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblLastAttTaken
            // 
            this.lblLastAttTaken.ForeColor = System.Drawing.Color.Red;
            this.lblLastAttTaken.Location = new System.Drawing.Point(30, 161);
            this.lblLastAttTaken.Name = "lblLastAttTaken";
            this.lblLastAttTaken.Size = new System.Drawing.Size(125, 13);
            this.lblLastAttTaken.TabIndex = 51;
            this.lblLastAttTaken.Text = "Last Attendance Taken :";
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Checked = true;
            this.chkArchive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkArchive.Location = new System.Drawing.Point(241, 47);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 50;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            this.chkArchive.CheckedChanged += new System.EventHandler(this.chkArchive_CheckedChanged);
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Checked = true;
            this.chkInactive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkInactive.Location = new System.Drawing.Point(177, 49);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 49;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            this.chkInactive.CheckedChanged += new System.EventHandler(this.chkInactive_CheckedChanged);
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(120, 49);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 48;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            this.chkActive.CheckedChanged += new System.EventHandler(this.chkActive_CheckedChanged);
            // 
            // pMagn
            // 
            this.pMagn.Image = ((System.Drawing.Image)(resources.GetObject("pMagn.Image")));
            this.pMagn.Location = new System.Drawing.Point(265, 69);
            this.pMagn.Name = "pMagn";
            this.pMagn.Size = new System.Drawing.Size(22, 26);
            this.pMagn.TabIndex = 47;
            this.pMagn.TabStop = false;
            // 
            // txtIncSearch
            // 
            this.txtIncSearch.Location = new System.Drawing.Point(292, 73);
            this.txtIncSearch.Name = "txtIncSearch";
            this.txtIncSearch.Size = new System.Drawing.Size(80, 20);
            this.txtIncSearch.TabIndex = 46;
            this.txtIncSearch.TextChanged += new System.EventHandler(this.txtIncSearch_TextChanged);
            // 
            // cmbStudent
            // 
            this.cmbStudent.FormattingEnabled = true;
            this.cmbStudent.Location = new System.Drawing.Point(120, 72);
            this.cmbStudent.Name = "cmbStudent";
            this.cmbStudent.Size = new System.Drawing.Size(137, 21);
            this.cmbStudent.TabIndex = 13;
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(30, 75);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(78, 13);
            this.label1.TabIndex = 12;
            this.label1.Text = "Student Name:";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(30, 25);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(41, 13);
            this.label3.TabIndex = 11;
            this.label3.Text = "Batch :";
            // 
            // cmbBatch1
            // 
            this.cmbBatch1.FormattingEnabled = true;
            this.cmbBatch1.Location = new System.Drawing.Point(120, 22);
            this.cmbBatch1.Name = "cmbBatch1";
            this.cmbBatch1.Size = new System.Drawing.Size(137, 21);
            this.cmbBatch1.TabIndex = 10;
            this.cmbBatch1.SelectedIndexChanged += new System.EventHandler(this.cmbBatch1_SelectedIndexChanged);
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(200, 189);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 23);
            this.comButton2.TabIndex = 9;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // comButton1
            // 
            this.comButton1.BackColor = System.Drawing.Color.Transparent;
            this.comButton1.Location = new System.Drawing.Point(110, 189);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(65, 23);
            this.comButton1.TabIndex = 8;
            this.comButton1.Text = "View";
            this.comButton1.UseVisualStyleBackColor = false;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // dtToDate
            // 
            this.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtToDate.Location = new System.Drawing.Point(120, 128);
            this.dtToDate.Name = "dtToDate";
            this.dtToDate.Size = new System.Drawing.Size(110, 20);
            this.dtToDate.TabIndex = 7;
            this.dtToDate.ValueChanged += new System.EventHandler(this.dtToDate_ValueChanged);
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(30, 128);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(52, 13);
            this.label9.TabIndex = 6;
            this.label9.Text = "To Date :";
            // 
            // dtFromDate
            // 
            this.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtFromDate.Location = new System.Drawing.Point(120, 99);
            this.dtFromDate.Name = "dtFromDate";
            this.dtFromDate.Size = new System.Drawing.Size(110, 20);
            this.dtFromDate.TabIndex = 5;
            this.dtFromDate.ValueChanged += new System.EventHandler(this.dtFromDate_ValueChanged);
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(30, 103);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(62, 13);
            this.label10.TabIndex = 4;
            this.label10.Text = "From Date :";
            // 
            // StudentAttendanceDatewise
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox5);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "StudentAttendanceDatewise";
            this.Text = "DateWiseOutstandings";
            this.Load += new System.EventHandler(this.StudentAttendanceDatewise_Load);
            this.Resize += new System.EventHandler(this.StudentAttendanceDatewise_Resize);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pMagn)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBox5;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.DateTimePicker dtToDate;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.DateTimePicker dtFromDate;
        private System.Windows.Forms.Label label10;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.Label label3;
        private VELLENO.UserComponents.ClsComboBox cmbBatch1;
        private VELLENO.UserComponents.ClsComboBox cmbStudent;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.PictureBox pMagn;
        private VELLENO.UserComponents.clsChar txtIncSearch;
        private System.Windows.Forms.CheckBox chkArchive;
        private System.Windows.Forms.CheckBox chkInactive;
        private System.Windows.Forms.CheckBox chkActive;
        private System.Windows.Forms.Label lblShowLastAttDate;
        private System.Windows.Forms.Label lblLastAttTaken;
    }
}
