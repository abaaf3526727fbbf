namespace VELLENO.Forms
{
    partial class frmUpgrade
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmUpgrade));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.lblWaitMsg = new System.Windows.Forms.Label();
            this.lblDestinationDatabase = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.lblSteps = new System.Windows.Forms.Label();
            this.lblProgressMsg = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.lblTrainerPayment = new System.Windows.Forms.Label();
            this.btnCreateBlankDB = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnDestinatinBrowse = new VELLENO.UserComponents.ComButton(this.components);
            this.txtDestinationPath = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnSourceBrowse = new VELLENO.UserComponents.ComButton(this.components);
            this.txtSourcePath = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnUpgrade = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.lblWaitMsg);
            this.groupBox1.Controls.Add(this.btnCreateBlankDB);
            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Controls.Add(this.lblDestinationDatabase);
            this.groupBox1.Controls.Add(this.btnDestinatinBrowse);
            this.groupBox1.Controls.Add(this.txtDestinationPath);
            this.groupBox1.Controls.Add(this.label11);
            this.groupBox1.Controls.Add(this.btnSourceBrowse);
            this.groupBox1.Controls.Add(this.txtSourcePath);
            this.groupBox1.Controls.Add(this.btnUpgrade);
            this.groupBox1.Location = new System.Drawing.Point(36, 66);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(388, 142);
            this.groupBox1.TabIndex = 7;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Upgrade Old Version(3.0+) To Current Version";
            // 
            // lblWaitMsg
            // 
            this.lblWaitMsg.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWaitMsg.ForeColor = System.Drawing.Color.Red;
            this.lblWaitMsg.Location = new System.Drawing.Point(128, 16);
            this.lblWaitMsg.Name = "lblWaitMsg";
            this.lblWaitMsg.Size = new System.Drawing.Size(104, 16);
            this.lblWaitMsg.TabIndex = 16;
            this.lblWaitMsg.Text = "Please Wait.....";
            this.lblWaitMsg.Visible = false;
            // 
            // lblDestinationDatabase
            // 
            this.lblDestinationDatabase.AutoSize = true;
            this.lblDestinationDatabase.Location = new System.Drawing.Point(25, 69);
            this.lblDestinationDatabase.Name = "lblDestinationDatabase";
            this.lblDestinationDatabase.Size = new System.Drawing.Size(162, 13);
            this.lblDestinationDatabase.TabIndex = 13;
            this.lblDestinationDatabase.Text = "Select the destination database  ";
            this.lblDestinationDatabase.Visible = false;
            // 
            // label11
            // 
            this.label11.Location = new System.Drawing.Point(25, 32);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(277, 13);
            this.label11.TabIndex = 10;
            this.label11.Text = "Select the source database to upgrade in Current Version";
            // 
            // lblSteps
            // 
            this.lblSteps.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblSteps.Location = new System.Drawing.Point(35, 211);
            this.lblSteps.Name = "lblSteps";
            this.lblSteps.Size = new System.Drawing.Size(429, 65);
            this.lblSteps.TabIndex = 14;
            this.lblSteps.Text = resources.GetString("lblSteps.Text");
            // 
            // lblProgressMsg
            // 
            this.lblProgressMsg.AutoSize = true;
            this.lblProgressMsg.Location = new System.Drawing.Point(73, 432);
            this.lblProgressMsg.Name = "lblProgressMsg";
            this.lblProgressMsg.Size = new System.Drawing.Size(0, 13);
            this.lblProgressMsg.TabIndex = 15;
            // 
            // label1
            // 
            this.label1.ForeColor = System.Drawing.Color.Red;
            this.label1.Location = new System.Drawing.Point(35, 289);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(419, 13);
            this.label1.TabIndex = 16;
            this.label1.Text = "*WARNING: When you upgrade the database, data in the current database will be lost.";
            // 
            // lblTrainerPayment
            // 
            this.lblTrainerPayment.AutoSize = true;
            this.lblTrainerPayment.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, ((System.Drawing.FontStyle)((System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline))), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTrainerPayment.Location = new System.Drawing.Point(191, 17);
            this.lblTrainerPayment.Name = "lblTrainerPayment";
            this.lblTrainerPayment.Size = new System.Drawing.Size(78, 20);
            this.lblTrainerPayment.TabIndex = 17;
            this.lblTrainerPayment.Text = "Upgrade";
            // 
            // btnCreateBlankDB
            // 
            this.btnCreateBlankDB.BackColor = System.Drawing.Color.Transparent;
            this.btnCreateBlankDB.ForeColor = System.Drawing.Color.Black;
            this.btnCreateBlankDB.Location = new System.Drawing.Point(39, 108);
            this.btnCreateBlankDB.Name = "btnCreateBlankDB";
            this.btnCreateBlankDB.Size = new System.Drawing.Size(128, 24);
            this.btnCreateBlankDB.TabIndex = 15;
            this.btnCreateBlankDB.Text = "Create Blank DataBase";
            this.btnCreateBlankDB.UseVisualStyleBackColor = false;
            this.btnCreateBlankDB.Visible = false;
            this.btnCreateBlankDB.Click += new System.EventHandler(this.btnCreateBlankDB_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.ForeColor = System.Drawing.Color.Black;
            this.btnCancel.Location = new System.Drawing.Point(266, 108);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 24);
            this.btnCancel.TabIndex = 14;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = false;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnDestinatinBrowse
            // 
            this.btnDestinatinBrowse.BackColor = System.Drawing.Color.Transparent;
            this.btnDestinatinBrowse.Location = new System.Drawing.Point(305, 82);
            this.btnDestinatinBrowse.Name = "btnDestinatinBrowse";
            this.btnDestinatinBrowse.Size = new System.Drawing.Size(53, 23);
            this.btnDestinatinBrowse.TabIndex = 12;
            this.btnDestinatinBrowse.Text = "Browse";
            this.btnDestinatinBrowse.UseVisualStyleBackColor = false;
            this.btnDestinatinBrowse.Visible = false;
            this.btnDestinatinBrowse.Click += new System.EventHandler(this.btnDestinatinBrowse_Click);
            // 
            // txtDestinationPath
            // 
            this.txtDestinationPath.Location = new System.Drawing.Point(28, 85);
            this.txtDestinationPath.Name = "txtDestinationPath";
            this.txtDestinationPath.ReadOnly = true;
            this.txtDestinationPath.Size = new System.Drawing.Size(266, 20);
            this.txtDestinationPath.TabIndex = 11;
            this.txtDestinationPath.Visible = false;
            // 
            // btnSourceBrowse
            // 
            this.btnSourceBrowse.BackColor = System.Drawing.Color.Transparent;
            this.btnSourceBrowse.Location = new System.Drawing.Point(305, 46);
            this.btnSourceBrowse.Name = "btnSourceBrowse";
            this.btnSourceBrowse.Size = new System.Drawing.Size(53, 23);
            this.btnSourceBrowse.TabIndex = 9;
            this.btnSourceBrowse.Text = "Browse";
            this.btnSourceBrowse.UseVisualStyleBackColor = false;
            this.btnSourceBrowse.Click += new System.EventHandler(this.btnSourceBrowse_Click);
            // 
            // txtSourcePath
            // 
            this.txtSourcePath.Location = new System.Drawing.Point(28, 48);
            this.txtSourcePath.Name = "txtSourcePath";
            this.txtSourcePath.ReadOnly = true;
            this.txtSourcePath.Size = new System.Drawing.Size(271, 20);
            this.txtSourcePath.TabIndex = 8;
            // 
            // btnUpgrade
            // 
            this.btnUpgrade.BackColor = System.Drawing.Color.Transparent;
            this.btnUpgrade.ForeColor = System.Drawing.Color.Black;
            this.btnUpgrade.Location = new System.Drawing.Point(179, 108);
            this.btnUpgrade.Name = "btnUpgrade";
            this.btnUpgrade.Size = new System.Drawing.Size(75, 24);
            this.btnUpgrade.TabIndex = 7;
            this.btnUpgrade.Text = "Upgrade";
            this.btnUpgrade.UseVisualStyleBackColor = false;
            this.btnUpgrade.Click += new System.EventHandler(this.btnUpgrade_Click);
            // 
            // frmUpgrade
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.lblTrainerPayment);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lblProgressMsg);
            this.Controls.Add(this.lblSteps);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmUpgrade";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "CopyTable";
            this.Resize += new System.EventHandler(this.frmCopyTable_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private VELLENO.UserComponents.ComButton btnUpgrade;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private VELLENO.UserComponents.clsAlphaNumTbx txtSourcePath;
        private VELLENO.UserComponents.ComButton btnSourceBrowse;
        private System.Windows.Forms.Label label11;
        private VELLENO.UserComponents.ComButton btnCancel;
        private System.Windows.Forms.Label lblDestinationDatabase;
        private VELLENO.UserComponents.ComButton btnDestinatinBrowse;
        private VELLENO.UserComponents.clsAlphaNumTbx txtDestinationPath;
        private VELLENO.UserComponents.ComButton btnCreateBlankDB;
        private System.Windows.Forms.Label lblWaitMsg;
        private System.Windows.Forms.Label lblSteps;
        private System.Windows.Forms.Label lblProgressMsg;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblTrainerPayment;
    }
}
