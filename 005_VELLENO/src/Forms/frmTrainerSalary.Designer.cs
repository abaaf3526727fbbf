namespace VELLENO.Forms
{
    partial class frmTrainerSalary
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.ddlTrainerName = new System.Windows.Forms.ComboBox();
            this.lblTrainerName = new System.Windows.Forms.Label();
            this.grpbTrainerSalary = new System.Windows.Forms.GroupBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.dtpPaymentMonth = new System.Windows.Forms.DateTimePicker();
            this.label1 = new System.Windows.Forms.Label();
            this.btnEditDetails = new VELLENO.UserComponents.ComButton(this.components);
            this.txtRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.lblRemarks = new System.Windows.Forms.Label();
            this.btnTMasterReprt = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbSalaryDetails = new System.Windows.Forms.GroupBox();
            this.dgvSalaryDetails = new System.Windows.Forms.DataGridView();
            this.pnlChequeInfo = new System.Windows.Forms.Panel();
            this.txtBankName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtChequeNo = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.dtChequeDate = new System.Windows.Forms.DateTimePicker();
            this.txtBranchName = new System.Windows.Forms.TextBox();
            this.lblChequeDate = new System.Windows.Forms.Label();
            this.lblBranchName = new System.Windows.Forms.Label();
            this.lblBankName = new System.Windows.Forms.Label();
            this.lblChequeNo = new System.Windows.Forms.Label();
            this.lblPaymentDate = new System.Windows.Forms.Label();
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            this.dtPaymentDate = new System.Windows.Forms.DateTimePicker();
            this.txtTotalNetFees = new System.Windows.Forms.TextBox();
            this.lblTotalNetFees = new System.Windows.Forms.Label();
            this.btnDelete = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.lblTDS = new System.Windows.Forms.Label();
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.lblPaybleAmt = new System.Windows.Forms.Label();
            this.btnCalculate = new VELLENO.UserComponents.ComButton(this.components);
            this.txtPaybleAmount = new System.Windows.Forms.TextBox();
            this.chkCheque = new System.Windows.Forms.CheckBox();
            this.txtTDS = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblpercentsign = new System.Windows.Forms.Label();
            this.rdbPercent = new System.Windows.Forms.RadioButton();
            this.rdbAmount = new System.Windows.Forms.RadioButton();
            this.SalaryType = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.BatchName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lblTrainerPayment = new System.Windows.Forms.Label();
            this.grpbTrainerSalary.SuspendLayout();
            this.panel1.SuspendLayout();
            this.grpbSalaryDetails.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalaryDetails)).BeginInit();
            this.pnlChequeInfo.SuspendLayout();
            this.SuspendLayout();
            // 
            // ddlTrainerName
            // 
            this.ddlTrainerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ddlTrainerName.FormattingEnabled = true;
            this.ddlTrainerName.Location = new System.Drawing.Point(98, 16);
            this.ddlTrainerName.Name = "ddlTrainerName";
            this.ddlTrainerName.Size = new System.Drawing.Size(146, 21);
            this.ddlTrainerName.TabIndex = 20;
            this.ddlTrainerName.SelectedIndexChanged += new System.EventHandler(this.ddlTrainerName_SelectedIndexChanged);
            // 
            // lblTrainerName
            // 
            this.lblTrainerName.Location = new System.Drawing.Point(5, 19);
            this.lblTrainerName.Name = "lblTrainerName";
            this.lblTrainerName.Size = new System.Drawing.Size(66, 13);
            this.lblTrainerName.TabIndex = 13;
            this.lblTrainerName.Text = "Staff Name :";
            // 
            // grpbTrainerSalary
            // 
            this.grpbTrainerSalary.Controls.Add(this.panel1);
            this.grpbTrainerSalary.Controls.Add(this.btnEditDetails);
            this.grpbTrainerSalary.Controls.Add(this.txtRemarks);
            this.grpbTrainerSalary.Controls.Add(this.lblRemarks);
            this.grpbTrainerSalary.Controls.Add(this.btnTMasterReprt);
            this.grpbTrainerSalary.Controls.Add(this.grpbSalaryDetails);
            this.grpbTrainerSalary.Controls.Add(this.pnlChequeInfo);
            this.grpbTrainerSalary.Controls.Add(this.lblPaymentDate);
            this.grpbTrainerSalary.Controls.Add(this.btnPrint);
            this.grpbTrainerSalary.Controls.Add(this.dtPaymentDate);
            this.grpbTrainerSalary.Controls.Add(this.txtTotalNetFees);
            this.grpbTrainerSalary.Controls.Add(this.ddlTrainerName);
            this.grpbTrainerSalary.Controls.Add(this.lblTotalNetFees);
            this.grpbTrainerSalary.Controls.Add(this.btnDelete);
            this.grpbTrainerSalary.Controls.Add(this.lblTrainerName);
            this.grpbTrainerSalary.Controls.Add(this.btnCancel);
            this.grpbTrainerSalary.Controls.Add(this.lblTDS);
            this.grpbTrainerSalary.Controls.Add(this.btnSave);
            this.grpbTrainerSalary.Controls.Add(this.lblPaybleAmt);
            this.grpbTrainerSalary.Controls.Add(this.btnCalculate);
            this.grpbTrainerSalary.Controls.Add(this.txtPaybleAmount);
            this.grpbTrainerSalary.Controls.Add(this.chkCheque);
            this.grpbTrainerSalary.Controls.Add(this.txtTDS);
            this.grpbTrainerSalary.Controls.Add(this.lblpercentsign);
            this.grpbTrainerSalary.Controls.Add(this.rdbPercent);
            this.grpbTrainerSalary.Controls.Add(this.rdbAmount);
            this.grpbTrainerSalary.Location = new System.Drawing.Point(7, 18);
            this.grpbTrainerSalary.Name = "grpbTrainerSalary";
            this.grpbTrainerSalary.Size = new System.Drawing.Size(517, 489);
            this.grpbTrainerSalary.TabIndex = 14;
            this.grpbTrainerSalary.TabStop = false;
            this.grpbTrainerSalary.Text = "Staff Salary";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.dtpPaymentMonth);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new System.Drawing.Point(200, 39);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(166, 25);
            this.panel1.TabIndex = 93;
            // 
            // dtpPaymentMonth
            // 
            this.dtpPaymentMonth.Location = new System.Drawing.Point(65, 4);
            this.dtpPaymentMonth.Name = "dtpPaymentMonth";
            this.dtpPaymentMonth.ShowUpDown = true;
            this.dtpPaymentMonth.Size = new System.Drawing.Size(97, 20);
            this.dtpPaymentMonth.TabIndex = 38;
            this.dtpPaymentMonth.Leave += new System.EventHandler(this.dtpPaymentMonth_Leave);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(4, 7);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(61, 13);
            this.label1.TabIndex = 37;
            this.label1.Text = "For Month :";
            // 
            // btnEditDetails
            // 
            this.btnEditDetails.Location = new System.Drawing.Point(407, 259);
            this.btnEditDetails.Name = "btnEditDetails";
            this.btnEditDetails.Size = new System.Drawing.Size(90, 23);
            this.btnEditDetails.TabIndex = 92;
            this.btnEditDetails.Text = "Edit Details";
            this.btnEditDetails.UseVisualStyleBackColor = true;
            this.btnEditDetails.Visible = false;
            this.btnEditDetails.Click += new System.EventHandler(this.btnEditDetails_Click);
            // 
            // txtRemarks
            // 
            this.txtRemarks.Location = new System.Drawing.Point(95, 294);
            this.txtRemarks.Multiline = true;
            this.txtRemarks.Name = "txtRemarks";
            this.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRemarks.Size = new System.Drawing.Size(402, 45);
            this.txtRemarks.TabIndex = 91;
            // 
            // lblRemarks
            // 
            this.lblRemarks.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblRemarks.Location = new System.Drawing.Point(5, 299);
            this.lblRemarks.Name = "lblRemarks";
            this.lblRemarks.Size = new System.Drawing.Size(55, 13);
            this.lblRemarks.TabIndex = 90;
            this.lblRemarks.Text = "Remarks :";
            // 
            // btnTMasterReprt
            // 
            this.btnTMasterReprt.Location = new System.Drawing.Point(407, 230);
            this.btnTMasterReprt.Name = "btnTMasterReprt";
            this.btnTMasterReprt.Size = new System.Drawing.Size(90, 23);
            this.btnTMasterReprt.TabIndex = 57;
            this.btnTMasterReprt.Text = "Master Report";
            this.btnTMasterReprt.UseVisualStyleBackColor = true;
            this.btnTMasterReprt.Visible = false;
            this.btnTMasterReprt.Click += new System.EventHandler(this.btnTMasterReprt_Click);
            // 
            // grpbSalaryDetails
            // 
            this.grpbSalaryDetails.Controls.Add(this.dgvSalaryDetails);
            this.grpbSalaryDetails.Location = new System.Drawing.Point(6, 70);
            this.grpbSalaryDetails.Name = "grpbSalaryDetails";
            this.grpbSalaryDetails.Size = new System.Drawing.Size(502, 149);
            this.grpbSalaryDetails.TabIndex = 34;
            this.grpbSalaryDetails.TabStop = false;
            this.grpbSalaryDetails.Text = "Salary Details";
            // 
            // dgvSalaryDetails
            // 
            this.dgvSalaryDetails.AllowUserToAddRows = false;
            this.dgvSalaryDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvSalaryDetails.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvSalaryDetails.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvSalaryDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvSalaryDetails.EnableHeadersVisualStyles = false;
            this.dgvSalaryDetails.Location = new System.Drawing.Point(7, 16);
            this.dgvSalaryDetails.Name = "dgvSalaryDetails";
            this.dgvSalaryDetails.RowHeadersVisible = false;
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvSalaryDetails.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvSalaryDetails.Size = new System.Drawing.Size(489, 126);
            this.dgvSalaryDetails.TabIndex = 0;
            this.dgvSalaryDetails.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dgvSalaryDetails_EditingControlShowing);
            this.dgvSalaryDetails.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dgvSalaryDetails_DataError);
            this.dgvSalaryDetails.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvSalaryDetails_CellContentClick);
            // 
            // pnlChequeInfo
            // 
            this.pnlChequeInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlChequeInfo.Controls.Add(this.txtBankName);
            this.pnlChequeInfo.Controls.Add(this.txtChequeNo);
            this.pnlChequeInfo.Controls.Add(this.dtChequeDate);
            this.pnlChequeInfo.Controls.Add(this.txtBranchName);
            this.pnlChequeInfo.Controls.Add(this.lblChequeDate);
            this.pnlChequeInfo.Controls.Add(this.lblBranchName);
            this.pnlChequeInfo.Controls.Add(this.lblBankName);
            this.pnlChequeInfo.Controls.Add(this.lblChequeNo);
            this.pnlChequeInfo.Enabled = false;
            this.pnlChequeInfo.Location = new System.Drawing.Point(95, 349);
            this.pnlChequeInfo.Name = "pnlChequeInfo";
            this.pnlChequeInfo.Size = new System.Drawing.Size(276, 96);
            this.pnlChequeInfo.TabIndex = 17;
            this.pnlChequeInfo.Visible = false;
            // 
            // txtBankName
            // 
            this.txtBankName.Location = new System.Drawing.Point(86, 25);
            this.txtBankName.Name = "txtBankName";
            this.txtBankName.Size = new System.Drawing.Size(184, 20);
            this.txtBankName.TabIndex = 59;
            // 
            // txtChequeNo
            // 
            this.txtChequeNo.Location = new System.Drawing.Point(87, 2);
            this.txtChequeNo.MaxLength = 6;
            this.txtChequeNo.Name = "txtChequeNo";
            this.txtChequeNo.Size = new System.Drawing.Size(100, 20);
            this.txtChequeNo.TabIndex = 58;
            // 
            // dtChequeDate
            // 
            this.dtChequeDate.Location = new System.Drawing.Point(87, 71);
            this.dtChequeDate.Name = "dtChequeDate";
            this.dtChequeDate.Size = new System.Drawing.Size(95, 20);
            this.dtChequeDate.TabIndex = 7;
            // 
            // txtBranchName
            // 
            this.txtBranchName.Location = new System.Drawing.Point(87, 48);
            this.txtBranchName.Name = "txtBranchName";
            this.txtBranchName.Size = new System.Drawing.Size(184, 20);
            this.txtBranchName.TabIndex = 6;
            // 
            // lblChequeDate
            // 
            this.lblChequeDate.Location = new System.Drawing.Point(11, 75);
            this.lblChequeDate.Name = "lblChequeDate";
            this.lblChequeDate.Size = new System.Drawing.Size(76, 13);
            this.lblChequeDate.TabIndex = 3;
            this.lblChequeDate.Text = "Cheque Date :";
            // 
            // lblBranchName
            // 
            this.lblBranchName.Location = new System.Drawing.Point(11, 51);
            this.lblBranchName.Name = "lblBranchName";
            this.lblBranchName.Size = new System.Drawing.Size(78, 13);
            this.lblBranchName.TabIndex = 2;
            this.lblBranchName.Text = "Branch Name :";
            // 
            // lblBankName
            // 
            this.lblBankName.Location = new System.Drawing.Point(11, 27);
            this.lblBankName.Name = "lblBankName";
            this.lblBankName.Size = new System.Drawing.Size(69, 13);
            this.lblBankName.TabIndex = 1;
            this.lblBankName.Text = "Bank Name :";
            // 
            // lblChequeNo
            // 
            this.lblChequeNo.Location = new System.Drawing.Point(11, 5);
            this.lblChequeNo.Name = "lblChequeNo";
            this.lblChequeNo.Size = new System.Drawing.Size(70, 13);
            this.lblChequeNo.TabIndex = 0;
            this.lblChequeNo.Text = "Cheque No. :";
            // 
            // lblPaymentDate
            // 
            this.lblPaymentDate.Location = new System.Drawing.Point(5, 46);
            this.lblPaymentDate.Name = "lblPaymentDate";
            this.lblPaymentDate.Size = new System.Drawing.Size(80, 13);
            this.lblPaymentDate.TabIndex = 36;
            this.lblPaymentDate.Text = "Payment Date :";
            // 
            // btnPrint
            // 
            this.btnPrint.Enabled = false;
            this.btnPrint.Location = new System.Drawing.Point(166, 457);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(75, 23);
            this.btnPrint.TabIndex = 56;
            this.btnPrint.Text = "Print";
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // dtPaymentDate
            // 
            this.dtPaymentDate.Location = new System.Drawing.Point(98, 42);
            this.dtPaymentDate.Name = "dtPaymentDate";
            this.dtPaymentDate.Size = new System.Drawing.Size(97, 20);
            this.dtPaymentDate.TabIndex = 35;
            this.dtPaymentDate.ValueChanged += new System.EventHandler(this.dtPaymentDate_ValueChanged);
            this.dtPaymentDate.Leave += new System.EventHandler(this.dtPaymentDate_Leave);
            // 
            // txtTotalNetFees
            // 
            this.txtTotalNetFees.Enabled = false;
            this.txtTotalNetFees.Location = new System.Drawing.Point(95, 232);
            this.txtTotalNetFees.Name = "txtTotalNetFees";
            this.txtTotalNetFees.Size = new System.Drawing.Size(100, 20);
            this.txtTotalNetFees.TabIndex = 20;
            // 
            // lblTotalNetFees
            // 
            this.lblTotalNetFees.Location = new System.Drawing.Point(3, 235);
            this.lblTotalNetFees.Name = "lblTotalNetFees";
            this.lblTotalNetFees.Size = new System.Drawing.Size(89, 13);
            this.lblTotalNetFees.TabIndex = 19;
            this.lblTotalNetFees.Text = "Total Net Salary :";
            // 
            // btnDelete
            // 
            this.btnDelete.Location = new System.Drawing.Point(247, 457);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(75, 23);
            this.btnDelete.TabIndex = 18;
            this.btnDelete.Text = "Delete";
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Visible = false;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(85, 457);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 15;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lblTDS
            // 
            this.lblTDS.Location = new System.Drawing.Point(208, 235);
            this.lblTDS.Name = "lblTDS";
            this.lblTDS.Size = new System.Drawing.Size(44, 13);
            this.lblTDS.TabIndex = 1;
            this.lblTDS.Text = "T.D.S. :";
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(4, 457);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 14;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // lblPaybleAmt
            // 
            this.lblPaybleAmt.Location = new System.Drawing.Point(3, 268);
            this.lblPaybleAmt.Name = "lblPaybleAmt";
            this.lblPaybleAmt.Size = new System.Drawing.Size(90, 13);
            this.lblPaybleAmt.TabIndex = 3;
            this.lblPaybleAmt.Text = "Payable Amount :";
            // 
            // btnCalculate
            // 
            this.btnCalculate.Location = new System.Drawing.Point(166, 263);
            this.btnCalculate.Name = "btnCalculate";
            this.btnCalculate.Size = new System.Drawing.Size(63, 23);
            this.btnCalculate.TabIndex = 13;
            this.btnCalculate.Text = "Calculate";
            this.btnCalculate.UseVisualStyleBackColor = true;
            this.btnCalculate.Click += new System.EventHandler(this.btnCalculate_Click);
            // 
            // txtPaybleAmount
            // 
            this.txtPaybleAmount.Enabled = false;
            this.txtPaybleAmount.Location = new System.Drawing.Point(95, 265);
            this.txtPaybleAmount.Name = "txtPaybleAmount";
            this.txtPaybleAmount.Size = new System.Drawing.Size(62, 20);
            this.txtPaybleAmount.TabIndex = 4;
            // 
            // chkCheque
            // 
            this.chkCheque.AutoSize = true;
            this.chkCheque.Location = new System.Drawing.Point(8, 349);
            this.chkCheque.Name = "chkCheque";
            this.chkCheque.Size = new System.Drawing.Size(63, 17);
            this.chkCheque.TabIndex = 16;
            this.chkCheque.Text = "Cheque";
            this.chkCheque.UseVisualStyleBackColor = true;
            this.chkCheque.CheckedChanged += new System.EventHandler(this.chkCheque_CheckedChanged);
            // 
            // txtTDS
            // 
            this.txtTDS.Location = new System.Drawing.Point(325, 232);
            this.txtTDS.MaxLength = 6;
            this.txtTDS.Name = "txtTDS";
            this.txtTDS.Size = new System.Drawing.Size(62, 20);
            this.txtTDS.TabIndex = 9;
            this.txtTDS.Text = "0";
            this.txtTDS.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtTDS_KeyPress);
            // 
            // lblpercentsign
            // 
            this.lblpercentsign.AutoSize = true;
            this.lblpercentsign.Location = new System.Drawing.Point(393, 235);
            this.lblpercentsign.Name = "lblpercentsign";
            this.lblpercentsign.Size = new System.Drawing.Size(15, 13);
            this.lblpercentsign.TabIndex = 12;
            this.lblpercentsign.Text = "%";
            this.lblpercentsign.Visible = false;
            // 
            // rdbPercent
            // 
            this.rdbPercent.AutoSize = true;
            this.rdbPercent.Location = new System.Drawing.Point(258, 244);
            this.rdbPercent.Name = "rdbPercent";
            this.rdbPercent.Size = new System.Drawing.Size(62, 17);
            this.rdbPercent.TabIndex = 10;
            this.rdbPercent.Text = "Percent";
            this.rdbPercent.UseVisualStyleBackColor = true;
            this.rdbPercent.CheckedChanged += new System.EventHandler(this.rdbPercent_CheckedChanged);
            // 
            // rdbAmount
            // 
            this.rdbAmount.AutoSize = true;
            this.rdbAmount.Checked = true;
            this.rdbAmount.Location = new System.Drawing.Point(258, 225);
            this.rdbAmount.Name = "rdbAmount";
            this.rdbAmount.Size = new System.Drawing.Size(61, 17);
            this.rdbAmount.TabIndex = 11;
            this.rdbAmount.TabStop = true;
            this.rdbAmount.Text = "Amount";
            this.rdbAmount.UseVisualStyleBackColor = true;
            this.rdbAmount.CheckedChanged += new System.EventHandler(this.rdbAmount_CheckedChanged);
            // 
            // SalaryType
            // 
            this.SalaryType.DataPropertyName = "SalaryType";
            this.SalaryType.HeaderText = "SalaryType";
            this.SalaryType.Name = "SalaryType";
            // 
            // BatchName
            // 
            this.BatchName.DataPropertyName = "BatchName";
            this.BatchName.HeaderText = "Batch Name";
            this.BatchName.Name = "BatchName";
            // 
            // lblTrainerPayment
            // 
            this.lblTrainerPayment.AutoSize = true;
            this.lblTrainerPayment.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, ((System.Drawing.FontStyle)((System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline))), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTrainerPayment.Location = new System.Drawing.Point(208, 2);
            this.lblTrainerPayment.Name = "lblTrainerPayment";
            this.lblTrainerPayment.Size = new System.Drawing.Size(123, 20);
            this.lblTrainerPayment.TabIndex = 15;
            this.lblTrainerPayment.Text = "Staff Payment";
            // 
            // frmTrainerSalary
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FloralWhite;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.lblTrainerPayment);
            this.Controls.Add(this.grpbTrainerSalary);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmTrainerSalary";
            this.Text = "frmTrainerSalary";
            this.Load += new System.EventHandler(this.frmTrainerSalary_Load);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmTrainerSalary_FormClosed);
            this.Resize += new System.EventHandler(this.frmTrainerSalary_Resize);
            this.grpbTrainerSalary.ResumeLayout(false);
            this.grpbTrainerSalary.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.grpbSalaryDetails.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalaryDetails)).EndInit();
            this.pnlChequeInfo.ResumeLayout(false);
            this.pnlChequeInfo.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ComboBox ddlTrainerName;
        private System.Windows.Forms.Label lblTrainerName;
        private System.Windows.Forms.GroupBox grpbTrainerSalary;
        private System.Windows.Forms.GroupBox grpbSalaryDetails;
        private System.Windows.Forms.DataGridView dgvSalaryDetails;
        private System.Windows.Forms.DataGridViewTextBoxColumn SalaryType;
        private System.Windows.Forms.DataGridViewTextBoxColumn BatchName;
        private System.Windows.Forms.Label lblTDS;
        private System.Windows.Forms.TextBox txtPaybleAmount;
        private System.Windows.Forms.Label lblPaybleAmt;
        private System.Windows.Forms.Label lblpercentsign;
        private System.Windows.Forms.RadioButton rdbAmount;
        private System.Windows.Forms.RadioButton rdbPercent;
        private VELLENO.UserComponents.ClsNumbers txtTDS;
        private VELLENO.UserComponents.ComButton btnCalculate;
        private System.Windows.Forms.Label lblPaymentDate;
        private System.Windows.Forms.DateTimePicker dtPaymentDate;
        private VELLENO.UserComponents.ComButton btnCancel;
        private VELLENO.UserComponents.ComButton btnSave;
        private System.Windows.Forms.CheckBox chkCheque;
        private System.Windows.Forms.Panel pnlChequeInfo;
        private System.Windows.Forms.Label lblChequeNo;
        private System.Windows.Forms.Label lblChequeDate;
        private System.Windows.Forms.Label lblBranchName;
        private System.Windows.Forms.Label lblBankName;
        private System.Windows.Forms.TextBox txtBranchName;
        private System.Windows.Forms.DateTimePicker dtChequeDate;
        private VELLENO.UserComponents.ComButton btnDelete;
        private System.Windows.Forms.Label lblTotalNetFees;
        private System.Windows.Forms.TextBox txtTotalNetFees;
        private VELLENO.UserComponents.ComButton btnPrint;
        private System.Windows.Forms.Label lblTrainerPayment;
        private VELLENO.UserComponents.ComButton btnTMasterReprt;
        private VELLENO.UserComponents.ClsNumbers txtChequeNo;
        private VELLENO.UserComponents.clsChar txtBankName;
        private System.Windows.Forms.Label lblRemarks;
        private VELLENO.UserComponents.clsAlphaNumTbx txtRemarks;
        public VELLENO.UserComponents.ComButton btnEditDetails;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.DateTimePicker dtpPaymentMonth;
        private System.Windows.Forms.Label label1;
    }
}
