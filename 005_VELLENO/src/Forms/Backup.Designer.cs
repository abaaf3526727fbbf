namespace VELLENO.Forms
{
    partial class Backup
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
            this.btnRestoreDone = new VELLENO.UserComponents.ComButton(this.components);
            this.txtRestore = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnRestore = new VELLENO.UserComponents.ComButton(this.components);
            this.label15 = new System.Windows.Forms.Label();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.btnGoBackup = new VELLENO.UserComponents.ComButton(this.components);
            this.txtBackupPath = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label11 = new System.Windows.Forms.Label();
            this.btnBackup = new VELLENO.UserComponents.ComButton(this.components);
            this.folderBrowserDialog1 = new System.Windows.Forms.FolderBrowserDialog();
            this.folderBrowserDialog2 = new System.Windows.Forms.FolderBrowserDialog();
            this.label1 = new System.Windows.Forms.Label();
            this.cmdCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbLastBckDate = new System.Windows.Forms.GroupBox();
            this.lblLastBackupTime = new System.Windows.Forms.Label();
            this.lblShowLastBckupdt = new System.Windows.Forms.Label();
            this.groupBox7.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.grpbLastBckDate.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox7
            // 
            this.groupBox7.Controls.Add(this.btnRestoreDone);
            this.groupBox7.Controls.Add(this.txtRestore);
            this.groupBox7.Controls.Add(this.btnRestore);
            this.groupBox7.Controls.Add(this.label15);
            this.groupBox7.Location = new System.Drawing.Point(83, 209);
            this.groupBox7.Name = "groupBox7";
            this.groupBox7.Size = new System.Drawing.Size(372, 100);
            this.groupBox7.TabIndex = 1;
            this.groupBox7.TabStop = false;
            this.groupBox7.Text = "Restore";
            // 
            // btnRestoreDone
            // 
            this.btnRestoreDone.BackColor = System.Drawing.Color.Transparent;
            this.btnRestoreDone.Location = new System.Drawing.Point(256, 70);
            this.btnRestoreDone.Name = "btnRestoreDone";
            this.btnRestoreDone.Size = new System.Drawing.Size(32, 23);
            this.btnRestoreDone.TabIndex = 2;
            this.btnRestoreDone.Text = "Go";
            this.btnRestoreDone.UseVisualStyleBackColor = false;
            this.btnRestoreDone.Click += new System.EventHandler(this.btnRestoreDone_Click);
            // 
            // txtRestore
            // 
            this.txtRestore.Location = new System.Drawing.Point(62, 44);
            this.txtRestore.Name = "txtRestore";
            this.txtRestore.ReadOnly = true;
            this.txtRestore.Size = new System.Drawing.Size(228, 20);
            this.txtRestore.TabIndex = 0;
            // 
            // btnRestore
            // 
            this.btnRestore.BackColor = System.Drawing.Color.Transparent;
            this.btnRestore.Location = new System.Drawing.Point(296, 41);
            this.btnRestore.Name = "btnRestore";
            this.btnRestore.Size = new System.Drawing.Size(53, 23);
            this.btnRestore.TabIndex = 1;
            this.btnRestore.Text = "Browse";
            this.btnRestore.UseVisualStyleBackColor = false;
            this.btnRestore.Click += new System.EventHandler(this.btnRestore_Click);
            // 
            // label15
            // 
            this.label15.Location = new System.Drawing.Point(59, 28);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(244, 13);
            this.label15.TabIndex = 0;
            this.label15.Text = "Select folder from where you want to restore data :";
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this.btnGoBackup);
            this.groupBox6.Controls.Add(this.txtBackupPath);
            this.groupBox6.Controls.Add(this.label11);
            this.groupBox6.Controls.Add(this.btnBackup);
            this.groupBox6.Location = new System.Drawing.Point(83, 107);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(372, 96);
            this.groupBox6.TabIndex = 0;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "Backup";
            // 
            // btnGoBackup
            // 
            this.btnGoBackup.BackColor = System.Drawing.Color.Transparent;
            this.btnGoBackup.Location = new System.Drawing.Point(256, 65);
            this.btnGoBackup.Name = "btnGoBackup";
            this.btnGoBackup.Size = new System.Drawing.Size(34, 23);
            this.btnGoBackup.TabIndex = 2;
            this.btnGoBackup.Text = "Go";
            this.btnGoBackup.UseVisualStyleBackColor = false;
            this.btnGoBackup.Click += new System.EventHandler(this.btnGoBackup_Click);
            // 
            // txtBackupPath
            // 
            this.txtBackupPath.Location = new System.Drawing.Point(62, 39);
            this.txtBackupPath.Name = "txtBackupPath";
            this.txtBackupPath.ReadOnly = true;
            this.txtBackupPath.Size = new System.Drawing.Size(228, 20);
            this.txtBackupPath.TabIndex = 0;
            // 
            // label11
            // 
            this.label11.Location = new System.Drawing.Point(59, 16);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(261, 13);
            this.label11.TabIndex = 2;
            this.label11.Text = "Select the folder where you want to take the backup :";
            // 
            // btnBackup
            // 
            this.btnBackup.BackColor = System.Drawing.Color.Transparent;
            this.btnBackup.Location = new System.Drawing.Point(296, 36);
            this.btnBackup.Name = "btnBackup";
            this.btnBackup.Size = new System.Drawing.Size(53, 23);
            this.btnBackup.TabIndex = 1;
            this.btnBackup.Text = "Browse";
            this.btnBackup.UseVisualStyleBackColor = false;
            this.btnBackup.Click += new System.EventHandler(this.btnBackup_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(186, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(178, 20);
            this.label1.TabIndex = 2;
            this.label1.Text = "Backup and Restore ";
            // 
            // cmdCancel
            // 
            this.cmdCancel.BackColor = System.Drawing.Color.Transparent;
            this.cmdCancel.Location = new System.Drawing.Point(249, 332);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(53, 23);
            this.cmdCancel.TabIndex = 0;
            this.cmdCancel.Text = "Close";
            this.cmdCancel.UseVisualStyleBackColor = false;
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            // 
            // grpbLastBckDate
            // 
            this.grpbLastBckDate.Controls.Add(this.lblLastBackupTime);
            this.grpbLastBckDate.Controls.Add(this.lblShowLastBckupdt);
            this.grpbLastBckDate.Location = new System.Drawing.Point(83, 42);
            this.grpbLastBckDate.Name = "grpbLastBckDate";
            this.grpbLastBckDate.Size = new System.Drawing.Size(372, 59);
            this.grpbLastBckDate.TabIndex = 6;
            this.grpbLastBckDate.TabStop = false;
            this.grpbLastBckDate.Text = "Last Backup";
            // 
            // lblLastBackupTime
            // 
            this.lblLastBackupTime.Location = new System.Drawing.Point(59, 30);
            this.lblLastBackupTime.Name = "lblLastBackupTime";
            this.lblLastBackupTime.Size = new System.Drawing.Size(117, 13);
            this.lblLastBackupTime.TabIndex = 3;
            this.lblLastBackupTime.Text = "Last backup taken on :";
            // 
            // lblShowLastBckupdt
            // 
            this.lblShowLastBckupdt.AutoSize = true;
            this.lblShowLastBckupdt.Location = new System.Drawing.Point(181, 30);
            this.lblShowLastBckupdt.Name = "lblShowLastBckupdt";
            this.lblShowLastBckupdt.Size = new System.Drawing.Size(89, 13);
            this.lblShowLastBckupdt.TabIndex = 4;
            this.lblShowLastBckupdt.Text = "last back up date";
            // 
            // Backup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbLastBckDate);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this.groupBox7);
            this.Controls.Add(this.groupBox6);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "Backup";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Backup";
            this.Load += new System.EventHandler(this.Backup_Load);
            this.Resize += new System.EventHandler(this.Backup_Resize);
            this.groupBox7.ResumeLayout(false);
            this.groupBox7.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.grpbLastBckDate.ResumeLayout(false);
            this.grpbLastBckDate.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox7;
        private VELLENO.UserComponents.ComButton btnRestoreDone;
        private VELLENO.UserComponents.clsAlphaNumTbx txtRestore;
        private VELLENO.UserComponents.ComButton btnRestore;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.GroupBox groupBox6;
        private VELLENO.UserComponents.ComButton btnGoBackup;
        private VELLENO.UserComponents.clsAlphaNumTbx txtBackupPath;
        private System.Windows.Forms.Label label11;
        private VELLENO.UserComponents.ComButton btnBackup;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog1;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog2;
        private VELLENO.UserComponents.ComButton cmdCancel;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox grpbLastBckDate;
        private System.Windows.Forms.Label lblLastBackupTime;
        private System.Windows.Forms.Label lblShowLastBckupdt;
    }
}
