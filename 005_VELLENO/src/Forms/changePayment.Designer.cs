namespace VELLENO.Forms
{
    partial class changePayment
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
            this.label4 = new System.Windows.Forms.Label();
            this.dtpaymentdate = new System.Windows.Forms.DateTimePicker();
            this.gbChequeDetails = new System.Windows.Forms.GroupBox();
            this.txtBankAddress = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.lblBankBranch = new System.Windows.Forms.Label();
            this.txtBankName = new VELLENO.UserComponents.clsChar(this.components);
            this.lblBankName = new System.Windows.Forms.Label();
            this.txtCheckno = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblChequeNo = new System.Windows.Forms.Label();
            this.chkCheque = new System.Windows.Forms.CheckBox();
            this.btncancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnsave = new VELLENO.UserComponents.ComButton(this.components);
            this.txtinstallmentamount = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txttax = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtpayamount = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblProvReceiptNo = new System.Windows.Forms.Label();
            this.txtProvReceiptNo = new System.Windows.Forms.TextBox();
            this.lblTaxRate = new System.Windows.Forms.Label();
            this.txtMonthlyTaxRate = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.btnSetMonthlyTaxRate = new VELLENO.UserComponents.ComButton(this.components);
            this.gbChequeDetails.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(7, 18);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(136, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Pay Amount(Including tax) :";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(112, 46);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(31, 13);
            this.label2.TabIndex = 2;
            this.label2.Text = "Tax :";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(41, 72);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(102, 13);
            this.label3.TabIndex = 4;
            this.label3.Text = "Installment Amount :";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(63, 101);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(80, 13);
            this.label4.TabIndex = 7;
            this.label4.Text = "Payment Date :";
            // 
            // dtpaymentdate
            // 
            this.dtpaymentdate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpaymentdate.Location = new System.Drawing.Point(147, 97);
            this.dtpaymentdate.Name = "dtpaymentdate";
            this.dtpaymentdate.Size = new System.Drawing.Size(100, 20);
            this.dtpaymentdate.TabIndex = 8;
            // 
            // gbChequeDetails
            // 
            this.gbChequeDetails.Controls.Add(this.txtBankAddress);
            this.gbChequeDetails.Controls.Add(this.lblBankBranch);
            this.gbChequeDetails.Controls.Add(this.txtBankName);
            this.gbChequeDetails.Controls.Add(this.lblBankName);
            this.gbChequeDetails.Controls.Add(this.txtCheckno);
            this.gbChequeDetails.Controls.Add(this.lblChequeNo);
            this.gbChequeDetails.Location = new System.Drawing.Point(44, 179);
            this.gbChequeDetails.Name = "gbChequeDetails";
            this.gbChequeDetails.Size = new System.Drawing.Size(353, 115);
            this.gbChequeDetails.TabIndex = 10;
            this.gbChequeDetails.TabStop = false;
            this.gbChequeDetails.Visible = false;
            // 
            // txtBankAddress
            // 
            this.txtBankAddress.Location = new System.Drawing.Point(105, 68);
            this.txtBankAddress.MaxLength = 150;
            this.txtBankAddress.Multiline = true;
            this.txtBankAddress.Name = "txtBankAddress";
            this.txtBankAddress.Size = new System.Drawing.Size(232, 38);
            this.txtBankAddress.TabIndex = 37;
            // 
            // lblBankBranch
            // 
            this.lblBankBranch.AutoSize = true;
            this.lblBankBranch.Location = new System.Drawing.Point(52, 71);
            this.lblBankBranch.Name = "lblBankBranch";
            this.lblBankBranch.Size = new System.Drawing.Size(47, 13);
            this.lblBankBranch.TabIndex = 40;
            this.lblBankBranch.Text = "Branch :";
            // 
            // txtBankName
            // 
            this.txtBankName.Location = new System.Drawing.Point(105, 43);
            this.txtBankName.MaxLength = 50;
            this.txtBankName.Name = "txtBankName";
            this.txtBankName.Size = new System.Drawing.Size(232, 20);
            this.txtBankName.TabIndex = 36;
            // 
            // lblBankName
            // 
            this.lblBankName.AutoSize = true;
            this.lblBankName.Location = new System.Drawing.Point(32, 43);
            this.lblBankName.Name = "lblBankName";
            this.lblBankName.Size = new System.Drawing.Size(69, 13);
            this.lblBankName.TabIndex = 39;
            this.lblBankName.Text = "Bank Name :";
            // 
            // txtCheckno
            // 
            this.txtCheckno.Location = new System.Drawing.Point(105, 18);
            this.txtCheckno.MaxLength = 6;
            this.txtCheckno.Name = "txtCheckno";
            this.txtCheckno.Size = new System.Drawing.Size(141, 20);
            this.txtCheckno.TabIndex = 35;
            // 
            // lblChequeNo
            // 
            this.lblChequeNo.AutoSize = true;
            this.lblChequeNo.Location = new System.Drawing.Point(11, 18);
            this.lblChequeNo.Name = "lblChequeNo";
            this.lblChequeNo.Size = new System.Drawing.Size(90, 13);
            this.lblChequeNo.TabIndex = 38;
            this.lblChequeNo.Text = "Cheque Number :";
            // 
            // chkCheque
            // 
            this.chkCheque.AutoSize = true;
            this.chkCheque.Location = new System.Drawing.Point(44, 156);
            this.chkCheque.Name = "chkCheque";
            this.chkCheque.Size = new System.Drawing.Size(78, 17);
            this.chkCheque.TabIndex = 11;
            this.chkCheque.Text = "By Cheque";
            this.chkCheque.UseVisualStyleBackColor = true;
            this.chkCheque.CheckedChanged += new System.EventHandler(this.chkCheque_CheckedChanged);
            // 
            // btncancel
            // 
            this.btncancel.Location = new System.Drawing.Point(199, 296);
            this.btncancel.Name = "btncancel";
            this.btncancel.Size = new System.Drawing.Size(48, 23);
            this.btncancel.TabIndex = 9;
            this.btncancel.Text = "Cancel";
            this.btncancel.UseVisualStyleBackColor = true;
            this.btncancel.Click += new System.EventHandler(this.btncancel_Click);
            // 
            // btnsave
            // 
            this.btnsave.Location = new System.Drawing.Point(127, 296);
            this.btnsave.Name = "btnsave";
            this.btnsave.Size = new System.Drawing.Size(52, 23);
            this.btnsave.TabIndex = 6;
            this.btnsave.Text = "Save";
            this.btnsave.UseVisualStyleBackColor = true;
            this.btnsave.Click += new System.EventHandler(this.btnsave_Click);
            // 
            // txtinstallmentamount
            // 
            this.txtinstallmentamount.Enabled = false;
            this.txtinstallmentamount.Location = new System.Drawing.Point(147, 69);
            this.txtinstallmentamount.Name = "txtinstallmentamount";
            this.txtinstallmentamount.Size = new System.Drawing.Size(100, 20);
            this.txtinstallmentamount.TabIndex = 5;
            // 
            // txttax
            // 
            this.txttax.Enabled = false;
            this.txttax.Location = new System.Drawing.Point(147, 43);
            this.txttax.Name = "txttax";
            this.txttax.Size = new System.Drawing.Size(100, 20);
            this.txttax.TabIndex = 3;
            // 
            // txtpayamount
            // 
            this.txtpayamount.Location = new System.Drawing.Point(147, 15);
            this.txtpayamount.MaxLength = 6;
            this.txtpayamount.Name = "txtpayamount";
            this.txtpayamount.Size = new System.Drawing.Size(100, 20);
            this.txtpayamount.TabIndex = 1;
            this.txtpayamount.TextChanged += new System.EventHandler(this.txtpayamount_TextChanged_1);
            // 
            // lblProvReceiptNo
            // 
            this.lblProvReceiptNo.AutoSize = true;
            this.lblProvReceiptNo.Location = new System.Drawing.Point(19, 128);
            this.lblProvReceiptNo.Name = "lblProvReceiptNo";
            this.lblProvReceiptNo.Size = new System.Drawing.Size(124, 13);
            this.lblProvReceiptNo.TabIndex = 12;
            this.lblProvReceiptNo.Text = "Provisional Receipt No. :";
            // 
            // txtProvReceiptNo
            // 
            this.txtProvReceiptNo.Location = new System.Drawing.Point(147, 125);
            this.txtProvReceiptNo.Name = "txtProvReceiptNo";
            this.txtProvReceiptNo.Size = new System.Drawing.Size(100, 20);
            this.txtProvReceiptNo.TabIndex = 13;
            // 
            // lblTaxRate
            // 
            this.lblTaxRate.AutoSize = true;
            this.lblTaxRate.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblTaxRate.Location = new System.Drawing.Point(248, 46);
            this.lblTaxRate.Name = "lblTaxRate";
            this.lblTaxRate.Size = new System.Drawing.Size(57, 13);
            this.lblTaxRate.TabIndex = 35;
            this.lblTaxRate.Text = "Tax Rate :";
            // 
            // txtMonthlyTaxRate
            // 
            this.txtMonthlyTaxRate.Location = new System.Drawing.Point(305, 43);
            this.txtMonthlyTaxRate.MaxLength = 5;
            this.txtMonthlyTaxRate.Name = "txtMonthlyTaxRate";
            this.txtMonthlyTaxRate.Size = new System.Drawing.Size(40, 20);
            this.txtMonthlyTaxRate.TabIndex = 34;
            this.txtMonthlyTaxRate.TextChanged += new System.EventHandler(this.txtMonthlyTaxRate_TextChanged);
            // 
            // btnSetMonthlyTaxRate
            // 
            this.btnSetMonthlyTaxRate.ForeColor = System.Drawing.SystemColors.ControlText;
            this.btnSetMonthlyTaxRate.Location = new System.Drawing.Point(348, 42);
            this.btnSetMonthlyTaxRate.Name = "btnSetMonthlyTaxRate";
            this.btnSetMonthlyTaxRate.Size = new System.Drawing.Size(40, 23);
            this.btnSetMonthlyTaxRate.TabIndex = 36;
            this.btnSetMonthlyTaxRate.Text = "Set";
            this.btnSetMonthlyTaxRate.UseVisualStyleBackColor = true;
            this.btnSetMonthlyTaxRate.Click += new System.EventHandler(this.btnSetMonthlyTaxRate_Click);
            // 
            // changePayment
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(400, 327);
            this.Controls.Add(this.btnSetMonthlyTaxRate);
            this.Controls.Add(this.lblTaxRate);
            this.Controls.Add(this.txtMonthlyTaxRate);
            this.Controls.Add(this.txtProvReceiptNo);
            this.Controls.Add(this.lblProvReceiptNo);
            this.Controls.Add(this.chkCheque);
            this.Controls.Add(this.gbChequeDetails);
            this.Controls.Add(this.btncancel);
            this.Controls.Add(this.dtpaymentdate);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.btnsave);
            this.Controls.Add(this.txtinstallmentamount);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txttax);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtpayamount);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "changePayment";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Modify Payment Information";
            this.Load += new System.EventHandler(this.changePayment_Load);
            this.gbChequeDetails.ResumeLayout(false);
            this.gbChequeDetails.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label label1;
        private VELLENO.UserComponents.ClsNumbers txtpayamount;
        private System.Windows.Forms.Label label2;
        private VELLENO.UserComponents.ClsNumbers txttax;
        private System.Windows.Forms.Label label3;
        private VELLENO.UserComponents.ClsNumbers txtinstallmentamount;
        private VELLENO.UserComponents.ComButton btnsave;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.DateTimePicker dtpaymentdate;
        private VELLENO.UserComponents.ComButton btncancel;
        private System.Windows.Forms.GroupBox gbChequeDetails;
        private VELLENO.UserComponents.clsAlphaNumTbx txtBankAddress;
        private System.Windows.Forms.Label lblBankBranch;
        private VELLENO.UserComponents.clsChar txtBankName;
        private System.Windows.Forms.Label lblBankName;
        private VELLENO.UserComponents.ClsNumbers txtCheckno;
        private System.Windows.Forms.Label lblChequeNo;
        private System.Windows.Forms.CheckBox chkCheque;
        private System.Windows.Forms.Label lblProvReceiptNo;
        private System.Windows.Forms.TextBox txtProvReceiptNo;
        private System.Windows.Forms.Label lblTaxRate;
        private VELLENO.UserComponents.ClsNumbers txtMonthlyTaxRate;
        private VELLENO.UserComponents.ComButton btnSetMonthlyTaxRate;
    }
}
