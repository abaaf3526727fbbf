namespace VELLENO.Forms
{
    partial class Administrator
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
            this.label1 = new System.Windows.Forms.Label();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnGO = new VELLENO.UserComponents.ComButton(this.components);
            this.txtAdminPass = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(30, 22);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(182, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Please enter administrator password :";
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(115, 73);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(51, 23);
            this.comButton1.TabIndex = 3;
            this.comButton1.Text = "Cancel";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // btnGO
            // 
            this.btnGO.Location = new System.Drawing.Point(194, 45);
            this.btnGO.Name = "btnGO";
            this.btnGO.Size = new System.Drawing.Size(31, 23);
            this.btnGO.TabIndex = 2;
            this.btnGO.Text = "Go";
            this.btnGO.UseVisualStyleBackColor = true;
            this.btnGO.Click += new System.EventHandler(this.btnGO_Click);
            // 
            // txtAdminPass
            // 
            this.txtAdminPass.Location = new System.Drawing.Point(33, 47);
            this.txtAdminPass.Name = "txtAdminPass";
            this.txtAdminPass.Size = new System.Drawing.Size(155, 20);
            this.txtAdminPass.TabIndex = 1;
            // 
            // Administrator
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(272, 103);
            this.Controls.Add(this.comButton1);
            this.Controls.Add(this.btnGO);
            this.Controls.Add(this.txtAdminPass);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "Administrator";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Administrator";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Label label1;
        private VELLENO.UserComponents.clsAlphaNumTbx txtAdminPass;
        private VELLENO.UserComponents.ComButton btnGO;
        private VELLENO.UserComponents.ComButton comButton1;
    }
}
