namespace VELLENO.Forms
{
    partial class BatchTestRecord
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
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.label4 = new System.Windows.Forms.Label();
            this.cboSortBy = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.label6 = new System.Windows.Forms.Label();
            this.clsComboBox1 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.label4);
            this.groupBox3.Controls.Add(this.cboSortBy);
            this.groupBox3.Controls.Add(this.chkArchive);
            this.groupBox3.Controls.Add(this.chkInactive);
            this.groupBox3.Controls.Add(this.chkActive);
            this.groupBox3.Controls.Add(this.comButton1);
            this.groupBox3.Controls.Add(this.comButton2);
            this.groupBox3.Controls.Add(this.label6);
            this.groupBox3.Controls.Add(this.clsComboBox1);
            this.groupBox3.Location = new System.Drawing.Point(12, 29);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(503, 162);
            this.groupBox3.TabIndex = 17;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Batch Wise All Tests Record";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(54, 71);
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
            this.cboSortBy.Location = new System.Drawing.Point(101, 68);
            this.cboSortBy.Name = "cboSortBy";
            this.cboSortBy.Size = new System.Drawing.Size(116, 21);
            this.cboSortBy.TabIndex = 61;
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Location = new System.Drawing.Point(251, 98);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 50;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Location = new System.Drawing.Point(183, 98);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 49;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(126, 98);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 48;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            // 
            // comButton1
            // 
            this.comButton1.BackColor = System.Drawing.Color.Transparent;
            this.comButton1.Location = new System.Drawing.Point(267, 125);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(49, 25);
            this.comButton1.TabIndex = 44;
            this.comButton1.Text = "Close";
            this.comButton1.UseVisualStyleBackColor = false;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(186, 126);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(75, 23);
            this.comButton2.TabIndex = 43;
            this.comButton2.Text = "View";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(54, 42);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(41, 13);
            this.label6.TabIndex = 4;
            this.label6.Text = "Batch :";
            // 
            // clsComboBox1
            // 
            this.clsComboBox1.FormattingEnabled = true;
            this.clsComboBox1.Location = new System.Drawing.Point(101, 39);
            this.clsComboBox1.Name = "clsComboBox1";
            this.clsComboBox1.Size = new System.Drawing.Size(136, 21);
            this.clsComboBox1.TabIndex = 5;
            // 
            // BatchTestRecord
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "BatchTestRecord";
            this.Text = "BatchTestRecord";
            this.Load += new System.EventHandler(this.BatchTestRecord_Load);
            this.Resize += new System.EventHandler(this.BatchTestRecord_Resize);
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBox3;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.Label label6;
        private VELLENO.UserComponents.ClsComboBox clsComboBox1;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.CheckBox chkArchive;
        private System.Windows.Forms.CheckBox chkInactive;
        private System.Windows.Forms.CheckBox chkActive;
        private System.Windows.Forms.Label label4;
        private VELLENO.UserComponents.ClsComboBox cboSortBy;
    }
}
