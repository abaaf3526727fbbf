namespace VELLENO.Forms
{
    partial class frmExpenses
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.btnReports = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.txtExpensesRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.grdExpenses = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.txtExpenseAmount = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.btnClearExpense = new VELLENO.UserComponents.ComButton(this.components);
            this.label22 = new System.Windows.Forms.Label();
            this.btnDeleteExpense = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbExpenses = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbSaveExpense = new VELLENO.UserComponents.ComButton(this.components);
            this.label23 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.dtExpenseDate = new System.Windows.Forms.DateTimePicker();
            this.lblTitlePayment = new System.Windows.Forms.Label();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdExpenses)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.btnReports);
            this.groupBox2.Controls.Add(this.comButton2);
            this.groupBox2.Controls.Add(this.txtExpensesRemarks);
            this.groupBox2.Controls.Add(this.grdExpenses);
            this.groupBox2.Controls.Add(this.txtExpenseAmount);
            this.groupBox2.Controls.Add(this.btnClearExpense);
            this.groupBox2.Controls.Add(this.label22);
            this.groupBox2.Controls.Add(this.btnDeleteExpense);
            this.groupBox2.Controls.Add(this.cmbExpenses);
            this.groupBox2.Controls.Add(this.cmbSaveExpense);
            this.groupBox2.Controls.Add(this.label23);
            this.groupBox2.Controls.Add(this.label25);
            this.groupBox2.Controls.Add(this.label24);
            this.groupBox2.Controls.Add(this.dtExpenseDate);
            this.groupBox2.Location = new System.Drawing.Point(30, 38);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(509, 347);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Manage Expenses";
            // 
            // btnReports
            // 
            this.btnReports.Location = new System.Drawing.Point(341, 134);
            this.btnReports.Name = "btnReports";
            this.btnReports.Size = new System.Drawing.Size(63, 23);
            this.btnReports.TabIndex = 7;
            this.btnReports.Text = "Reports";
            this.btnReports.UseVisualStyleBackColor = true;
            this.btnReports.Visible = false;
            this.btnReports.Click += new System.EventHandler(this.btnReports_Click);
            // 
            // comButton2
            // 
            this.comButton2.Location = new System.Drawing.Point(275, 134);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(60, 23);
            this.comButton2.TabIndex = 8;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = true;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // txtExpensesRemarks
            // 
            this.txtExpensesRemarks.Location = new System.Drawing.Point(303, 69);
            this.txtExpensesRemarks.Multiline = true;
            this.txtExpensesRemarks.Name = "txtExpensesRemarks";
            this.txtExpensesRemarks.Size = new System.Drawing.Size(161, 39);
            this.txtExpensesRemarks.TabIndex = 3;
            // 
            // grdExpenses
            // 
            this.grdExpenses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdExpenses.Location = new System.Drawing.Point(14, 190);
            this.grdExpenses.Location1 = new System.Drawing.Point(0, 0);
            this.grdExpenses.Name = "grdExpenses";
            this.grdExpenses.Size = new System.Drawing.Size(480, 131);
            this.grdExpenses.Size1 = new System.Drawing.Size(0, 0);
            this.grdExpenses.TabIndex = 9;
            this.grdExpenses.TabIndex1 = 0;
            this.grdExpenses.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdExpenses_CellClick);
            // 
            // txtExpenseAmount
            // 
            this.txtExpenseAmount.Location = new System.Drawing.Point(303, 37);
            this.txtExpenseAmount.Name = "txtExpenseAmount";
            this.txtExpenseAmount.Size = new System.Drawing.Size(56, 20);
            this.txtExpenseAmount.TabIndex = 1;
            // 
            // btnClearExpense
            // 
            this.btnClearExpense.Location = new System.Drawing.Point(208, 134);
            this.btnClearExpense.Name = "btnClearExpense";
            this.btnClearExpense.Size = new System.Drawing.Size(60, 23);
            this.btnClearExpense.TabIndex = 6;
            this.btnClearExpense.Text = "Clear";
            this.btnClearExpense.UseVisualStyleBackColor = true;
            this.btnClearExpense.Click += new System.EventHandler(this.btnClearExpense_Click);
            // 
            // label22
            // 
            this.label22.Location = new System.Drawing.Point(13, 40);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(81, 13);
            this.label22.TabIndex = 0;
            this.label22.Text = "Expense Type :";
            // 
            // btnDeleteExpense
            // 
            this.btnDeleteExpense.Enabled = false;
            this.btnDeleteExpense.Location = new System.Drawing.Point(148, 134);
            this.btnDeleteExpense.Name = "btnDeleteExpense";
            this.btnDeleteExpense.Size = new System.Drawing.Size(53, 23);
            this.btnDeleteExpense.TabIndex = 5;
            this.btnDeleteExpense.Text = "Delete";
            this.btnDeleteExpense.UseVisualStyleBackColor = true;
            this.btnDeleteExpense.Click += new System.EventHandler(this.btnDeleteExpense_Click);
            // 
            // cmbExpenses
            // 
            this.cmbExpenses.BackColor = System.Drawing.Color.White;
            this.cmbExpenses.ForeColor = System.Drawing.Color.Black;
            this.cmbExpenses.FormattingEnabled = true;
            this.cmbExpenses.Location = new System.Drawing.Point(100, 37);
            this.cmbExpenses.Name = "cmbExpenses";
            this.cmbExpenses.Size = new System.Drawing.Size(121, 21);
            this.cmbExpenses.TabIndex = 0;
            // 
            // cmbSaveExpense
            // 
            this.cmbSaveExpense.Location = new System.Drawing.Point(86, 134);
            this.cmbSaveExpense.Name = "cmbSaveExpense";
            this.cmbSaveExpense.Size = new System.Drawing.Size(56, 23);
            this.cmbSaveExpense.TabIndex = 4;
            this.cmbSaveExpense.Text = "Save";
            this.cmbSaveExpense.UseVisualStyleBackColor = true;
            this.cmbSaveExpense.Click += new System.EventHandler(this.cmbSaveExpense_Click);
            // 
            // label23
            // 
            this.label23.Location = new System.Drawing.Point(242, 40);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(49, 13);
            this.label23.TabIndex = 2;
            this.label23.Text = "Amount :";
            // 
            // label25
            // 
            this.label25.Location = new System.Drawing.Point(242, 72);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(55, 13);
            this.label25.TabIndex = 6;
            this.label25.Text = "Remarks :";
            // 
            // label24
            // 
            this.label24.Location = new System.Drawing.Point(13, 76);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(36, 13);
            this.label24.TabIndex = 4;
            this.label24.Text = "Date :";
            // 
            // dtExpenseDate
            // 
            this.dtExpenseDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtExpenseDate.Location = new System.Drawing.Point(100, 72);
            this.dtExpenseDate.Name = "dtExpenseDate";
            this.dtExpenseDate.Size = new System.Drawing.Size(121, 20);
            this.dtExpenseDate.TabIndex = 2;
            // 
            // lblTitlePayment
            // 
            this.lblTitlePayment.AutoSize = true;
            this.lblTitlePayment.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitlePayment.Location = new System.Drawing.Point(241, 12);
            this.lblTitlePayment.Name = "lblTitlePayment";
            this.lblTitlePayment.Size = new System.Drawing.Size(87, 20);
            this.lblTitlePayment.TabIndex = 16;
            this.lblTitlePayment.Text = "Expenses";
            // 
            // frmExpenses
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.lblTitlePayment);
            this.Controls.Add(this.groupBox2);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmExpenses";
            this.Text = "frmExpenses";
            this.Load += new System.EventHandler(this.frmExpenses_Load);
            this.Resize += new System.EventHandler(this.frmExpenses_Resize);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdExpenses)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox2;
        private VELLENO.UserComponents.ComButton btnReports;
        private VELLENO.UserComponents.ComButton comButton2;
        private VELLENO.UserComponents.clsAlphaNumTbx txtExpensesRemarks;
        private VELLENO.UserComponents.ClsGridControl grdExpenses;
        private VELLENO.UserComponents.ClsNumbers txtExpenseAmount;
        private VELLENO.UserComponents.ComButton btnClearExpense;
        private System.Windows.Forms.Label label22;
        private VELLENO.UserComponents.ComButton btnDeleteExpense;
        private VELLENO.UserComponents.ClsComboBox cmbExpenses;
        private VELLENO.UserComponents.ComButton cmbSaveExpense;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.DateTimePicker dtExpenseDate;
        private System.Windows.Forms.Label lblTitlePayment;
    }
}
