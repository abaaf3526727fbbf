namespace VELLENO.Forms
{
    partial class Discount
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
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lblStudent = new System.Windows.Forms.Label();
            this.lblRemainingAmount = new System.Windows.Forms.Label();
            this.rdbPercent = new System.Windows.Forms.RadioButton();
            this.rdbAmount = new System.Windows.Forms.RadioButton();
            this.lblpercentsign = new System.Windows.Forms.Label();
            this.chkAllInstallment = new System.Windows.Forms.CheckBox();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.txtDiscount = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(15, 61);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(102, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Remaining Amount :";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(36, 31);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(81, 13);
            this.label2.TabIndex = 1;
            this.label2.Text = "Student Name :";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(62, 87);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(55, 13);
            this.label3.TabIndex = 2;
            this.label3.Text = "Discount :";
            // 
            // lblStudent
            // 
            this.lblStudent.AutoSize = true;
            this.lblStudent.Location = new System.Drawing.Point(123, 31);
            this.lblStudent.Name = "lblStudent";
            this.lblStudent.Size = new System.Drawing.Size(0, 13);
            this.lblStudent.TabIndex = 3;
            // 
            // lblRemainingAmount
            // 
            this.lblRemainingAmount.AutoSize = true;
            this.lblRemainingAmount.Location = new System.Drawing.Point(123, 62);
            this.lblRemainingAmount.Name = "lblRemainingAmount";
            this.lblRemainingAmount.Size = new System.Drawing.Size(0, 13);
            this.lblRemainingAmount.TabIndex = 4;
            // 
            // rdbPercent
            // 
            this.rdbPercent.AutoSize = true;
            this.rdbPercent.Location = new System.Drawing.Point(123, 110);
            this.rdbPercent.Name = "rdbPercent";
            this.rdbPercent.Size = new System.Drawing.Size(62, 17);
            this.rdbPercent.TabIndex = 7;
            this.rdbPercent.TabStop = true;
            this.rdbPercent.Text = "Percent";
            this.rdbPercent.UseVisualStyleBackColor = true;
            this.rdbPercent.CheckedChanged += new System.EventHandler(this.rdbPercent_CheckedChanged);
            // 
            // rdbAmount
            // 
            this.rdbAmount.AutoSize = true;
            this.rdbAmount.Checked = true;
            this.rdbAmount.Location = new System.Drawing.Point(123, 87);
            this.rdbAmount.Name = "rdbAmount";
            this.rdbAmount.Size = new System.Drawing.Size(61, 17);
            this.rdbAmount.TabIndex = 7;
            this.rdbAmount.TabStop = true;
            this.rdbAmount.Text = "Amount";
            this.rdbAmount.UseVisualStyleBackColor = true;
            this.rdbAmount.CheckedChanged += new System.EventHandler(this.rdbAmount_CheckedChanged);
            // 
            // lblpercentsign
            // 
            this.lblpercentsign.AutoSize = true;
            this.lblpercentsign.Location = new System.Drawing.Point(292, 101);
            this.lblpercentsign.Name = "lblpercentsign";
            this.lblpercentsign.Size = new System.Drawing.Size(15, 13);
            this.lblpercentsign.TabIndex = 8;
            this.lblpercentsign.Text = "%";
            this.lblpercentsign.Visible = false;
            // 
            // chkAllInstallment
            // 
            this.chkAllInstallment.AutoSize = true;
            this.chkAllInstallment.Location = new System.Drawing.Point(123, 133);
            this.chkAllInstallment.Name = "chkAllInstallment";
            this.chkAllInstallment.Size = new System.Drawing.Size(138, 17);
            this.chkAllInstallment.TabIndex = 10;
            this.chkAllInstallment.Text = "Apply on all Installments";
            this.chkAllInstallment.UseVisualStyleBackColor = true;
            // 
            // comButton2
            // 
            this.comButton2.Location = new System.Drawing.Point(207, 171);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(56, 23);
            this.comButton2.TabIndex = 9;
            this.comButton2.Text = "Cancel";
            this.comButton2.UseVisualStyleBackColor = true;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(129, 171);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(62, 23);
            this.comButton1.TabIndex = 6;
            this.comButton1.Text = "Apply";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // txtDiscount
            // 
            this.txtDiscount.Location = new System.Drawing.Point(224, 98);
            this.txtDiscount.MaxLength = 6;
            this.txtDiscount.Name = "txtDiscount";
            this.txtDiscount.Size = new System.Drawing.Size(62, 20);
            this.txtDiscount.TabIndex = 5;
            // 
            // Discount
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(405, 233);
            this.Controls.Add(this.chkAllInstallment);
            this.Controls.Add(this.comButton2);
            this.Controls.Add(this.lblpercentsign);
            this.Controls.Add(this.rdbAmount);
            this.Controls.Add(this.rdbPercent);
            this.Controls.Add(this.comButton1);
            this.Controls.Add(this.txtDiscount);
            this.Controls.Add(this.lblRemainingAmount);
            this.Controls.Add(this.lblStudent);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "Discount";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Discount";
            this.Load += new System.EventHandler(this.Discount_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label lblStudent;
        private System.Windows.Forms.Label lblRemainingAmount;
        private VELLENO.UserComponents.ClsNumbers txtDiscount;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.RadioButton rdbPercent;
        private System.Windows.Forms.RadioButton rdbAmount;
        private System.Windows.Forms.Label lblpercentsign;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.CheckBox chkAllInstallment;
    }
}
