namespace VELLENO.Forms
{
    partial class StudentTestRecord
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StudentTestRecord));
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.pbMagn = new System.Windows.Forms.PictureBox();
            this.txtIncrementSearch = new VELLENO.UserComponents.clsChar(this.components);
            this.chkGraph = new System.Windows.Forms.CheckBox();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.ddlStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label4 = new System.Windows.Forms.Label();
            this.cmbBatch1 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbMagn)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.chkArchive);
            this.groupBox2.Controls.Add(this.chkInactive);
            this.groupBox2.Controls.Add(this.chkActive);
            this.groupBox2.Controls.Add(this.pbMagn);
            this.groupBox2.Controls.Add(this.txtIncrementSearch);
            this.groupBox2.Controls.Add(this.chkGraph);
            this.groupBox2.Controls.Add(this.comButton2);
            this.groupBox2.Controls.Add(this.comButton1);
            this.groupBox2.Controls.Add(this.label5);
            this.groupBox2.Controls.Add(this.ddlStudent);
            this.groupBox2.Controls.Add(this.label4);
            this.groupBox2.Controls.Add(this.cmbBatch1);
            this.groupBox2.Location = new System.Drawing.Point(12, 30);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(432, 192);
            this.groupBox2.TabIndex = 16;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Student Test Record";
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Checked = true;
            this.chkArchive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkArchive.Location = new System.Drawing.Point(216, 56);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 58;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            this.chkArchive.CheckedChanged += new System.EventHandler(this.chkArchive_CheckedChanged);
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Checked = true;
            this.chkInactive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkInactive.Location = new System.Drawing.Point(151, 56);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 57;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            this.chkInactive.CheckedChanged += new System.EventHandler(this.chkInactive_CheckedChanged);
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(94, 56);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 56;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            this.chkActive.CheckedChanged += new System.EventHandler(this.chkActive_CheckedChanged);
            // 
            // pbMagn
            // 
            this.pbMagn.Image = ((System.Drawing.Image)(resources.GetObject("pbMagn.Image")));
            this.pbMagn.Location = new System.Drawing.Point(276, 78);
            this.pbMagn.Name = "pbMagn";
            this.pbMagn.Size = new System.Drawing.Size(22, 26);
            this.pbMagn.TabIndex = 55;
            this.pbMagn.TabStop = false;
            // 
            // txtIncrementSearch
            // 
            this.txtIncrementSearch.Location = new System.Drawing.Point(303, 82);
            this.txtIncrementSearch.Name = "txtIncrementSearch";
            this.txtIncrementSearch.Size = new System.Drawing.Size(80, 20);
            this.txtIncrementSearch.TabIndex = 54;
            this.txtIncrementSearch.TextChanged += new System.EventHandler(this.txtIncrementSearch_TextChanged);
            // 
            // chkGraph
            // 
            this.chkGraph.AutoSize = true;
            this.chkGraph.Location = new System.Drawing.Point(131, 118);
            this.chkGraph.Name = "chkGraph";
            this.chkGraph.Size = new System.Drawing.Size(81, 17);
            this.chkGraph.TabIndex = 44;
            this.chkGraph.Text = "View Graph";
            this.chkGraph.UseVisualStyleBackColor = true;
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(207, 152);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(53, 23);
            this.comButton2.TabIndex = 43;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // comButton1
            // 
            this.comButton1.BackColor = System.Drawing.Color.Transparent;
            this.comButton1.Location = new System.Drawing.Point(126, 152);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(53, 23);
            this.comButton1.TabIndex = 42;
            this.comButton1.Text = "View";
            this.comButton1.UseVisualStyleBackColor = false;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(47, 84);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(81, 13);
            this.label5.TabIndex = 41;
            this.label5.Text = "Student Name :";
            // 
            // ddlStudent
            // 
            this.ddlStudent.FormattingEnabled = true;
            this.ddlStudent.Location = new System.Drawing.Point(131, 81);
            this.ddlStudent.Name = "ddlStudent";
            this.ddlStudent.Size = new System.Drawing.Size(136, 21);
            this.ddlStudent.TabIndex = 40;
            this.ddlStudent.SelectedIndexChanged += new System.EventHandler(this.ddlStudent_SelectedIndexChanged);
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(47, 31);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(41, 13);
            this.label4.TabIndex = 2;
            this.label4.Text = "Batch :";
            // 
            // cmbBatch1
            // 
            this.cmbBatch1.FormattingEnabled = true;
            this.cmbBatch1.Location = new System.Drawing.Point(131, 28);
            this.cmbBatch1.Name = "cmbBatch1";
            this.cmbBatch1.Size = new System.Drawing.Size(136, 21);
            this.cmbBatch1.TabIndex = 3;
            this.cmbBatch1.SelectedIndexChanged += new System.EventHandler(this.cmbBatch1_SelectedIndexChanged);
            // 
            // StudentTestRecord
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox2);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "StudentTestRecord";
            this.Text = "StudentTestRecord";
            this.Load += new System.EventHandler(this.StudentTestRecord_Load);
            this.Resize += new System.EventHandler(this.StudentTestRecord_Resize);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbMagn)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBox2;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.Label label5;
        private VELLENO.UserComponents.ClsComboBox ddlStudent;
        private System.Windows.Forms.Label label4;
        private VELLENO.UserComponents.ClsComboBox cmbBatch1;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.CheckBox chkGraph;
        private System.Windows.Forms.PictureBox pbMagn;
        private VELLENO.UserComponents.clsChar txtIncrementSearch;
        private System.Windows.Forms.CheckBox chkArchive;
        private System.Windows.Forms.CheckBox chkInactive;
        private System.Windows.Forms.CheckBox chkActive;
    }
}
