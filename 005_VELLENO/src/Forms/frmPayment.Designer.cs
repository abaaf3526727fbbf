namespace VELLENO.Forms
{
    // The controls of frmPayment, laid out here: the pieces of the class declare them and their handlers but hold no
    // InitializeComponent. Each control goes into the tab, group or panel that the code uses it with; captions come from
    // the controls' names, but on the Monthly Payment tab, whose captions stand beside their boxes as the Installment tab's do.
    partial class frmPayment
    {
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblStudName = new System.Windows.Forms.Label();
            this.lblFees = new System.Windows.Forms.Label();
            this.lblCourseName = new System.Windows.Forms.Label();
            this.lblSetInstallment = new System.Windows.Forms.Label();
            this.txtNoOfInstallment = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.chkCheque = new System.Windows.Forms.CheckBox();
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.GrpCheq = new System.Windows.Forms.GroupBox();
            this.txtBankAddress = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.lblBankBranch = new System.Windows.Forms.Label();
            this.txtBankName = new VELLENO.UserComponents.clsChar(this.components);
            this.lblBankName = new System.Windows.Forms.Label();
            this.txtCheckno = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblChequeNo = new System.Windows.Forms.Label();
            this.btnRecipt = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbCourseName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.ddlStudName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label15 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.txtCourseFee = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.panel2 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.btnSetInstallment = new VELLENO.UserComponents.ComButton(this.components);
            this.pnlDetails = new System.Windows.Forms.Panel();
            this.grbpnl = new System.Windows.Forms.GroupBox();
            this.txtPnlBankAddress = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label7 = new System.Windows.Forms.Label();
            this.txtpnlBankName = new VELLENO.UserComponents.clsChar(this.components);
            this.label8 = new System.Windows.Forms.Label();
            this.txtpnlCheckNo = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label9 = new System.Windows.Forms.Label();
            this.lblDate = new System.Windows.Forms.Label();
            this.lblStudentPaid = new System.Windows.Forms.Label();
            this.lblInstalment = new System.Windows.Forms.Label();
            this.lblInstallmentno = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.btnPnlClose = new VELLENO.UserComponents.ComButton(this.components);
            this.lstCourses = new System.Windows.Forms.ListView();
            this.chkAllCourse = new System.Windows.Forms.CheckBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.rdbNo = new System.Windows.Forms.RadioButton();
            this.rdbYes = new System.Windows.Forms.RadioButton();
            this.label2 = new System.Windows.Forms.Label();
            this.txtOtherFees = new System.Windows.Forms.TextBox();
            this.label32 = new System.Windows.Forms.Label();
            this.lstfeestypes = new System.Windows.Forms.ListView();
            this.txtTax = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtotherfeespaid = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label3 = new System.Windows.Forms.Label();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabInstallmentPayment = new System.Windows.Forms.TabPage();
            this.tabModifyPayments = new System.Windows.Forms.TabPage();
            this.btnDiscount = new VELLENO.UserComponents.ComButton(this.components);
            this.label4 = new System.Windows.Forms.Label();
            this.lblRemainingAmount = new System.Windows.Forms.TextBox();
            this.lblDiscount = new System.Windows.Forms.TextBox();
            this.tabRefund = new System.Windows.Forms.TabPage();
            this.tabExpenses = new System.Windows.Forms.TabPage();
            this.txtExpenseAmount = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label23 = new System.Windows.Forms.Label();
            this.cmbExpenses = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label22 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.dtExpenseDate = new System.Windows.Forms.DateTimePicker();
            this.label24 = new System.Windows.Forms.Label();
            this.btnDeleteExpense = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbSaveExpense = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.btnClearExpense = new VELLENO.UserComponents.ComButton(this.components);
            this.grdExpenses = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.txtExpensesRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnReports = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSearchRegNo = new VELLENO.UserComponents.ComButton(this.components);
            this.txtRegNo1 = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtregno2 = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.rdbDoublePrint = new System.Windows.Forms.RadioButton();
            this.rdbSinglePrint = new System.Windows.Forms.RadioButton();
            this.btnPrintSchd = new VELLENO.UserComponents.ComButton(this.components);
            this.btnEditSchd = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSchCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.txtIncrementalSearch = new VELLENO.UserComponents.clsChar(this.components);
            this.tabMonthlyPayment = new System.Windows.Forms.TabPage();
            this.cmbStudNameMonthlyPay = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lstSubjectsMonthlyPay = new System.Windows.Forms.ListView();
            this.grpbMonthlyPay = new System.Windows.Forms.GroupBox();
            this.lblSubNameMothlyPay = new System.Windows.Forms.Label();
            this.lblStudNameMonthlyPay = new System.Windows.Forms.Label();
            this.lblPayDate = new System.Windows.Forms.Label();
            this.lblMonthlyDiscount = new System.Windows.Forms.Label();
            this.lblTotalAmount = new System.Windows.Forms.Label();
            this.lblTax = new System.Windows.Forms.Label();
            this.lblPaymentAmt = new System.Windows.Forms.Label();
            this.panel3 = new System.Windows.Forms.Panel();
            this.txtMonthlyDiscount = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtTotalMonthlyPay = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtMonthlyTax = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtSubjectFees = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.dtMonthlyPayDate = new System.Windows.Forms.DateTimePicker();
            this.chkChequeMonthlyPay = new System.Windows.Forms.CheckBox();
            this.grpbChequeDetMonthlyPay = new System.Windows.Forms.GroupBox();
            this.txtMonthlyPayBranchName = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label26 = new System.Windows.Forms.Label();
            this.txtMonthlyPayBankName = new VELLENO.UserComponents.clsChar(this.components);
            this.label27 = new System.Windows.Forms.Label();
            this.txtMonthlyPayCheqNo = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label28 = new System.Windows.Forms.Label();
            this.btnCloseMonthlyPay = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClearMonthlyPay = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSaveMonthlyPay = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSetMonthlyDisc = new VELLENO.UserComponents.ComButton(this.components);
            this.rdbDiscPerc = new System.Windows.Forms.RadioButton();
            this.rdbDiscAmt = new System.Windows.Forms.RadioButton();
            this.btnSetMonthlyTaxRate = new VELLENO.UserComponents.ComButton(this.components);
            this.txtMonthlyTaxRate = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblChequeDate = new System.Windows.Forms.Label();
            this.dtMonthlyChequeDate = new System.Windows.Forms.DateTimePicker();
            this.panel4 = new System.Windows.Forms.Panel();
            this.btnMonthlyReceipt = new VELLENO.UserComponents.ComButton(this.components);
            this.txtSetMonthlyDisc = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblTaxRate = new System.Windows.Forms.Label();
            this.lblMonthlySubFees = new System.Windows.Forms.Label();
            this.txtTotMonthlySubFees = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblPercSign = new System.Windows.Forms.Label();
            this.rdbMonthlyDoublePrint = new System.Windows.Forms.RadioButton();
            this.rdbMonthlySinglePrint = new System.Windows.Forms.RadioButton();
            this.lblInstChequeDate = new System.Windows.Forms.Label();
            this.dtInstChequeDate = new System.Windows.Forms.DateTimePicker();
            this.lblProvisionalReceipt = new System.Windows.Forms.Label();
            this.txtProvReceipt = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtInstTax = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label29 = new System.Windows.Forms.Label();
            this.txtRegNoMonthly = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnsearchRegNoMonthly = new VELLENO.UserComponents.ComButton(this.components);
            this.label30 = new System.Windows.Forms.Label();
            this.tabOtherFees = new System.Windows.Forms.TabPage();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.rdbOthFDoubleRecpt = new System.Windows.Forms.RadioButton();
            this.rdbOthFSingleRecpt = new System.Windows.Forms.RadioButton();
            this.btnOthFReceipt = new VELLENO.UserComponents.ComButton(this.components);
            this.panel7 = new System.Windows.Forms.Panel();
            this.txtOthFRegNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnOthFGo = new VELLENO.UserComponents.ComButton(this.components);
            this.label48 = new System.Windows.Forms.Label();
            this.label49 = new System.Windows.Forms.Label();
            this.ddlOthFStudName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lvOtherFees = new System.Windows.Forms.ListView();
            this.lblOtherFeesType = new System.Windows.Forms.Label();
            this.txtOthFClose = new VELLENO.UserComponents.ComButton(this.components);
            this.txtOthFClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnOthFSave = new VELLENO.UserComponents.ComButton(this.components);
            this.panel8 = new System.Windows.Forms.Panel();
            this.txtOthFProvRecpt = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label51 = new System.Windows.Forms.Label();
            this.txtOtherFeeAmt = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblOtherFees = new System.Windows.Forms.Label();
            this.label54 = new System.Windows.Forms.Label();
            this.txtOthFTaxRate = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.btnSetOthFTax = new VELLENO.UserComponents.ComButton(this.components);
            this.chkOthFCheque = new System.Windows.Forms.CheckBox();
            this.dtOthFPayDate = new System.Windows.Forms.DateTimePicker();
            this.grpbOthFChequeDetl = new System.Windows.Forms.GroupBox();
            this.dtOthFChequeDate = new System.Windows.Forms.DateTimePicker();
            this.label55 = new System.Windows.Forms.Label();
            this.txtOthFBranch = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label56 = new System.Windows.Forms.Label();
            this.txtOthFBankName = new VELLENO.UserComponents.clsChar(this.components);
            this.label57 = new System.Windows.Forms.Label();
            this.txtOthFChequeNo = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label58 = new System.Windows.Forms.Label();
            this.txtTotalOthFPayAmt = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtOthFTaxAmt = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label60 = new System.Windows.Forms.Label();
            this.label61 = new System.Windows.Forms.Label();
            this.label63 = new System.Windows.Forms.Label();
            this.radioButton1 = new System.Windows.Forms.RadioButton();
            this.radioButton2 = new System.Windows.Forms.RadioButton();
            this.comButton4 = new VELLENO.UserComponents.ComButton(this.components);
            this.panel5 = new System.Windows.Forms.Panel();
            this.clsAlphaNumTbx1 = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.comButton5 = new VELLENO.UserComponents.ComButton(this.components);
            this.label31 = new System.Windows.Forms.Label();
            this.label33 = new System.Windows.Forms.Label();
            this.clsComboBox2 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.listView1 = new System.Windows.Forms.ListView();
            this.label34 = new System.Windows.Forms.Label();
            this.comButton6 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton7 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton8 = new VELLENO.UserComponents.ComButton(this.components);
            this.panel6 = new System.Windows.Forms.Panel();
            this.clsAlphaNumTbx2 = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label35 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.clsNumbers1 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label37 = new System.Windows.Forms.Label();
            this.label38 = new System.Windows.Forms.Label();
            this.clsNumbers2 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.clsNumbers3 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.comButton9 = new VELLENO.UserComponents.ComButton(this.components);
            this.radioButton3 = new System.Windows.Forms.RadioButton();
            this.radioButton4 = new System.Windows.Forms.RadioButton();
            this.comButton10 = new VELLENO.UserComponents.ComButton(this.components);
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.dateTimePicker1 = new System.Windows.Forms.DateTimePicker();
            this.clsNumbers4 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.dateTimePicker2 = new System.Windows.Forms.DateTimePicker();
            this.label39 = new System.Windows.Forms.Label();
            this.clsAlphaNumTbx3 = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label40 = new System.Windows.Forms.Label();
            this.clsChar1 = new VELLENO.UserComponents.clsChar(this.components);
            this.label41 = new System.Windows.Forms.Label();
            this.clsNumbers5 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label42 = new System.Windows.Forms.Label();
            this.clsNumbers6 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.clsNumbers7 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.clsNumbers8 = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label43 = new System.Windows.Forms.Label();
            this.label44 = new System.Windows.Forms.Label();
            this.label45 = new System.Windows.Forms.Label();
            this.label46 = new System.Windows.Forms.Label();
            this.label47 = new System.Windows.Forms.Label();
            this.gbInstallmentPayment = new System.Windows.Forms.GroupBox();
            this.gbModifyPayment = new System.Windows.Forms.GroupBox();
            this.gbRefund = new System.Windows.Forms.GroupBox();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.rdbCourseLevel = new System.Windows.Forms.RadioButton();
            this.rdbSubjectLevel = new System.Windows.Forms.RadioButton();
            this.label50 = new System.Windows.Forms.Label();
            this.lstCourseLevel = new System.Windows.Forms.ListView();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
            this.rdbCourseLevel_M = new System.Windows.Forms.RadioButton();
            this.rdbSubjectLevel_M = new System.Windows.Forms.RadioButton();
            this.label52 = new System.Windows.Forms.Label();
            this.lstCourseLevel_M = new System.Windows.Forms.ListView();
            this.label53 = new System.Windows.Forms.Label();
            this.btnSearchByContactI = new VELLENO.UserComponents.ComButton(this.components);
            this.txtContactNo = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.btnSearchContactMon = new VELLENO.UserComponents.ComButton(this.components);
            this.txtContactMonthly = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.label59 = new System.Windows.Forms.Label();
            this.btnSearchContactOF = new VELLENO.UserComponents.ComButton(this.components);
            this.txtContactOtherFee = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.label62 = new System.Windows.Forms.Label();
            this.btnSearchContactRefund = new VELLENO.UserComponents.ComButton(this.components);
            this.label21 = new System.Windows.Forms.Label();
            this.txtContactRefund = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.lblRefundableAmount = new System.Windows.Forms.Label();
            this.label64 = new System.Windows.Forms.Label();
            this.lblAlreadyRefunded = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.lblTotalAountPaid = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.btnRefundClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnRefundReceipt = new VELLENO.UserComponents.ComButton(this.components);
            this.btnRefundSave = new VELLENO.UserComponents.ComButton(this.components);
            this.txtRefundAmount = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.clsComboBox1 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.rdbRegNo = new System.Windows.Forms.RadioButton();
            this.rdbDate = new System.Windows.Forms.RadioButton();
            this.rdbname = new System.Windows.Forms.RadioButton();
            this.label16 = new System.Windows.Forms.Label();
            this.button1 = new System.Windows.Forms.Button();
            this.dtto = new System.Windows.Forms.DateTimePicker();
            this.dtfrom = new System.Windows.Forms.DateTimePicker();
            this.label6 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.txtRegNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.comButton3 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.grdPayments = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.cmbStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.rdbSearchByContactNo = new System.Windows.Forms.RadioButton();
            this.txtSearchContactModify = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.btnRemark = new VELLENO.UserComponents.ComButton(this.components);
            this.lblRemarks = new System.Windows.Forms.Label();
            this.txtRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnTaxSet = new VELLENO.UserComponents.ComButton(this.components);
            this.worker = new System.ComponentModel.BackgroundWorker();
            this.panel1.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.GrpCheq.SuspendLayout();
            this.panel2.SuspendLayout();
            this.pnlDetails.SuspendLayout();
            this.grbpnl.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabInstallmentPayment.SuspendLayout();
            this.tabModifyPayments.SuspendLayout();
            this.tabRefund.SuspendLayout();
            this.tabExpenses.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.tabMonthlyPayment.SuspendLayout();
            this.grpbMonthlyPay.SuspendLayout();
            this.panel3.SuspendLayout();
            this.grpbChequeDetMonthlyPay.SuspendLayout();
            this.panel4.SuspendLayout();
            this.tabOtherFees.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.panel7.SuspendLayout();
            this.panel8.SuspendLayout();
            this.grpbOthFChequeDetl.SuspendLayout();
            this.panel5.SuspendLayout();
            this.panel6.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.gbInstallmentPayment.SuspendLayout();
            this.gbModifyPayment.SuspendLayout();
            this.gbRefund.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.groupBox7.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Name = "panel1";
            this.panel1.Location = new System.Drawing.Point(10, 303);
            this.panel1.Size = new System.Drawing.Size(200, 60);
            this.panel1.AutoScroll = true;
            // 
            // lblStudName
            // 
            this.lblStudName.Name = "lblStudName";
            this.lblStudName.Location = new System.Drawing.Point(287, 52);
            this.lblStudName.Size = new System.Drawing.Size(110, 23);
            this.lblStudName.Text = "Stud Name :";
            // 
            // lblFees
            // 
            this.lblFees.Name = "lblFees";
            this.lblFees.Location = new System.Drawing.Point(10, 20);
            this.lblFees.Size = new System.Drawing.Size(110, 23);
            this.lblFees.Text = "Fees";
            // 
            // lblCourseName
            // 
            this.lblCourseName.Name = "lblCourseName";
            this.lblCourseName.Location = new System.Drawing.Point(10, 52);
            this.lblCourseName.Size = new System.Drawing.Size(110, 23);
            this.lblCourseName.Text = "Course Name :";
            // 
            // lblSetInstallment
            // 
            this.lblSetInstallment.Name = "lblSetInstallment";
            this.lblSetInstallment.Location = new System.Drawing.Point(132, 20);
            this.lblSetInstallment.Size = new System.Drawing.Size(110, 23);
            this.lblSetInstallment.Text = "Set Installment";
            // 
            // txtNoOfInstallment
            // 
            this.txtNoOfInstallment.Name = "txtNoOfInstallment";
            this.txtNoOfInstallment.Location = new System.Drawing.Point(254, 20);
            this.txtNoOfInstallment.Size = new System.Drawing.Size(150, 23);
            this.txtNoOfInstallment.Enter += new System.EventHandler(this.txtNoOfInstallment_Enter);
            // 
            // groupBox1
            // 
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Location = new System.Drawing.Point(220, 303);
            this.groupBox1.Size = new System.Drawing.Size(200, 60);
            this.groupBox1.Text = "group Box1";
            // 
            // chkCheque
            // 
            this.chkCheque.Name = "chkCheque";
            this.chkCheque.Location = new System.Drawing.Point(416, 20);
            this.chkCheque.Size = new System.Drawing.Size(130, 23);
            this.chkCheque.Text = "Cheque";
            this.chkCheque.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Location = new System.Drawing.Point(558, 20);
            this.btnCancel.Size = new System.Drawing.Size(90, 23);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnSave
            // 
            this.btnSave.Name = "btnSave";
            this.btnSave.Location = new System.Drawing.Point(660, 20);
            this.btnSave.Size = new System.Drawing.Size(90, 23);
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.KeyDown += new System.Windows.Forms.KeyEventHandler(this.btnSave_KeyDown);
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // GrpCheq
            // 
            this.GrpCheq.Name = "GrpCheq";
            this.GrpCheq.Location = new System.Drawing.Point(10, 8);
            this.GrpCheq.Size = new System.Drawing.Size(865, 90);
            this.GrpCheq.Text = "Cheque";
            this.GrpCheq.Controls.Add(this.txtBankAddress);
            this.GrpCheq.Controls.Add(this.lblBankBranch);
            this.GrpCheq.Controls.Add(this.txtBankName);
            this.GrpCheq.Controls.Add(this.lblBankName);
            this.GrpCheq.Controls.Add(this.txtCheckno);
            this.GrpCheq.Controls.Add(this.lblChequeNo);
            this.GrpCheq.Controls.Add(this.lblInstChequeDate);
            this.GrpCheq.Controls.Add(this.dtInstChequeDate);
            // 
            // txtBankAddress
            // 
            this.txtBankAddress.Name = "txtBankAddress";
            this.txtBankAddress.Location = new System.Drawing.Point(125, 20);
            this.txtBankAddress.Size = new System.Drawing.Size(150, 23);
            // 
            // lblBankBranch
            // 
            this.lblBankBranch.Name = "lblBankBranch";
            this.lblBankBranch.Location = new System.Drawing.Point(10, 23);
            this.lblBankBranch.Size = new System.Drawing.Size(110, 23);
            this.lblBankBranch.Text = "Bank Branch :";
            // 
            // txtBankName
            // 
            this.txtBankName.Name = "txtBankName";
            this.txtBankName.Location = new System.Drawing.Point(409, 20);
            this.txtBankName.Size = new System.Drawing.Size(150, 23);
            // 
            // lblBankName
            // 
            this.lblBankName.Name = "lblBankName";
            this.lblBankName.Location = new System.Drawing.Point(294, 23);
            this.lblBankName.Size = new System.Drawing.Size(110, 23);
            this.lblBankName.Text = "Bank Name :";
            // 
            // txtCheckno
            // 
            this.txtCheckno.Name = "txtCheckno";
            this.txtCheckno.Location = new System.Drawing.Point(686, 20);
            this.txtCheckno.Size = new System.Drawing.Size(150, 23);
            // 
            // lblChequeNo
            // 
            this.lblChequeNo.Name = "lblChequeNo";
            this.lblChequeNo.Location = new System.Drawing.Point(571, 23);
            this.lblChequeNo.Size = new System.Drawing.Size(110, 23);
            this.lblChequeNo.Text = "Cheque No :";
            // 
            // btnRecipt
            // 
            this.btnRecipt.Name = "btnRecipt";
            this.btnRecipt.Location = new System.Drawing.Point(762, 20);
            this.btnRecipt.Size = new System.Drawing.Size(90, 23);
            this.btnRecipt.Text = "Recipt";
            this.btnRecipt.UseVisualStyleBackColor = true;
            this.btnRecipt.Click += new System.EventHandler(this.btnRecipt_Click);
            // 
            // cmbCourseName
            // 
            this.cmbCourseName.Name = "cmbCourseName";
            this.cmbCourseName.Location = new System.Drawing.Point(125, 49);
            this.cmbCourseName.Size = new System.Drawing.Size(150, 23);
            this.cmbCourseName.FormattingEnabled = true;
            this.cmbCourseName.SelectedIndexChanged += new System.EventHandler(this.cmbCourseName_SelectedIndexChanged);
            // 
            // ddlStudName
            // 
            this.ddlStudName.Name = "ddlStudName";
            this.ddlStudName.Location = new System.Drawing.Point(402, 49);
            this.ddlStudName.Size = new System.Drawing.Size(150, 23);
            this.ddlStudName.FormattingEnabled = true;
            this.ddlStudName.SelectedIndexChanged += new System.EventHandler(this.ddlStudName_SelectedIndexChanged);
            // 
            // label15
            // 
            this.label15.Name = "label15";
            this.label15.Location = new System.Drawing.Point(564, 52);
            this.label15.Size = new System.Drawing.Size(110, 23);
            this.label15.Text = "Course Fee :";
            // 
            // label14
            // 
            this.label14.Name = "label14";
            this.label14.Location = new System.Drawing.Point(152, 81);
            this.label14.Size = new System.Drawing.Size(110, 23);
            this.label14.Text = "Other Fees :";
            // 
            // txtCourseFee
            // 
            this.txtCourseFee.Name = "txtCourseFee";
            this.txtCourseFee.Location = new System.Drawing.Point(679, 49);
            this.txtCourseFee.Size = new System.Drawing.Size(150, 23);
            this.txtCourseFee.TextChanged += new System.EventHandler(this.txtCourseFee_TextChanged);
            this.txtCourseFee.Leave += new System.EventHandler(this.txtCourseFee_Leave);
            // 
            // panel2
            // 
            this.panel2.Name = "panel2";
            this.panel2.Location = new System.Drawing.Point(10, 371);
            this.panel2.Size = new System.Drawing.Size(900, 220);
            this.panel2.AutoScroll = true;
            this.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel2.Controls.Add(this.GrpCheq);
            // 
            // label1
            // 
            this.label1.Name = "label1";
            this.label1.Location = new System.Drawing.Point(429, 81);
            this.label1.Size = new System.Drawing.Size(110, 23);
            this.label1.Text = "Tax :";
            // 
            // btnSetInstallment
            // 
            this.btnSetInstallment.Name = "btnSetInstallment";
            this.btnSetInstallment.Location = new System.Drawing.Point(841, 49);
            this.btnSetInstallment.Size = new System.Drawing.Size(90, 23);
            this.btnSetInstallment.Text = "Set Installment";
            this.btnSetInstallment.UseVisualStyleBackColor = true;
            this.btnSetInstallment.Click += new System.EventHandler(this.btnSetInstallment_Click);
            // 
            // pnlDetails
            // 
            this.pnlDetails.Name = "pnlDetails";
            this.pnlDetails.Location = new System.Drawing.Point(10, 599);
            this.pnlDetails.Size = new System.Drawing.Size(888, 147);
            this.pnlDetails.AutoScroll = true;
            this.pnlDetails.Visible = false;
            this.pnlDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlDetails.BackColor = System.Drawing.Color.Lavender;
            this.pnlDetails.Controls.Add(this.grbpnl);
            this.pnlDetails.Controls.Add(this.lblDate);
            this.pnlDetails.Controls.Add(this.lblStudentPaid);
            this.pnlDetails.Controls.Add(this.lblInstalment);
            this.pnlDetails.Controls.Add(this.lblInstallmentno);
            this.pnlDetails.Controls.Add(this.label13);
            this.pnlDetails.Controls.Add(this.label12);
            this.pnlDetails.Controls.Add(this.label11);
            this.pnlDetails.Controls.Add(this.label10);
            this.pnlDetails.Controls.Add(this.btnPnlClose);
            // 
            // grbpnl
            // 
            this.grbpnl.Name = "grbpnl";
            this.grbpnl.Location = new System.Drawing.Point(10, 70);
            this.grbpnl.Size = new System.Drawing.Size(858, 61);
            this.grbpnl.Text = "grbpnl";
            this.grbpnl.Controls.Add(this.txtPnlBankAddress);
            this.grbpnl.Controls.Add(this.label7);
            this.grbpnl.Controls.Add(this.txtpnlBankName);
            this.grbpnl.Controls.Add(this.label8);
            this.grbpnl.Controls.Add(this.txtpnlCheckNo);
            this.grbpnl.Controls.Add(this.label9);
            // 
            // txtPnlBankAddress
            // 
            this.txtPnlBankAddress.Name = "txtPnlBankAddress";
            this.txtPnlBankAddress.Location = new System.Drawing.Point(10, 20);
            this.txtPnlBankAddress.Size = new System.Drawing.Size(150, 23);
            // 
            // label7
            // 
            this.label7.Name = "label7";
            this.label7.Location = new System.Drawing.Point(172, 23);
            this.label7.Size = new System.Drawing.Size(110, 23);
            this.label7.Text = "Bank Name :";
            // 
            // txtpnlBankName
            // 
            this.txtpnlBankName.Name = "txtpnlBankName";
            this.txtpnlBankName.Location = new System.Drawing.Point(287, 20);
            this.txtpnlBankName.Size = new System.Drawing.Size(150, 23);
            // 
            // label8
            // 
            this.label8.Name = "label8";
            this.label8.Location = new System.Drawing.Point(449, 23);
            this.label8.Size = new System.Drawing.Size(110, 23);
            this.label8.Text = "Cheque No :";
            // 
            // txtpnlCheckNo
            // 
            this.txtpnlCheckNo.Name = "txtpnlCheckNo";
            this.txtpnlCheckNo.Location = new System.Drawing.Point(564, 20);
            this.txtpnlCheckNo.Size = new System.Drawing.Size(150, 23);
            // 
            // label9
            // 
            this.label9.Name = "label9";
            this.label9.Location = new System.Drawing.Point(726, 20);
            this.label9.Size = new System.Drawing.Size(110, 23);
            this.label9.Text = "";
            // 
            // lblDate
            // 
            this.lblDate.Name = "lblDate";
            this.lblDate.Location = new System.Drawing.Point(10, 8);
            this.lblDate.Size = new System.Drawing.Size(110, 23);
            this.lblDate.Text = "Date";
            // 
            // lblStudentPaid
            // 
            this.lblStudentPaid.Name = "lblStudentPaid";
            this.lblStudentPaid.Location = new System.Drawing.Point(132, 8);
            this.lblStudentPaid.Size = new System.Drawing.Size(110, 23);
            this.lblStudentPaid.Text = "Student Paid";
            // 
            // lblInstalment
            // 
            this.lblInstalment.Name = "lblInstalment";
            this.lblInstalment.Location = new System.Drawing.Point(254, 8);
            this.lblInstalment.Size = new System.Drawing.Size(110, 23);
            this.lblInstalment.Text = "Instalment";
            // 
            // lblInstallmentno
            // 
            this.lblInstallmentno.Name = "lblInstallmentno";
            this.lblInstallmentno.Location = new System.Drawing.Point(376, 8);
            this.lblInstallmentno.Size = new System.Drawing.Size(110, 23);
            this.lblInstallmentno.Text = "Installmentno";
            // 
            // label13
            // 
            this.label13.Name = "label13";
            this.label13.Location = new System.Drawing.Point(498, 8);
            this.label13.Size = new System.Drawing.Size(110, 23);
            this.label13.Text = "";
            // 
            // label12
            // 
            this.label12.Name = "label12";
            this.label12.Location = new System.Drawing.Point(620, 8);
            this.label12.Size = new System.Drawing.Size(110, 23);
            this.label12.Text = "";
            // 
            // label11
            // 
            this.label11.Name = "label11";
            this.label11.Location = new System.Drawing.Point(742, 8);
            this.label11.Size = new System.Drawing.Size(110, 23);
            this.label11.Text = "";
            // 
            // label10
            // 
            this.label10.Name = "label10";
            this.label10.Location = new System.Drawing.Point(10, 37);
            this.label10.Size = new System.Drawing.Size(110, 23);
            this.label10.Text = "";
            // 
            // btnPnlClose
            // 
            this.btnPnlClose.Name = "btnPnlClose";
            this.btnPnlClose.Location = new System.Drawing.Point(132, 37);
            this.btnPnlClose.Size = new System.Drawing.Size(90, 23);
            this.btnPnlClose.Text = "Pnl Close";
            this.btnPnlClose.UseVisualStyleBackColor = true;
            this.btnPnlClose.Click += new System.EventHandler(this.btnPnlClose_Click);
            // 
            // lstCourses
            // 
            this.lstCourses.Name = "lstCourses";
            this.lstCourses.Location = new System.Drawing.Point(10, 754);
            this.lstCourses.Size = new System.Drawing.Size(600, 180);
            this.lstCourses.CheckBoxes = true;
            this.lstCourses.View = System.Windows.Forms.View.List;
            this.lstCourses.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lstCourses_ItemChecked);
            // 
            // chkAllCourse
            // 
            this.chkAllCourse.Name = "chkAllCourse";
            this.chkAllCourse.Location = new System.Drawing.Point(10, 78);
            this.chkAllCourse.Size = new System.Drawing.Size(130, 23);
            this.chkAllCourse.Text = "All Course";
            this.chkAllCourse.UseVisualStyleBackColor = true;
            this.chkAllCourse.CheckedChanged += new System.EventHandler(this.chkAllCourse_CheckedChanged);
            // 
            // groupBox5
            // 
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Location = new System.Drawing.Point(620, 754);
            this.groupBox5.Size = new System.Drawing.Size(304, 61);
            this.groupBox5.Text = "group Box5";
            this.groupBox5.Controls.Add(this.rdbNo);
            this.groupBox5.Controls.Add(this.rdbYes);
            // 
            // rdbNo
            // 
            this.rdbNo.Name = "rdbNo";
            this.rdbNo.Location = new System.Drawing.Point(10, 20);
            this.rdbNo.Size = new System.Drawing.Size(130, 23);
            this.rdbNo.Text = "No";
            this.rdbNo.UseVisualStyleBackColor = true;
            // 
            // rdbYes
            // 
            this.rdbYes.Name = "rdbYes";
            this.rdbYes.Location = new System.Drawing.Point(152, 20);
            this.rdbYes.Size = new System.Drawing.Size(130, 23);
            this.rdbYes.Text = "Yes";
            this.rdbYes.UseVisualStyleBackColor = true;
            this.rdbYes.CheckedChanged += new System.EventHandler(this.rdbYes_CheckedChanged);
            // 
            // label2
            // 
            this.label2.Name = "label2";
            this.label2.Location = new System.Drawing.Point(10, 110);
            this.label2.Size = new System.Drawing.Size(110, 23);
            this.label2.Text = "Other Fees Paid :";
            // 
            // txtOtherFees
            // 
            this.txtOtherFees.Name = "txtOtherFees";
            this.txtOtherFees.Location = new System.Drawing.Point(267, 78);
            this.txtOtherFees.Size = new System.Drawing.Size(150, 23);
            // 
            // label32
            // 
            this.label32.Name = "label32";
            this.label32.Location = new System.Drawing.Point(389, 110);
            this.label32.Size = new System.Drawing.Size(110, 23);
            this.label32.Text = "Remaining Amount :";
            // 
            // lstfeestypes
            // 
            this.lstfeestypes.Name = "lstfeestypes";
            this.lstfeestypes.Location = new System.Drawing.Point(10, 942);
            this.lstfeestypes.Size = new System.Drawing.Size(600, 180);
            this.lstfeestypes.CheckBoxes = true;
            this.lstfeestypes.View = System.Windows.Forms.View.List;
            this.lstfeestypes.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lstfeestypes_ItemChecked);
            // 
            // txtTax
            // 
            this.txtTax.Name = "txtTax";
            this.txtTax.Location = new System.Drawing.Point(544, 78);
            this.txtTax.Size = new System.Drawing.Size(150, 23);
            // 
            // txtotherfeespaid
            // 
            this.txtotherfeespaid.Name = "txtotherfeespaid";
            this.txtotherfeespaid.Location = new System.Drawing.Point(125, 107);
            this.txtotherfeespaid.Size = new System.Drawing.Size(150, 23);
            // 
            // label3
            // 
            this.label3.Name = "label3";
            this.label3.Location = new System.Drawing.Point(666, 110);
            this.label3.Size = new System.Drawing.Size(110, 23);
            this.label3.Text = "Discount :";
            // 
            // tabControl1
            // 
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.Location = new System.Drawing.Point(10, 8);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.TabPages.Add(this.tabInstallmentPayment);
            this.tabControl1.TabPages.Add(this.tabModifyPayments);
            this.tabControl1.TabPages.Add(this.tabRefund);
            this.tabControl1.TabPages.Add(this.tabMonthlyPayment);
            this.tabControl1.TabPages.Add(this.tabOtherFees);
            this.tabControl1.TabPages.Add(this.tabExpenses);
            this.tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
            // 
            // tabInstallmentPayment
            // 
            this.tabInstallmentPayment.Name = "tabInstallmentPayment";
            this.tabInstallmentPayment.Location = new System.Drawing.Point(10, 8);
            this.tabInstallmentPayment.Text = "Installment Payment";
            this.tabInstallmentPayment.AutoScroll = true;
            this.tabInstallmentPayment.Controls.Add(this.gbInstallmentPayment);
            // 
            // tabModifyPayments
            // 
            this.tabModifyPayments.Name = "tabModifyPayments";
            this.tabModifyPayments.Location = new System.Drawing.Point(10, 1366);
            this.tabModifyPayments.Text = "Modify Payments";
            this.tabModifyPayments.AutoScroll = true;
            this.tabModifyPayments.Controls.Add(this.gbModifyPayment);
            // 
            // btnDiscount
            // 
            this.btnDiscount.Name = "btnDiscount";
            this.btnDiscount.Location = new System.Drawing.Point(287, 107);
            this.btnDiscount.Size = new System.Drawing.Size(90, 23);
            this.btnDiscount.Text = "Discount";
            this.btnDiscount.UseVisualStyleBackColor = true;
            this.btnDiscount.Click += new System.EventHandler(this.btnDiscount_Click);
            // 
            // label4
            // 
            this.label4.Name = "label4";
            this.label4.Location = new System.Drawing.Point(112, 139);
            this.label4.Size = new System.Drawing.Size(110, 23);
            this.label4.Text = "Total Fees :";
            // 
            // lblRemainingAmount
            // 
            this.lblRemainingAmount.Name = "lblRemainingAmount";
            this.lblRemainingAmount.Location = new System.Drawing.Point(504, 107);
            this.lblRemainingAmount.Size = new System.Drawing.Size(150, 23);
            this.lblRemainingAmount.ReadOnly = true;
            // 
            // lblDiscount
            // 
            this.lblDiscount.Name = "lblDiscount";
            this.lblDiscount.Location = new System.Drawing.Point(781, 107);
            this.lblDiscount.Size = new System.Drawing.Size(150, 23);
            this.lblDiscount.ReadOnly = true;
            // 
            // tabRefund
            // 
            this.tabRefund.Name = "tabRefund";
            this.tabRefund.Location = new System.Drawing.Point(10, 1705);
            this.tabRefund.Text = "Refund";
            this.tabRefund.AutoScroll = true;
            this.tabRefund.Controls.Add(this.gbRefund);
            // 
            // tabExpenses
            // 
            this.tabExpenses.Name = "tabExpenses";
            this.tabExpenses.Location = new System.Drawing.Point(10, 1856);
            this.tabExpenses.Text = "Expenses";
            this.tabExpenses.AutoScroll = true;
            this.tabExpenses.Controls.Add(this.groupBox2);
            // 
            // txtExpenseAmount
            // 
            this.txtExpenseAmount.Name = "txtExpenseAmount";
            this.txtExpenseAmount.Location = new System.Drawing.Point(10, 20);
            this.txtExpenseAmount.Size = new System.Drawing.Size(150, 23);
            // 
            // label23
            // 
            this.label23.Name = "label23";
            this.label23.Location = new System.Drawing.Point(172, 23);
            this.label23.Size = new System.Drawing.Size(110, 23);
            this.label23.Text = "Expenses :";
            // 
            // cmbExpenses
            // 
            this.cmbExpenses.Name = "cmbExpenses";
            this.cmbExpenses.Location = new System.Drawing.Point(287, 20);
            this.cmbExpenses.Size = new System.Drawing.Size(150, 23);
            this.cmbExpenses.FormattingEnabled = true;
            // 
            // label22
            // 
            this.label22.Name = "label22";
            this.label22.Location = new System.Drawing.Point(449, 23);
            this.label22.Size = new System.Drawing.Size(110, 23);
            this.label22.Text = "Expense Date :";
            // 
            // label25
            // 
            this.label25.Name = "label25";
            this.label25.Location = new System.Drawing.Point(214, 52);
            this.label25.Size = new System.Drawing.Size(110, 23);
            this.label25.Text = "Expenses Remarks :";
            // 
            // dtExpenseDate
            // 
            this.dtExpenseDate.Name = "dtExpenseDate";
            this.dtExpenseDate.Location = new System.Drawing.Point(564, 20);
            this.dtExpenseDate.Size = new System.Drawing.Size(110, 23);
            // 
            // label24
            // 
            this.label24.Name = "label24";
            this.label24.Location = new System.Drawing.Point(686, 20);
            this.label24.Size = new System.Drawing.Size(110, 23);
            this.label24.Text = "";
            // 
            // btnDeleteExpense
            // 
            this.btnDeleteExpense.Name = "btnDeleteExpense";
            this.btnDeleteExpense.Location = new System.Drawing.Point(808, 20);
            this.btnDeleteExpense.Size = new System.Drawing.Size(90, 23);
            this.btnDeleteExpense.Text = "Delete Expense";
            this.btnDeleteExpense.UseVisualStyleBackColor = true;
            // 
            // cmbSaveExpense
            // 
            this.cmbSaveExpense.Name = "cmbSaveExpense";
            this.cmbSaveExpense.Location = new System.Drawing.Point(10, 49);
            this.cmbSaveExpense.Size = new System.Drawing.Size(90, 23);
            this.cmbSaveExpense.Text = "Save Expense";
            this.cmbSaveExpense.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Location = new System.Drawing.Point(10, 8);
            this.groupBox2.Size = new System.Drawing.Size(920, 278);
            this.groupBox2.Text = "group Box2";
            this.groupBox2.Controls.Add(this.txtExpenseAmount);
            this.groupBox2.Controls.Add(this.label23);
            this.groupBox2.Controls.Add(this.cmbExpenses);
            this.groupBox2.Controls.Add(this.label22);
            this.groupBox2.Controls.Add(this.label25);
            this.groupBox2.Controls.Add(this.dtExpenseDate);
            this.groupBox2.Controls.Add(this.label24);
            this.groupBox2.Controls.Add(this.btnDeleteExpense);
            this.groupBox2.Controls.Add(this.cmbSaveExpense);
            this.groupBox2.Controls.Add(this.btnClearExpense);
            this.groupBox2.Controls.Add(this.grdExpenses);
            this.groupBox2.Controls.Add(this.txtExpensesRemarks);
            this.groupBox2.Controls.Add(this.comButton2);
            this.groupBox2.Controls.Add(this.btnReports);
            // 
            // btnClearExpense
            // 
            this.btnClearExpense.Name = "btnClearExpense";
            this.btnClearExpense.Location = new System.Drawing.Point(112, 49);
            this.btnClearExpense.Size = new System.Drawing.Size(90, 23);
            this.btnClearExpense.Text = "Clear Expense";
            this.btnClearExpense.UseVisualStyleBackColor = true;
            // 
            // grdExpenses
            // 
            this.grdExpenses.Name = "grdExpenses";
            this.grdExpenses.Location = new System.Drawing.Point(10, 82);
            this.grdExpenses.Size = new System.Drawing.Size(600, 180);
            // 
            // txtExpensesRemarks
            // 
            this.txtExpensesRemarks.Name = "txtExpensesRemarks";
            this.txtExpensesRemarks.Location = new System.Drawing.Point(329, 49);
            this.txtExpensesRemarks.Size = new System.Drawing.Size(150, 23);
            // 
            // comButton2
            // 
            this.comButton2.Name = "comButton2";
            this.comButton2.Location = new System.Drawing.Point(491, 49);
            this.comButton2.Size = new System.Drawing.Size(90, 23);
            this.comButton2.Text = "com Button2";
            this.comButton2.UseVisualStyleBackColor = true;
            // 
            // btnReports
            // 
            this.btnReports.Name = "btnReports";
            this.btnReports.Location = new System.Drawing.Point(593, 49);
            this.btnReports.Size = new System.Drawing.Size(90, 23);
            this.btnReports.Text = "Reports";
            this.btnReports.UseVisualStyleBackColor = true;
            // 
            // btnSearchRegNo
            // 
            this.btnSearchRegNo.Name = "btnSearchRegNo";
            this.btnSearchRegNo.Location = new System.Drawing.Point(10, 136);
            this.btnSearchRegNo.Size = new System.Drawing.Size(90, 23);
            this.btnSearchRegNo.Text = "Search Reg No";
            this.btnSearchRegNo.UseVisualStyleBackColor = true;
            // 
            // txtRegNo1
            // 
            this.txtRegNo1.Name = "txtRegNo1";
            this.txtRegNo1.Location = new System.Drawing.Point(227, 136);
            this.txtRegNo1.Size = new System.Drawing.Size(150, 23);
            // 
            // txtregno2
            // 
            this.txtregno2.Name = "txtregno2";
            this.txtregno2.Location = new System.Drawing.Point(389, 136);
            this.txtregno2.Size = new System.Drawing.Size(150, 23);
            // 
            // rdbDoublePrint
            // 
            this.rdbDoublePrint.Name = "rdbDoublePrint";
            this.rdbDoublePrint.Location = new System.Drawing.Point(551, 136);
            this.rdbDoublePrint.Size = new System.Drawing.Size(130, 23);
            this.rdbDoublePrint.Text = "Double Print";
            this.rdbDoublePrint.UseVisualStyleBackColor = true;
            // 
            // rdbSinglePrint
            // 
            this.rdbSinglePrint.Name = "rdbSinglePrint";
            this.rdbSinglePrint.Location = new System.Drawing.Point(693, 136);
            this.rdbSinglePrint.Size = new System.Drawing.Size(130, 23);
            this.rdbSinglePrint.Text = "Single Print";
            this.rdbSinglePrint.UseVisualStyleBackColor = true;
            // 
            // btnPrintSchd
            // 
            this.btnPrintSchd.Name = "btnPrintSchd";
            this.btnPrintSchd.Location = new System.Drawing.Point(835, 136);
            this.btnPrintSchd.Size = new System.Drawing.Size(90, 23);
            this.btnPrintSchd.Text = "Print Schd";
            this.btnPrintSchd.UseVisualStyleBackColor = true;
            // 
            // btnEditSchd
            // 
            this.btnEditSchd.Name = "btnEditSchd";
            this.btnEditSchd.Location = new System.Drawing.Point(10, 165);
            this.btnEditSchd.Size = new System.Drawing.Size(90, 23);
            this.btnEditSchd.Text = "Edit Schd";
            this.btnEditSchd.UseVisualStyleBackColor = true;
            // 
            // btnSchCancel
            // 
            this.btnSchCancel.Name = "btnSchCancel";
            this.btnSchCancel.Location = new System.Drawing.Point(112, 165);
            this.btnSchCancel.Size = new System.Drawing.Size(90, 23);
            this.btnSchCancel.Text = "Sch Cancel";
            this.btnSchCancel.UseVisualStyleBackColor = true;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Location = new System.Drawing.Point(214, 165);
            this.pictureBox1.Size = new System.Drawing.Size(100, 70);
            this.pictureBox1.Click += new System.EventHandler(this.pictureBox1_Click);
            // 
            // txtIncrementalSearch
            // 
            this.txtIncrementalSearch.Name = "txtIncrementalSearch";
            this.txtIncrementalSearch.Location = new System.Drawing.Point(326, 165);
            this.txtIncrementalSearch.Size = new System.Drawing.Size(150, 23);
            // 
            // tabMonthlyPayment
            // 
            this.tabMonthlyPayment.Name = "tabMonthlyPayment";
            this.tabMonthlyPayment.Location = new System.Drawing.Point(10, 2166);
            this.tabMonthlyPayment.Text = "Monthly Payment";
            this.tabMonthlyPayment.AutoScroll = true;
            this.tabMonthlyPayment.Controls.Add(this.grpbMonthlyPay);
            // 
            // cmbStudNameMonthlyPay
            // 
            this.cmbStudNameMonthlyPay.Name = "cmbStudNameMonthlyPay";
            this.cmbStudNameMonthlyPay.Location = new System.Drawing.Point(125, 20);
            this.cmbStudNameMonthlyPay.Size = new System.Drawing.Size(150, 23);
            this.cmbStudNameMonthlyPay.FormattingEnabled = true;
            this.cmbStudNameMonthlyPay.SelectedIndexChanged += new System.EventHandler(this.cmbStudNameMonthlyPay_SelectedIndexChanged);
            // 
            // lstSubjectsMonthlyPay
            // 
            this.lstSubjectsMonthlyPay.Name = "lstSubjectsMonthlyPay";
            this.lstSubjectsMonthlyPay.Location = new System.Drawing.Point(125, 198);
            this.lstSubjectsMonthlyPay.Size = new System.Drawing.Size(600, 180);
            this.lstSubjectsMonthlyPay.CheckBoxes = true;
            this.lstSubjectsMonthlyPay.View = System.Windows.Forms.View.List;
            // 
            // grpbMonthlyPay
            // 
            this.grpbMonthlyPay.Name = "grpbMonthlyPay";
            this.grpbMonthlyPay.Location = new System.Drawing.Point(10, 8);
            this.grpbMonthlyPay.Size = new System.Drawing.Size(956, 749);
            this.grpbMonthlyPay.Text = "Monthly Pay";
            this.grpbMonthlyPay.Controls.Add(this.cmbStudNameMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.lstSubjectsMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.lblSubNameMothlyPay);
            this.grpbMonthlyPay.Controls.Add(this.lblStudNameMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.lblPayDate);
            this.grpbMonthlyPay.Controls.Add(this.lblMonthlyDiscount);
            this.grpbMonthlyPay.Controls.Add(this.lblTotalAmount);
            this.grpbMonthlyPay.Controls.Add(this.lblTax);
            this.grpbMonthlyPay.Controls.Add(this.lblPaymentAmt);
            this.grpbMonthlyPay.Controls.Add(this.panel3);
            this.grpbMonthlyPay.Controls.Add(this.txtMonthlyDiscount);
            this.grpbMonthlyPay.Controls.Add(this.txtTotalMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.txtMonthlyTax);
            this.grpbMonthlyPay.Controls.Add(this.txtSubjectFees);
            this.grpbMonthlyPay.Controls.Add(this.dtMonthlyPayDate);
            this.grpbMonthlyPay.Controls.Add(this.chkChequeMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.grpbChequeDetMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.btnCloseMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.btnClearMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.btnSaveMonthlyPay);
            this.grpbMonthlyPay.Controls.Add(this.btnSetMonthlyDisc);
            this.grpbMonthlyPay.Controls.Add(this.rdbDiscPerc);
            this.grpbMonthlyPay.Controls.Add(this.rdbDiscAmt);
            this.grpbMonthlyPay.Controls.Add(this.btnSetMonthlyTaxRate);
            this.grpbMonthlyPay.Controls.Add(this.txtMonthlyTaxRate);
            this.grpbMonthlyPay.Controls.Add(this.panel4);
            this.grpbMonthlyPay.Controls.Add(this.btnMonthlyReceipt);
            this.grpbMonthlyPay.Controls.Add(this.txtSetMonthlyDisc);
            this.grpbMonthlyPay.Controls.Add(this.lblTaxRate);
            this.grpbMonthlyPay.Controls.Add(this.lblMonthlySubFees);
            this.grpbMonthlyPay.Controls.Add(this.txtTotMonthlySubFees);
            this.grpbMonthlyPay.Controls.Add(this.lblPercSign);
            this.grpbMonthlyPay.Controls.Add(this.rdbMonthlyDoublePrint);
            this.grpbMonthlyPay.Controls.Add(this.rdbMonthlySinglePrint);
            this.grpbMonthlyPay.Controls.Add(this.label29);
            this.grpbMonthlyPay.Controls.Add(this.txtRegNoMonthly);
            this.grpbMonthlyPay.Controls.Add(this.btnsearchRegNoMonthly);
            this.grpbMonthlyPay.Controls.Add(this.label30);
            this.grpbMonthlyPay.Controls.Add(this.groupBox7);
            this.grpbMonthlyPay.Controls.Add(this.label52);
            this.grpbMonthlyPay.Controls.Add(this.lstCourseLevel_M);
            this.grpbMonthlyPay.Controls.Add(this.btnSearchContactMon);
            this.grpbMonthlyPay.Controls.Add(this.txtContactMonthly);
            this.grpbMonthlyPay.Controls.Add(this.label59);
            // 
            // lblSubNameMothlyPay
            // 
            this.lblSubNameMothlyPay.Name = "lblSubNameMothlyPay";
            this.lblSubNameMothlyPay.Location = new System.Drawing.Point(10, 201);
            this.lblSubNameMothlyPay.Size = new System.Drawing.Size(110, 23);
            this.lblSubNameMothlyPay.Text = "Subjects :";
            // 
            // lblStudNameMonthlyPay
            // 
            this.lblStudNameMonthlyPay.Name = "lblStudNameMonthlyPay";
            this.lblStudNameMonthlyPay.Location = new System.Drawing.Point(10, 23);
            this.lblStudNameMonthlyPay.Size = new System.Drawing.Size(110, 23);
            this.lblStudNameMonthlyPay.Text = "Student Name :";
            // 
            // lblPayDate
            // 
            this.lblPayDate.Name = "lblPayDate";
            this.lblPayDate.Location = new System.Drawing.Point(287, 23);
            this.lblPayDate.Size = new System.Drawing.Size(110, 23);
            this.lblPayDate.Text = "Pay Date :";
            // 
            // lblMonthlyDiscount
            // 
            this.lblMonthlyDiscount.Name = "lblMonthlyDiscount";
            this.lblMonthlyDiscount.Location = new System.Drawing.Point(564, 81);
            this.lblMonthlyDiscount.Size = new System.Drawing.Size(110, 23);
            this.lblMonthlyDiscount.Text = "Discount :";
            // 
            // lblTotalAmount
            // 
            this.lblTotalAmount.Name = "lblTotalAmount";
            this.lblTotalAmount.Location = new System.Drawing.Point(564, 52);
            this.lblTotalAmount.Size = new System.Drawing.Size(110, 23);
            this.lblTotalAmount.Text = "Total Amount :";
            // 
            // lblTax
            // 
            this.lblTax.Name = "lblTax";
            this.lblTax.Location = new System.Drawing.Point(287, 52);
            this.lblTax.Size = new System.Drawing.Size(110, 23);
            this.lblTax.Text = "Tax :";
            // 
            // lblPaymentAmt
            // 
            this.lblPaymentAmt.Name = "lblPaymentAmt";
            this.lblPaymentAmt.Location = new System.Drawing.Point(10, 52);
            this.lblPaymentAmt.Size = new System.Drawing.Size(110, 23);
            this.lblPaymentAmt.Text = "Payment Amount :";
            // 
            // panel3
            // 
            this.panel3.Name = "panel3";
            this.panel3.Location = new System.Drawing.Point(620, 198);
            this.panel3.Size = new System.Drawing.Size(200, 60);
            this.panel3.AutoScroll = true;
            // 
            // txtMonthlyDiscount
            // 
            this.txtMonthlyDiscount.Name = "txtMonthlyDiscount";
            this.txtMonthlyDiscount.Location = new System.Drawing.Point(679, 78);
            this.txtMonthlyDiscount.Size = new System.Drawing.Size(150, 23);
            this.txtMonthlyDiscount.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtMonthlyDiscount_KeyPress);
            // 
            // txtTotalMonthlyPay
            // 
            this.txtTotalMonthlyPay.Name = "txtTotalMonthlyPay";
            this.txtTotalMonthlyPay.Location = new System.Drawing.Point(679, 49);
            this.txtTotalMonthlyPay.Size = new System.Drawing.Size(150, 23);
            // 
            // txtMonthlyTax
            // 
            this.txtMonthlyTax.Name = "txtMonthlyTax";
            this.txtMonthlyTax.Location = new System.Drawing.Point(402, 49);
            this.txtMonthlyTax.Size = new System.Drawing.Size(150, 23);
            // 
            // txtSubjectFees
            // 
            this.txtSubjectFees.Name = "txtSubjectFees";
            this.txtSubjectFees.Location = new System.Drawing.Point(125, 49);
            this.txtSubjectFees.Size = new System.Drawing.Size(150, 23);
            // 
            // dtMonthlyPayDate
            // 
            this.dtMonthlyPayDate.Name = "dtMonthlyPayDate";
            this.dtMonthlyPayDate.Location = new System.Drawing.Point(402, 20);
            this.dtMonthlyPayDate.Size = new System.Drawing.Size(110, 23);
            this.dtMonthlyPayDate.ValueChanged += new System.EventHandler(this.dtMonthlyPayDate_ValueChanged);
            // 
            // chkChequeMonthlyPay
            // 
            this.chkChequeMonthlyPay.Name = "chkChequeMonthlyPay";
            this.chkChequeMonthlyPay.Location = new System.Drawing.Point(389, 78);
            this.chkChequeMonthlyPay.Size = new System.Drawing.Size(130, 23);
            this.chkChequeMonthlyPay.Text = "Cheque";
            this.chkChequeMonthlyPay.UseVisualStyleBackColor = true;
            this.chkChequeMonthlyPay.CheckedChanged += new System.EventHandler(this.chkChequeMonthlyPay_CheckedChanged);
            // 
            // grpbChequeDetMonthlyPay
            // 
            this.grpbChequeDetMonthlyPay.Name = "grpbChequeDetMonthlyPay";
            this.grpbChequeDetMonthlyPay.Location = new System.Drawing.Point(10, 386);
            this.grpbChequeDetMonthlyPay.Size = new System.Drawing.Size(858, 90);
            this.grpbChequeDetMonthlyPay.Text = "Cheque";
            this.grpbChequeDetMonthlyPay.Visible = false;
            this.grpbChequeDetMonthlyPay.Controls.Add(this.txtMonthlyPayBranchName);
            this.grpbChequeDetMonthlyPay.Controls.Add(this.label26);
            this.grpbChequeDetMonthlyPay.Controls.Add(this.txtMonthlyPayBankName);
            this.grpbChequeDetMonthlyPay.Controls.Add(this.label27);
            this.grpbChequeDetMonthlyPay.Controls.Add(this.txtMonthlyPayCheqNo);
            this.grpbChequeDetMonthlyPay.Controls.Add(this.label28);
            this.grpbChequeDetMonthlyPay.Controls.Add(this.lblChequeDate);
            this.grpbChequeDetMonthlyPay.Controls.Add(this.dtMonthlyChequeDate);
            // 
            // txtMonthlyPayBranchName
            // 
            this.txtMonthlyPayBranchName.Name = "txtMonthlyPayBranchName";
            this.txtMonthlyPayBranchName.Location = new System.Drawing.Point(125, 20);
            this.txtMonthlyPayBranchName.Size = new System.Drawing.Size(150, 23);
            // 
            // label26
            // 
            this.label26.Name = "label26";
            this.label26.Location = new System.Drawing.Point(287, 23);
            this.label26.Size = new System.Drawing.Size(110, 23);
            this.label26.Text = "Bank Name :";
            // 
            // txtMonthlyPayBankName
            // 
            this.txtMonthlyPayBankName.Name = "txtMonthlyPayBankName";
            this.txtMonthlyPayBankName.Location = new System.Drawing.Point(402, 20);
            this.txtMonthlyPayBankName.Size = new System.Drawing.Size(150, 23);
            // 
            // label27
            // 
            this.label27.Name = "label27";
            this.label27.Location = new System.Drawing.Point(564, 23);
            this.label27.Size = new System.Drawing.Size(110, 23);
            this.label27.Text = "Cheque No :";
            // 
            // txtMonthlyPayCheqNo
            // 
            this.txtMonthlyPayCheqNo.Name = "txtMonthlyPayCheqNo";
            this.txtMonthlyPayCheqNo.Location = new System.Drawing.Point(679, 20);
            this.txtMonthlyPayCheqNo.Size = new System.Drawing.Size(150, 23);
            // 
            // label28
            // 
            this.label28.Name = "label28";
            this.label28.Location = new System.Drawing.Point(10, 23);
            this.label28.Size = new System.Drawing.Size(110, 23);
            this.label28.Text = "Bank Branch :";
            // 
            // btnCloseMonthlyPay
            // 
            this.btnCloseMonthlyPay.Name = "btnCloseMonthlyPay";
            this.btnCloseMonthlyPay.Location = new System.Drawing.Point(693, 165);
            this.btnCloseMonthlyPay.Size = new System.Drawing.Size(90, 23);
            this.btnCloseMonthlyPay.Text = "Close";
            this.btnCloseMonthlyPay.UseVisualStyleBackColor = true;
            this.btnCloseMonthlyPay.Click += new System.EventHandler(this.btnCloseMonthlyPay_Click);
            // 
            // btnClearMonthlyPay
            // 
            this.btnClearMonthlyPay.Name = "btnClearMonthlyPay";
            this.btnClearMonthlyPay.Location = new System.Drawing.Point(666, 107);
            this.btnClearMonthlyPay.Size = new System.Drawing.Size(90, 23);
            this.btnClearMonthlyPay.Text = "Clear";
            this.btnClearMonthlyPay.UseVisualStyleBackColor = true;
            this.btnClearMonthlyPay.Click += new System.EventHandler(this.btnClearMonthlyPay_Click);
            // 
            // btnSaveMonthlyPay
            // 
            this.btnSaveMonthlyPay.Name = "btnSaveMonthlyPay";
            this.btnSaveMonthlyPay.Location = new System.Drawing.Point(564, 107);
            this.btnSaveMonthlyPay.Size = new System.Drawing.Size(90, 23);
            this.btnSaveMonthlyPay.Text = "Save";
            this.btnSaveMonthlyPay.UseVisualStyleBackColor = true;
            this.btnSaveMonthlyPay.Click += new System.EventHandler(this.btnSaveMonthlyPay_Click);
            // 
            // btnSetMonthlyDisc
            // 
            this.btnSetMonthlyDisc.Name = "btnSetMonthlyDisc";
            this.btnSetMonthlyDisc.Location = new System.Drawing.Point(458, 107);
            this.btnSetMonthlyDisc.Size = new System.Drawing.Size(90, 23);
            this.btnSetMonthlyDisc.Text = "Apply";
            this.btnSetMonthlyDisc.UseVisualStyleBackColor = true;
            this.btnSetMonthlyDisc.Click += new System.EventHandler(this.btnSetMonthlyDisc_Click);
            // 
            // rdbDiscPerc
            // 
            this.rdbDiscPerc.Name = "rdbDiscPerc";
            this.rdbDiscPerc.Location = new System.Drawing.Point(142, 107);
            this.rdbDiscPerc.Size = new System.Drawing.Size(130, 23);
            this.rdbDiscPerc.Text = "Discount %";
            this.rdbDiscPerc.UseVisualStyleBackColor = true;
            this.rdbDiscPerc.CheckedChanged += new System.EventHandler(this.rdbDiscPerc_CheckedChanged);
            // 
            // rdbDiscAmt
            // 
            this.rdbDiscAmt.Name = "rdbDiscAmt";
            this.rdbDiscAmt.Location = new System.Drawing.Point(10, 107);
            this.rdbDiscAmt.Size = new System.Drawing.Size(130, 23);
            this.rdbDiscAmt.Text = "Discount Amount";
            this.rdbDiscAmt.UseVisualStyleBackColor = true;
            this.rdbDiscAmt.CheckedChanged += new System.EventHandler(this.rdbDiscAmt_CheckedChanged);
            // 
            // btnSetMonthlyTaxRate
            // 
            this.btnSetMonthlyTaxRate.Name = "btnSetMonthlyTaxRate";
            this.btnSetMonthlyTaxRate.Location = new System.Drawing.Point(287, 78);
            this.btnSetMonthlyTaxRate.Size = new System.Drawing.Size(90, 23);
            this.btnSetMonthlyTaxRate.Text = "Set";
            this.btnSetMonthlyTaxRate.UseVisualStyleBackColor = true;
            this.btnSetMonthlyTaxRate.Click += new System.EventHandler(this.btnSetMonthlyTaxRate_Click);
            // 
            // txtMonthlyTaxRate
            // 
            this.txtMonthlyTaxRate.Name = "txtMonthlyTaxRate";
            this.txtMonthlyTaxRate.Location = new System.Drawing.Point(125, 78);
            this.txtMonthlyTaxRate.Size = new System.Drawing.Size(150, 23);
            // 
            // lblChequeDate
            // 
            this.lblChequeDate.Name = "lblChequeDate";
            this.lblChequeDate.Location = new System.Drawing.Point(10, 52);
            this.lblChequeDate.Size = new System.Drawing.Size(110, 23);
            this.lblChequeDate.Text = "Cheque Date :";
            // 
            // dtMonthlyChequeDate
            // 
            this.dtMonthlyChequeDate.Name = "dtMonthlyChequeDate";
            this.dtMonthlyChequeDate.Location = new System.Drawing.Point(125, 49);
            this.dtMonthlyChequeDate.Size = new System.Drawing.Size(110, 23);
            // 
            // panel4
            // 
            this.panel4.Name = "panel4";
            this.panel4.Location = new System.Drawing.Point(10, 484);
            this.panel4.Size = new System.Drawing.Size(200, 60);
            this.panel4.AutoScroll = true;
            // 
            // btnMonthlyReceipt
            // 
            this.btnMonthlyReceipt.Name = "btnMonthlyReceipt";
            this.btnMonthlyReceipt.Location = new System.Drawing.Point(10, 136);
            this.btnMonthlyReceipt.Size = new System.Drawing.Size(90, 23);
            this.btnMonthlyReceipt.Text = "Receipt";
            this.btnMonthlyReceipt.UseVisualStyleBackColor = true;
            this.btnMonthlyReceipt.Click += new System.EventHandler(this.btnMonthlyReceipt_Click_1);
            // 
            // txtSetMonthlyDisc
            // 
            this.txtSetMonthlyDisc.Name = "txtSetMonthlyDisc";
            this.txtSetMonthlyDisc.Location = new System.Drawing.Point(274, 107);
            this.txtSetMonthlyDisc.Size = new System.Drawing.Size(150, 23);
            // 
            // lblTaxRate
            // 
            this.lblTaxRate.Name = "lblTaxRate";
            this.lblTaxRate.Location = new System.Drawing.Point(10, 81);
            this.lblTaxRate.Size = new System.Drawing.Size(110, 23);
            this.lblTaxRate.Text = "Tax Rate :";
            // 
            // lblMonthlySubFees
            // 
            this.lblMonthlySubFees.Name = "lblMonthlySubFees";
            this.lblMonthlySubFees.Location = new System.Drawing.Point(564, 23);
            this.lblMonthlySubFees.Size = new System.Drawing.Size(110, 23);
            this.lblMonthlySubFees.Text = "Monthly Fees :";
            // 
            // txtTotMonthlySubFees
            // 
            this.txtTotMonthlySubFees.Name = "txtTotMonthlySubFees";
            this.txtTotMonthlySubFees.Location = new System.Drawing.Point(679, 20);
            this.txtTotMonthlySubFees.Size = new System.Drawing.Size(150, 23);
            // 
            // lblPercSign
            // 
            this.lblPercSign.Name = "lblPercSign";
            this.lblPercSign.Location = new System.Drawing.Point(429, 110);
            this.lblPercSign.Size = new System.Drawing.Size(110, 23);
            this.lblPercSign.Text = "%";
            // 
            // rdbMonthlyDoublePrint
            // 
            this.rdbMonthlyDoublePrint.Name = "rdbMonthlyDoublePrint";
            this.rdbMonthlyDoublePrint.Location = new System.Drawing.Point(132, 136);
            this.rdbMonthlyDoublePrint.Size = new System.Drawing.Size(130, 23);
            this.rdbMonthlyDoublePrint.Text = "Double Print";
            this.rdbMonthlyDoublePrint.UseVisualStyleBackColor = true;
            // 
            // rdbMonthlySinglePrint
            // 
            this.rdbMonthlySinglePrint.Name = "rdbMonthlySinglePrint";
            this.rdbMonthlySinglePrint.Location = new System.Drawing.Point(274, 136);
            this.rdbMonthlySinglePrint.Size = new System.Drawing.Size(130, 23);
            this.rdbMonthlySinglePrint.Text = "Single Print";
            this.rdbMonthlySinglePrint.UseVisualStyleBackColor = true;
            // 
            // lblInstChequeDate
            // 
            this.lblInstChequeDate.Name = "lblInstChequeDate";
            this.lblInstChequeDate.Location = new System.Drawing.Point(10, 52);
            this.lblInstChequeDate.Size = new System.Drawing.Size(110, 23);
            this.lblInstChequeDate.Text = "Inst Cheque Date :";
            // 
            // dtInstChequeDate
            // 
            this.dtInstChequeDate.Name = "dtInstChequeDate";
            this.dtInstChequeDate.Location = new System.Drawing.Point(125, 49);
            this.dtInstChequeDate.Size = new System.Drawing.Size(110, 23);
            // 
            // lblProvisionalReceipt
            // 
            this.lblProvisionalReceipt.Name = "lblProvisionalReceipt";
            this.lblProvisionalReceipt.Location = new System.Drawing.Point(488, 165);
            this.lblProvisionalReceipt.Size = new System.Drawing.Size(110, 23);
            this.lblProvisionalReceipt.Text = "Provisional Receipt";
            // 
            // txtProvReceipt
            // 
            this.txtProvReceipt.Name = "txtProvReceipt";
            this.txtProvReceipt.Location = new System.Drawing.Point(610, 165);
            this.txtProvReceipt.Size = new System.Drawing.Size(150, 23);
            // 
            // txtInstTax
            // 
            this.txtInstTax.Name = "txtInstTax";
            this.txtInstTax.Location = new System.Drawing.Point(772, 165);
            this.txtInstTax.Size = new System.Drawing.Size(150, 23);
            this.txtInstTax.TextChanged += new System.EventHandler(this.txtInstTax_TextChanged);
            this.txtInstTax.Leave += new System.EventHandler(this.txtInstTax_Leave);
            // 
            // label29
            // 
            this.label29.Name = "label29";
            this.label29.Location = new System.Drawing.Point(416, 139);
            this.label29.Size = new System.Drawing.Size(110, 23);
            this.label29.Text = "Reg No :";
            // 
            // txtRegNoMonthly
            // 
            this.txtRegNoMonthly.Name = "txtRegNoMonthly";
            this.txtRegNoMonthly.Location = new System.Drawing.Point(531, 136);
            this.txtRegNoMonthly.Size = new System.Drawing.Size(150, 23);
            // 
            // btnsearchRegNoMonthly
            // 
            this.btnsearchRegNoMonthly.Name = "btnsearchRegNoMonthly";
            this.btnsearchRegNoMonthly.Location = new System.Drawing.Point(693, 136);
            this.btnsearchRegNoMonthly.Size = new System.Drawing.Size(90, 23);
            this.btnsearchRegNoMonthly.Text = "Search";
            this.btnsearchRegNoMonthly.UseVisualStyleBackColor = true;
            this.btnsearchRegNoMonthly.Click += new System.EventHandler(this.btnsearchRegNoMonthly_Click);
            // 
            // label30
            // 
            this.label30.Name = "label30";
            this.label30.Location = new System.Drawing.Point(112, 168);
            this.label30.Size = new System.Drawing.Size(110, 23);
            this.label30.Text = "Contact No :";
            // 
            // tabOtherFees
            // 
            this.tabOtherFees.Name = "tabOtherFees";
            this.tabOtherFees.Location = new System.Drawing.Point(10, 2947);
            this.tabOtherFees.Text = "Other Fees";
            this.tabOtherFees.AutoScroll = true;
            this.tabOtherFees.Controls.Add(this.groupBox3);
            // 
            // groupBox3
            // 
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Location = new System.Drawing.Point(10, 8);
            this.groupBox3.Size = new System.Drawing.Size(947, 463);
            this.groupBox3.Text = "group Box3";
            this.groupBox3.Controls.Add(this.rdbOthFDoubleRecpt);
            this.groupBox3.Controls.Add(this.rdbOthFSingleRecpt);
            this.groupBox3.Controls.Add(this.btnOthFReceipt);
            this.groupBox3.Controls.Add(this.panel7);
            this.groupBox3.Controls.Add(this.txtOthFRegNo);
            this.groupBox3.Controls.Add(this.btnOthFGo);
            this.groupBox3.Controls.Add(this.label48);
            this.groupBox3.Controls.Add(this.label49);
            this.groupBox3.Controls.Add(this.ddlOthFStudName);
            this.groupBox3.Controls.Add(this.lvOtherFees);
            this.groupBox3.Controls.Add(this.lblOtherFeesType);
            this.groupBox3.Controls.Add(this.txtOthFClose);
            this.groupBox3.Controls.Add(this.txtOthFClear);
            this.groupBox3.Controls.Add(this.btnOthFSave);
            this.groupBox3.Controls.Add(this.panel8);
            this.groupBox3.Controls.Add(this.txtOthFProvRecpt);
            this.groupBox3.Controls.Add(this.label51);
            this.groupBox3.Controls.Add(this.txtOtherFeeAmt);
            this.groupBox3.Controls.Add(this.lblOtherFees);
            this.groupBox3.Controls.Add(this.label54);
            this.groupBox3.Controls.Add(this.txtOthFTaxRate);
            this.groupBox3.Controls.Add(this.btnSetOthFTax);
            this.groupBox3.Controls.Add(this.chkOthFCheque);
            this.groupBox3.Controls.Add(this.dtOthFPayDate);
            this.groupBox3.Controls.Add(this.grpbOthFChequeDetl);
            this.groupBox3.Controls.Add(this.txtTotalOthFPayAmt);
            this.groupBox3.Controls.Add(this.txtOthFTaxAmt);
            this.groupBox3.Controls.Add(this.label60);
            this.groupBox3.Controls.Add(this.label61);
            this.groupBox3.Controls.Add(this.label63);
            this.groupBox3.Controls.Add(this.btnSearchContactOF);
            this.groupBox3.Controls.Add(this.txtContactOtherFee);
            this.groupBox3.Controls.Add(this.label62);
            // 
            // rdbOthFDoubleRecpt
            // 
            this.rdbOthFDoubleRecpt.Name = "rdbOthFDoubleRecpt";
            this.rdbOthFDoubleRecpt.Location = new System.Drawing.Point(10, 20);
            this.rdbOthFDoubleRecpt.Size = new System.Drawing.Size(130, 23);
            this.rdbOthFDoubleRecpt.Text = "Oth FDouble Recpt";
            this.rdbOthFDoubleRecpt.UseVisualStyleBackColor = true;
            // 
            // rdbOthFSingleRecpt
            // 
            this.rdbOthFSingleRecpt.Name = "rdbOthFSingleRecpt";
            this.rdbOthFSingleRecpt.Location = new System.Drawing.Point(152, 20);
            this.rdbOthFSingleRecpt.Size = new System.Drawing.Size(130, 23);
            this.rdbOthFSingleRecpt.Text = "Oth FSingle Recpt";
            this.rdbOthFSingleRecpt.UseVisualStyleBackColor = true;
            // 
            // btnOthFReceipt
            // 
            this.btnOthFReceipt.Name = "btnOthFReceipt";
            this.btnOthFReceipt.Location = new System.Drawing.Point(294, 20);
            this.btnOthFReceipt.Size = new System.Drawing.Size(90, 23);
            this.btnOthFReceipt.Text = "Oth FReceipt";
            this.btnOthFReceipt.UseVisualStyleBackColor = true;
            this.btnOthFReceipt.Click += new System.EventHandler(this.btnOthFReceipt_Click);
            // 
            // panel7
            // 
            this.panel7.Name = "panel7";
            this.panel7.Location = new System.Drawing.Point(10, 169);
            this.panel7.Size = new System.Drawing.Size(200, 60);
            this.panel7.AutoScroll = true;
            // 
            // txtOthFRegNo
            // 
            this.txtOthFRegNo.Name = "txtOthFRegNo";
            this.txtOthFRegNo.Location = new System.Drawing.Point(396, 20);
            this.txtOthFRegNo.Size = new System.Drawing.Size(150, 23);
            // 
            // btnOthFGo
            // 
            this.btnOthFGo.Name = "btnOthFGo";
            this.btnOthFGo.Location = new System.Drawing.Point(558, 20);
            this.btnOthFGo.Size = new System.Drawing.Size(90, 23);
            this.btnOthFGo.Text = "Oth FGo";
            this.btnOthFGo.UseVisualStyleBackColor = true;
            this.btnOthFGo.Click += new System.EventHandler(this.btnOthFGo_Click);
            // 
            // label48
            // 
            this.label48.Name = "label48";
            this.label48.Location = new System.Drawing.Point(660, 23);
            this.label48.Size = new System.Drawing.Size(110, 23);
            this.label48.Text = "Oth FStud Name :";
            // 
            // label49
            // 
            this.label49.Name = "label49";
            this.label49.Location = new System.Drawing.Point(438, 52);
            this.label49.Size = new System.Drawing.Size(110, 23);
            this.label49.Text = "Oth FProv Recpt :";
            // 
            // ddlOthFStudName
            // 
            this.ddlOthFStudName.Name = "ddlOthFStudName";
            this.ddlOthFStudName.Location = new System.Drawing.Point(775, 20);
            this.ddlOthFStudName.Size = new System.Drawing.Size(150, 23);
            this.ddlOthFStudName.FormattingEnabled = true;
            this.ddlOthFStudName.SelectedIndexChanged += new System.EventHandler(this.ddlOthFStudName_SelectedIndexChanged);
            // 
            // lvOtherFees
            // 
            this.lvOtherFees.Name = "lvOtherFees";
            this.lvOtherFees.Location = new System.Drawing.Point(220, 169);
            this.lvOtherFees.Size = new System.Drawing.Size(600, 180);
            this.lvOtherFees.CheckBoxes = true;
            this.lvOtherFees.View = System.Windows.Forms.View.List;
            this.lvOtherFees.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lvOtherFees_ItemChecked);
            // 
            // lblOtherFeesType
            // 
            this.lblOtherFeesType.Name = "lblOtherFeesType";
            this.lblOtherFeesType.Location = new System.Drawing.Point(10, 49);
            this.lblOtherFeesType.Size = new System.Drawing.Size(110, 23);
            this.lblOtherFeesType.Text = "Other Fees Type";
            // 
            // txtOthFClose
            // 
            this.txtOthFClose.Name = "txtOthFClose";
            this.txtOthFClose.Location = new System.Drawing.Point(132, 49);
            this.txtOthFClose.Size = new System.Drawing.Size(90, 23);
            this.txtOthFClose.Text = "Oth FClose";
            this.txtOthFClose.UseVisualStyleBackColor = true;
            this.txtOthFClose.Click += new System.EventHandler(this.txtOthFClose_Click);
            // 
            // txtOthFClear
            // 
            this.txtOthFClear.Name = "txtOthFClear";
            this.txtOthFClear.Location = new System.Drawing.Point(234, 49);
            this.txtOthFClear.Size = new System.Drawing.Size(90, 23);
            this.txtOthFClear.Text = "Oth FClear";
            this.txtOthFClear.UseVisualStyleBackColor = true;
            this.txtOthFClear.Click += new System.EventHandler(this.txtOthFClear_Click);
            // 
            // btnOthFSave
            // 
            this.btnOthFSave.Name = "btnOthFSave";
            this.btnOthFSave.Location = new System.Drawing.Point(336, 49);
            this.btnOthFSave.Size = new System.Drawing.Size(90, 23);
            this.btnOthFSave.Text = "Save";
            this.btnOthFSave.UseVisualStyleBackColor = true;
            this.btnOthFSave.Click += new System.EventHandler(this.btnOthFSave_Click);
            // 
            // panel8
            // 
            this.panel8.Name = "panel8";
            this.panel8.Location = new System.Drawing.Point(10, 357);
            this.panel8.Size = new System.Drawing.Size(200, 60);
            this.panel8.AutoScroll = true;
            // 
            // txtOthFProvRecpt
            // 
            this.txtOthFProvRecpt.Name = "txtOthFProvRecpt";
            this.txtOthFProvRecpt.Location = new System.Drawing.Point(553, 49);
            this.txtOthFProvRecpt.Size = new System.Drawing.Size(150, 23);
            // 
            // label51
            // 
            this.label51.Name = "label51";
            this.label51.Location = new System.Drawing.Point(10, 81);
            this.label51.Size = new System.Drawing.Size(110, 23);
            this.label51.Text = "Other Fee Amt :";
            // 
            // txtOtherFeeAmt
            // 
            this.txtOtherFeeAmt.Name = "txtOtherFeeAmt";
            this.txtOtherFeeAmt.Location = new System.Drawing.Point(125, 78);
            this.txtOtherFeeAmt.Size = new System.Drawing.Size(150, 23);
            // 
            // lblOtherFees
            // 
            this.lblOtherFees.Name = "lblOtherFees";
            this.lblOtherFees.Location = new System.Drawing.Point(287, 78);
            this.lblOtherFees.Size = new System.Drawing.Size(110, 23);
            this.lblOtherFees.Text = "Other Fees";
            // 
            // label54
            // 
            this.label54.Name = "label54";
            this.label54.Location = new System.Drawing.Point(409, 81);
            this.label54.Size = new System.Drawing.Size(110, 23);
            this.label54.Text = "Oth FTax Rate :";
            // 
            // txtOthFTaxRate
            // 
            this.txtOthFTaxRate.Name = "txtOthFTaxRate";
            this.txtOthFTaxRate.Location = new System.Drawing.Point(524, 78);
            this.txtOthFTaxRate.Size = new System.Drawing.Size(150, 23);
            // 
            // btnSetOthFTax
            // 
            this.btnSetOthFTax.Name = "btnSetOthFTax";
            this.btnSetOthFTax.Location = new System.Drawing.Point(686, 78);
            this.btnSetOthFTax.Size = new System.Drawing.Size(90, 23);
            this.btnSetOthFTax.Text = "Set Oth FTax";
            this.btnSetOthFTax.UseVisualStyleBackColor = true;
            this.btnSetOthFTax.Click += new System.EventHandler(this.btnSetOthFTax_Click);
            // 
            // chkOthFCheque
            // 
            this.chkOthFCheque.Name = "chkOthFCheque";
            this.chkOthFCheque.Location = new System.Drawing.Point(788, 78);
            this.chkOthFCheque.Size = new System.Drawing.Size(130, 23);
            this.chkOthFCheque.Text = "Oth FCheque";
            this.chkOthFCheque.UseVisualStyleBackColor = true;
            this.chkOthFCheque.CheckedChanged += new System.EventHandler(this.chkOthFCheque_CheckedChanged);
            // 
            // dtOthFPayDate
            // 
            this.dtOthFPayDate.Name = "dtOthFPayDate";
            this.dtOthFPayDate.Location = new System.Drawing.Point(10, 107);
            this.dtOthFPayDate.Size = new System.Drawing.Size(110, 23);
            this.dtOthFPayDate.ValueChanged += new System.EventHandler(this.dtOthFPayDate_ValueChanged);
            this.dtOthFPayDate.Leave += new System.EventHandler(this.dtOthFPayDate_Leave);
            // 
            // grpbOthFChequeDetl
            // 
            this.grpbOthFChequeDetl.Name = "grpbOthFChequeDetl";
            this.grpbOthFChequeDetl.Location = new System.Drawing.Point(220, 357);
            this.grpbOthFChequeDetl.Size = new System.Drawing.Size(696, 90);
            this.grpbOthFChequeDetl.Text = "Oth FCheque Detl";
            this.grpbOthFChequeDetl.Visible = false;
            this.grpbOthFChequeDetl.Controls.Add(this.dtOthFChequeDate);
            this.grpbOthFChequeDetl.Controls.Add(this.label55);
            this.grpbOthFChequeDetl.Controls.Add(this.txtOthFBranch);
            this.grpbOthFChequeDetl.Controls.Add(this.label56);
            this.grpbOthFChequeDetl.Controls.Add(this.txtOthFBankName);
            this.grpbOthFChequeDetl.Controls.Add(this.label57);
            this.grpbOthFChequeDetl.Controls.Add(this.txtOthFChequeNo);
            this.grpbOthFChequeDetl.Controls.Add(this.label58);
            // 
            // dtOthFChequeDate
            // 
            this.dtOthFChequeDate.Name = "dtOthFChequeDate";
            this.dtOthFChequeDate.Location = new System.Drawing.Point(10, 20);
            this.dtOthFChequeDate.Size = new System.Drawing.Size(110, 23);
            // 
            // label55
            // 
            this.label55.Name = "label55";
            this.label55.Location = new System.Drawing.Point(132, 23);
            this.label55.Size = new System.Drawing.Size(110, 23);
            this.label55.Text = "Oth FBranch :";
            // 
            // txtOthFBranch
            // 
            this.txtOthFBranch.Name = "txtOthFBranch";
            this.txtOthFBranch.Location = new System.Drawing.Point(247, 20);
            this.txtOthFBranch.Size = new System.Drawing.Size(150, 23);
            // 
            // label56
            // 
            this.label56.Name = "label56";
            this.label56.Location = new System.Drawing.Point(409, 23);
            this.label56.Size = new System.Drawing.Size(110, 23);
            this.label56.Text = "Oth FBank Name :";
            // 
            // txtOthFBankName
            // 
            this.txtOthFBankName.Name = "txtOthFBankName";
            this.txtOthFBankName.Location = new System.Drawing.Point(524, 20);
            this.txtOthFBankName.Size = new System.Drawing.Size(150, 23);
            // 
            // label57
            // 
            this.label57.Name = "label57";
            this.label57.Location = new System.Drawing.Point(10, 52);
            this.label57.Size = new System.Drawing.Size(110, 23);
            this.label57.Text = "Oth FCheque No :";
            // 
            // txtOthFChequeNo
            // 
            this.txtOthFChequeNo.Name = "txtOthFChequeNo";
            this.txtOthFChequeNo.Location = new System.Drawing.Point(125, 49);
            this.txtOthFChequeNo.Size = new System.Drawing.Size(150, 23);
            // 
            // label58
            // 
            this.label58.Name = "label58";
            this.label58.Location = new System.Drawing.Point(287, 49);
            this.label58.Size = new System.Drawing.Size(110, 23);
            this.label58.Text = "";
            // 
            // txtTotalOthFPayAmt
            // 
            this.txtTotalOthFPayAmt.Name = "txtTotalOthFPayAmt";
            this.txtTotalOthFPayAmt.Location = new System.Drawing.Point(132, 107);
            this.txtTotalOthFPayAmt.Size = new System.Drawing.Size(150, 23);
            // 
            // txtOthFTaxAmt
            // 
            this.txtOthFTaxAmt.Name = "txtOthFTaxAmt";
            this.txtOthFTaxAmt.Location = new System.Drawing.Point(294, 107);
            this.txtOthFTaxAmt.Size = new System.Drawing.Size(150, 23);
            // 
            // label60
            // 
            this.label60.Name = "label60";
            this.label60.Location = new System.Drawing.Point(10, 139);
            this.label60.Size = new System.Drawing.Size(110, 23);
            this.label60.Text = "Contact Other Fee :";
            // 
            // label61
            // 
            this.label61.Name = "label61";
            this.label61.Location = new System.Drawing.Point(456, 107);
            this.label61.Size = new System.Drawing.Size(110, 23);
            this.label61.Text = "";
            // 
            // label63
            // 
            this.label63.Name = "label63";
            this.label63.Location = new System.Drawing.Point(578, 107);
            this.label63.Size = new System.Drawing.Size(110, 23);
            this.label63.Text = "";
            // 
            // radioButton1
            // 
            this.radioButton1.Name = "radioButton1";
            this.radioButton1.Text = "radio Button1";
            this.radioButton1.UseVisualStyleBackColor = true;
            // 
            // radioButton2
            // 
            this.radioButton2.Name = "radioButton2";
            this.radioButton2.Text = "radio Button2";
            this.radioButton2.UseVisualStyleBackColor = true;
            // 
            // comButton4
            // 
            this.comButton4.Name = "comButton4";
            this.comButton4.Text = "com Button4";
            this.comButton4.UseVisualStyleBackColor = true;
            // 
            // panel5
            // 
            this.panel5.Name = "panel5";
            this.panel5.AutoScroll = true;
            // 
            // clsAlphaNumTbx1
            // 
            this.clsAlphaNumTbx1.Name = "clsAlphaNumTbx1";
            // 
            // comButton5
            // 
            this.comButton5.Name = "comButton5";
            this.comButton5.Text = "com Button5";
            this.comButton5.UseVisualStyleBackColor = true;
            // 
            // label31
            // 
            this.label31.Name = "label31";
            this.label31.Text = "";
            // 
            // label33
            // 
            this.label33.Name = "label33";
            this.label33.Text = "";
            // 
            // clsComboBox2
            // 
            this.clsComboBox2.Name = "clsComboBox2";
            this.clsComboBox2.FormattingEnabled = true;
            // 
            // listView1
            // 
            this.listView1.Name = "listView1";
            this.listView1.CheckBoxes = true;
            this.listView1.View = System.Windows.Forms.View.List;
            // 
            // label34
            // 
            this.label34.Name = "label34";
            this.label34.Text = "";
            // 
            // comButton6
            // 
            this.comButton6.Name = "comButton6";
            this.comButton6.Text = "com Button6";
            this.comButton6.UseVisualStyleBackColor = true;
            // 
            // comButton7
            // 
            this.comButton7.Name = "comButton7";
            this.comButton7.Text = "com Button7";
            this.comButton7.UseVisualStyleBackColor = true;
            // 
            // comButton8
            // 
            this.comButton8.Name = "comButton8";
            this.comButton8.Text = "com Button8";
            this.comButton8.UseVisualStyleBackColor = true;
            // 
            // panel6
            // 
            this.panel6.Name = "panel6";
            this.panel6.AutoScroll = true;
            // 
            // clsAlphaNumTbx2
            // 
            this.clsAlphaNumTbx2.Name = "clsAlphaNumTbx2";
            // 
            // label35
            // 
            this.label35.Name = "label35";
            this.label35.Text = "";
            // 
            // label36
            // 
            this.label36.Name = "label36";
            this.label36.Text = "";
            // 
            // clsNumbers1
            // 
            this.clsNumbers1.Name = "clsNumbers1";
            // 
            // label37
            // 
            this.label37.Name = "label37";
            this.label37.Text = "";
            // 
            // label38
            // 
            this.label38.Name = "label38";
            this.label38.Text = "";
            // 
            // clsNumbers2
            // 
            this.clsNumbers2.Name = "clsNumbers2";
            // 
            // clsNumbers3
            // 
            this.clsNumbers3.Name = "clsNumbers3";
            // 
            // comButton9
            // 
            this.comButton9.Name = "comButton9";
            this.comButton9.Text = "com Button9";
            this.comButton9.UseVisualStyleBackColor = true;
            // 
            // radioButton3
            // 
            this.radioButton3.Name = "radioButton3";
            this.radioButton3.Text = "radio Button3";
            this.radioButton3.UseVisualStyleBackColor = true;
            // 
            // radioButton4
            // 
            this.radioButton4.Name = "radioButton4";
            this.radioButton4.Text = "radio Button4";
            this.radioButton4.UseVisualStyleBackColor = true;
            // 
            // comButton10
            // 
            this.comButton10.Name = "comButton10";
            this.comButton10.Text = "com Button10";
            this.comButton10.UseVisualStyleBackColor = true;
            // 
            // checkBox1
            // 
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Text = "check Box1";
            this.checkBox1.UseVisualStyleBackColor = true;
            // 
            // dateTimePicker1
            // 
            this.dateTimePicker1.Name = "dateTimePicker1";
            // 
            // clsNumbers4
            // 
            this.clsNumbers4.Name = "clsNumbers4";
            // 
            // groupBox4
            // 
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Text = "group Box4";
            // 
            // dateTimePicker2
            // 
            this.dateTimePicker2.Name = "dateTimePicker2";
            // 
            // label39
            // 
            this.label39.Name = "label39";
            this.label39.Text = "";
            // 
            // clsAlphaNumTbx3
            // 
            this.clsAlphaNumTbx3.Name = "clsAlphaNumTbx3";
            // 
            // label40
            // 
            this.label40.Name = "label40";
            this.label40.Text = "";
            // 
            // clsChar1
            // 
            this.clsChar1.Name = "clsChar1";
            // 
            // label41
            // 
            this.label41.Name = "label41";
            this.label41.Text = "";
            // 
            // clsNumbers5
            // 
            this.clsNumbers5.Name = "clsNumbers5";
            // 
            // label42
            // 
            this.label42.Name = "label42";
            this.label42.Text = "";
            // 
            // clsNumbers6
            // 
            this.clsNumbers6.Name = "clsNumbers6";
            // 
            // clsNumbers7
            // 
            this.clsNumbers7.Name = "clsNumbers7";
            // 
            // clsNumbers8
            // 
            this.clsNumbers8.Name = "clsNumbers8";
            // 
            // label43
            // 
            this.label43.Name = "label43";
            this.label43.Text = "";
            // 
            // label44
            // 
            this.label44.Name = "label44";
            this.label44.Text = "";
            // 
            // label45
            // 
            this.label45.Name = "label45";
            this.label45.Text = "";
            // 
            // label46
            // 
            this.label46.Name = "label46";
            this.label46.Text = "";
            // 
            // label47
            // 
            this.label47.Name = "label47";
            this.label47.Text = "";
            // 
            // gbInstallmentPayment
            // 
            this.gbInstallmentPayment.Name = "gbInstallmentPayment";
            this.gbInstallmentPayment.Location = new System.Drawing.Point(10, 8);
            this.gbInstallmentPayment.Size = new System.Drawing.Size(953, 1326);
            this.gbInstallmentPayment.Text = "Installment Payment";
            this.gbInstallmentPayment.Controls.Add(this.panel1);
            this.gbInstallmentPayment.Controls.Add(this.lblStudName);
            this.gbInstallmentPayment.Controls.Add(this.lblFees);
            this.gbInstallmentPayment.Controls.Add(this.lblCourseName);
            this.gbInstallmentPayment.Controls.Add(this.lblSetInstallment);
            this.gbInstallmentPayment.Controls.Add(this.txtNoOfInstallment);
            this.gbInstallmentPayment.Controls.Add(this.groupBox1);
            this.gbInstallmentPayment.Controls.Add(this.chkCheque);
            this.gbInstallmentPayment.Controls.Add(this.btnCancel);
            this.gbInstallmentPayment.Controls.Add(this.btnSave);
            this.gbInstallmentPayment.Controls.Add(this.btnRecipt);
            this.gbInstallmentPayment.Controls.Add(this.cmbCourseName);
            this.gbInstallmentPayment.Controls.Add(this.ddlStudName);
            this.gbInstallmentPayment.Controls.Add(this.label15);
            this.gbInstallmentPayment.Controls.Add(this.label14);
            this.gbInstallmentPayment.Controls.Add(this.txtCourseFee);
            this.gbInstallmentPayment.Controls.Add(this.panel2);
            this.gbInstallmentPayment.Controls.Add(this.label1);
            this.gbInstallmentPayment.Controls.Add(this.btnSetInstallment);
            this.gbInstallmentPayment.Controls.Add(this.pnlDetails);
            this.gbInstallmentPayment.Controls.Add(this.lstCourses);
            this.gbInstallmentPayment.Controls.Add(this.chkAllCourse);
            this.gbInstallmentPayment.Controls.Add(this.groupBox5);
            this.gbInstallmentPayment.Controls.Add(this.label2);
            this.gbInstallmentPayment.Controls.Add(this.txtOtherFees);
            this.gbInstallmentPayment.Controls.Add(this.label32);
            this.gbInstallmentPayment.Controls.Add(this.lstfeestypes);
            this.gbInstallmentPayment.Controls.Add(this.txtTax);
            this.gbInstallmentPayment.Controls.Add(this.txtotherfeespaid);
            this.gbInstallmentPayment.Controls.Add(this.label3);
            this.gbInstallmentPayment.Controls.Add(this.btnDiscount);
            this.gbInstallmentPayment.Controls.Add(this.label4);
            this.gbInstallmentPayment.Controls.Add(this.lblRemainingAmount);
            this.gbInstallmentPayment.Controls.Add(this.lblDiscount);
            this.gbInstallmentPayment.Controls.Add(this.btnSearchRegNo);
            this.gbInstallmentPayment.Controls.Add(this.txtRegNo1);
            this.gbInstallmentPayment.Controls.Add(this.txtregno2);
            this.gbInstallmentPayment.Controls.Add(this.rdbDoublePrint);
            this.gbInstallmentPayment.Controls.Add(this.rdbSinglePrint);
            this.gbInstallmentPayment.Controls.Add(this.btnPrintSchd);
            this.gbInstallmentPayment.Controls.Add(this.btnEditSchd);
            this.gbInstallmentPayment.Controls.Add(this.btnSchCancel);
            this.gbInstallmentPayment.Controls.Add(this.pictureBox1);
            this.gbInstallmentPayment.Controls.Add(this.txtIncrementalSearch);
            this.gbInstallmentPayment.Controls.Add(this.lblProvisionalReceipt);
            this.gbInstallmentPayment.Controls.Add(this.txtProvReceipt);
            this.gbInstallmentPayment.Controls.Add(this.txtInstTax);
            this.gbInstallmentPayment.Controls.Add(this.groupBox6);
            this.gbInstallmentPayment.Controls.Add(this.label50);
            this.gbInstallmentPayment.Controls.Add(this.lstCourseLevel);
            this.gbInstallmentPayment.Controls.Add(this.label53);
            this.gbInstallmentPayment.Controls.Add(this.btnSearchByContactI);
            this.gbInstallmentPayment.Controls.Add(this.txtContactNo);
            this.gbInstallmentPayment.Controls.Add(this.btnRemark);
            this.gbInstallmentPayment.Controls.Add(this.lblRemarks);
            this.gbInstallmentPayment.Controls.Add(this.txtRemarks);
            this.gbInstallmentPayment.Controls.Add(this.btnTaxSet);
            // 
            // gbModifyPayment
            // 
            this.gbModifyPayment.Name = "gbModifyPayment";
            this.gbModifyPayment.Location = new System.Drawing.Point(10, 8);
            this.gbModifyPayment.Size = new System.Drawing.Size(920, 307);
            this.gbModifyPayment.Text = "Modify Payment";
            this.gbModifyPayment.Controls.Add(this.rdbRegNo);
            this.gbModifyPayment.Controls.Add(this.rdbDate);
            this.gbModifyPayment.Controls.Add(this.rdbname);
            this.gbModifyPayment.Controls.Add(this.label16);
            this.gbModifyPayment.Controls.Add(this.button1);
            this.gbModifyPayment.Controls.Add(this.dtto);
            this.gbModifyPayment.Controls.Add(this.dtfrom);
            this.gbModifyPayment.Controls.Add(this.label6);
            this.gbModifyPayment.Controls.Add(this.label5);
            this.gbModifyPayment.Controls.Add(this.txtRegNo);
            this.gbModifyPayment.Controls.Add(this.comButton3);
            this.gbModifyPayment.Controls.Add(this.comButton1);
            this.gbModifyPayment.Controls.Add(this.grdPayments);
            this.gbModifyPayment.Controls.Add(this.cmbStudent);
            this.gbModifyPayment.Controls.Add(this.rdbSearchByContactNo);
            this.gbModifyPayment.Controls.Add(this.txtSearchContactModify);
            // 
            // gbRefund
            // 
            this.gbRefund.Name = "gbRefund";
            this.gbRefund.Location = new System.Drawing.Point(10, 8);
            this.gbRefund.Size = new System.Drawing.Size(887, 119);
            this.gbRefund.Text = "Refund";
            this.gbRefund.Controls.Add(this.btnSearchContactRefund);
            this.gbRefund.Controls.Add(this.label21);
            this.gbRefund.Controls.Add(this.txtContactRefund);
            this.gbRefund.Controls.Add(this.lblRefundableAmount);
            this.gbRefund.Controls.Add(this.label64);
            this.gbRefund.Controls.Add(this.lblAlreadyRefunded);
            this.gbRefund.Controls.Add(this.label20);
            this.gbRefund.Controls.Add(this.label17);
            this.gbRefund.Controls.Add(this.lblTotalAountPaid);
            this.gbRefund.Controls.Add(this.label18);
            this.gbRefund.Controls.Add(this.label19);
            this.gbRefund.Controls.Add(this.btnRefundClose);
            this.gbRefund.Controls.Add(this.btnRefundReceipt);
            this.gbRefund.Controls.Add(this.btnRefundSave);
            this.gbRefund.Controls.Add(this.txtRefundAmount);
            this.gbRefund.Controls.Add(this.clsComboBox1);
            // 
            // groupBox6
            // 
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Location = new System.Drawing.Point(620, 942);
            this.groupBox6.Size = new System.Drawing.Size(304, 61);
            this.groupBox6.Text = "group Box6";
            this.groupBox6.Controls.Add(this.rdbCourseLevel);
            this.groupBox6.Controls.Add(this.rdbSubjectLevel);
            // 
            // rdbCourseLevel
            // 
            this.rdbCourseLevel.Name = "rdbCourseLevel";
            this.rdbCourseLevel.Location = new System.Drawing.Point(10, 20);
            this.rdbCourseLevel.Size = new System.Drawing.Size(130, 23);
            this.rdbCourseLevel.Text = "Course Level";
            this.rdbCourseLevel.UseVisualStyleBackColor = true;
            // 
            // rdbSubjectLevel
            // 
            this.rdbSubjectLevel.Name = "rdbSubjectLevel";
            this.rdbSubjectLevel.Location = new System.Drawing.Point(152, 20);
            this.rdbSubjectLevel.Size = new System.Drawing.Size(130, 23);
            this.rdbSubjectLevel.Text = "Subject Level";
            this.rdbSubjectLevel.UseVisualStyleBackColor = true;
            this.rdbSubjectLevel.CheckedChanged += new System.EventHandler(this.rdbSubjectLevel_CheckedChanged);
            // 
            // label50
            // 
            this.label50.Name = "label50";
            this.label50.Location = new System.Drawing.Point(234, 244);
            this.label50.Size = new System.Drawing.Size(110, 23);
            this.label50.Text = "Contact No :";
            // 
            // lstCourseLevel
            // 
            this.lstCourseLevel.Name = "lstCourseLevel";
            this.lstCourseLevel.Location = new System.Drawing.Point(10, 1130);
            this.lstCourseLevel.Size = new System.Drawing.Size(600, 180);
            this.lstCourseLevel.CheckBoxes = true;
            this.lstCourseLevel.View = System.Windows.Forms.View.List;
            this.lstCourseLevel.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lstCourseLevel_ItemChecked);
            // 
            // groupBox7
            // 
            this.groupBox7.Name = "groupBox7";
            this.groupBox7.Location = new System.Drawing.Point(220, 484);
            this.groupBox7.Size = new System.Drawing.Size(304, 61);
            this.groupBox7.Text = "Level";
            this.groupBox7.Controls.Add(this.rdbCourseLevel_M);
            this.groupBox7.Controls.Add(this.rdbSubjectLevel_M);
            // 
            // rdbCourseLevel_M
            // 
            this.rdbCourseLevel_M.Name = "rdbCourseLevel_M";
            this.rdbCourseLevel_M.Location = new System.Drawing.Point(10, 20);
            this.rdbCourseLevel_M.Size = new System.Drawing.Size(130, 23);
            this.rdbCourseLevel_M.Text = "Course Level";
            this.rdbCourseLevel_M.UseVisualStyleBackColor = true;
            // 
            // rdbSubjectLevel_M
            // 
            this.rdbSubjectLevel_M.Name = "rdbSubjectLevel_M";
            this.rdbSubjectLevel_M.Location = new System.Drawing.Point(152, 20);
            this.rdbSubjectLevel_M.Size = new System.Drawing.Size(130, 23);
            this.rdbSubjectLevel_M.Text = "Subject Level";
            this.rdbSubjectLevel_M.UseVisualStyleBackColor = true;
            this.rdbSubjectLevel_M.CheckedChanged += new System.EventHandler(this.rdbSubjectLevel_M_CheckedChanged);
            // 
            // label52
            // 
            this.label52.Name = "label52";
            this.label52.Location = new System.Drawing.Point(795, 136);
            this.label52.Size = new System.Drawing.Size(110, 23);
            this.label52.Text = "";
            // 
            // lstCourseLevel_M
            // 
            this.lstCourseLevel_M.Name = "lstCourseLevel_M";
            this.lstCourseLevel_M.Location = new System.Drawing.Point(10, 553);
            this.lstCourseLevel_M.Size = new System.Drawing.Size(600, 180);
            this.lstCourseLevel_M.CheckBoxes = true;
            this.lstCourseLevel_M.View = System.Windows.Forms.View.List;
            this.lstCourseLevel_M.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lstCourseLevel_M_ItemChecked);
            // 
            // label53
            // 
            this.label53.Name = "label53";
            this.label53.Location = new System.Drawing.Point(10, 241);
            this.label53.Size = new System.Drawing.Size(110, 23);
            this.label53.Text = "";
            // 
            // btnSearchByContactI
            // 
            this.btnSearchByContactI.Name = "btnSearchByContactI";
            this.btnSearchByContactI.Location = new System.Drawing.Point(132, 241);
            this.btnSearchByContactI.Size = new System.Drawing.Size(90, 23);
            this.btnSearchByContactI.Text = "Search By Contact I";
            this.btnSearchByContactI.UseVisualStyleBackColor = true;
            this.btnSearchByContactI.Click += new System.EventHandler(this.btnSearchByContactI_Click);
            // 
            // txtContactNo
            // 
            this.txtContactNo.Name = "txtContactNo";
            this.txtContactNo.Location = new System.Drawing.Point(349, 241);
            this.txtContactNo.Size = new System.Drawing.Size(150, 23);
            // 
            // btnSearchContactMon
            // 
            this.btnSearchContactMon.Name = "btnSearchContactMon";
            this.btnSearchContactMon.Location = new System.Drawing.Point(10, 165);
            this.btnSearchContactMon.Size = new System.Drawing.Size(90, 23);
            this.btnSearchContactMon.Text = "Search";
            this.btnSearchContactMon.UseVisualStyleBackColor = true;
            this.btnSearchContactMon.Click += new System.EventHandler(this.btnSearchContactMon_Click);
            // 
            // txtContactMonthly
            // 
            this.txtContactMonthly.Name = "txtContactMonthly";
            this.txtContactMonthly.Location = new System.Drawing.Point(227, 165);
            this.txtContactMonthly.Size = new System.Drawing.Size(150, 23);
            // 
            // label59
            // 
            this.label59.Name = "label59";
            this.label59.Location = new System.Drawing.Point(389, 165);
            this.label59.Size = new System.Drawing.Size(110, 23);
            this.label59.Text = "";
            // 
            // btnSearchContactOF
            // 
            this.btnSearchContactOF.Name = "btnSearchContactOF";
            this.btnSearchContactOF.Location = new System.Drawing.Point(700, 107);
            this.btnSearchContactOF.Size = new System.Drawing.Size(90, 23);
            this.btnSearchContactOF.Text = "Search Contact OF";
            this.btnSearchContactOF.UseVisualStyleBackColor = true;
            this.btnSearchContactOF.Click += new System.EventHandler(this.btnSearchContactOF_Click);
            // 
            // txtContactOtherFee
            // 
            this.txtContactOtherFee.Name = "txtContactOtherFee";
            this.txtContactOtherFee.Location = new System.Drawing.Point(125, 136);
            this.txtContactOtherFee.Size = new System.Drawing.Size(150, 23);
            // 
            // label62
            // 
            this.label62.Name = "label62";
            this.label62.Location = new System.Drawing.Point(287, 136);
            this.label62.Size = new System.Drawing.Size(110, 23);
            this.label62.Text = "";
            // 
            // btnSearchContactRefund
            // 
            this.btnSearchContactRefund.Name = "btnSearchContactRefund";
            this.btnSearchContactRefund.Location = new System.Drawing.Point(10, 20);
            this.btnSearchContactRefund.Size = new System.Drawing.Size(90, 23);
            this.btnSearchContactRefund.Text = "Search Contact Refund";
            this.btnSearchContactRefund.UseVisualStyleBackColor = true;
            this.btnSearchContactRefund.Click += new System.EventHandler(this.btnSearchContactRefund_Click);
            // 
            // label21
            // 
            this.label21.Name = "label21";
            this.label21.Location = new System.Drawing.Point(112, 23);
            this.label21.Size = new System.Drawing.Size(110, 23);
            this.label21.Text = "Contact Refund :";
            // 
            // txtContactRefund
            // 
            this.txtContactRefund.Name = "txtContactRefund";
            this.txtContactRefund.Location = new System.Drawing.Point(227, 20);
            this.txtContactRefund.Size = new System.Drawing.Size(150, 23);
            // 
            // lblRefundableAmount
            // 
            this.lblRefundableAmount.Name = "lblRefundableAmount";
            this.lblRefundableAmount.Location = new System.Drawing.Point(389, 20);
            this.lblRefundableAmount.Size = new System.Drawing.Size(110, 23);
            this.lblRefundableAmount.Text = "Refundable Amount";
            // 
            // label64
            // 
            this.label64.Name = "label64";
            this.label64.Location = new System.Drawing.Point(560, 52);
            this.label64.Size = new System.Drawing.Size(110, 23);
            this.label64.Text = "Refund Amount :";
            // 
            // lblAlreadyRefunded
            // 
            this.lblAlreadyRefunded.Name = "lblAlreadyRefunded";
            this.lblAlreadyRefunded.Location = new System.Drawing.Point(511, 20);
            this.lblAlreadyRefunded.Size = new System.Drawing.Size(110, 23);
            this.lblAlreadyRefunded.Text = "Already Refunded";
            // 
            // label20
            // 
            this.label20.Name = "label20";
            this.label20.Location = new System.Drawing.Point(10, 81);
            this.label20.Size = new System.Drawing.Size(110, 23);
            this.label20.Text = "cls Combo Box1 :";
            // 
            // label17
            // 
            this.label17.Name = "label17";
            this.label17.Location = new System.Drawing.Point(633, 20);
            this.label17.Size = new System.Drawing.Size(110, 23);
            this.label17.Text = "";
            // 
            // lblTotalAountPaid
            // 
            this.lblTotalAountPaid.Name = "lblTotalAountPaid";
            this.lblTotalAountPaid.Location = new System.Drawing.Point(755, 20);
            this.lblTotalAountPaid.Size = new System.Drawing.Size(110, 23);
            this.lblTotalAountPaid.Text = "Total Aount Paid";
            // 
            // label18
            // 
            this.label18.Name = "label18";
            this.label18.Location = new System.Drawing.Point(10, 49);
            this.label18.Size = new System.Drawing.Size(110, 23);
            this.label18.Text = "";
            // 
            // label19
            // 
            this.label19.Name = "label19";
            this.label19.Location = new System.Drawing.Point(132, 49);
            this.label19.Size = new System.Drawing.Size(110, 23);
            this.label19.Text = "";
            // 
            // btnRefundClose
            // 
            this.btnRefundClose.Name = "btnRefundClose";
            this.btnRefundClose.Location = new System.Drawing.Point(254, 49);
            this.btnRefundClose.Size = new System.Drawing.Size(90, 23);
            this.btnRefundClose.Text = "Refund Close";
            this.btnRefundClose.UseVisualStyleBackColor = true;
            // 
            // btnRefundReceipt
            // 
            this.btnRefundReceipt.Name = "btnRefundReceipt";
            this.btnRefundReceipt.Location = new System.Drawing.Point(356, 49);
            this.btnRefundReceipt.Size = new System.Drawing.Size(90, 23);
            this.btnRefundReceipt.Text = "Refund Receipt";
            this.btnRefundReceipt.UseVisualStyleBackColor = true;
            // 
            // btnRefundSave
            // 
            this.btnRefundSave.Name = "btnRefundSave";
            this.btnRefundSave.Location = new System.Drawing.Point(458, 49);
            this.btnRefundSave.Size = new System.Drawing.Size(90, 23);
            this.btnRefundSave.Text = "Refund Save";
            this.btnRefundSave.UseVisualStyleBackColor = true;
            // 
            // txtRefundAmount
            // 
            this.txtRefundAmount.Name = "txtRefundAmount";
            this.txtRefundAmount.Location = new System.Drawing.Point(675, 49);
            this.txtRefundAmount.Size = new System.Drawing.Size(150, 23);
            // 
            // clsComboBox1
            // 
            this.clsComboBox1.Name = "clsComboBox1";
            this.clsComboBox1.Location = new System.Drawing.Point(125, 78);
            this.clsComboBox1.Size = new System.Drawing.Size(150, 23);
            this.clsComboBox1.FormattingEnabled = true;
            // 
            // rdbRegNo
            // 
            this.rdbRegNo.Name = "rdbRegNo";
            this.rdbRegNo.Location = new System.Drawing.Point(10, 20);
            this.rdbRegNo.Size = new System.Drawing.Size(130, 23);
            this.rdbRegNo.Text = "Reg No";
            this.rdbRegNo.UseVisualStyleBackColor = true;
            // 
            // rdbDate
            // 
            this.rdbDate.Name = "rdbDate";
            this.rdbDate.Location = new System.Drawing.Point(152, 20);
            this.rdbDate.Size = new System.Drawing.Size(130, 23);
            this.rdbDate.Text = "Date";
            this.rdbDate.UseVisualStyleBackColor = true;
            this.rdbDate.CheckedChanged += new System.EventHandler(this.rdbDate_CheckedChanged);
            // 
            // rdbname
            // 
            this.rdbname.Name = "rdbname";
            this.rdbname.Location = new System.Drawing.Point(294, 20);
            this.rdbname.Size = new System.Drawing.Size(130, 23);
            this.rdbname.Text = "Student";
            this.rdbname.UseVisualStyleBackColor = true;
            this.rdbname.CheckedChanged += new System.EventHandler(this.rdbname_CheckedChanged);
            // 
            // label16
            // 
            this.label16.Name = "label16";
            this.label16.Location = new System.Drawing.Point(538, 75);
            this.label16.Size = new System.Drawing.Size(110, 23);
            this.label16.Text = "";
            // 
            // button1
            // 
            this.button1.Name = "button1";
            this.button1.Location = new System.Drawing.Point(436, 20);
            this.button1.Size = new System.Drawing.Size(90, 23);
            this.button1.Text = "View";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // dtto
            // 
            this.dtto.Name = "dtto";
            this.dtto.Location = new System.Drawing.Point(742, 20);
            this.dtto.Size = new System.Drawing.Size(110, 23);
            this.dtto.Leave += new System.EventHandler(this.dtto_Leave);
            // 
            // dtfrom
            // 
            this.dtfrom.Name = "dtfrom";
            this.dtfrom.Location = new System.Drawing.Point(590, 20);
            this.dtfrom.Size = new System.Drawing.Size(110, 23);
            this.dtfrom.Leave += new System.EventHandler(this.dtfrom_Leave);
            // 
            // label6
            // 
            this.label6.Name = "label6";
            this.label6.Location = new System.Drawing.Point(705, 23);
            this.label6.Size = new System.Drawing.Size(35, 23);
            this.label6.Text = "To :";
            // 
            // label5
            // 
            this.label5.Name = "label5";
            this.label5.Location = new System.Drawing.Point(538, 23);
            this.label5.Size = new System.Drawing.Size(50, 23);
            this.label5.Text = "From :";
            // 
            // txtRegNo
            // 
            this.txtRegNo.Name = "txtRegNo";
            this.txtRegNo.Location = new System.Drawing.Point(125, 49);
            this.txtRegNo.Size = new System.Drawing.Size(150, 23);
            this.txtRegNo.TextChanged += new System.EventHandler(this.txtRegNo_TextChanged);
            // 
            // comButton3
            // 
            this.comButton3.Name = "comButton3";
            this.comButton3.Location = new System.Drawing.Point(287, 49);
            this.comButton3.Size = new System.Drawing.Size(90, 23);
            this.comButton3.Text = "com Button3";
            this.comButton3.UseVisualStyleBackColor = true;
            // 
            // comButton1
            // 
            this.comButton1.Name = "comButton1";
            this.comButton1.Location = new System.Drawing.Point(389, 49);
            this.comButton1.Size = new System.Drawing.Size(90, 23);
            this.comButton1.Text = "com Button1";
            this.comButton1.UseVisualStyleBackColor = true;
            // 
            // grdPayments
            // 
            this.grdPayments.Name = "grdPayments";
            this.grdPayments.Location = new System.Drawing.Point(10, 111);
            this.grdPayments.Size = new System.Drawing.Size(600, 180);
            this.grdPayments.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdPayments_CellDoubleClick);
            // 
            // cmbStudent
            // 
            this.cmbStudent.Name = "cmbStudent";
            this.cmbStudent.Location = new System.Drawing.Point(606, 49);
            this.cmbStudent.Size = new System.Drawing.Size(150, 23);
            this.cmbStudent.FormattingEnabled = true;
            this.cmbStudent.SelectedIndexChanged += new System.EventHandler(this.cmbStudent_SelectedIndexChanged);
            // 
            // rdbSearchByContactNo
            // 
            this.rdbSearchByContactNo.Name = "rdbSearchByContactNo";
            this.rdbSearchByContactNo.Location = new System.Drawing.Point(768, 49);
            this.rdbSearchByContactNo.Size = new System.Drawing.Size(130, 23);
            this.rdbSearchByContactNo.Text = "Search By Contact No";
            this.rdbSearchByContactNo.UseVisualStyleBackColor = true;
            this.rdbSearchByContactNo.CheckedChanged += new System.EventHandler(this.rdbSearchByContactNo_CheckedChanged);
            // 
            // txtSearchContactModify
            // 
            this.txtSearchContactModify.Name = "txtSearchContactModify";
            this.txtSearchContactModify.Location = new System.Drawing.Point(10, 78);
            this.txtSearchContactModify.Size = new System.Drawing.Size(150, 23);
            // 
            // btnRemark
            // 
            this.btnRemark.Name = "btnRemark";
            this.btnRemark.Location = new System.Drawing.Point(511, 241);
            this.btnRemark.Size = new System.Drawing.Size(90, 23);
            this.btnRemark.Text = "Remark";
            this.btnRemark.UseVisualStyleBackColor = true;
            this.btnRemark.Click += new System.EventHandler(this.btnRemark_Click);
            // 
            // lblRemarks
            // 
            this.lblRemarks.Name = "lblRemarks";
            this.lblRemarks.Location = new System.Drawing.Point(613, 244);
            this.lblRemarks.Size = new System.Drawing.Size(110, 23);
            this.lblRemarks.Text = "Remarks :";
            // 
            // txtRemarks
            // 
            this.txtRemarks.Name = "txtRemarks";
            this.txtRemarks.Location = new System.Drawing.Point(728, 241);
            this.txtRemarks.Size = new System.Drawing.Size(150, 23);
            // 
            // btnTaxSet
            // 
            this.btnTaxSet.Name = "btnTaxSet";
            this.btnTaxSet.Location = new System.Drawing.Point(10, 270);
            this.btnTaxSet.Size = new System.Drawing.Size(90, 23);
            this.btnTaxSet.Text = "Tax Set";
            this.btnTaxSet.UseVisualStyleBackColor = true;
            this.btnTaxSet.Click += new System.EventHandler(this.btnTaxSet_Click);
            // 
            // frmPayment
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(990, 640);
            this.Controls.Add(this.tabControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmPayment";
            this.Text = "frm Payment";
            this.KeyPreview = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmPayment_FormClosing);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmPayment_KeyDown_1);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.frmPayment_KeyPress);
            this.Load += new System.EventHandler(this.frmPayment_Load);
            this.panel1.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.GrpCheq.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.pnlDetails.ResumeLayout(false);
            this.grbpnl.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.tabInstallmentPayment.ResumeLayout(false);
            this.tabModifyPayments.ResumeLayout(false);
            this.tabRefund.ResumeLayout(false);
            this.tabExpenses.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.tabMonthlyPayment.ResumeLayout(false);
            this.grpbMonthlyPay.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.grpbChequeDetMonthlyPay.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.tabOtherFees.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.panel7.ResumeLayout(false);
            this.panel8.ResumeLayout(false);
            this.grpbOthFChequeDetl.ResumeLayout(false);
            this.panel5.ResumeLayout(false);
            this.panel6.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.gbInstallmentPayment.ResumeLayout(false);
            this.gbModifyPayment.ResumeLayout(false);
            this.gbRefund.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            this.groupBox7.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
