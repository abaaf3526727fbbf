namespace VELLENO.Forms
{
    partial class IdentityForm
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
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.btnExit = new VELLENO.UserComponents.ComButton(this.components);
            this.btnview = new VELLENO.UserComponents.ComButton(this.components);
            this.lstbatch = new System.Windows.Forms.ListView();
            this.lstcourse = new System.Windows.Forms.ListView();
            this.chkcourse = new System.Windows.Forms.CheckBox();
            this.chkbatch = new System.Windows.Forms.CheckBox();
            this.clsComboBox1 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(22, 39);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(75, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Student Name";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.btnExit);
            this.groupBox1.Controls.Add(this.btnview);
            this.groupBox1.Controls.Add(this.lstbatch);
            this.groupBox1.Controls.Add(this.lstcourse);
            this.groupBox1.Controls.Add(this.chkcourse);
            this.groupBox1.Controls.Add(this.chkbatch);
            this.groupBox1.Controls.Add(this.clsComboBox1);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Location = new System.Drawing.Point(12, 33);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(257, 150);
            this.groupBox1.TabIndex = 4;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Identity Card";
            // 
            // btnExit
            // 
            this.btnExit.Location = new System.Drawing.Point(130, 95);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(61, 23);
            this.btnExit.TabIndex = 11;
            this.btnExit.Text = "Close";
            this.btnExit.UseVisualStyleBackColor = true;
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click_1);
            // 
            // btnview
            // 
            this.btnview.Location = new System.Drawing.Point(51, 95);
            this.btnview.Name = "btnview";
            this.btnview.Size = new System.Drawing.Size(61, 23);
            this.btnview.TabIndex = 10;
            this.btnview.Text = "View";
            this.btnview.UseVisualStyleBackColor = true;
            this.btnview.Click += new System.EventHandler(this.btnview_Click_1);
            // 
            // lstbatch
            // 
            this.lstbatch.CheckBoxes = true;
            this.lstbatch.Location = new System.Drawing.Point(468, 73);
            this.lstbatch.Name = "lstbatch";
            this.lstbatch.Size = new System.Drawing.Size(87, 88);
            this.lstbatch.TabIndex = 9;
            this.lstbatch.UseCompatibleStateImageBehavior = false;
            this.lstbatch.Visible = false;
            // 
            // lstcourse
            // 
            this.lstcourse.CheckBoxes = true;
            this.lstcourse.Location = new System.Drawing.Point(320, 73);
            this.lstcourse.Name = "lstcourse";
            this.lstcourse.Size = new System.Drawing.Size(85, 88);
            this.lstcourse.TabIndex = 8;
            this.lstcourse.UseCompatibleStateImageBehavior = false;
            this.lstcourse.Visible = false;
            // 
            // chkcourse
            // 
            this.chkcourse.AutoSize = true;
            this.chkcourse.Location = new System.Drawing.Point(258, 81);
            this.chkcourse.Name = "chkcourse";
            this.chkcourse.Size = new System.Drawing.Size(59, 17);
            this.chkcourse.TabIndex = 7;
            this.chkcourse.Text = "Course";
            this.chkcourse.UseVisualStyleBackColor = true;
            this.chkcourse.Visible = false;
            this.chkcourse.CheckedChanged += new System.EventHandler(this.chkcourse_CheckedChanged);
            // 
            // chkbatch
            // 
            this.chkbatch.AutoSize = true;
            this.chkbatch.Location = new System.Drawing.Point(415, 81);
            this.chkbatch.Name = "chkbatch";
            this.chkbatch.Size = new System.Drawing.Size(54, 17);
            this.chkbatch.TabIndex = 6;
            this.chkbatch.Text = "Batch";
            this.chkbatch.UseVisualStyleBackColor = true;
            this.chkbatch.Visible = false;
            this.chkbatch.CheckedChanged += new System.EventHandler(this.chkbatch_CheckedChanged);
            // 
            // clsComboBox1
            // 
            this.clsComboBox1.FormattingEnabled = true;
            this.clsComboBox1.Location = new System.Drawing.Point(103, 36);
            this.clsComboBox1.Name = "clsComboBox1";
            this.clsComboBox1.Size = new System.Drawing.Size(133, 21);
            this.clsComboBox1.TabIndex = 5;
            // 
            // IdentityForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FloralWhite;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "IdentityForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "IdentityForm";
            this.Load += new System.EventHandler(this.IdentityForm_Load);
            this.Resize += new System.EventHandler(this.IdentityForm_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox groupBox1;
        private VELLENO.UserComponents.ClsComboBox clsComboBox1;
        private System.Windows.Forms.CheckBox chkcourse;
        private System.Windows.Forms.CheckBox chkbatch;
        private System.Windows.Forms.ListView lstcourse;
        private System.Windows.Forms.ListView lstbatch;
        private VELLENO.UserComponents.ComButton btnExit;
        private VELLENO.UserComponents.ComButton btnview;
        private System.ComponentModel.BackgroundWorker worker;
    }
}
