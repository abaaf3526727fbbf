namespace VELLENO.Forms
{
    partial class studentoutstandings
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(studentoutstandings));
            this.label3 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rdbOutstanding = new System.Windows.Forms.RadioButton();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.pbMagn = new System.Windows.Forms.PictureBox();
            this.txtIncrementSearch = new VELLENO.UserComponents.clsChar(this.components);
            this.rdbregno = new System.Windows.Forms.RadioButton();
            this.rdbstudname = new System.Windows.Forms.RadioButton();
            this.txtRegNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbBatch1 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbMagn)).BeginInit();
            this.SuspendLayout();
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(121, 26);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(41, 13);
            this.label3.TabIndex = 15;
            this.label3.Text = "Batch :";
            this.label3.Visible = false;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.rdbOutstanding);
            this.groupBox1.Controls.Add(this.chkArchive);
            this.groupBox1.Controls.Add(this.chkInactive);
            this.groupBox1.Controls.Add(this.chkActive);
            this.groupBox1.Controls.Add(this.pbMagn);
            this.groupBox1.Controls.Add(this.txtIncrementSearch);
            this.groupBox1.Controls.Add(this.rdbregno);
            this.groupBox1.Controls.Add(this.rdbstudname);
            this.groupBox1.Controls.Add(this.txtRegNo);
            this.groupBox1.Controls.Add(this.comButton2);
            this.groupBox1.Controls.Add(this.cmbBatch1);
            this.groupBox1.Controls.Add(this.comButton1);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.cmbStudent);
            this.groupBox1.Location = new System.Drawing.Point(12, 32);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(330, 197);
            this.groupBox1.TabIndex = 20;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Student Outstanding Payments";
            // 
            // rdbOutstanding
            // 
            this.rdbOutstanding.AutoSize = true;
            this.rdbOutstanding.Location = new System.Drawing.Point(20, 108);
            this.rdbOutstanding.Name = "rdbOutstanding";
            this.rdbOutstanding.Size = new System.Drawing.Size(128, 17);
            this.rdbOutstanding.TabIndex = 57;
            this.rdbOutstanding.Text = "Outstanding Summary";
            this.rdbOutstanding.UseVisualStyleBackColor = true;
            this.rdbOutstanding.CheckedChanged += new System.EventHandler(this.radiobutton_CheckedChanged);
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Location = new System.Drawing.Point(137, 25);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 56;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            this.chkArchive.CheckedChanged += new System.EventHandler(this.chkArchive_CheckedChanged);
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Location = new System.Drawing.Point(74, 24);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 55;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            this.chkInactive.CheckedChanged += new System.EventHandler(this.chkInactive_CheckedChanged);
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(20, 23);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 54;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            this.chkActive.CheckedChanged += new System.EventHandler(this.chkActive_CheckedChanged);
            // 
            // pbMagn
            // 
            this.pbMagn.Image = ((System.Drawing.Image)(resources.GetObject("pbMagn.Image")));
            this.pbMagn.Location = new System.Drawing.Point(212, 19);
            this.pbMagn.Name = "pbMagn";
            this.pbMagn.Size = new System.Drawing.Size(22, 26);
            this.pbMagn.TabIndex = 53;
            this.pbMagn.TabStop = false;
            // 
            // txtIncrementSearch
            // 
            this.txtIncrementSearch.Location = new System.Drawing.Point(239, 23);
            this.txtIncrementSearch.Name = "txtIncrementSearch";
            this.txtIncrementSearch.Size = new System.Drawing.Size(80, 20);
            this.txtIncrementSearch.TabIndex = 52;
            this.txtIncrementSearch.TextChanged += new System.EventHandler(this.txtIncrementSearch_TextChanged);
            // 
            // rdbregno
            // 
            this.rdbregno.AutoSize = true;
            this.rdbregno.Location = new System.Drawing.Point(19, 80);
            this.rdbregno.Name = "rdbregno";
            this.rdbregno.Size = new System.Drawing.Size(121, 17);
            this.rdbregno.TabIndex = 49;
            this.rdbregno.Text = "Registration Number";
            this.rdbregno.UseVisualStyleBackColor = true;
            this.rdbregno.CheckedChanged += new System.EventHandler(this.radiobutton_CheckedChanged);
            // 
            // rdbstudname
            // 
            this.rdbstudname.AutoSize = true;
            this.rdbstudname.Checked = true;
            this.rdbstudname.Location = new System.Drawing.Point(19, 50);
            this.rdbstudname.Name = "rdbstudname";
            this.rdbstudname.Size = new System.Drawing.Size(93, 17);
            this.rdbstudname.TabIndex = 49;
            this.rdbstudname.TabStop = true;
            this.rdbstudname.Text = "Student Name";
            this.rdbstudname.UseVisualStyleBackColor = true;
            this.rdbstudname.CheckedChanged += new System.EventHandler(this.radiobutton_CheckedChanged);
            // 
            // txtRegNo
            // 
            this.txtRegNo.Location = new System.Drawing.Point(184, 79);
            this.txtRegNo.Name = "txtRegNo";
            this.txtRegNo.Size = new System.Drawing.Size(61, 20);
            this.txtRegNo.TabIndex = 47;
            this.txtRegNo.Visible = false;
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(194, 155);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 23);
            this.comButton2.TabIndex = 19;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // cmbBatch1
            // 
            this.cmbBatch1.FormattingEnabled = true;
            this.cmbBatch1.Location = new System.Drawing.Point(184, 23);
            this.cmbBatch1.Name = "cmbBatch1";
            this.cmbBatch1.Size = new System.Drawing.Size(137, 21);
            this.cmbBatch1.TabIndex = 14;
            this.cmbBatch1.Visible = false;
            this.cmbBatch1.SelectedIndexChanged += new System.EventHandler(this.cmbBatch1_SelectedIndexChanged);
            // 
            // comButton1
            // 
            this.comButton1.BackColor = System.Drawing.Color.Transparent;
            this.comButton1.Location = new System.Drawing.Point(109, 155);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(65, 23);
            this.comButton1.TabIndex = 18;
            this.comButton1.Text = "View";
            this.comButton1.UseVisualStyleBackColor = false;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // cmbStudent
            // 
            this.cmbStudent.FormattingEnabled = true;
            this.cmbStudent.Location = new System.Drawing.Point(184, 49);
            this.cmbStudent.Name = "cmbStudent";
            this.cmbStudent.Size = new System.Drawing.Size(137, 21);
            this.cmbStudent.TabIndex = 17;
            // 
            // studentoutstandings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "studentoutstandings";
            this.Text = "studentoutstandings";
            this.Load += new System.EventHandler(this.studentoutstandings_Load);
            this.Resize += new System.EventHandler(this.studentoutstandings_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbMagn)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.ComponentModel.BackgroundWorker worker;
        private processing process;
        private System.String studentname;
        private System.String studentid;
        private UserComponents.ClsComboBox cmbStudent;
        private System.Windows.Forms.Label label3;
        private UserComponents.ClsComboBox cmbBatch1;
        private UserComponents.ComButton comButton2;
        private UserComponents.ComButton comButton1;
        private System.Windows.Forms.GroupBox groupBox1;
        private VELLENO.UserComponents.clsAlphaNumTbx txtRegNo;
        private System.Windows.Forms.RadioButton rdbregno;
        private System.Windows.Forms.RadioButton rdbstudname;
        private System.Windows.Forms.PictureBox pbMagn;
        private VELLENO.UserComponents.clsChar txtIncrementSearch;
        private System.Windows.Forms.CheckBox chkArchive;
        private System.Windows.Forms.CheckBox chkInactive;
        private System.Windows.Forms.CheckBox chkActive;
        private System.Windows.Forms.RadioButton rdbOutstanding;
    }
}
