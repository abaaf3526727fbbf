using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;


namespace VELLENO.Forms
{
	public partial class frmSettings : System.Windows.Forms.Form
	{


		/// <summary>
		/// Builds the settings layout; groupBox7 is never added to any tab or the form.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle17 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle18 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle19 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle20 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle21 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle22 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle23 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle24 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle25 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle26 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle27 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle28 = new System.Windows.Forms.DataGridViewCellStyle();
			this.label1 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.cmdClear = new VELLENO.UserComponents.ComButton(this.components);
			this.label2 = new System.Windows.Forms.Label();
			this.txtTax = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.cmdSave = new VELLENO.UserComponents.ComButton(this.components);
			this.cmdCancel = new VELLENO.UserComponents.ComButton(this.components);
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.toYear = new VELLENO.UserComponents.ClsComboBox(this.components);
			this.fromYear = new VELLENO.UserComponents.ClsComboBox(this.components);
			this.btnFinanceYear = new VELLENO.UserComponents.ComButton(this.components);
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.lblExpiryDate = new System.Windows.Forms.Label();
			this.lblIssueDate = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.t = new System.Windows.Forms.TabControl();
			this.tbGeneral = new System.Windows.Forms.TabPage();
			this.gbDateFormat = new System.Windows.Forms.GroupBox();
			this.dtpDateFormat = new System.Windows.Forms.DateTimePicker();
			this.label22 = new System.Windows.Forms.Label();
			this.cboDateFormat = new VELLENO.UserComponents.ClsComboBox(this.components);
			this.label23 = new System.Windows.Forms.Label();
			this.btnSaveDtFormat = new VELLENO.UserComponents.ComButton(this.components);
			this.gbPopupReminder = new System.Windows.Forms.GroupBox();
			this.chkDuePaymentReminder = new System.Windows.Forms.CheckBox();
			this.chkEnquiryFollowupReminder = new System.Windows.Forms.CheckBox();
			this.chkStaffBirthdayReminder = new System.Windows.Forms.CheckBox();
			this.gbBackup = new System.Windows.Forms.GroupBox();
			this.lblAfter = new System.Windows.Forms.Label();
			this.lblSetBackUpDay = new System.Windows.Forms.Label();
			this.txtBackRemindDays = new System.Windows.Forms.TextBox();
			this.chkBckReminder = new System.Windows.Forms.CheckBox();
			this.chkStudentBirthdayReminder = new System.Windows.Forms.CheckBox();
			this.btnBckSave = new VELLENO.UserComponents.ComButton(this.components);
			this.groupBox6 = new System.Windows.Forms.GroupBox();
			this.chkdeletecourse = new System.Windows.Forms.CheckBox();
			this.chkDeleteStudent = new System.Windows.Forms.CheckBox();
			this.tbSms = new System.Windows.Forms.TabPage();
			this.rdbGsm = new System.Windows.Forms.RadioButton();
			this.rdbServerStr = new System.Windows.Forms.RadioButton();
			this.gbGsm = new System.Windows.Forms.GroupBox();
			this.chkAutoDetect = new System.Windows.Forms.CheckBox();
			this.lblDetect = new System.Windows.Forms.Label();
			this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
			this.btnOk = new VELLENO.UserComponents.ComButton(this.components);
			this.btnGsmTest = new VELLENO.UserComponents.ComButton(this.components);
			this.cboBaudRate = new System.Windows.Forms.ComboBox();
			this.cboComPort = new System.Windows.Forms.ComboBox();
			this.lblBaudRate = new System.Windows.Forms.Label();
			this.lblComPort = new System.Windows.Forms.Label();
			this.grpSMSDetails = new System.Windows.Forms.GroupBox();
			this.btnSmsClear = new VELLENO.UserComponents.ComButton(this.components);
			this.txtSender = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.btnSaveSMS = new VELLENO.UserComponents.ComButton(this.components);
			this.label10 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.txtSmsPassword = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.txtSmsUserID = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.txtSmsServerString = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label8 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.tbEmail = new System.Windows.Forms.TabPage();
			this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
			this.btnSMTPSave = new VELLENO.UserComponents.ComButton(this.components);
			this.groupBox4 = new System.Windows.Forms.GroupBox();
			this.chkSSL = new System.Windows.Forms.CheckBox();
			this.txtEmailPortNo = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.lblEmailPortNo = new System.Windows.Forms.Label();
			this.label12 = new System.Windows.Forms.Label();
			this.txtSMTPPassword = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.txtSMTPServer = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.txtSMTPUserID = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label13 = new System.Windows.Forms.Label();
			this.label14 = new System.Windows.Forms.Label();
			this.OtherCharges = new System.Windows.Forms.TabPage();
			this.groupBox5 = new System.Windows.Forms.GroupBox();
			this.lblCountFees = new System.Windows.Forms.Label();
			this.btndelete = new VELLENO.UserComponents.ComButton(this.components);
			this.btnClearFees = new VELLENO.UserComponents.ComButton(this.components);
			this.dgvOptionalFees = new VELLENO.UserComponents.ClsGridControl(this.components);
			this.ID = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.Discription = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.Amount = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.btnSaveOptionalFees = new VELLENO.UserComponents.ComButton(this.components);
			this.txtAmout = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.label17 = new System.Windows.Forms.Label();
			this.txtFeesType = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label16 = new System.Windows.Forms.Label();
			this.IssueMaterial = new System.Windows.Forms.TabPage();
			this.groupBox8 = new System.Windows.Forms.GroupBox();
			this.txtQuantity = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.lblQuantity = new System.Windows.Forms.Label();
			this.lblCountItems = new System.Windows.Forms.Label();
			this.txtItemDetails = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label20 = new System.Windows.Forms.Label();
			this.btnDeleteMaterial = new VELLENO.UserComponents.ComButton(this.components);
			this.btnClearMaterial = new VELLENO.UserComponents.ComButton(this.components);
			this.grdMaterials = new VELLENO.UserComponents.ClsGridControl(this.components);
			this.dataGridViewTextBoxColumn4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.dataGridViewTextBoxColumn5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.btnSaveMaterial = new VELLENO.UserComponents.ComButton(this.components);
			this.txtDiscription = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label19 = new System.Windows.Forms.Label();
			this.tbExpences = new System.Windows.Forms.TabPage();
			this.groupBox9 = new System.Windows.Forms.GroupBox();
			this.lblCountExpense = new System.Windows.Forms.Label();
			this.btnDeleteExpence = new VELLENO.UserComponents.ComButton(this.components);
			this.btnClearExpence = new VELLENO.UserComponents.ComButton(this.components);
			this.grdExpences = new VELLENO.UserComponents.ClsGridControl(this.components);
			this.btnSaveExpence = new VELLENO.UserComponents.ComButton(this.components);
			this.txtExpenseType = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label18 = new System.Windows.Forms.Label();
			this.FingerPrint = new System.Windows.Forms.TabPage();
			this.Frame2 = new System.Windows.Forms.GroupBox();
			this.label21 = new System.Windows.Forms.Label();
			this.rdbLAN = new System.Windows.Forms.RadioButton();
			this.rdbUSB = new System.Windows.Forms.RadioButton();
			this.btnfingersave = new VELLENO.UserComponents.ComButton(this.components);
			this.txtFingerPassword = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.txtFingerPortNo = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.txtFingerIPAddress = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.lblPassword = new System.Windows.Forms.Label();
			this.lblPortNo = new System.Windows.Forms.Label();
			this.lblIPAddress = new System.Windows.Forms.Label();
			this.PayrollSetup = new System.Windows.Forms.TabPage();
			this.grpbPaySetup = new System.Windows.Forms.GroupBox();
			this.groupBox11 = new System.Windows.Forms.GroupBox();
			this.txtMobileExp1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.txtESIC1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.txtPF1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.lblESICPercntg1 = new System.Windows.Forms.Label();
			this.lblPFPercntg1 = new System.Windows.Forms.Label();
			this.btnPayrollclear1 = new VELLENO.UserComponents.ComButton(this.components);
			this.btnPayrollSave1 = new VELLENO.UserComponents.ComButton(this.components);
			this.lblMobile1 = new System.Windows.Forms.Label();
			this.lblESIC1 = new System.Windows.Forms.Label();
			this.lblPF1 = new System.Windows.Forms.Label();
			this.grpbPT1 = new System.Windows.Forms.GroupBox();
			this.txtMaxAmt1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.txtPTPerMonth1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.txtEndAmt1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.txtStartAmt1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.btnPTDelete1 = new VELLENO.UserComponents.ComButton(this.components);
			this.btnAdd = new VELLENO.UserComponents.ComButton(this.components);
			this.dgvProfTax1 = new System.Windows.Forms.DataGridView();
			this.dataGridViewTextBoxColumn6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.idpt = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.startamount = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.endamount = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.dataGridViewTextBoxColumn10 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.dataGridViewTextBoxColumn11 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.lblMaxPT1 = new System.Windows.Forms.Label();
			this.lblPTPerMonth1 = new System.Windows.Forms.Label();
			this.lblEndAmount1 = new System.Windows.Forms.Label();
			this.lblStartAmount1 = new System.Windows.Forms.Label();
			this.tabDocument = new System.Windows.Forms.TabPage();
			this.gbDocumentType = new System.Windows.Forms.GroupBox();
			this.lblCountDocument = new System.Windows.Forms.Label();
			this.btnDeleteDocument = new VELLENO.UserComponents.ComButton(this.components);
			this.btnClearDocument = new VELLENO.UserComponents.ComButton(this.components);
			this.dgvDocumentType = new VELLENO.UserComponents.ClsGridControl(this.components);
			this.btnSaveDocument = new VELLENO.UserComponents.ComButton(this.components);
			this.txtDocumentType = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label25 = new System.Windows.Forms.Label();
			this.groupBox7 = new System.Windows.Forms.GroupBox();
			this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
			this.comButton3 = new VELLENO.UserComponents.ComButton(this.components);
			this.clsGridControl1 = new VELLENO.UserComponents.ClsGridControl(this.components);
			this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.dataGridViewTextBoxColumn3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.comButton4 = new VELLENO.UserComponents.ComButton(this.components);
			this.clsNumbers1 = new VELLENO.UserComponents.ClsNumbers(this.components);
			this.label11 = new System.Windows.Forms.Label();
			this.clsAlphaNumTbx1 = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.label15 = new System.Windows.Forms.Label();
			this.groupBox1.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.groupBox3.SuspendLayout();
			this.t.SuspendLayout();
			this.tbGeneral.SuspendLayout();
			this.gbDateFormat.SuspendLayout();
			this.gbPopupReminder.SuspendLayout();
			this.gbBackup.SuspendLayout();
			this.groupBox6.SuspendLayout();
			this.tbSms.SuspendLayout();
			this.gbGsm.SuspendLayout();
			this.grpSMSDetails.SuspendLayout();
			this.tbEmail.SuspendLayout();
			this.groupBox4.SuspendLayout();
			this.OtherCharges.SuspendLayout();
			this.groupBox5.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgvOptionalFees)).BeginInit();
			this.IssueMaterial.SuspendLayout();
			this.groupBox8.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.grdMaterials)).BeginInit();
			this.tbExpences.SuspendLayout();
			this.groupBox9.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.grdExpences)).BeginInit();
			this.FingerPrint.SuspendLayout();
			this.Frame2.SuspendLayout();
			this.PayrollSetup.SuspendLayout();
			this.grpbPaySetup.SuspendLayout();
			this.groupBox11.SuspendLayout();
			this.grpbPT1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgvProfTax1)).BeginInit();
			this.tabDocument.SuspendLayout();
			this.gbDocumentType.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgvDocumentType)).BeginInit();
			this.groupBox7.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.clsGridControl1)).BeginInit();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(37, 34);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(31, 13);
			this.label1.TabIndex = 0;
			this.label1.Text = "Tax :";
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.cmdClear);
			this.groupBox1.Controls.Add(this.label2);
			this.groupBox1.Controls.Add(this.txtTax);
			this.groupBox1.Controls.Add(this.cmdSave);
			this.groupBox1.Controls.Add(this.label1);
			this.groupBox1.Location = new System.Drawing.Point(11, 17);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(305, 67);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Set Tax Rate";
			// 
			// cmdClear
			// 
			this.cmdClear.BackColor = System.Drawing.Color.Transparent;
			this.cmdClear.Location = new System.Drawing.Point(232, 27);
			this.cmdClear.Name = "cmdClear";
			this.cmdClear.Size = new System.Drawing.Size(53, 23);
			this.cmdClear.TabIndex = 2;
			this.cmdClear.Text = "Clear";
			this.cmdClear.UseVisualStyleBackColor = false;
			this.cmdClear.Visible = false;
			this.cmdClear.Click += new System.EventHandler(this.cmdClear_Click);
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(116, 34);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(15, 13);
			this.label2.TabIndex = 4;
			this.label2.Text = "%";
			// 
			// txtTax
			// 
			this.txtTax.Location = new System.Drawing.Point(80, 31);
			this.txtTax.MaxLength = 5;
			this.txtTax.Name = "txtTax";
			this.txtTax.Size = new System.Drawing.Size(35, 20);
			this.txtTax.TabIndex = 0;
			// 
			// cmdSave
			// 
			this.cmdSave.BackColor = System.Drawing.Color.Transparent;
			this.cmdSave.Location = new System.Drawing.Point(168, 27);
			this.cmdSave.Name = "cmdSave";
			this.cmdSave.Size = new System.Drawing.Size(53, 23);
			this.cmdSave.TabIndex = 1;
			this.cmdSave.Text = "Save";
			this.cmdSave.UseVisualStyleBackColor = false;
			this.cmdSave.Click += new System.EventHandler(this.cmdSave_Click);
			// 
			// cmdCancel
			// 
			this.cmdCancel.BackColor = System.Drawing.Color.Transparent;
			this.cmdCancel.Location = new System.Drawing.Point(289, 472);
			this.cmdCancel.Name = "cmdCancel";
			this.cmdCancel.Size = new System.Drawing.Size(53, 23);
			this.cmdCancel.TabIndex = 0;
			this.cmdCancel.Text = "Close";
			this.cmdCancel.UseVisualStyleBackColor = false;
			this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.toYear);
			this.groupBox2.Controls.Add(this.fromYear);
			this.groupBox2.Controls.Add(this.btnFinanceYear);
			this.groupBox2.Controls.Add(this.label4);
			this.groupBox2.Controls.Add(this.label3);
			this.groupBox2.Location = new System.Drawing.Point(11, 86);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(305, 67);
			this.groupBox2.TabIndex = 1;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Financial Year";
			// 
			// toYear
			// 
			this.toYear.FormattingEnabled = true;
			this.toYear.Items.AddRange(new object[] {
            "2008",
            "2009",
            "2010",
            "2011",
            "2012",
            "2013",
            "2014",
            "2015",
            "2016",
            "2017",
            "2018",
            "2019",
            "2020"});
			this.toYear.Location = new System.Drawing.Point(141, 23);
			this.toYear.Name = "toYear";
			this.toYear.Size = new System.Drawing.Size(49, 21);
			this.toYear.TabIndex = 1;
			// 
			// fromYear
			// 
			this.fromYear.FormattingEnabled = true;
			this.fromYear.Items.AddRange(new object[] {
            "2008",
            "2009",
            "2010",
            "2011",
            "2012",
            "2013",
            "2014",
            "2015",
            "2016",
            "2017",
            "2018",
            "2019",
            "2020"});
			this.fromYear.Location = new System.Drawing.Point(87, 23);
			this.fromYear.Name = "fromYear";
			this.fromYear.Size = new System.Drawing.Size(44, 21);
			this.fromYear.TabIndex = 0;
			// 
			// btnFinanceYear
			// 
			this.btnFinanceYear.BackColor = System.Drawing.Color.Transparent;
			this.btnFinanceYear.Location = new System.Drawing.Point(229, 22);
			this.btnFinanceYear.Name = "btnFinanceYear";
			this.btnFinanceYear.Size = new System.Drawing.Size(53, 23);
			this.btnFinanceYear.TabIndex = 2;
			this.btnFinanceYear.Text = "Save";
			this.btnFinanceYear.UseVisualStyleBackColor = false;
			this.btnFinanceYear.Click += new System.EventHandler(this.btnFinanceYear_Click);
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(131, 27);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(10, 13);
			this.label4.TabIndex = 2;
			this.label4.Text = "-";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(37, 26);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(35, 13);
			this.label3.TabIndex = 0;
			this.label3.Text = "Year :";
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.lblExpiryDate);
			this.groupBox3.Controls.Add(this.lblIssueDate);
			this.groupBox3.Controls.Add(this.label6);
			this.groupBox3.Controls.Add(this.label5);
			this.groupBox3.Location = new System.Drawing.Point(11, 156);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(305, 69);
			this.groupBox3.TabIndex = 2;
			this.groupBox3.TabStop = false;
			this.groupBox3.Text = "License Information";
			// 
			// lblExpiryDate
			// 
			this.lblExpiryDate.AutoSize = true;
			this.lblExpiryDate.Location = new System.Drawing.Point(189, 41);
			this.lblExpiryDate.Name = "lblExpiryDate";
			this.lblExpiryDate.Size = new System.Drawing.Size(0, 13);
			this.lblExpiryDate.TabIndex = 1;
			this.lblExpiryDate.Visible = false;
			// 
			// lblIssueDate
			// 
			this.lblIssueDate.AutoSize = true;
			this.lblIssueDate.Location = new System.Drawing.Point(190, 16);
			this.lblIssueDate.Name = "lblIssueDate";
			this.lblIssueDate.Size = new System.Drawing.Size(0, 13);
			this.lblIssueDate.TabIndex = 0;
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(115, 41);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(67, 13);
			this.label6.TabIndex = 1;
			this.label6.Text = "Expiry Date :";
			this.label6.Visible = false;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(116, 16);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(64, 13);
			this.label5.TabIndex = 0;
			this.label5.Text = "Issue Date :";
			// 
			// t
			// 
			this.t.Appearance = System.Windows.Forms.TabAppearance.FlatButtons;
			this.t.Controls.Add(this.tbGeneral);
			this.t.Controls.Add(this.tbSms);
			this.t.Controls.Add(this.tbEmail);
			this.t.Controls.Add(this.OtherCharges);
			this.t.Controls.Add(this.IssueMaterial);
			this.t.Controls.Add(this.tbExpences);
			this.t.Controls.Add(this.FingerPrint);
			this.t.Controls.Add(this.PayrollSetup);
			this.t.Controls.Add(this.tabDocument);
			this.t.Location = new System.Drawing.Point(-1, 10);
			this.t.Name = "t";
			this.t.SelectedIndex = 0;
			this.t.Size = new System.Drawing.Size(616, 457);
			this.t.TabIndex = 1;
			this.t.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
			// 
			// tbGeneral
			// 
			this.tbGeneral.BackColor = System.Drawing.Color.White;
			this.tbGeneral.Controls.Add(this.gbDateFormat);
			this.tbGeneral.Controls.Add(this.gbPopupReminder);
			this.tbGeneral.Controls.Add(this.groupBox6);
			this.tbGeneral.Controls.Add(this.groupBox2);
			this.tbGeneral.Controls.Add(this.groupBox3);
			this.tbGeneral.Controls.Add(this.groupBox1);
			this.tbGeneral.Location = new System.Drawing.Point(4, 25);
			this.tbGeneral.Name = "tbGeneral";
			this.tbGeneral.Padding = new System.Windows.Forms.Padding(3);
			this.tbGeneral.Size = new System.Drawing.Size(608, 428);
			this.tbGeneral.TabIndex = 0;
			this.tbGeneral.Text = "General";
			this.tbGeneral.UseVisualStyleBackColor = true;
			// 
			// gbDateFormat
			// 
			this.gbDateFormat.Controls.Add(this.dtpDateFormat);
			this.gbDateFormat.Controls.Add(this.label22);
			this.gbDateFormat.Controls.Add(this.cboDateFormat);
			this.gbDateFormat.Controls.Add(this.label23);
			this.gbDateFormat.Controls.Add(this.btnSaveDtFormat);
			this.gbDateFormat.Location = new System.Drawing.Point(323, 17);
			this.gbDateFormat.Name = "gbDateFormat";
			this.gbDateFormat.Size = new System.Drawing.Size(216, 67);
			this.gbDateFormat.TabIndex = 6;
			this.gbDateFormat.TabStop = false;
			this.gbDateFormat.Text = "Date Format";
			// 
			// dtpDateFormat
			// 
			this.dtpDateFormat.CustomFormat = "dd/MM/yyyy";
			this.dtpDateFormat.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
			this.dtpDateFormat.Location = new System.Drawing.Point(37, 41);
			this.dtpDateFormat.Name = "dtpDateFormat";
			this.dtpDateFormat.Size = new System.Drawing.Size(121, 20);
			this.dtpDateFormat.TabIndex = 51;
			// 
			// label22
			// 
			this.label22.Location = new System.Drawing.Point(5, 44);
			this.label22.Name = "label22";
			this.label22.Size = new System.Drawing.Size(36, 13);
			this.label22.TabIndex = 50;
			this.label22.Text = "Date :";
			// 
			// cboDateFormat
			// 
			this.cboDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboDateFormat.FormattingEnabled = true;
			this.cboDateFormat.Items.AddRange(new object[] {
            "Select",
            "dd/MM/yyyy",
            "dd/MM/yy",
            "dd-MMM-yyyy",
            "dd MMMM yyyy",
            "MM/dd/yyyy",
            "MM/dd/yy",
            "MMM dd,yyyy",
            "MMMM dd, yyyy",
            "yyyy/MM/dd",
            "yy/MM/dd",
            "yyyy-MM-dd",
            "yyyy-MMM-dd"});
			this.cboDateFormat.Location = new System.Drawing.Point(86, 14);
			this.cboDateFormat.Name = "cboDateFormat";
			this.cboDateFormat.Size = new System.Drawing.Size(123, 21);
			this.cboDateFormat.TabIndex = 49;
			this.cboDateFormat.SelectedIndexChanged += new System.EventHandler(this.cboDateFormat_SelectedIndexChanged);
			// 
			// label23
			// 
			this.label23.Location = new System.Drawing.Point(5, 17);
			this.label23.Name = "label23";
			this.label23.Size = new System.Drawing.Size(82, 13);
			this.label23.TabIndex = 46;
			this.label23.Text = "Display Format :";
			// 
			// btnSaveDtFormat
			// 
			this.btnSaveDtFormat.BackColor = System.Drawing.Color.Transparent;
			this.btnSaveDtFormat.Location = new System.Drawing.Point(161, 39);
			this.btnSaveDtFormat.Name = "btnSaveDtFormat";
			this.btnSaveDtFormat.Size = new System.Drawing.Size(49, 23);
			this.btnSaveDtFormat.TabIndex = 2;
			this.btnSaveDtFormat.Text = "Save";
			this.btnSaveDtFormat.UseVisualStyleBackColor = false;
			this.btnSaveDtFormat.Click += new System.EventHandler(this.btnSaveDtFormat_Click);
			// 
			// gbPopupReminder
			// 
			this.gbPopupReminder.Controls.Add(this.chkDuePaymentReminder);
			this.gbPopupReminder.Controls.Add(this.chkEnquiryFollowupReminder);
			this.gbPopupReminder.Controls.Add(this.chkStaffBirthdayReminder);
			this.gbPopupReminder.Controls.Add(this.gbBackup);
			this.gbPopupReminder.Controls.Add(this.chkStudentBirthdayReminder);
			this.gbPopupReminder.Controls.Add(this.btnBckSave);
			this.gbPopupReminder.Location = new System.Drawing.Point(10, 228);
			this.gbPopupReminder.Name = "gbPopupReminder";
			this.gbPopupReminder.Size = new System.Drawing.Size(306, 190);
			this.gbPopupReminder.TabIndex = 5;
			this.gbPopupReminder.TabStop = false;
			this.gbPopupReminder.Text = "Popup Reminder";
			// 
			// chkDuePaymentReminder
			// 
			this.chkDuePaymentReminder.AutoSize = true;
			this.chkDuePaymentReminder.Checked = true;
			this.chkDuePaymentReminder.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkDuePaymentReminder.Location = new System.Drawing.Point(23, 139);
			this.chkDuePaymentReminder.Name = "chkDuePaymentReminder";
			this.chkDuePaymentReminder.Size = new System.Drawing.Size(90, 17);
			this.chkDuePaymentReminder.TabIndex = 11;
			this.chkDuePaymentReminder.Text = "Due Payment";
			this.chkDuePaymentReminder.UseVisualStyleBackColor = true;
			// 
			// chkEnquiryFollowupReminder
			// 
			this.chkEnquiryFollowupReminder.AutoSize = true;
			this.chkEnquiryFollowupReminder.Checked = true;
			this.chkEnquiryFollowupReminder.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkEnquiryFollowupReminder.Location = new System.Drawing.Point(23, 120);
			this.chkEnquiryFollowupReminder.Name = "chkEnquiryFollowupReminder";
			this.chkEnquiryFollowupReminder.Size = new System.Drawing.Size(109, 17);
			this.chkEnquiryFollowupReminder.TabIndex = 10;
			this.chkEnquiryFollowupReminder.Text = "Enquiry Followup ";
			this.chkEnquiryFollowupReminder.UseVisualStyleBackColor = true;
			// 
			// chkStaffBirthdayReminder
			// 
			this.chkStaffBirthdayReminder.AutoSize = true;
			this.chkStaffBirthdayReminder.Checked = true;
			this.chkStaffBirthdayReminder.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkStaffBirthdayReminder.Location = new System.Drawing.Point(23, 101);
			this.chkStaffBirthdayReminder.Name = "chkStaffBirthdayReminder";
			this.chkStaffBirthdayReminder.Size = new System.Drawing.Size(89, 17);
			this.chkStaffBirthdayReminder.TabIndex = 1;
			this.chkStaffBirthdayReminder.Text = "Staff Birthday";
			this.chkStaffBirthdayReminder.UseVisualStyleBackColor = true;
			// 
			// gbBackup
			// 
			this.gbBackup.Controls.Add(this.lblAfter);
			this.gbBackup.Controls.Add(this.lblSetBackUpDay);
			this.gbBackup.Controls.Add(this.txtBackRemindDays);
			this.gbBackup.Controls.Add(this.chkBckReminder);
			this.gbBackup.Location = new System.Drawing.Point(12, 17);
			this.gbBackup.Name = "gbBackup";
			this.gbBackup.Size = new System.Drawing.Size(287, 59);
			this.gbBackup.TabIndex = 9;
			this.gbBackup.TabStop = false;
			this.gbBackup.Text = "Backup (Only Admin)";
			// 
			// lblAfter
			// 
			this.lblAfter.Location = new System.Drawing.Point(13, 37);
			this.lblAfter.Name = "lblAfter";
			this.lblAfter.Size = new System.Drawing.Size(29, 13);
			this.lblAfter.TabIndex = 11;
			this.lblAfter.Text = "After";
			// 
			// lblSetBackUpDay
			// 
			this.lblSetBackUpDay.Location = new System.Drawing.Point(86, 37);
			this.lblSetBackUpDay.Name = "lblSetBackUpDay";
			this.lblSetBackUpDay.Size = new System.Drawing.Size(197, 13);
			this.lblSetBackUpDay.TabIndex = 10;
			this.lblSetBackUpDay.Text = "Days backup  reminder should be given.";
			// 
			// txtBackRemindDays
			// 
			this.txtBackRemindDays.Location = new System.Drawing.Point(48, 34);
			this.txtBackRemindDays.MaxLength = 2;
			this.txtBackRemindDays.Name = "txtBackRemindDays";
			this.txtBackRemindDays.Size = new System.Drawing.Size(34, 20);
			this.txtBackRemindDays.TabIndex = 9;
			this.txtBackRemindDays.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtBackRemindDays_KeyPress);
			// 
			// chkBckReminder
			// 
			this.chkBckReminder.AutoSize = true;
			this.chkBckReminder.Checked = true;
			this.chkBckReminder.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkBckReminder.Location = new System.Drawing.Point(14, 15);
			this.chkBckReminder.Name = "chkBckReminder";
			this.chkBckReminder.Size = new System.Drawing.Size(151, 17);
			this.chkBckReminder.TabIndex = 1;
			this.chkBckReminder.Text = "Remind me about backup.";
			this.chkBckReminder.UseVisualStyleBackColor = true;
			this.chkBckReminder.CheckedChanged += new System.EventHandler(this.chkBckReminder_CheckedChanged);
			// 
			// chkStudentBirthdayReminder
			// 
			this.chkStudentBirthdayReminder.AutoSize = true;
			this.chkStudentBirthdayReminder.Checked = true;
			this.chkStudentBirthdayReminder.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkStudentBirthdayReminder.Location = new System.Drawing.Point(23, 82);
			this.chkStudentBirthdayReminder.Name = "chkStudentBirthdayReminder";
			this.chkStudentBirthdayReminder.Size = new System.Drawing.Size(104, 17);
			this.chkStudentBirthdayReminder.TabIndex = 0;
			this.chkStudentBirthdayReminder.Text = "Student Birthday";
			this.chkStudentBirthdayReminder.UseVisualStyleBackColor = true;
			// 
			// btnBckSave
			// 
			this.btnBckSave.Location = new System.Drawing.Point(121, 159);
			this.btnBckSave.Name = "btnBckSave";
			this.btnBckSave.Size = new System.Drawing.Size(53, 23);
			this.btnBckSave.TabIndex = 7;
			this.btnBckSave.Text = "Save";
			this.btnBckSave.UseVisualStyleBackColor = true;
			this.btnBckSave.Click += new System.EventHandler(this.btnBckSave_Click);
			// 
			// groupBox6
			// 
			this.groupBox6.Controls.Add(this.chkdeletecourse);
			this.groupBox6.Controls.Add(this.chkDeleteStudent);
			this.groupBox6.Location = new System.Drawing.Point(451, 261);
			this.groupBox6.Name = "groupBox6";
			this.groupBox6.Size = new System.Drawing.Size(40, 73);
			this.groupBox6.TabIndex = 3;
			this.groupBox6.TabStop = false;
			this.groupBox6.Text = "Permissions";
			this.groupBox6.Visible = false;
			// 
			// chkdeletecourse
			// 
			this.chkdeletecourse.AutoSize = true;
			this.chkdeletecourse.Location = new System.Drawing.Point(87, 40);
			this.chkdeletecourse.Name = "chkdeletecourse";
			this.chkdeletecourse.Size = new System.Drawing.Size(211, 17);
			this.chkdeletecourse.TabIndex = 1;
			this.chkdeletecourse.Text = "Allow user to delete course and subject";
			this.chkdeletecourse.UseVisualStyleBackColor = true;
			this.chkdeletecourse.Visible = false;
			this.chkdeletecourse.CheckedChanged += new System.EventHandler(this.chkdeletecourse_CheckedChanged);
			// 
			// chkDeleteStudent
			// 
			this.chkDeleteStudent.AutoSize = true;
			this.chkDeleteStudent.Location = new System.Drawing.Point(87, 21);
			this.chkDeleteStudent.Name = "chkDeleteStudent";
			this.chkDeleteStudent.Size = new System.Drawing.Size(156, 17);
			this.chkDeleteStudent.TabIndex = 0;
			this.chkDeleteStudent.Text = "Allow user to delete student";
			this.chkDeleteStudent.UseVisualStyleBackColor = true;
			this.chkDeleteStudent.Visible = false;
			this.chkDeleteStudent.CheckedChanged += new System.EventHandler(this.chkDeleteStudent_CheckedChanged);
			// 
			// tbSms
			// 
			this.tbSms.BackColor = System.Drawing.Color.White;
			this.tbSms.Controls.Add(this.rdbGsm);
			this.tbSms.Controls.Add(this.rdbServerStr);
			this.tbSms.Controls.Add(this.gbGsm);
			this.tbSms.Controls.Add(this.grpSMSDetails);
			this.tbSms.Location = new System.Drawing.Point(4, 25);
			this.tbSms.Name = "tbSms";
			this.tbSms.Padding = new System.Windows.Forms.Padding(3);
			this.tbSms.Size = new System.Drawing.Size(608, 428);
			this.tbSms.TabIndex = 1;
			this.tbSms.Text = "SMS";
			this.tbSms.UseVisualStyleBackColor = true;
			this.tbSms.Click += new System.EventHandler(this.tbSms_Click);
			// 
			// rdbGsm
			// 
			this.rdbGsm.AutoSize = true;
			this.rdbGsm.Location = new System.Drawing.Point(148, 24);
			this.rdbGsm.Name = "rdbGsm";
			this.rdbGsm.Size = new System.Drawing.Size(49, 17);
			this.rdbGsm.TabIndex = 9;
			this.rdbGsm.Text = "GSM";
			this.rdbGsm.UseVisualStyleBackColor = true;
			this.rdbGsm.CheckedChanged += new System.EventHandler(this.rdbGsm_CheckedChanged_1);
			// 
			// rdbServerStr
			// 
			this.rdbServerStr.AutoSize = true;
			this.rdbServerStr.Checked = true;
			this.rdbServerStr.Location = new System.Drawing.Point(50, 24);
			this.rdbServerStr.Name = "rdbServerStr";
			this.rdbServerStr.Size = new System.Drawing.Size(86, 17);
			this.rdbServerStr.TabIndex = 8;
			this.rdbServerStr.TabStop = true;
			this.rdbServerStr.Text = "Server String";
			this.rdbServerStr.UseVisualStyleBackColor = true;
			// 
			// gbGsm
			// 
			this.gbGsm.Controls.Add(this.chkAutoDetect);
			this.gbGsm.Controls.Add(this.lblDetect);
			this.gbGsm.Controls.Add(this.btnCancel);
			this.gbGsm.Controls.Add(this.btnOk);
			this.gbGsm.Controls.Add(this.btnGsmTest);
			this.gbGsm.Controls.Add(this.cboBaudRate);
			this.gbGsm.Controls.Add(this.cboComPort);
			this.gbGsm.Controls.Add(this.lblBaudRate);
			this.gbGsm.Controls.Add(this.lblComPort);
			this.gbGsm.Location = new System.Drawing.Point(11, 264);
			this.gbGsm.Name = "gbGsm";
			this.gbGsm.Size = new System.Drawing.Size(319, 155);
			this.gbGsm.TabIndex = 7;
			this.gbGsm.TabStop = false;
			this.gbGsm.Text = "GSM Details";
			// 
			// chkAutoDetect
			// 
			this.chkAutoDetect.AutoSize = true;
			this.chkAutoDetect.Location = new System.Drawing.Point(226, 33);
			this.chkAutoDetect.Name = "chkAutoDetect";
			this.chkAutoDetect.Size = new System.Drawing.Size(83, 17);
			this.chkAutoDetect.TabIndex = 16;
			this.chkAutoDetect.Text = "Auto Detect";
			this.chkAutoDetect.UseVisualStyleBackColor = true;
			this.chkAutoDetect.CheckedChanged += new System.EventHandler(this.chkAutoDetect_CheckedChanged);
			// 
			// lblDetect
			// 
			this.lblDetect.AutoSize = true;
			this.lblDetect.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
			this.lblDetect.Location = new System.Drawing.Point(15, 82);
			this.lblDetect.Name = "lblDetect";
			this.lblDetect.Size = new System.Drawing.Size(37, 13);
			this.lblDetect.TabIndex = 15;
			this.lblDetect.Text = "detect";
			this.lblDetect.Visible = false;
			// 
			// btnCancel
			// 
			this.btnCancel.BackColor = System.Drawing.Color.Transparent;
			this.btnCancel.Location = new System.Drawing.Point(172, 110);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(55, 23);
			this.btnCancel.TabIndex = 14;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = false;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOk
			// 
			this.btnOk.BackColor = System.Drawing.Color.Transparent;
			this.btnOk.Location = new System.Drawing.Point(95, 110);
			this.btnOk.Name = "btnOk";
			this.btnOk.Size = new System.Drawing.Size(55, 23);
			this.btnOk.TabIndex = 13;
			this.btnOk.Text = "Save";
			this.btnOk.UseVisualStyleBackColor = false;
			this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
			// 
			// btnGsmTest
			// 
			this.btnGsmTest.BackColor = System.Drawing.Color.Transparent;
			this.btnGsmTest.Location = new System.Drawing.Point(18, 110);
			this.btnGsmTest.Name = "btnGsmTest";
			this.btnGsmTest.Size = new System.Drawing.Size(55, 23);
			this.btnGsmTest.TabIndex = 7;
			this.btnGsmTest.Text = "Test";
			this.btnGsmTest.UseVisualStyleBackColor = false;
			this.btnGsmTest.Click += new System.EventHandler(this.btnGsmTest_Click);
			// 
			// cboBaudRate
			// 
			this.cboBaudRate.FormattingEnabled = true;
			this.cboBaudRate.Location = new System.Drawing.Point(101, 57);
			this.cboBaudRate.Name = "cboBaudRate";
			this.cboBaudRate.Size = new System.Drawing.Size(121, 21);
			this.cboBaudRate.TabIndex = 11;
			// 
			// cboComPort
			// 
			this.cboComPort.FormattingEnabled = true;
			this.cboComPort.Location = new System.Drawing.Point(101, 31);
			this.cboComPort.Name = "cboComPort";
			this.cboComPort.Size = new System.Drawing.Size(121, 21);
			this.cboComPort.TabIndex = 8;
			// 
			// lblBaudRate
			// 
			this.lblBaudRate.Location = new System.Drawing.Point(15, 61);
			this.lblBaudRate.Name = "lblBaudRate";
			this.lblBaudRate.Size = new System.Drawing.Size(61, 13);
			this.lblBaudRate.TabIndex = 9;
			this.lblBaudRate.Text = "B&aud Rate:";
			// 
			// lblComPort
			// 
			this.lblComPort.Location = new System.Drawing.Point(15, 34);
			this.lblComPort.Name = "lblComPort";
			this.lblComPort.Size = new System.Drawing.Size(53, 13);
			this.lblComPort.TabIndex = 8;
			this.lblComPort.Text = "&Com-Port:";
			// 
			// grpSMSDetails
			// 
			this.grpSMSDetails.Controls.Add(this.btnSmsClear);
			this.grpSMSDetails.Controls.Add(this.txtSender);
			this.grpSMSDetails.Controls.Add(this.btnSaveSMS);
			this.grpSMSDetails.Controls.Add(this.label10);
			this.grpSMSDetails.Controls.Add(this.label9);
			this.grpSMSDetails.Controls.Add(this.txtSmsPassword);
			this.grpSMSDetails.Controls.Add(this.txtSmsUserID);
			this.grpSMSDetails.Controls.Add(this.txtSmsServerString);
			this.grpSMSDetails.Controls.Add(this.label8);
			this.grpSMSDetails.Controls.Add(this.label7);
			this.grpSMSDetails.Location = new System.Drawing.Point(46, 55);
			this.grpSMSDetails.Name = "grpSMSDetails";
			this.grpSMSDetails.Size = new System.Drawing.Size(471, 203);
			this.grpSMSDetails.TabIndex = 5;
			this.grpSMSDetails.TabStop = false;
			this.grpSMSDetails.Text = "SMS Details";
			// 
			// btnSmsClear
			// 
			this.btnSmsClear.BackColor = System.Drawing.Color.Transparent;
			this.btnSmsClear.Location = new System.Drawing.Point(186, 166);
			this.btnSmsClear.Name = "btnSmsClear";
			this.btnSmsClear.Size = new System.Drawing.Size(49, 23);
			this.btnSmsClear.TabIndex = 1;
			this.btnSmsClear.Text = "Clear";
			this.btnSmsClear.UseVisualStyleBackColor = false;
			this.btnSmsClear.Click += new System.EventHandler(this.btnSmsClear_Click);
			// 
			// txtSender
			// 
			this.txtSender.Location = new System.Drawing.Point(107, 138);
			this.txtSender.MaxLength = 30;
			this.txtSender.Name = "txtSender";
			this.txtSender.Size = new System.Drawing.Size(114, 20);
			this.txtSender.TabIndex = 3;
			// 
			// btnSaveSMS
			// 
			this.btnSaveSMS.BackColor = System.Drawing.Color.Transparent;
			this.btnSaveSMS.Location = new System.Drawing.Point(105, 166);
			this.btnSaveSMS.Name = "btnSaveSMS";
			this.btnSaveSMS.Size = new System.Drawing.Size(55, 23);
			this.btnSaveSMS.TabIndex = 0;
			this.btnSaveSMS.Text = "Save";
			this.btnSaveSMS.UseVisualStyleBackColor = false;
			this.btnSaveSMS.Click += new System.EventHandler(this.btnSaveSMS_Click);
			// 
			// label10
			// 
			this.label10.Location = new System.Drawing.Point(9, 141);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(47, 13);
			this.label10.TabIndex = 6;
			this.label10.Text = "Sender :";
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(9, 113);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(59, 13);
			this.label9.TabIndex = 5;
			this.label9.Text = "Password :";
			// 
			// txtSmsPassword
			// 
			this.txtSmsPassword.Location = new System.Drawing.Point(107, 113);
			this.txtSmsPassword.MaxLength = 30;
			this.txtSmsPassword.Name = "txtSmsPassword";
			this.txtSmsPassword.PasswordChar = '*';
			this.txtSmsPassword.Size = new System.Drawing.Size(114, 20);
			this.txtSmsPassword.TabIndex = 2;
			// 
			// txtSmsUserID
			// 
			this.txtSmsUserID.Location = new System.Drawing.Point(107, 87);
			this.txtSmsUserID.MaxLength = 30;
			this.txtSmsUserID.Name = "txtSmsUserID";
			this.txtSmsUserID.Size = new System.Drawing.Size(114, 20);
			this.txtSmsUserID.TabIndex = 1;
			// 
			// txtSmsServerString
			// 
			this.txtSmsServerString.Location = new System.Drawing.Point(107, 24);
			this.txtSmsServerString.MaxLength = 250;
			this.txtSmsServerString.Multiline = true;
			this.txtSmsServerString.Name = "txtSmsServerString";
			this.txtSmsServerString.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtSmsServerString.Size = new System.Drawing.Size(351, 56);
			this.txtSmsServerString.TabIndex = 0;
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(9, 90);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(52, 13);
			this.label8.TabIndex = 1;
			this.label8.Text = "User ID : ";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(9, 27);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(100, 13);
			this.label7.TabIndex = 0;
			this.label7.Text = "SMS Server String :";
			// 
			// tbEmail
			// 
			this.tbEmail.BackColor = System.Drawing.Color.White;
			this.tbEmail.Controls.Add(this.comButton1);
			this.tbEmail.Controls.Add(this.btnSMTPSave);
			this.tbEmail.Controls.Add(this.groupBox4);
			this.tbEmail.Location = new System.Drawing.Point(4, 25);
			this.tbEmail.Name = "tbEmail";
			this.tbEmail.Size = new System.Drawing.Size(608, 428);
			this.tbEmail.TabIndex = 2;
			this.tbEmail.Text = "eMail";
			this.tbEmail.UseVisualStyleBackColor = true;
			// 
			// comButton1
			// 
			this.comButton1.BackColor = System.Drawing.Color.Transparent;
			this.comButton1.Location = new System.Drawing.Point(264, 209);
			this.comButton1.Name = "comButton1";
			this.comButton1.Size = new System.Drawing.Size(49, 23);
			this.comButton1.TabIndex = 1;
			this.comButton1.Text = "Clear";
			this.comButton1.UseVisualStyleBackColor = false;
			this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
			// 
			// btnSMTPSave
			// 
			this.btnSMTPSave.BackColor = System.Drawing.Color.Transparent;
			this.btnSMTPSave.Location = new System.Drawing.Point(190, 209);
			this.btnSMTPSave.Name = "btnSMTPSave";
			this.btnSMTPSave.Size = new System.Drawing.Size(55, 23);
			this.btnSMTPSave.TabIndex = 0;
			this.btnSMTPSave.Text = "Save";
			this.btnSMTPSave.UseVisualStyleBackColor = false;
			this.btnSMTPSave.Click += new System.EventHandler(this.btnSMTPSave_Click);
			// 
			// groupBox4
			// 
			this.groupBox4.Controls.Add(this.chkSSL);
			this.groupBox4.Controls.Add(this.txtEmailPortNo);
			this.groupBox4.Controls.Add(this.lblEmailPortNo);
			this.groupBox4.Controls.Add(this.label12);
			this.groupBox4.Controls.Add(this.txtSMTPPassword);
			this.groupBox4.Controls.Add(this.txtSMTPServer);
			this.groupBox4.Controls.Add(this.txtSMTPUserID);
			this.groupBox4.Controls.Add(this.label13);
			this.groupBox4.Controls.Add(this.label14);
			this.groupBox4.Location = new System.Drawing.Point(46, 32);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.Size = new System.Drawing.Size(417, 168);
			this.groupBox4.TabIndex = 8;
			this.groupBox4.TabStop = false;
			this.groupBox4.Text = "eMail Details";
			// 
			// chkSSL
			// 
			this.chkSSL.AutoSize = true;
			this.chkSSL.Location = new System.Drawing.Point(303, 26);
			this.chkSSL.Name = "chkSSL";
			this.chkSSL.Size = new System.Drawing.Size(68, 17);
			this.chkSSL.TabIndex = 8;
			this.chkSSL.Text = "Use SSL";
			this.chkSSL.UseVisualStyleBackColor = true;
			// 
			// txtEmailPortNo
			// 
			this.txtEmailPortNo.Location = new System.Drawing.Point(119, 24);
			this.txtEmailPortNo.MaxLength = 5;
			this.txtEmailPortNo.Name = "txtEmailPortNo";
			this.txtEmailPortNo.Size = new System.Drawing.Size(148, 20);
			this.txtEmailPortNo.TabIndex = 7;
			// 
			// lblEmailPortNo
			// 
			this.lblEmailPortNo.Location = new System.Drawing.Point(21, 27);
			this.lblEmailPortNo.Name = "lblEmailPortNo";
			this.lblEmailPortNo.Size = new System.Drawing.Size(55, 13);
			this.lblEmailPortNo.TabIndex = 6;
			this.lblEmailPortNo.Text = "Port No.  :";
			// 
			// label12
			// 
			this.label12.Location = new System.Drawing.Point(21, 130);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(59, 13);
			this.label12.TabIndex = 5;
			this.label12.Text = "Password :";
			// 
			// txtSMTPPassword
			// 
			this.txtSMTPPassword.Location = new System.Drawing.Point(119, 127);
			this.txtSMTPPassword.MaxLength = 30;
			this.txtSMTPPassword.Name = "txtSMTPPassword";
			this.txtSMTPPassword.PasswordChar = '*';
			this.txtSMTPPassword.Size = new System.Drawing.Size(148, 20);
			this.txtSMTPPassword.TabIndex = 2;
			// 
			// txtSMTPServer
			// 
			this.txtSMTPServer.Location = new System.Drawing.Point(119, 55);
			this.txtSMTPServer.MaxLength = 1000;
			this.txtSMTPServer.Name = "txtSMTPServer";
			this.txtSMTPServer.Size = new System.Drawing.Size(148, 20);
			this.txtSMTPServer.TabIndex = 0;
			// 
			// txtSMTPUserID
			// 
			this.txtSMTPUserID.Location = new System.Drawing.Point(119, 91);
			this.txtSMTPUserID.MaxLength = 1000;
			this.txtSMTPUserID.Name = "txtSMTPUserID";
			this.txtSMTPUserID.Size = new System.Drawing.Size(148, 20);
			this.txtSMTPUserID.TabIndex = 1;
			// 
			// label13
			// 
			this.label13.Location = new System.Drawing.Point(21, 94);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(52, 13);
			this.label13.TabIndex = 1;
			this.label13.Text = "User ID : ";
			// 
			// label14
			// 
			this.label14.Location = new System.Drawing.Point(21, 58);
			this.label14.Name = "label14";
			this.label14.Size = new System.Drawing.Size(77, 13);
			this.label14.TabIndex = 0;
			this.label14.Text = "SMTP Server :";
			// 
			// OtherCharges
			// 
			this.OtherCharges.BackColor = System.Drawing.Color.White;
			this.OtherCharges.Controls.Add(this.groupBox5);
			this.OtherCharges.Location = new System.Drawing.Point(4, 25);
			this.OtherCharges.Name = "OtherCharges";
			this.OtherCharges.Size = new System.Drawing.Size(608, 428);
			this.OtherCharges.TabIndex = 4;
			this.OtherCharges.Text = "Other Fees";
			this.OtherCharges.UseVisualStyleBackColor = true;
			// 
			// groupBox5
			// 
			this.groupBox5.Controls.Add(this.lblCountFees);
			this.groupBox5.Controls.Add(this.btndelete);
			this.groupBox5.Controls.Add(this.btnClearFees);
			this.groupBox5.Controls.Add(this.dgvOptionalFees);
			this.groupBox5.Controls.Add(this.btnSaveOptionalFees);
			this.groupBox5.Controls.Add(this.txtAmout);
			this.groupBox5.Controls.Add(this.label17);
			this.groupBox5.Controls.Add(this.txtFeesType);
			this.groupBox5.Controls.Add(this.label16);
			this.groupBox5.Location = new System.Drawing.Point(29, 37);
			this.groupBox5.Name = "groupBox5";
			this.groupBox5.Size = new System.Drawing.Size(454, 169);
			this.groupBox5.TabIndex = 0;
			this.groupBox5.TabStop = false;
			this.groupBox5.Text = "Fees";
			// 
			// lblCountFees
			// 
			this.lblCountFees.BackColor = System.Drawing.Color.Transparent;
			this.lblCountFees.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblCountFees.ForeColor = System.Drawing.Color.Blue;
			this.lblCountFees.Location = new System.Drawing.Point(14, 23);
			this.lblCountFees.Name = "lblCountFees";
			this.lblCountFees.Size = new System.Drawing.Size(425, 13);
			this.lblCountFees.TabIndex = 6;
			this.lblCountFees.Text = "( Double click to edit )";
			// 
			// btndelete
			// 
			this.btndelete.Enabled = false;
			this.btndelete.Location = new System.Drawing.Point(308, 107);
			this.btndelete.Name = "btndelete";
			this.btndelete.Size = new System.Drawing.Size(54, 23);
			this.btndelete.TabIndex = 5;
			this.btndelete.Text = "Delete";
			this.btndelete.UseVisualStyleBackColor = true;
			this.btndelete.Click += new System.EventHandler(this.btndelete_Click);
			// 
			// btnClearFees
			// 
			this.btnClearFees.BackColor = System.Drawing.Color.Transparent;
			this.btnClearFees.Location = new System.Drawing.Point(368, 109);
			this.btnClearFees.Name = "btnClearFees";
			this.btnClearFees.Size = new System.Drawing.Size(52, 21);
			this.btnClearFees.TabIndex = 3;
			this.btnClearFees.Text = "Clear";
			this.btnClearFees.UseVisualStyleBackColor = false;
			this.btnClearFees.Click += new System.EventHandler(this.btnClearFees_Click);
			// 
			// dgvOptionalFees
			// 
			dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle10.BackColor = System.Drawing.Color.Lavender;
			dataGridViewCellStyle10.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle10.ForeColor = System.Drawing.Color.Purple;
			dataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dgvOptionalFees.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle10;
			this.dgvOptionalFees.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvOptionalFees.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ID,
            this.Discription,
            this.Amount});
			dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle12.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dgvOptionalFees.DefaultCellStyle = dataGridViewCellStyle12;
			this.dgvOptionalFees.EnableHeadersVisualStyles = false;
			this.dgvOptionalFees.Location = new System.Drawing.Point(17, 41);
			this.dgvOptionalFees.Location1 = new System.Drawing.Point(0, 0);
			this.dgvOptionalFees.Name = "dgvOptionalFees";
			dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle13.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.dgvOptionalFees.RowHeadersDefaultCellStyle = dataGridViewCellStyle13;
			this.dgvOptionalFees.RowHeadersVisible = false;
			this.dgvOptionalFees.Size = new System.Drawing.Size(185, 112);
			this.dgvOptionalFees.Size1 = new System.Drawing.Size(0, 0);
			this.dgvOptionalFees.TabIndex = 0;
			this.dgvOptionalFees.TabIndex1 = 0;
			this.dgvOptionalFees.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvOptionalFees_CellDoubleClick);
			this.dgvOptionalFees.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvOptionalFees_CellClick);
			// 
			// ID
			// 
			this.ID.DataPropertyName = "FeesID";
			this.ID.HeaderText = "Column1";
			this.ID.Name = "ID";
			this.ID.Visible = false;
			// 
			// Discription
			// 
			this.Discription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.Discription.DataPropertyName = "Discription";
			this.Discription.HeaderText = "Fees Type";
			this.Discription.Name = "Discription";
			// 
			// Amount
			// 
			this.Amount.DataPropertyName = "Amount";
			this.Amount.HeaderText = "Amount";
			this.Amount.Name = "Amount";
			// 
			// btnSaveOptionalFees
			// 
			this.btnSaveOptionalFees.BackColor = System.Drawing.Color.Transparent;
			this.btnSaveOptionalFees.Location = new System.Drawing.Point(252, 109);
			this.btnSaveOptionalFees.Name = "btnSaveOptionalFees";
			this.btnSaveOptionalFees.Size = new System.Drawing.Size(50, 21);
			this.btnSaveOptionalFees.TabIndex = 4;
			this.btnSaveOptionalFees.Text = "Save";
			this.btnSaveOptionalFees.UseVisualStyleBackColor = false;
			this.btnSaveOptionalFees.Click += new System.EventHandler(this.btnSaveOptionalFees_Click);
			// 
			// txtAmout
			// 
			this.txtAmout.Location = new System.Drawing.Point(289, 69);
			this.txtAmout.MaxLength = 8;
			this.txtAmout.Name = "txtAmout";
			this.txtAmout.Size = new System.Drawing.Size(51, 20);
			this.txtAmout.TabIndex = 2;
			this.txtAmout.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtAmout_KeyPress);
			// 
			// label17
			// 
			this.label17.Location = new System.Drawing.Point(220, 69);
			this.label17.Name = "label17";
			this.label17.Size = new System.Drawing.Size(49, 13);
			this.label17.TabIndex = 1;
			this.label17.Text = "Amount :";
			// 
			// txtFeesType
			// 
			this.txtFeesType.Location = new System.Drawing.Point(289, 44);
			this.txtFeesType.MaxLength = 30;
			this.txtFeesType.Name = "txtFeesType";
			this.txtFeesType.Size = new System.Drawing.Size(150, 20);
			this.txtFeesType.TabIndex = 1;
			// 
			// label16
			// 
			this.label16.Location = new System.Drawing.Point(220, 44);
			this.label16.Name = "label16";
			this.label16.Size = new System.Drawing.Size(63, 13);
			this.label16.TabIndex = 0;
			this.label16.Text = "Fees Type :";
			// 
			// IssueMaterial
			// 
			this.IssueMaterial.BackColor = System.Drawing.Color.White;
			this.IssueMaterial.Controls.Add(this.groupBox8);
			this.IssueMaterial.Location = new System.Drawing.Point(4, 25);
			this.IssueMaterial.Name = "IssueMaterial";
			this.IssueMaterial.Size = new System.Drawing.Size(608, 428);
			this.IssueMaterial.TabIndex = 5;
			this.IssueMaterial.Text = "Items To Issue";
			this.IssueMaterial.UseVisualStyleBackColor = true;
			// 
			// groupBox8
			// 
			this.groupBox8.Controls.Add(this.txtQuantity);
			this.groupBox8.Controls.Add(this.lblQuantity);
			this.groupBox8.Controls.Add(this.lblCountItems);
			this.groupBox8.Controls.Add(this.txtItemDetails);
			this.groupBox8.Controls.Add(this.label20);
			this.groupBox8.Controls.Add(this.btnDeleteMaterial);
			this.groupBox8.Controls.Add(this.btnClearMaterial);
			this.groupBox8.Controls.Add(this.grdMaterials);
			this.groupBox8.Controls.Add(this.btnSaveMaterial);
			this.groupBox8.Controls.Add(this.txtDiscription);
			this.groupBox8.Controls.Add(this.label19);
			this.groupBox8.Location = new System.Drawing.Point(28, 31);
			this.groupBox8.Name = "groupBox8";
			this.groupBox8.Size = new System.Drawing.Size(490, 174);
			this.groupBox8.TabIndex = 0;
			this.groupBox8.TabStop = false;
			this.groupBox8.Text = "Add/Modify Item";
			// 
			// txtQuantity
			// 
			this.txtQuantity.Location = new System.Drawing.Point(322, 106);
			this.txtQuantity.MaxLength = 9;
			this.txtQuantity.Name = "txtQuantity";
			this.txtQuantity.Size = new System.Drawing.Size(58, 20);
			this.txtQuantity.TabIndex = 10;
			// 
			// lblQuantity
			// 
			this.lblQuantity.Location = new System.Drawing.Point(257, 109);
			this.lblQuantity.Name = "lblQuantity";
			this.lblQuantity.Size = new System.Drawing.Size(52, 13);
			this.lblQuantity.TabIndex = 9;
			this.lblQuantity.Text = "Quantity :";
			// 
			// lblCountItems
			// 
			this.lblCountItems.BackColor = System.Drawing.Color.Transparent;
			this.lblCountItems.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblCountItems.ForeColor = System.Drawing.SystemColors.InfoText;
			this.lblCountItems.Location = new System.Drawing.Point(14, 21);
			this.lblCountItems.Name = "lblCountItems";
			this.lblCountItems.Size = new System.Drawing.Size(458, 13);
			this.lblCountItems.TabIndex = 8;
			this.lblCountItems.Text = "( Double click to edit )";
			// 
			// txtItemDetails
			// 
			this.txtItemDetails.Location = new System.Drawing.Point(322, 74);
			this.txtItemDetails.MaxLength = 100;
			this.txtItemDetails.Name = "txtItemDetails";
			this.txtItemDetails.Size = new System.Drawing.Size(150, 20);
			this.txtItemDetails.TabIndex = 2;
			// 
			// label20
			// 
			this.label20.Location = new System.Drawing.Point(257, 77);
			this.label20.Name = "label20";
			this.label20.Size = new System.Drawing.Size(45, 13);
			this.label20.TabIndex = 6;
			this.label20.Text = "Details :";
			// 
			// btnDeleteMaterial
			// 
			this.btnDeleteMaterial.Enabled = false;
			this.btnDeleteMaterial.Location = new System.Drawing.Point(341, 134);
			this.btnDeleteMaterial.Name = "btnDeleteMaterial";
			this.btnDeleteMaterial.Size = new System.Drawing.Size(54, 23);
			this.btnDeleteMaterial.TabIndex = 4;
			this.btnDeleteMaterial.Text = "Delete";
			this.btnDeleteMaterial.UseVisualStyleBackColor = true;
			this.btnDeleteMaterial.Click += new System.EventHandler(this.btnDeleteMaterial_Click);
			// 
			// btnClearMaterial
			// 
			this.btnClearMaterial.BackColor = System.Drawing.Color.Transparent;
			this.btnClearMaterial.Location = new System.Drawing.Point(401, 136);
			this.btnClearMaterial.Name = "btnClearMaterial";
			this.btnClearMaterial.Size = new System.Drawing.Size(52, 21);
			this.btnClearMaterial.TabIndex = 5;
			this.btnClearMaterial.Text = "Clear";
			this.btnClearMaterial.UseVisualStyleBackColor = false;
			this.btnClearMaterial.Click += new System.EventHandler(this.btnClearMaterial_Click);
			// 
			// grdMaterials
			// 
			dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle14.BackColor = System.Drawing.Color.Lavender;
			dataGridViewCellStyle14.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle14.ForeColor = System.Drawing.Color.Purple;
			dataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.grdMaterials.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle14;
			this.grdMaterials.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.grdMaterials.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn4,
            this.dataGridViewTextBoxColumn5});
			dataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle16.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.grdMaterials.DefaultCellStyle = dataGridViewCellStyle16;
			this.grdMaterials.EnableHeadersVisualStyles = false;
			this.grdMaterials.Location = new System.Drawing.Point(17, 40);
			this.grdMaterials.Location1 = new System.Drawing.Point(0, 0);
			this.grdMaterials.Name = "grdMaterials";
			dataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle17.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.grdMaterials.RowHeadersDefaultCellStyle = dataGridViewCellStyle17;
			this.grdMaterials.RowHeadersVisible = false;
			this.grdMaterials.Size = new System.Drawing.Size(230, 112);
			this.grdMaterials.Size1 = new System.Drawing.Size(0, 0);
			this.grdMaterials.TabIndex = 0;
			this.grdMaterials.TabIndex1 = 0;
			this.grdMaterials.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdMaterials_CellDoubleClick);
			this.grdMaterials.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdMaterials_CellClick);
			// 
			// dataGridViewTextBoxColumn4
			// 
			this.dataGridViewTextBoxColumn4.DataPropertyName = "ID";
			this.dataGridViewTextBoxColumn4.HeaderText = "Column1";
			this.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4";
			this.dataGridViewTextBoxColumn4.Visible = false;
			// 
			// dataGridViewTextBoxColumn5
			// 
			this.dataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.dataGridViewTextBoxColumn5.DataPropertyName = "Name";
			this.dataGridViewTextBoxColumn5.HeaderText = "Item Name";
			this.dataGridViewTextBoxColumn5.Name = "dataGridViewTextBoxColumn5";
			// 
			// btnSaveMaterial
			// 
			this.btnSaveMaterial.BackColor = System.Drawing.Color.Transparent;
			this.btnSaveMaterial.Location = new System.Drawing.Point(285, 136);
			this.btnSaveMaterial.Name = "btnSaveMaterial";
			this.btnSaveMaterial.Size = new System.Drawing.Size(50, 21);
			this.btnSaveMaterial.TabIndex = 3;
			this.btnSaveMaterial.Text = "Save";
			this.btnSaveMaterial.UseVisualStyleBackColor = false;
			this.btnSaveMaterial.Click += new System.EventHandler(this.btnSaveMaterial_Click);
			// 
			// txtDiscription
			// 
			this.txtDiscription.Location = new System.Drawing.Point(322, 43);
			this.txtDiscription.MaxLength = 100;
			this.txtDiscription.Name = "txtDiscription";
			this.txtDiscription.Size = new System.Drawing.Size(150, 20);
			this.txtDiscription.TabIndex = 1;
			// 
			// label19
			// 
			this.label19.Location = new System.Drawing.Point(257, 43);
			this.label19.Name = "label19";
			this.label19.Size = new System.Drawing.Size(64, 13);
			this.label19.TabIndex = 0;
			this.label19.Text = "Item Name :";
			// 
			// tbExpences
			// 
			this.tbExpences.BackColor = System.Drawing.Color.White;
			this.tbExpences.Controls.Add(this.groupBox9);
			this.tbExpences.Location = new System.Drawing.Point(4, 25);
			this.tbExpences.Name = "tbExpences";
			this.tbExpences.Size = new System.Drawing.Size(608, 428);
			this.tbExpences.TabIndex = 6;
			this.tbExpences.Text = "Expense Types";
			this.tbExpences.UseVisualStyleBackColor = true;
			// 
			// groupBox9
			// 
			this.groupBox9.Controls.Add(this.lblCountExpense);
			this.groupBox9.Controls.Add(this.btnDeleteExpence);
			this.groupBox9.Controls.Add(this.btnClearExpence);
			this.groupBox9.Controls.Add(this.grdExpences);
			this.groupBox9.Controls.Add(this.btnSaveExpence);
			this.groupBox9.Controls.Add(this.txtExpenseType);
			this.groupBox9.Controls.Add(this.label18);
			this.groupBox9.Location = new System.Drawing.Point(47, 42);
			this.groupBox9.Name = "groupBox9";
			this.groupBox9.Size = new System.Drawing.Size(454, 169);
			this.groupBox9.TabIndex = 2;
			this.groupBox9.TabStop = false;
			this.groupBox9.Text = "Add/Modify Expenses";
			// 
			// lblCountExpense
			// 
			this.lblCountExpense.BackColor = System.Drawing.Color.Transparent;
			this.lblCountExpense.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblCountExpense.ForeColor = System.Drawing.SystemColors.ActiveCaption;
			this.lblCountExpense.Location = new System.Drawing.Point(14, 22);
			this.lblCountExpense.Name = "lblCountExpense";
			this.lblCountExpense.Size = new System.Drawing.Size(431, 13);
			this.lblCountExpense.TabIndex = 7;
			this.lblCountExpense.Text = "( Double click to edit )";
			// 
			// btnDeleteExpence
			// 
			this.btnDeleteExpence.Enabled = false;
			this.btnDeleteExpence.Location = new System.Drawing.Point(308, 103);
			this.btnDeleteExpence.Name = "btnDeleteExpence";
			this.btnDeleteExpence.Size = new System.Drawing.Size(54, 23);
			this.btnDeleteExpence.TabIndex = 5;
			this.btnDeleteExpence.Text = "Delete";
			this.btnDeleteExpence.UseVisualStyleBackColor = true;
			this.btnDeleteExpence.Click += new System.EventHandler(this.btnDeleteExpence_Click);
			// 
			// btnClearExpence
			// 
			this.btnClearExpence.BackColor = System.Drawing.Color.Transparent;
			this.btnClearExpence.Location = new System.Drawing.Point(368, 105);
			this.btnClearExpence.Name = "btnClearExpence";
			this.btnClearExpence.Size = new System.Drawing.Size(52, 21);
			this.btnClearExpence.TabIndex = 3;
			this.btnClearExpence.Text = "Clear";
			this.btnClearExpence.UseVisualStyleBackColor = false;
			this.btnClearExpence.Click += new System.EventHandler(this.btnClearExpence_Click);
			// 
			// grdExpences
			// 
			dataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle18.BackColor = System.Drawing.Color.Lavender;
			dataGridViewCellStyle18.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle18.ForeColor = System.Drawing.Color.Purple;
			dataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			this.grdExpences.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle18;
			this.grdExpences.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle20.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.grdExpences.DefaultCellStyle = dataGridViewCellStyle20;
			this.grdExpences.EnableHeadersVisualStyles = false;
			this.grdExpences.Location = new System.Drawing.Point(17, 38);
			this.grdExpences.Location1 = new System.Drawing.Point(0, 0);
			this.grdExpences.Name = "grdExpences";
			dataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle21.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.grdExpences.RowHeadersDefaultCellStyle = dataGridViewCellStyle21;
			this.grdExpences.RowHeadersVisible = false;
			this.grdExpences.Size = new System.Drawing.Size(185, 112);
			this.grdExpences.Size1 = new System.Drawing.Size(0, 0);
			this.grdExpences.TabIndex = 0;
			this.grdExpences.TabIndex1 = 0;
			this.grdExpences.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdExpences_CellDoubleClick);
			this.grdExpences.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdExpences_CellClick);
			// 
			// btnSaveExpence
			// 
			this.btnSaveExpence.BackColor = System.Drawing.Color.Transparent;
			this.btnSaveExpence.Location = new System.Drawing.Point(252, 105);
			this.btnSaveExpence.Name = "btnSaveExpence";
			this.btnSaveExpence.Size = new System.Drawing.Size(50, 21);
			this.btnSaveExpence.TabIndex = 4;
			this.btnSaveExpence.Text = "Save";
			this.btnSaveExpence.UseVisualStyleBackColor = false;
			this.btnSaveExpence.Click += new System.EventHandler(this.btnSaveExpence_Click);
			// 
			// txtExpenseType
			// 
			this.txtExpenseType.Location = new System.Drawing.Point(305, 62);
			this.txtExpenseType.MaxLength = 100;
			this.txtExpenseType.Name = "txtExpenseType";
			this.txtExpenseType.Size = new System.Drawing.Size(140, 20);
			this.txtExpenseType.TabIndex = 1;
			// 
			// label18
			// 
			this.label18.Location = new System.Drawing.Point(217, 65);
			this.label18.Name = "label18";
			this.label18.Size = new System.Drawing.Size(81, 13);
			this.label18.TabIndex = 0;
			this.label18.Text = "Expense Type :";
			// 
			// FingerPrint
			// 
			this.FingerPrint.BackColor = System.Drawing.Color.White;
			this.FingerPrint.Controls.Add(this.Frame2);
			this.FingerPrint.Location = new System.Drawing.Point(4, 25);
			this.FingerPrint.Name = "FingerPrint";
			this.FingerPrint.Size = new System.Drawing.Size(608, 428);
			this.FingerPrint.TabIndex = 7;
			this.FingerPrint.Text = "FingerPrint";
			this.FingerPrint.UseVisualStyleBackColor = true;
			// 
			// Frame2
			// 
			this.Frame2.BackColor = System.Drawing.Color.Transparent;
			this.Frame2.Controls.Add(this.label21);
			this.Frame2.Controls.Add(this.rdbLAN);
			this.Frame2.Controls.Add(this.rdbUSB);
			this.Frame2.Controls.Add(this.btnfingersave);
			this.Frame2.Controls.Add(this.txtFingerPassword);
			this.Frame2.Controls.Add(this.txtFingerPortNo);
			this.Frame2.Controls.Add(this.txtFingerIPAddress);
			this.Frame2.Controls.Add(this.lblPassword);
			this.Frame2.Controls.Add(this.lblPortNo);
			this.Frame2.Controls.Add(this.lblIPAddress);
			this.Frame2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Frame2.Location = new System.Drawing.Point(61, 25);
			this.Frame2.Name = "Frame2";
			this.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Frame2.Size = new System.Drawing.Size(366, 220);
			this.Frame2.TabIndex = 39;
			this.Frame2.TabStop = false;
			this.Frame2.Text = "Finger Print";
			// 
			// label21
			// 
			this.label21.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.label21.Location = new System.Drawing.Point(58, 38);
			this.label21.Name = "label21";
			this.label21.Size = new System.Drawing.Size(81, 16);
			this.label21.TabIndex = 43;
			this.label21.Text = "Connection :";
			// 
			// rdbLAN
			// 
			this.rdbLAN.AutoSize = true;
			this.rdbLAN.Location = new System.Drawing.Point(228, 35);
			this.rdbLAN.Name = "rdbLAN";
			this.rdbLAN.Size = new System.Drawing.Size(46, 17);
			this.rdbLAN.TabIndex = 42;
			this.rdbLAN.Text = "LAN";
			this.rdbLAN.UseVisualStyleBackColor = true;
			this.rdbLAN.CheckedChanged += new System.EventHandler(this.rdbLAN_CheckedChanged);
			// 
			// rdbUSB
			// 
			this.rdbUSB.AutoSize = true;
			this.rdbUSB.Checked = true;
			this.rdbUSB.Location = new System.Drawing.Point(175, 35);
			this.rdbUSB.Name = "rdbUSB";
			this.rdbUSB.Size = new System.Drawing.Size(47, 17);
			this.rdbUSB.TabIndex = 41;
			this.rdbUSB.TabStop = true;
			this.rdbUSB.Text = "USB";
			this.rdbUSB.UseVisualStyleBackColor = true;
			this.rdbUSB.CheckedChanged += new System.EventHandler(this.rdbUSB_CheckedChanged);
			// 
			// btnfingersave
			// 
			this.btnfingersave.Location = new System.Drawing.Point(150, 172);
			this.btnfingersave.Name = "btnfingersave";
			this.btnfingersave.Size = new System.Drawing.Size(75, 23);
			this.btnfingersave.TabIndex = 40;
			this.btnfingersave.Text = "Save";
			this.btnfingersave.UseVisualStyleBackColor = true;
			this.btnfingersave.Click += new System.EventHandler(this.btnfingersave_Click);
			// 
			// txtFingerPassword
			// 
			this.txtFingerPassword.Location = new System.Drawing.Point(175, 136);
			this.txtFingerPassword.MaxLength = 30;
			this.txtFingerPassword.Name = "txtFingerPassword";
			this.txtFingerPassword.Size = new System.Drawing.Size(111, 20);
			this.txtFingerPassword.TabIndex = 23;
			this.txtFingerPassword.UseSystemPasswordChar = true;
			// 
			// txtFingerPortNo
			// 
			this.txtFingerPortNo.Enabled = false;
			this.txtFingerPortNo.Location = new System.Drawing.Point(175, 97);
			this.txtFingerPortNo.MaxLength = 5;
			this.txtFingerPortNo.Name = "txtFingerPortNo";
			this.txtFingerPortNo.Size = new System.Drawing.Size(44, 20);
			this.txtFingerPortNo.TabIndex = 22;
			// 
			// txtFingerIPAddress
			// 
			this.txtFingerIPAddress.Enabled = false;
			this.txtFingerIPAddress.Location = new System.Drawing.Point(175, 62);
			this.txtFingerIPAddress.MaxLength = 30;
			this.txtFingerIPAddress.Name = "txtFingerIPAddress";
			this.txtFingerIPAddress.Size = new System.Drawing.Size(111, 20);
			this.txtFingerIPAddress.TabIndex = 21;
			// 
			// lblPassword
			// 
			this.lblPassword.BackColor = System.Drawing.Color.Transparent;
			this.lblPassword.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblPassword.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblPassword.Location = new System.Drawing.Point(59, 136);
			this.lblPassword.Name = "lblPassword";
			this.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblPassword.Size = new System.Drawing.Size(110, 19);
			this.lblPassword.TabIndex = 19;
			this.lblPassword.Text = "Password :";
			this.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblPortNo
			// 
			this.lblPortNo.BackColor = System.Drawing.Color.Transparent;
			this.lblPortNo.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblPortNo.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPortNo.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblPortNo.Location = new System.Drawing.Point(59, 99);
			this.lblPortNo.Name = "lblPortNo";
			this.lblPortNo.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblPortNo.Size = new System.Drawing.Size(110, 19);
			this.lblPortNo.TabIndex = 15;
			this.lblPortNo.Text = "Port Number :";
			this.lblPortNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblIPAddress
			// 
			this.lblIPAddress.BackColor = System.Drawing.Color.Transparent;
			this.lblIPAddress.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblIPAddress.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblIPAddress.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblIPAddress.Location = new System.Drawing.Point(59, 64);
			this.lblIPAddress.Name = "lblIPAddress";
			this.lblIPAddress.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblIPAddress.Size = new System.Drawing.Size(110, 19);
			this.lblIPAddress.TabIndex = 14;
			this.lblIPAddress.Text = "IP Address :";
			this.lblIPAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// PayrollSetup
			// 
			this.PayrollSetup.BackColor = System.Drawing.Color.White;
			this.PayrollSetup.Controls.Add(this.grpbPaySetup);
			this.PayrollSetup.Location = new System.Drawing.Point(4, 25);
			this.PayrollSetup.Name = "PayrollSetup";
			this.PayrollSetup.Padding = new System.Windows.Forms.Padding(3);
			this.PayrollSetup.Size = new System.Drawing.Size(608, 428);
			this.PayrollSetup.TabIndex = 8;
			this.PayrollSetup.Text = "Payroll Setup";
			this.PayrollSetup.UseVisualStyleBackColor = true;
			// 
			// grpbPaySetup
			// 
			this.grpbPaySetup.Controls.Add(this.groupBox11);
			this.grpbPaySetup.Controls.Add(this.grpbPT1);
			this.grpbPaySetup.Location = new System.Drawing.Point(47, 19);
			this.grpbPaySetup.Name = "grpbPaySetup";
			this.grpbPaySetup.Size = new System.Drawing.Size(441, 382);
			this.grpbPaySetup.TabIndex = 1;
			this.grpbPaySetup.TabStop = false;
			this.grpbPaySetup.Text = "Deduction";
			// 
			// groupBox11
			// 
			this.groupBox11.Controls.Add(this.txtMobileExp1);
			this.groupBox11.Controls.Add(this.txtESIC1);
			this.groupBox11.Controls.Add(this.txtPF1);
			this.groupBox11.Controls.Add(this.lblESICPercntg1);
			this.groupBox11.Controls.Add(this.lblPFPercntg1);
			this.groupBox11.Controls.Add(this.btnPayrollclear1);
			this.groupBox11.Controls.Add(this.btnPayrollSave1);
			this.groupBox11.Controls.Add(this.lblMobile1);
			this.groupBox11.Controls.Add(this.lblESIC1);
			this.groupBox11.Controls.Add(this.lblPF1);
			this.groupBox11.Location = new System.Drawing.Point(13, 224);
			this.groupBox11.Name = "groupBox11";
			this.groupBox11.Size = new System.Drawing.Size(422, 145);
			this.groupBox11.TabIndex = 1;
			this.groupBox11.TabStop = false;
			// 
			// txtMobileExp1
			// 
			this.txtMobileExp1.Location = new System.Drawing.Point(145, 81);
			this.txtMobileExp1.Name = "txtMobileExp1";
			this.txtMobileExp1.Size = new System.Drawing.Size(61, 20);
			this.txtMobileExp1.TabIndex = 66;
			// 
			// txtESIC1
			// 
			this.txtESIC1.Location = new System.Drawing.Point(145, 46);
			this.txtESIC1.MaxLength = 5;
			this.txtESIC1.Name = "txtESIC1";
			this.txtESIC1.Size = new System.Drawing.Size(61, 20);
			this.txtESIC1.TabIndex = 65;
			this.txtESIC1.Leave += new System.EventHandler(this.txtESIC1_Leave);
			// 
			// txtPF1
			// 
			this.txtPF1.Location = new System.Drawing.Point(145, 20);
			this.txtPF1.MaxLength = 5;
			this.txtPF1.Name = "txtPF1";
			this.txtPF1.Size = new System.Drawing.Size(61, 20);
			this.txtPF1.TabIndex = 64;
			this.txtPF1.Leave += new System.EventHandler(this.txtPF1_Leave);
			// 
			// lblESICPercntg1
			// 
			this.lblESICPercntg1.AutoSize = true;
			this.lblESICPercntg1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblESICPercntg1.Location = new System.Drawing.Point(213, 49);
			this.lblESICPercntg1.Name = "lblESICPercntg1";
			this.lblESICPercntg1.Size = new System.Drawing.Size(34, 16);
			this.lblESICPercntg1.TabIndex = 63;
			this.lblESICPercntg1.Text = "( % )";
			// 
			// lblPFPercntg1
			// 
			this.lblPFPercntg1.AutoSize = true;
			this.lblPFPercntg1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPFPercntg1.Location = new System.Drawing.Point(213, 21);
			this.lblPFPercntg1.Name = "lblPFPercntg1";
			this.lblPFPercntg1.Size = new System.Drawing.Size(37, 16);
			this.lblPFPercntg1.TabIndex = 62;
			this.lblPFPercntg1.Text = "( % ) ";
			// 
			// btnPayrollclear1
			// 
			this.btnPayrollclear1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.btnPayrollclear1.Location = new System.Drawing.Point(217, 113);
			this.btnPayrollclear1.Name = "btnPayrollclear1";
			this.btnPayrollclear1.Size = new System.Drawing.Size(75, 23);
			this.btnPayrollclear1.TabIndex = 61;
			this.btnPayrollclear1.Text = "Clear";
			this.btnPayrollclear1.UseVisualStyleBackColor = true;
			this.btnPayrollclear1.Click += new System.EventHandler(this.btnPayrollclear1_Click);
			// 
			// btnPayrollSave1
			// 
			this.btnPayrollSave1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.btnPayrollSave1.Location = new System.Drawing.Point(116, 113);
			this.btnPayrollSave1.Name = "btnPayrollSave1";
			this.btnPayrollSave1.Size = new System.Drawing.Size(75, 23);
			this.btnPayrollSave1.TabIndex = 60;
			this.btnPayrollSave1.Text = "Save";
			this.btnPayrollSave1.UseVisualStyleBackColor = true;
			this.btnPayrollSave1.Click += new System.EventHandler(this.btnPayrollSave1_Click);
			// 
			// lblMobile1
			// 
			this.lblMobile1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblMobile1.Location = new System.Drawing.Point(33, 82);
			this.lblMobile1.Name = "lblMobile1";
			this.lblMobile1.Size = new System.Drawing.Size(110, 16);
			this.lblMobile1.TabIndex = 56;
			this.lblMobile1.Text = "Other Deduction :";
			// 
			// lblESIC1
			// 
			this.lblESIC1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblESIC1.Location = new System.Drawing.Point(34, 49);
			this.lblESIC1.Name = "lblESIC1";
			this.lblESIC1.Size = new System.Drawing.Size(56, 16);
			this.lblESIC1.TabIndex = 55;
			this.lblESIC1.Text = "E.S.I.C. :";
			// 
			// lblPF1
			// 
			this.lblPF1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPF1.Location = new System.Drawing.Point(34, 21);
			this.lblPF1.Name = "lblPF1";
			this.lblPF1.Size = new System.Drawing.Size(40, 16);
			this.lblPF1.TabIndex = 54;
			this.lblPF1.Text = "P. F. :";
			// 
			// grpbPT1
			// 
			this.grpbPT1.Controls.Add(this.txtMaxAmt1);
			this.grpbPT1.Controls.Add(this.txtPTPerMonth1);
			this.grpbPT1.Controls.Add(this.txtEndAmt1);
			this.grpbPT1.Controls.Add(this.txtStartAmt1);
			this.grpbPT1.Controls.Add(this.btnPTDelete1);
			this.grpbPT1.Controls.Add(this.btnAdd);
			this.grpbPT1.Controls.Add(this.dgvProfTax1);
			this.grpbPT1.Controls.Add(this.lblMaxPT1);
			this.grpbPT1.Controls.Add(this.lblPTPerMonth1);
			this.grpbPT1.Controls.Add(this.lblEndAmount1);
			this.grpbPT1.Controls.Add(this.lblStartAmount1);
			this.grpbPT1.Location = new System.Drawing.Point(13, 19);
			this.grpbPT1.Name = "grpbPT1";
			this.grpbPT1.Size = new System.Drawing.Size(422, 202);
			this.grpbPT1.TabIndex = 0;
			this.grpbPT1.TabStop = false;
			this.grpbPT1.Text = "Professional Tax";
			// 
			// txtMaxAmt1
			// 
			this.txtMaxAmt1.Location = new System.Drawing.Point(285, 38);
			this.txtMaxAmt1.Name = "txtMaxAmt1";
			this.txtMaxAmt1.Size = new System.Drawing.Size(72, 20);
			this.txtMaxAmt1.TabIndex = 73;
			// 
			// txtPTPerMonth1
			// 
			this.txtPTPerMonth1.Location = new System.Drawing.Point(200, 38);
			this.txtPTPerMonth1.Name = "txtPTPerMonth1";
			this.txtPTPerMonth1.Size = new System.Drawing.Size(69, 20);
			this.txtPTPerMonth1.TabIndex = 72;
			// 
			// txtEndAmt1
			// 
			this.txtEndAmt1.Location = new System.Drawing.Point(107, 39);
			this.txtEndAmt1.Name = "txtEndAmt1";
			this.txtEndAmt1.Size = new System.Drawing.Size(79, 20);
			this.txtEndAmt1.TabIndex = 71;
			// 
			// txtStartAmt1
			// 
			this.txtStartAmt1.Location = new System.Drawing.Point(15, 39);
			this.txtStartAmt1.Name = "txtStartAmt1";
			this.txtStartAmt1.Size = new System.Drawing.Size(80, 20);
			this.txtStartAmt1.TabIndex = 70;
			// 
			// btnPTDelete1
			// 
			this.btnPTDelete1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.btnPTDelete1.Location = new System.Drawing.Point(93, 65);
			this.btnPTDelete1.Name = "btnPTDelete1";
			this.btnPTDelete1.Size = new System.Drawing.Size(64, 23);
			this.btnPTDelete1.TabIndex = 69;
			this.btnPTDelete1.Text = "Delete";
			this.btnPTDelete1.UseVisualStyleBackColor = true;
			this.btnPTDelete1.Click += new System.EventHandler(this.btnPTDelete1_Click);
			// 
			// btnAdd
			// 
			this.btnAdd.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.btnAdd.Location = new System.Drawing.Point(14, 65);
			this.btnAdd.Name = "btnAdd";
			this.btnAdd.Size = new System.Drawing.Size(63, 23);
			this.btnAdd.TabIndex = 68;
			this.btnAdd.Text = "Add";
			this.btnAdd.UseVisualStyleBackColor = true;
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
			// 
			// dgvProfTax1
			// 
			this.dgvProfTax1.AllowUserToAddRows = false;
			this.dgvProfTax1.BackgroundColor = System.Drawing.Color.White;
			dataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle22.BackColor = System.Drawing.Color.Lavender;
			dataGridViewCellStyle22.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle22.ForeColor = System.Drawing.Color.Purple;
			dataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			this.dgvProfTax1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle22;
			this.dgvProfTax1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvProfTax1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn6,
            this.idpt,
            this.startamount,
            this.endamount,
            this.dataGridViewTextBoxColumn10,
            this.dataGridViewTextBoxColumn11});
			dataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle24.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle24.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle24.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dgvProfTax1.DefaultCellStyle = dataGridViewCellStyle24;
			this.dgvProfTax1.EnableHeadersVisualStyles = false;
			this.dgvProfTax1.Location = new System.Drawing.Point(14, 98);
			this.dgvProfTax1.Name = "dgvProfTax1";
			this.dgvProfTax1.ReadOnly = true;
			dataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle25.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			this.dgvProfTax1.RowHeadersDefaultCellStyle = dataGridViewCellStyle25;
			this.dgvProfTax1.RowHeadersVisible = false;
			this.dgvProfTax1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvProfTax1.Size = new System.Drawing.Size(402, 89);
			this.dgvProfTax1.TabIndex = 67;
			this.dgvProfTax1.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvProfTax1_CellClick);
			// 
			// dataGridViewTextBoxColumn6
			// 
			this.dataGridViewTextBoxColumn6.DataPropertyName = "SrNo";
			this.dataGridViewTextBoxColumn6.HeaderText = "Sr No.";
			this.dataGridViewTextBoxColumn6.Name = "dataGridViewTextBoxColumn6";
			this.dataGridViewTextBoxColumn6.ReadOnly = true;
			this.dataGridViewTextBoxColumn6.Width = 60;
			// 
			// idpt
			// 
			this.idpt.DataPropertyName = "ProfTaxID";
			this.idpt.HeaderText = "ID";
			this.idpt.Name = "idpt";
			this.idpt.ReadOnly = true;
			this.idpt.Visible = false;
			// 
			// startamount
			// 
			this.startamount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.startamount.DataPropertyName = "StartAmount";
			this.startamount.HeaderText = "Start Amount";
			this.startamount.Name = "startamount";
			this.startamount.ReadOnly = true;
			// 
			// endamount
			// 
			this.endamount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.endamount.DataPropertyName = "EndAmount";
			this.endamount.HeaderText = "End Amount";
			this.endamount.Name = "endamount";
			this.endamount.ReadOnly = true;
			// 
			// dataGridViewTextBoxColumn10
			// 
			this.dataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.dataGridViewTextBoxColumn10.DataPropertyName = "MaxPT";
			this.dataGridViewTextBoxColumn10.HeaderText = "Max. P.T.";
			this.dataGridViewTextBoxColumn10.Name = "dataGridViewTextBoxColumn10";
			this.dataGridViewTextBoxColumn10.ReadOnly = true;
			// 
			// dataGridViewTextBoxColumn11
			// 
			this.dataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.dataGridViewTextBoxColumn11.DataPropertyName = "PTPerMonth";
			this.dataGridViewTextBoxColumn11.HeaderText = "P.T. Per Month";
			this.dataGridViewTextBoxColumn11.Name = "dataGridViewTextBoxColumn11";
			this.dataGridViewTextBoxColumn11.ReadOnly = true;
			// 
			// lblMaxPT1
			// 
			this.lblMaxPT1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblMaxPT1.Location = new System.Drawing.Point(297, 22);
			this.lblMaxPT1.Name = "lblMaxPT1";
			this.lblMaxPT1.Size = new System.Drawing.Size(44, 13);
			this.lblMaxPT1.TabIndex = 65;
			this.lblMaxPT1.Text = "Max PT";
			// 
			// lblPTPerMonth1
			// 
			this.lblPTPerMonth1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPTPerMonth1.Location = new System.Drawing.Point(203, 22);
			this.lblPTPerMonth1.Name = "lblPTPerMonth1";
			this.lblPTPerMonth1.Size = new System.Drawing.Size(56, 13);
			this.lblPTPerMonth1.TabIndex = 61;
			this.lblPTPerMonth1.Text = "PT/Month";
			// 
			// lblEndAmount1
			// 
			this.lblEndAmount1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblEndAmount1.Location = new System.Drawing.Point(110, 23);
			this.lblEndAmount1.Name = "lblEndAmount1";
			this.lblEndAmount1.Size = new System.Drawing.Size(65, 13);
			this.lblEndAmount1.TabIndex = 60;
			this.lblEndAmount1.Text = "End Amount";
			// 
			// lblStartAmount1
			// 
			this.lblStartAmount1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblStartAmount1.Location = new System.Drawing.Point(16, 22);
			this.lblStartAmount1.Name = "lblStartAmount1";
			this.lblStartAmount1.Size = new System.Drawing.Size(68, 13);
			this.lblStartAmount1.TabIndex = 59;
			this.lblStartAmount1.Text = "Start Amount";
			// 
			// tabDocument
			// 
			this.tabDocument.BackColor = System.Drawing.Color.White;
			this.tabDocument.Controls.Add(this.gbDocumentType);
			this.tabDocument.Location = new System.Drawing.Point(4, 25);
			this.tabDocument.Name = "tabDocument";
			this.tabDocument.Size = new System.Drawing.Size(608, 428);
			this.tabDocument.TabIndex = 9;
			this.tabDocument.Text = "Document Type";
			// 
			// gbDocumentType
			// 
			this.gbDocumentType.Controls.Add(this.lblCountDocument);
			this.gbDocumentType.Controls.Add(this.btnDeleteDocument);
			this.gbDocumentType.Controls.Add(this.btnClearDocument);
			this.gbDocumentType.Controls.Add(this.dgvDocumentType);
			this.gbDocumentType.Controls.Add(this.btnSaveDocument);
			this.gbDocumentType.Controls.Add(this.txtDocumentType);
			this.gbDocumentType.Controls.Add(this.label25);
			this.gbDocumentType.Location = new System.Drawing.Point(46, 50);
			this.gbDocumentType.Name = "gbDocumentType";
			this.gbDocumentType.Size = new System.Drawing.Size(454, 169);
			this.gbDocumentType.TabIndex = 3;
			this.gbDocumentType.TabStop = false;
			this.gbDocumentType.Text = "Add/Modify Document Type";
			// 
			// lblCountDocument
			// 
			this.lblCountDocument.BackColor = System.Drawing.Color.Transparent;
			this.lblCountDocument.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblCountDocument.ForeColor = System.Drawing.Color.Blue;
			this.lblCountDocument.Location = new System.Drawing.Point(14, 22);
			this.lblCountDocument.Name = "lblCountDocument";
			this.lblCountDocument.Size = new System.Drawing.Size(431, 13);
			this.lblCountDocument.TabIndex = 8;
			this.lblCountDocument.Text = "( Double click to edit )";
			// 
			// btnDeleteDocument
			// 
			this.btnDeleteDocument.Enabled = false;
			this.btnDeleteDocument.Location = new System.Drawing.Point(308, 103);
			this.btnDeleteDocument.Name = "btnDeleteDocument";
			this.btnDeleteDocument.Size = new System.Drawing.Size(54, 23);
			this.btnDeleteDocument.TabIndex = 5;
			this.btnDeleteDocument.Text = "Delete";
			this.btnDeleteDocument.UseVisualStyleBackColor = true;
			this.btnDeleteDocument.Click += new System.EventHandler(this.btnDeleteDocument_Click);
			// 
			// btnClearDocument
			// 
			this.btnClearDocument.BackColor = System.Drawing.Color.Transparent;
			this.btnClearDocument.Location = new System.Drawing.Point(368, 105);
			this.btnClearDocument.Name = "btnClearDocument";
			this.btnClearDocument.Size = new System.Drawing.Size(52, 21);
			this.btnClearDocument.TabIndex = 3;
			this.btnClearDocument.Text = "Clear";
			this.btnClearDocument.UseVisualStyleBackColor = false;
			this.btnClearDocument.Click += new System.EventHandler(this.btnClearDocument_Click);
			// 
			// dgvDocumentType
			// 
			dataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle26.BackColor = System.Drawing.Color.Lavender;
			dataGridViewCellStyle26.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle26.ForeColor = System.Drawing.Color.Purple;
			dataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			this.dgvDocumentType.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle26;
			this.dgvDocumentType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			dataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle28.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle28.SelectionBackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dgvDocumentType.DefaultCellStyle = dataGridViewCellStyle28;
			this.dgvDocumentType.EnableHeadersVisualStyles = false;
			this.dgvDocumentType.Location = new System.Drawing.Point(17, 38);
			this.dgvDocumentType.Location1 = new System.Drawing.Point(0, 0);
			this.dgvDocumentType.Name = "dgvDocumentType";
			dataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle27.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.dgvDocumentType.RowHeadersDefaultCellStyle = dataGridViewCellStyle27;
			this.dgvDocumentType.RowHeadersVisible = false;
			this.dgvDocumentType.Size = new System.Drawing.Size(185, 112);
			this.dgvDocumentType.Size1 = new System.Drawing.Size(0, 0);
			this.dgvDocumentType.TabIndex = 0;
			this.dgvDocumentType.TabIndex1 = 0;
			this.dgvDocumentType.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvDocumentType_CellDoubleClick);
			// 
			// btnSaveDocument
			// 
			this.btnSaveDocument.BackColor = System.Drawing.Color.Transparent;
			this.btnSaveDocument.Location = new System.Drawing.Point(252, 105);
			this.btnSaveDocument.Name = "btnSaveDocument";
			this.btnSaveDocument.Size = new System.Drawing.Size(50, 21);
			this.btnSaveDocument.TabIndex = 4;
			this.btnSaveDocument.Text = "Save";
			this.btnSaveDocument.UseVisualStyleBackColor = false;
			this.btnSaveDocument.Click += new System.EventHandler(this.btnSaveDocument_Click);
			// 
			// txtDocumentType
			// 
			this.txtDocumentType.Location = new System.Drawing.Point(305, 62);
			this.txtDocumentType.MaxLength = 100;
			this.txtDocumentType.Name = "txtDocumentType";
			this.txtDocumentType.Size = new System.Drawing.Size(140, 20);
			this.txtDocumentType.TabIndex = 1;
			// 
			// label25
			// 
			this.label25.Location = new System.Drawing.Point(208, 65);
			this.label25.Name = "label25";
			this.label25.Size = new System.Drawing.Size(90, 13);
			this.label25.TabIndex = 0;
			this.label25.Text = "Document Type :";
			// 
			// groupBox7
			// 
			this.groupBox7.Controls.Add(this.comButton2);
			this.groupBox7.Controls.Add(this.comButton3);
			this.groupBox7.Controls.Add(this.clsGridControl1);
			this.groupBox7.Controls.Add(this.comButton4);
			this.groupBox7.Controls.Add(this.clsNumbers1);
			this.groupBox7.Controls.Add(this.label11);
			this.groupBox7.Controls.Add(this.clsAlphaNumTbx1);
			this.groupBox7.Controls.Add(this.label15);
			this.groupBox7.Location = new System.Drawing.Point(29, 37);
			this.groupBox7.Name = "groupBox7";
			this.groupBox7.Size = new System.Drawing.Size(454, 147);
			this.groupBox7.TabIndex = 0;
			this.groupBox7.TabStop = false;
			this.groupBox7.Text = "Fees";
			// 
			// comButton2
			// 
			this.comButton2.Enabled = false;
			this.comButton2.Location = new System.Drawing.Point(308, 85);
			this.comButton2.Name = "comButton2";
			this.comButton2.Size = new System.Drawing.Size(54, 23);
			this.comButton2.TabIndex = 5;
			this.comButton2.Text = "Delete";
			this.comButton2.UseVisualStyleBackColor = true;
			// 
			// comButton3
			// 
			this.comButton3.BackColor = System.Drawing.Color.Transparent;
			this.comButton3.Location = new System.Drawing.Point(368, 87);
			this.comButton3.Name = "comButton3";
			this.comButton3.Size = new System.Drawing.Size(52, 21);
			this.comButton3.TabIndex = 3;
			this.comButton3.Text = "Clear";
			this.comButton3.UseVisualStyleBackColor = false;
			// 
			// clsGridControl1
			// 
			dataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle23.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.clsGridControl1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle23;
			this.clsGridControl1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.clsGridControl1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn1,
            this.dataGridViewTextBoxColumn2,
            this.dataGridViewTextBoxColumn3});
			dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle11.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.clsGridControl1.DefaultCellStyle = dataGridViewCellStyle11;
			this.clsGridControl1.Location = new System.Drawing.Point(17, 19);
			this.clsGridControl1.Location1 = new System.Drawing.Point(0, 0);
			this.clsGridControl1.Name = "clsGridControl1";
			dataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle19.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.clsGridControl1.RowHeadersDefaultCellStyle = dataGridViewCellStyle19;
			this.clsGridControl1.RowHeadersVisible = false;
			this.clsGridControl1.Size = new System.Drawing.Size(185, 112);
			this.clsGridControl1.Size1 = new System.Drawing.Size(0, 0);
			this.clsGridControl1.TabIndex = 0;
			this.clsGridControl1.TabIndex1 = 0;
			// 
			// dataGridViewTextBoxColumn1
			// 
			this.dataGridViewTextBoxColumn1.DataPropertyName = "FeesID";
			this.dataGridViewTextBoxColumn1.HeaderText = "Column1";
			this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
			this.dataGridViewTextBoxColumn1.Visible = false;
			// 
			// dataGridViewTextBoxColumn2
			// 
			this.dataGridViewTextBoxColumn2.DataPropertyName = "Discription";
			this.dataGridViewTextBoxColumn2.HeaderText = "Fees Type";
			this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
			// 
			// dataGridViewTextBoxColumn3
			// 
			this.dataGridViewTextBoxColumn3.DataPropertyName = "Amount";
			this.dataGridViewTextBoxColumn3.HeaderText = "Amount";
			this.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3";
			// 
			// comButton4
			// 
			this.comButton4.BackColor = System.Drawing.Color.Transparent;
			this.comButton4.Location = new System.Drawing.Point(252, 87);
			this.comButton4.Name = "comButton4";
			this.comButton4.Size = new System.Drawing.Size(50, 21);
			this.comButton4.TabIndex = 4;
			this.comButton4.Text = "Save";
			this.comButton4.UseVisualStyleBackColor = false;
			// 
			// clsNumbers1
			// 
			this.clsNumbers1.Location = new System.Drawing.Point(289, 47);
			this.clsNumbers1.MaxLength = 8;
			this.clsNumbers1.Name = "clsNumbers1";
			this.clsNumbers1.Size = new System.Drawing.Size(51, 20);
			this.clsNumbers1.TabIndex = 2;
			// 
			// label11
			// 
			this.label11.AutoSize = true;
			this.label11.Location = new System.Drawing.Point(220, 47);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(49, 13);
			this.label11.TabIndex = 1;
			this.label11.Text = "Amount :";
			// 
			// clsAlphaNumTbx1
			// 
			this.clsAlphaNumTbx1.Location = new System.Drawing.Point(289, 22);
			this.clsAlphaNumTbx1.MaxLength = 30;
			this.clsAlphaNumTbx1.Name = "clsAlphaNumTbx1";
			this.clsAlphaNumTbx1.Size = new System.Drawing.Size(150, 20);
			this.clsAlphaNumTbx1.TabIndex = 1;
			// 
			// label15
			// 
			this.label15.AutoSize = true;
			this.label15.Location = new System.Drawing.Point(220, 22);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(63, 13);
			this.label15.TabIndex = 0;
			this.label15.Text = "Fees Type :";
			// 
			// frmSettings
			// 
			this.AcceptButton = this.cmdSave;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(630, 540);
			this.Controls.Add(this.t);
			this.Controls.Add(this.cmdCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "frmSettings";
			this.Text = "1";
			this.Load += new System.EventHandler(this.frmTax_Load);
			this.Resize += new System.EventHandler(this.frmTax_Resize);
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.groupBox3.ResumeLayout(false);
			this.groupBox3.PerformLayout();
			this.t.ResumeLayout(false);
			this.tbGeneral.ResumeLayout(false);
			this.gbDateFormat.ResumeLayout(false);
			this.gbPopupReminder.ResumeLayout(false);
			this.gbPopupReminder.PerformLayout();
			this.gbBackup.ResumeLayout(false);
			this.gbBackup.PerformLayout();
			this.groupBox6.ResumeLayout(false);
			this.groupBox6.PerformLayout();
			this.tbSms.ResumeLayout(false);
			this.tbSms.PerformLayout();
			this.gbGsm.ResumeLayout(false);
			this.gbGsm.PerformLayout();
			this.grpSMSDetails.ResumeLayout(false);
			this.grpSMSDetails.PerformLayout();
			this.tbEmail.ResumeLayout(false);
			this.groupBox4.ResumeLayout(false);
			this.groupBox4.PerformLayout();
			this.OtherCharges.ResumeLayout(false);
			this.groupBox5.ResumeLayout(false);
			this.groupBox5.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgvOptionalFees)).EndInit();
			this.IssueMaterial.ResumeLayout(false);
			this.groupBox8.ResumeLayout(false);
			this.groupBox8.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.grdMaterials)).EndInit();
			this.tbExpences.ResumeLayout(false);
			this.groupBox9.ResumeLayout(false);
			this.groupBox9.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.grdExpences)).EndInit();
			this.FingerPrint.ResumeLayout(false);
			this.Frame2.ResumeLayout(false);
			this.Frame2.PerformLayout();
			this.PayrollSetup.ResumeLayout(false);
			this.grpbPaySetup.ResumeLayout(false);
			this.groupBox11.ResumeLayout(false);
			this.groupBox11.PerformLayout();
			this.grpbPT1.ResumeLayout(false);
			this.grpbPT1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgvProfTax1)).EndInit();
			this.tabDocument.ResumeLayout(false);
			this.gbDocumentType.ResumeLayout(false);
			this.gbDocumentType.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgvDocumentType)).EndInit();
			this.groupBox7.ResumeLayout(false);
			this.groupBox7.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.clsGridControl1)).EndInit();
			this.ResumeLayout(false);

		}
	}
}
