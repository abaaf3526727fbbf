namespace VELLENO.Forms
{
    partial class license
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
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lblMachineCode = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnOk = new VELLENO.UserComponents.ComButton(this.components);
            this.txtUnlockKey5 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtUnlockKey4 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtUnlockKey3 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtUnlockKey2 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtUnlockKey1 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtAppKey5 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtAppKey4 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtAppKey3 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtAppKey2 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtAppKey1 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.rdbTrial = new System.Windows.Forms.RadioButton();
            this.rdbPremium = new System.Windows.Forms.RadioButton();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(74, 52);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(82, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Machine Code :";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(74, 83);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(86, 13);
            this.label2.TabIndex = 1;
            this.label2.Text = "Application Key :";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(74, 114);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(68, 13);
            this.label3.TabIndex = 2;
            this.label3.Text = "Unlock Key :";
            // 
            // lblMachineCode
            // 
            this.lblMachineCode.AutoSize = true;
            this.lblMachineCode.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMachineCode.ForeColor = System.Drawing.Color.Red;
            this.lblMachineCode.Location = new System.Drawing.Point(173, 50);
            this.lblMachineCode.Name = "lblMachineCode";
            this.lblMachineCode.Size = new System.Drawing.Size(0, 16);
            this.lblMachineCode.TabIndex = 13;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new System.Drawing.Point(74, 146);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(544, 13);
            this.label4.TabIndex = 14;
            this.label4.Text = "Note: Please contact BellaRo Solutions Pvt. Ltd. at +910000000000 for obtaining Application key and Unlock key.";
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(472, 83);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(73, 23);
            this.btnCancel.TabIndex = 16;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOk
            // 
            this.btnOk.Location = new System.Drawing.Point(482, 52);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(51, 23);
            this.btnOk.TabIndex = 15;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // txtUnlockKey5
            // 
            this.txtUnlockKey5.Location = new System.Drawing.Point(396, 111);
            this.txtUnlockKey5.MaxLength = 6;
            this.txtUnlockKey5.Name = "txtUnlockKey5";
            this.txtUnlockKey5.Size = new System.Drawing.Size(56, 20);
            this.txtUnlockKey5.TabIndex = 12;
            this.txtUnlockKey5.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUnlockKey5_KeyDown);
            // 
            // txtUnlockKey4
            // 
            this.txtUnlockKey4.Location = new System.Drawing.Point(334, 111);
            this.txtUnlockKey4.MaxLength = 6;
            this.txtUnlockKey4.Name = "txtUnlockKey4";
            this.txtUnlockKey4.Size = new System.Drawing.Size(56, 20);
            this.txtUnlockKey4.TabIndex = 11;
            this.txtUnlockKey4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUnlockKey4_KeyDown);
            // 
            // txtUnlockKey3
            // 
            this.txtUnlockKey3.Location = new System.Drawing.Point(272, 111);
            this.txtUnlockKey3.MaxLength = 6;
            this.txtUnlockKey3.Name = "txtUnlockKey3";
            this.txtUnlockKey3.Size = new System.Drawing.Size(56, 20);
            this.txtUnlockKey3.TabIndex = 10;
            this.txtUnlockKey3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUnlockKey3_KeyDown);
            // 
            // txtUnlockKey2
            // 
            this.txtUnlockKey2.Location = new System.Drawing.Point(210, 111);
            this.txtUnlockKey2.MaxLength = 6;
            this.txtUnlockKey2.Name = "txtUnlockKey2";
            this.txtUnlockKey2.Size = new System.Drawing.Size(56, 20);
            this.txtUnlockKey2.TabIndex = 9;
            this.txtUnlockKey2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUnlockKey2_KeyDown);
            // 
            // txtUnlockKey1
            // 
            this.txtUnlockKey1.Location = new System.Drawing.Point(148, 111);
            this.txtUnlockKey1.MaxLength = 35;
            this.txtUnlockKey1.Name = "txtUnlockKey1";
            this.txtUnlockKey1.Size = new System.Drawing.Size(56, 20);
            this.txtUnlockKey1.TabIndex = 8;
            this.txtUnlockKey1.TextChanged += new System.EventHandler(this.txtUnlockKey1_TextChanged);
            this.txtUnlockKey1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUnlockKey1_KeyDown);
            // 
            // txtAppKey5
            // 
            this.txtAppKey5.Location = new System.Drawing.Point(372, 80);
            this.txtAppKey5.MaxLength = 5;
            this.txtAppKey5.Name = "txtAppKey5";
            this.txtAppKey5.Size = new System.Drawing.Size(43, 20);
            this.txtAppKey5.TabIndex = 7;
            this.txtAppKey5.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtAppKey5_KeyDown);
            // 
            // txtAppKey4
            // 
            this.txtAppKey4.Location = new System.Drawing.Point(323, 80);
            this.txtAppKey4.MaxLength = 5;
            this.txtAppKey4.Name = "txtAppKey4";
            this.txtAppKey4.Size = new System.Drawing.Size(43, 20);
            this.txtAppKey4.TabIndex = 6;
            this.txtAppKey4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtAppKey4_KeyDown);
            // 
            // txtAppKey3
            // 
            this.txtAppKey3.Location = new System.Drawing.Point(274, 80);
            this.txtAppKey3.MaxLength = 5;
            this.txtAppKey3.Name = "txtAppKey3";
            this.txtAppKey3.Size = new System.Drawing.Size(43, 20);
            this.txtAppKey3.TabIndex = 5;
            this.txtAppKey3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtAppKey3_KeyDown);
            // 
            // txtAppKey2
            // 
            this.txtAppKey2.Location = new System.Drawing.Point(225, 80);
            this.txtAppKey2.MaxLength = 5;
            this.txtAppKey2.Name = "txtAppKey2";
            this.txtAppKey2.Size = new System.Drawing.Size(43, 20);
            this.txtAppKey2.TabIndex = 4;
            this.txtAppKey2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtAppKey2_KeyDown);
            // 
            // txtAppKey1
            // 
            this.txtAppKey1.Location = new System.Drawing.Point(176, 80);
            this.txtAppKey1.MaxLength = 30;
            this.txtAppKey1.Name = "txtAppKey1";
            this.txtAppKey1.Size = new System.Drawing.Size(43, 20);
            this.txtAppKey1.TabIndex = 3;
            this.txtAppKey1.TextChanged += new System.EventHandler(this.txtAppKey1_TextChanged);
            this.txtAppKey1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtAppKey1_KeyDown);
            // 
            // rdbTrial
            // 
            this.rdbTrial.AutoSize = true;
            this.rdbTrial.Checked = true;
            this.rdbTrial.Location = new System.Drawing.Point(75, 20);
            this.rdbTrial.Name = "rdbTrial";
            this.rdbTrial.Size = new System.Drawing.Size(45, 17);
            this.rdbTrial.TabIndex = 17;
            this.rdbTrial.TabStop = true;
            this.rdbTrial.Text = "Trial";
            this.rdbTrial.UseVisualStyleBackColor = true;
            // 
            // rdbPremium
            // 
            this.rdbPremium.AutoSize = true;
            this.rdbPremium.Location = new System.Drawing.Point(148, 20);
            this.rdbPremium.Name = "rdbPremium";
            this.rdbPremium.Size = new System.Drawing.Size(65, 17);
            this.rdbPremium.TabIndex = 18;
            this.rdbPremium.Text = "Premium";
            this.rdbPremium.UseVisualStyleBackColor = true;
            // 
            // license
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FloralWhite;
            this.ClientSize = new System.Drawing.Size(636, 183);
            this.Controls.Add(this.rdbPremium);
            this.Controls.Add(this.rdbTrial);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.lblMachineCode);
            this.Controls.Add(this.txtUnlockKey5);
            this.Controls.Add(this.txtUnlockKey4);
            this.Controls.Add(this.txtUnlockKey3);
            this.Controls.Add(this.txtUnlockKey2);
            this.Controls.Add(this.txtUnlockKey1);
            this.Controls.Add(this.txtAppKey5);
            this.Controls.Add(this.txtAppKey4);
            this.Controls.Add(this.txtAppKey3);
            this.Controls.Add(this.txtAppKey2);
            this.Controls.Add(this.txtAppKey1);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "license";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "license";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.license_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private VELLENO.UserComponents.ClsNumbers txtAppKey1;
        private VELLENO.UserComponents.ClsNumbers txtAppKey2;
        private VELLENO.UserComponents.ClsNumbers txtAppKey3;
        private VELLENO.UserComponents.ClsNumbers txtAppKey4;
        private VELLENO.UserComponents.ClsNumbers txtAppKey5;
        private VELLENO.UserComponents.ClsNumbers txtUnlockKey1;
        private VELLENO.UserComponents.ClsNumbers txtUnlockKey2;
        private VELLENO.UserComponents.ClsNumbers txtUnlockKey3;
        private VELLENO.UserComponents.ClsNumbers txtUnlockKey4;
        private VELLENO.UserComponents.ClsNumbers txtUnlockKey5;
        private System.Windows.Forms.Label lblMachineCode;
        private System.Windows.Forms.Label label4;
        private VELLENO.UserComponents.ComButton btnOk;
        private VELLENO.UserComponents.ComButton btnCancel;
        private System.Windows.Forms.RadioButton rdbTrial;
        private System.Windows.Forms.RadioButton rdbPremium;
    }
}
