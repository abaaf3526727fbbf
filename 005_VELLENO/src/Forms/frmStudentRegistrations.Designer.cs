namespace VELLENO.Forms
{
    // The controls of frmStudentRegistrations, laid out here: the pieces of the class declare them and their handlers but hold no
    // InitializeComponent. Each control goes into the tab, group or panel that the code uses it with; captions come from
    // the controls' names.
    partial class frmStudentRegistrations
    {
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.worker = new System.ComponentModel.BackgroundWorker();
            this.lblOFColorFont = new System.Windows.Forms.Label();
            this.btnOFFont = new VELLENO.UserComponents.ComButton(this.components);
            this.btnOFFColor = new VELLENO.UserComponents.ComButton(this.components);
            this.colorDialog1 = new System.Windows.Forms.ColorDialog();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.Panel();
            this.ddlStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblStudent = new System.Windows.Forms.Label();
            this.btnDelete = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.dtJoining = new System.Windows.Forms.DateTimePicker();
            this.label22 = new System.Windows.Forms.Label();
            this.txtDOB = new System.Windows.Forms.DateTimePicker();
            this.lblMark = new System.Windows.Forms.Label();
            this.txtAddress = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.txtEMail = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label14 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.rdoFemail = new System.Windows.Forms.RadioButton();
            this.rdoMail = new System.Windows.Forms.RadioButton();
            this.label7 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.txtLName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtMName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtFName = new VELLENO.UserComponents.clsChar(this.components);
            this.label2 = new System.Windows.Forms.Label();
            this.pnlCollege = new System.Windows.Forms.Panel();
            this.btnColPnlClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnColegesave = new VELLENO.UserComponents.ComButton(this.components);
            this.label31 = new System.Windows.Forms.Label();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.label17 = new System.Windows.Forms.Label();
            this.btnNewCollege = new VELLENO.UserComponents.ComButton(this.components);
            this.txtClass = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtStream = new VELLENO.UserComponents.clsChar(this.components);
            this.label16 = new System.Windows.Forms.Label();
            this.cmbCollege = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label15 = new System.Windows.Forms.Label();
            this.txtReference = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label29 = new System.Windows.Forms.Label();
            this.pb_snap = new System.Windows.Forms.PictureBox();
            this.openStudPhoto = new System.Windows.Forms.OpenFileDialog();
            this.label30 = new System.Windows.Forms.Label();
            this.txtRegistrationNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label33 = new System.Windows.Forms.Label();
            this.txtHomeNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtColegeName = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.StudentDetails = new System.Windows.Forms.TabPage();
            this.IssuedMaterials = new System.Windows.Forms.TabPage();
            this.groupBox9 = new System.Windows.Forms.GroupBox();
            this.dtIssueDate = new System.Windows.Forms.DateTimePicker();
            this.label28 = new System.Windows.Forms.Label();
            this.btnIssue = new VELLENO.UserComponents.ComButton(this.components);
            this.label35 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.cmbMaterial = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.btnDeleteIssue = new VELLENO.UserComponents.ComButton(this.components);
            this.txtIssueremarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label37 = new System.Windows.Forms.Label();
            this.btnClearIssueData = new VELLENO.UserComponents.ComButton(this.components);
            this.btnReport = new VELLENO.UserComponents.ComButton(this.components);
            this.checkBox2 = new System.Windows.Forms.CheckBox();
            this.myDataSet1 = new VELLENO.Reports.RptReports.myDataSet();
            this.grdStudentIssuedMaterial = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.btnIcard = new VELLENO.UserComponents.ComButton(this.components);
            this.btnDetails = new VELLENO.UserComponents.ComButton(this.components);
            this.tbICard = new System.Windows.Forms.TabPage();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.cmbBatch = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label20 = new System.Windows.Forms.Label();
            this.label32 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.gdvCourse = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.grbFeesStruct = new System.Windows.Forms.GroupBox();
            this.txtTotalAmount = new System.Windows.Forms.Label();
            this.txtTaxAmount = new System.Windows.Forms.Label();
            this.lblFees = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.lblTax = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.dgSubject = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.Select = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.lblPernlContMark = new System.Windows.Forms.Label();
            this.lblLNameMark = new System.Windows.Forms.Label();
            this.pbMagn = new System.Windows.Forms.PictureBox();
            this.txtIncrementSearch = new VELLENO.UserComponents.clsChar(this.components);
            this.rdbArchive = new System.Windows.Forms.RadioButton();
            this.rdbInactive = new System.Windows.Forms.RadioButton();
            this.rdbActive = new System.Windows.Forms.RadioButton();
            this.lblCategory = new System.Windows.Forms.Label();
            this.ddlHearFrom = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblHearFrom = new System.Windows.Forms.Label();
            this.ddlCategory = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label21 = new System.Windows.Forms.Label();
            this.txtMonthlyFees = new System.Windows.Forms.Label();
            this.MonthlyCourseFees = new System.Windows.Forms.Label();
            this.lblMonthlyTax = new System.Windows.Forms.Label();
            this.txtMonthlyTaxAmt = new System.Windows.Forms.Label();
            this.txtTotalMonthlyAmt = new System.Windows.Forms.Label();
            this.lstbatch = new System.Windows.Forms.ListView();
            this.lstcourse = new System.Windows.Forms.ListView();
            this.chkcourse = new System.Windows.Forms.CheckBox();
            this.chkbatch = new System.Windows.Forms.CheckBox();
            this.dgvCheckList = new System.Windows.Forms.DataGridView();
            this.pnlICard = new System.Windows.Forms.Panel();
            this.rdbCoursewise = new System.Windows.Forms.RadioButton();
            this.rdbBatchwise = new System.Windows.Forms.RadioButton();
            this.rdbStudentwise = new System.Windows.Forms.RadioButton();
            this.btnExit = new VELLENO.UserComponents.ComButton(this.components);
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbStudentForIcard = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblICard = new System.Windows.Forms.Label();
            this.gbRegistrationDate = new System.Windows.Forms.GroupBox();
            this.dtpToDate = new System.Windows.Forms.DateTimePicker();
            this.dtpFromDate = new System.Windows.Forms.DateTimePicker();
            this.label25 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.btnImport = new VELLENO.UserComponents.ComButton(this.components);
            this.txtSemester = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label26 = new System.Windows.Forms.Label();
            this.btnCollageDel = new VELLENO.UserComponents.ComButton(this.components);
            this.txtContactNo = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.txtFMob = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.txtMMob = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.select1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.cboLastRegNo = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.chkAll = new System.Windows.Forms.CheckBox();
            this.chkAllCourse = new System.Windows.Forms.CheckBox();
            this.chkDate = new System.Windows.Forms.CheckBox();
            this.txtF_LName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtF_FName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtF_MName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtM_MName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtM_LName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtM_FName = new VELLENO.UserComponents.clsChar(this.components);
            this.label39 = new System.Windows.Forms.Label();
            this.label38 = new System.Windows.Forms.Label();
            this.label40 = new System.Windows.Forms.Label();
            this.cboState = new System.Windows.Forms.ComboBox();
            this.cboCity = new System.Windows.Forms.ComboBox();
            this.txtPincode = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label41 = new System.Windows.Forms.Label();
            this.gbSearch = new System.Windows.Forms.GroupBox();
            this.gbSettings = new System.Windows.Forms.GroupBox();
            this.gbICardLayout = new System.Windows.Forms.GroupBox();
            this.label19 = new System.Windows.Forms.Label();
            this.lblHorizontal = new System.Windows.Forms.Label();
            this.rdbVertical = new System.Windows.Forms.RadioButton();
            this.rdbHorizontal = new System.Windows.Forms.RadioButton();
            this.gbFont = new System.Windows.Forms.GroupBox();
            this.rdbBackground = new System.Windows.Forms.RadioButton();
            this.rdb1Stripe = new System.Windows.Forms.RadioButton();
            this.gbIdType = new System.Windows.Forms.GroupBox();
            this.rdbDetails = new System.Windows.Forms.RadioButton();
            this.rdbStandard = new System.Windows.Forms.RadioButton();
            this.rdb2Stripe = new System.Windows.Forms.RadioButton();
            this.lblColor = new System.Windows.Forms.Label();
            this.btnColor = new VELLENO.UserComponents.ComButton(this.components);
            this.pnlColorICard = new System.Windows.Forms.Panel();
            this.lblTop = new System.Windows.Forms.Label();
            this.lblBottom = new System.Windows.Forms.Label();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
            this.dtpValidUpto = new System.Windows.Forms.DateTimePicker();
            this.label43 = new System.Windows.Forms.Label();
            this.chkValidUpto = new System.Windows.Forms.CheckBox();
            this.lblTitlePayment = new System.Windows.Forms.Label();
            this.lblCheckCount = new System.Windows.Forms.Label();
            this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
            this.chkbox = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.studname = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ic_studid = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.regno = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.label27 = new System.Windows.Forms.Label();
            this.tabDocument = new System.Windows.Forms.TabPage();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.pnlMiddle = new System.Windows.Forms.Panel();
            this.dgvAttachment = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.pnlMiddleTop = new System.Windows.Forms.Panel();
            this.label42 = new System.Windows.Forms.Label();
            this.pnlMTop = new System.Windows.Forms.Panel();
            this.tblDocumentDetails = new System.Windows.Forms.TableLayoutPanel();
            this.label44 = new System.Windows.Forms.Label();
            this.cboDocumentType = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.txtSourcePath = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label45 = new System.Windows.Forms.Label();
            this.btnBrowse = new VELLENO.UserComponents.ComButton(this.components);
            this.btnAdd = new VELLENO.UserComponents.ComButton(this.components);
            this.pnlBottom = new System.Windows.Forms.Panel();
            this.btnSave_Attachment = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.pnlTop = new System.Windows.Forms.Panel();
            this.label46 = new System.Windows.Forms.Label();
            this.cboStudentName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label47 = new System.Windows.Forms.Label();
            this.ofdDocument = new System.Windows.Forms.OpenFileDialog();
            this.lnkClose = new System.Windows.Forms.LinkLabel();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.pnlViewImage = new System.Windows.Forms.Panel();
            this.pbDocument = new System.Windows.Forms.PictureBox();
            this.lnkDownload = new System.Windows.Forms.LinkLabel();
            this.lnkPrint = new System.Windows.Forms.LinkLabel();
            this.lnkCloseDocument = new System.Windows.Forms.LinkLabel();
            this.label48 = new System.Windows.Forms.Label();
            this.dtpSubmissionDate = new System.Windows.Forms.DateTimePicker();
            this.srno = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.doc_id = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.doc_type = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.submissiondatestring = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.imagename = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.image = new System.Windows.Forms.DataGridViewImageColumn();
            this.size = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.view = new System.Windows.Forms.DataGridViewLinkColumn();
            this.submissiondate = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.btnReports = new VELLENO.UserComponents.ComButton(this.components);
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.txtStudNameSearch = new VELLENO.UserComponents.clsChar(this.components);
            this.label49 = new System.Windows.Forms.Label();
            this.txtRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label50 = new System.Windows.Forms.Label();
            this.rdbDetails2 = new System.Windows.Forms.RadioButton();
            this.label51 = new System.Windows.Forms.Label();
            this.btnHFont = new VELLENO.UserComponents.ComButton(this.components);
            this.btnHFColor = new VELLENO.UserComponents.ComButton(this.components);
            this.label53 = new System.Windows.Forms.Label();
            this.label52 = new System.Windows.Forms.Label();
            this.fontDialog1 = new System.Windows.Forms.FontDialog();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.pnlCollege.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.StudentDetails.SuspendLayout();
            this.IssuedMaterials.SuspendLayout();
            this.groupBox9.SuspendLayout();
            this.tbICard.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.grbFeesStruct.SuspendLayout();
            this.pnlICard.SuspendLayout();
            this.gbRegistrationDate.SuspendLayout();
            this.gbSearch.SuspendLayout();
            this.gbSettings.SuspendLayout();
            this.gbICardLayout.SuspendLayout();
            this.gbFont.SuspendLayout();
            this.gbIdType.SuspendLayout();
            this.pnlColorICard.SuspendLayout();
            this.groupBox7.SuspendLayout();
            this.tabDocument.SuspendLayout();
            this.pnlMain.SuspendLayout();
            this.pnlMiddle.SuspendLayout();
            this.pnlMiddleTop.SuspendLayout();
            this.pnlMTop.SuspendLayout();
            this.tblDocumentDetails.SuspendLayout();
            this.pnlBottom.SuspendLayout();
            this.pnlTop.SuspendLayout();
            this.pnlViewImage.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblOFColorFont
            // 
            this.lblOFColorFont.Name = "lblOFColorFont";
            this.lblOFColorFont.Location = new System.Drawing.Point(10, 20);
            this.lblOFColorFont.Size = new System.Drawing.Size(110, 23);
            this.lblOFColorFont.Text = "OFColor Font";
            // 
            // btnOFFont
            // 
            this.btnOFFont.Name = "btnOFFont";
            this.btnOFFont.Location = new System.Drawing.Point(132, 20);
            this.btnOFFont.Size = new System.Drawing.Size(90, 23);
            this.btnOFFont.Text = "OFFont";
            this.btnOFFont.UseVisualStyleBackColor = true;
            this.btnOFFont.Click += new System.EventHandler(this.btnOFFont_Click);
            // 
            // btnOFFColor
            // 
            this.btnOFFColor.Name = "btnOFFColor";
            this.btnOFFColor.Location = new System.Drawing.Point(234, 20);
            this.btnOFFColor.Size = new System.Drawing.Size(90, 23);
            this.btnOFFColor.Text = "OFFColor";
            this.btnOFFColor.UseVisualStyleBackColor = true;
            this.btnOFFColor.Click += new System.EventHandler(this.btnOFFColor_Click);
            // 
            // label1
            // 
            this.label1.Name = "label1";
            this.label1.Location = new System.Drawing.Point(122, 40);
            this.label1.Size = new System.Drawing.Size(110, 23);
            this.label1.Text = "Increment Search :";
            // 
            // groupBox1
            // 
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Location = new System.Drawing.Point(10, 436);
            this.groupBox1.Size = new System.Drawing.Size(909, 125);
            this.groupBox1.AutoScroll = true;
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.ddlStudent);
            this.groupBox1.Controls.Add(this.lblStudent);
            this.groupBox1.Controls.Add(this.btnDelete);
            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Controls.Add(this.btnClear);
            this.groupBox1.Controls.Add(this.btnSave);
            this.groupBox1.Controls.Add(this.btnIcard);
            this.groupBox1.Controls.Add(this.btnDetails);
            this.groupBox1.Controls.Add(this.pbMagn);
            this.groupBox1.Controls.Add(this.txtIncrementSearch);
            this.groupBox1.Controls.Add(this.btnImport);
            // 
            // ddlStudent
            // 
            this.ddlStudent.Name = "ddlStudent";
            this.ddlStudent.Location = new System.Drawing.Point(125, 8);
            this.ddlStudent.Size = new System.Drawing.Size(150, 23);
            this.ddlStudent.FormattingEnabled = true;
            // 
            // lblStudent
            // 
            this.lblStudent.Name = "lblStudent";
            this.lblStudent.Location = new System.Drawing.Point(10, 11);
            this.lblStudent.Size = new System.Drawing.Size(110, 23);
            this.lblStudent.Text = "Student :";
            // 
            // btnDelete
            // 
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Location = new System.Drawing.Point(287, 8);
            this.btnDelete.Size = new System.Drawing.Size(90, 23);
            this.btnDelete.Text = "Delete";
            this.btnDelete.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Location = new System.Drawing.Point(389, 8);
            this.btnCancel.Size = new System.Drawing.Size(90, 23);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnClear
            // 
            this.btnClear.Name = "btnClear";
            this.btnClear.Location = new System.Drawing.Point(491, 8);
            this.btnClear.Size = new System.Drawing.Size(90, 23);
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = true;
            // 
            // btnSave
            // 
            this.btnSave.Name = "btnSave";
            this.btnSave.Location = new System.Drawing.Point(593, 8);
            this.btnSave.Size = new System.Drawing.Size(90, 23);
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.KeyDown += new System.Windows.Forms.KeyEventHandler(this.btnSave_KeyDown);
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Location = new System.Drawing.Point(10, 569);
            this.groupBox2.Size = new System.Drawing.Size(200, 60);
            this.groupBox2.Text = "group Box2";
            // 
            // dtJoining
            // 
            this.dtJoining.Name = "dtJoining";
            this.dtJoining.Location = new System.Drawing.Point(10, 8);
            this.dtJoining.Size = new System.Drawing.Size(110, 23);
            this.dtJoining.ValueChanged += new System.EventHandler(this.dtJoining_ValueChanged);
            this.dtJoining.Leave += new System.EventHandler(this.dtJoining_Leave);
            // 
            // label22
            // 
            this.label22.Name = "label22";
            this.label22.Location = new System.Drawing.Point(132, 11);
            this.label22.Size = new System.Drawing.Size(110, 23);
            this.label22.Text = "DOB :";
            // 
            // txtDOB
            // 
            this.txtDOB.Name = "txtDOB";
            this.txtDOB.Location = new System.Drawing.Point(247, 8);
            this.txtDOB.Size = new System.Drawing.Size(110, 23);
            this.txtDOB.ValueChanged += new System.EventHandler(this.txtDOB_ValueChanged);
            this.txtDOB.Leave += new System.EventHandler(this.txtDOB_Leave);
            // 
            // lblMark
            // 
            this.lblMark.Name = "lblMark";
            this.lblMark.Location = new System.Drawing.Point(369, 8);
            this.lblMark.Size = new System.Drawing.Size(110, 23);
            this.lblMark.Text = "Address :";
            // 
            // txtAddress
            // 
            this.txtAddress.Name = "txtAddress";
            this.txtAddress.Location = new System.Drawing.Point(491, 8);
            this.txtAddress.Size = new System.Drawing.Size(150, 23);
            // 
            // groupBox3
            // 
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Location = new System.Drawing.Point(220, 569);
            this.groupBox3.Size = new System.Drawing.Size(200, 60);
            this.groupBox3.Text = "group Box3";
            // 
            // txtEMail
            // 
            this.txtEMail.Name = "txtEMail";
            this.txtEMail.Location = new System.Drawing.Point(653, 8);
            this.txtEMail.Size = new System.Drawing.Size(150, 23);
            // 
            // label14
            // 
            this.label14.Name = "label14";
            this.label14.Location = new System.Drawing.Point(294, 40);
            this.label14.Size = new System.Drawing.Size(110, 23);
            this.label14.Text = "LName :";
            // 
            // label13
            // 
            this.label13.Name = "label13";
            this.label13.Location = new System.Drawing.Point(571, 40);
            this.label13.Size = new System.Drawing.Size(110, 23);
            this.label13.Text = "MName :";
            // 
            // label12
            // 
            this.label12.Name = "label12";
            this.label12.Location = new System.Drawing.Point(10, 69);
            this.label12.Size = new System.Drawing.Size(110, 23);
            this.label12.Text = "FName :";
            // 
            // label11
            // 
            this.label11.Name = "label11";
            this.label11.Location = new System.Drawing.Point(389, 69);
            this.label11.Size = new System.Drawing.Size(110, 23);
            this.label11.Text = "Class :";
            // 
            // label10
            // 
            this.label10.Name = "label10";
            this.label10.Location = new System.Drawing.Point(666, 69);
            this.label10.Size = new System.Drawing.Size(110, 23);
            this.label10.Text = "Stream :";
            // 
            // label9
            // 
            this.label9.Name = "label9";
            this.label9.Location = new System.Drawing.Point(10, 98);
            this.label9.Size = new System.Drawing.Size(110, 23);
            this.label9.Text = "College :";
            // 
            // label8
            // 
            this.label8.Name = "label8";
            this.label8.Location = new System.Drawing.Point(287, 98);
            this.label8.Size = new System.Drawing.Size(110, 23);
            this.label8.Text = "Reference :";
            // 
            // rdoFemail
            // 
            this.rdoFemail.Name = "rdoFemail";
            this.rdoFemail.Location = new System.Drawing.Point(10, 37);
            this.rdoFemail.Size = new System.Drawing.Size(130, 23);
            this.rdoFemail.Text = "Femail";
            this.rdoFemail.UseVisualStyleBackColor = true;
            // 
            // rdoMail
            // 
            this.rdoMail.Name = "rdoMail";
            this.rdoMail.Location = new System.Drawing.Point(152, 37);
            this.rdoMail.Size = new System.Drawing.Size(130, 23);
            this.rdoMail.Text = "Mail";
            this.rdoMail.UseVisualStyleBackColor = true;
            // 
            // label7
            // 
            this.label7.Name = "label7";
            this.label7.Location = new System.Drawing.Point(10, 174);
            this.label7.Size = new System.Drawing.Size(110, 23);
            this.label7.Text = "Registration No :";
            // 
            // label6
            // 
            this.label6.Name = "label6";
            this.label6.Location = new System.Drawing.Point(287, 174);
            this.label6.Size = new System.Drawing.Size(110, 23);
            this.label6.Text = "Home No :";
            // 
            // label5
            // 
            this.label5.Name = "label5";
            this.label5.Location = new System.Drawing.Point(564, 319);
            this.label5.Size = new System.Drawing.Size(110, 23);
            this.label5.Text = "M LName :";
            // 
            // label4
            // 
            this.label4.Name = "label4";
            this.label4.Location = new System.Drawing.Point(152, 232);
            this.label4.Size = new System.Drawing.Size(110, 23);
            this.label4.Text = "Semester :";
            // 
            // label3
            // 
            this.label3.Name = "label3";
            this.label3.Location = new System.Drawing.Point(531, 232);
            this.label3.Size = new System.Drawing.Size(110, 23);
            this.label3.Text = "Contact No :";
            // 
            // txtLName
            // 
            this.txtLName.Name = "txtLName";
            this.txtLName.Location = new System.Drawing.Point(409, 37);
            this.txtLName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtMName
            // 
            this.txtMName.Name = "txtMName";
            this.txtMName.Location = new System.Drawing.Point(686, 37);
            this.txtMName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtFName
            // 
            this.txtFName.Name = "txtFName";
            this.txtFName.Location = new System.Drawing.Point(125, 66);
            this.txtFName.Size = new System.Drawing.Size(150, 23);
            // 
            // label2
            // 
            this.label2.Name = "label2";
            this.label2.Location = new System.Drawing.Point(10, 261);
            this.label2.Size = new System.Drawing.Size(110, 23);
            this.label2.Text = "FMob :";
            // 
            // pnlCollege
            // 
            this.pnlCollege.Name = "pnlCollege";
            this.pnlCollege.Location = new System.Drawing.Point(430, 569);
            this.pnlCollege.Size = new System.Drawing.Size(501, 60);
            this.pnlCollege.AutoScroll = true;
            this.pnlCollege.Visible = false;
            this.pnlCollege.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlCollege.Controls.Add(this.btnColPnlClose);
            this.pnlCollege.Controls.Add(this.btnColegesave);
            this.pnlCollege.Controls.Add(this.label31);
            this.pnlCollege.Controls.Add(this.txtColegeName);
            // 
            // btnColPnlClose
            // 
            this.btnColPnlClose.Name = "btnColPnlClose";
            this.btnColPnlClose.Location = new System.Drawing.Point(10, 8);
            this.btnColPnlClose.Size = new System.Drawing.Size(90, 23);
            this.btnColPnlClose.Text = "Col Pnl Close";
            this.btnColPnlClose.UseVisualStyleBackColor = true;
            // 
            // btnColegesave
            // 
            this.btnColegesave.Name = "btnColegesave";
            this.btnColegesave.Location = new System.Drawing.Point(112, 8);
            this.btnColegesave.Size = new System.Drawing.Size(90, 23);
            this.btnColegesave.Text = "Colegesave";
            this.btnColegesave.UseVisualStyleBackColor = true;
            // 
            // label31
            // 
            this.label31.Name = "label31";
            this.label31.Location = new System.Drawing.Point(214, 11);
            this.label31.Size = new System.Drawing.Size(110, 23);
            this.label31.Text = "Colege Name :";
            // 
            // groupBox4
            // 
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Location = new System.Drawing.Point(10, 637);
            this.groupBox4.Size = new System.Drawing.Size(200, 60);
            this.groupBox4.Text = "group Box4";
            // 
            // label17
            // 
            this.label17.Name = "label17";
            this.label17.Location = new System.Drawing.Point(287, 261);
            this.label17.Size = new System.Drawing.Size(110, 23);
            this.label17.Text = "MMob :";
            // 
            // btnNewCollege
            // 
            this.btnNewCollege.Name = "btnNewCollege";
            this.btnNewCollege.Location = new System.Drawing.Point(287, 66);
            this.btnNewCollege.Size = new System.Drawing.Size(90, 23);
            this.btnNewCollege.Text = "New College";
            this.btnNewCollege.UseVisualStyleBackColor = true;
            // 
            // txtClass
            // 
            this.txtClass.Name = "txtClass";
            this.txtClass.Location = new System.Drawing.Point(504, 66);
            this.txtClass.Size = new System.Drawing.Size(150, 23);
            // 
            // txtStream
            // 
            this.txtStream.Name = "txtStream";
            this.txtStream.Location = new System.Drawing.Point(781, 66);
            this.txtStream.Size = new System.Drawing.Size(150, 23);
            // 
            // label16
            // 
            this.label16.Name = "label16";
            this.label16.Location = new System.Drawing.Point(564, 261);
            this.label16.Size = new System.Drawing.Size(110, 23);
            this.label16.Text = "Last Reg No :";
            // 
            // cmbCollege
            // 
            this.cmbCollege.Name = "cmbCollege";
            this.cmbCollege.Location = new System.Drawing.Point(125, 95);
            this.cmbCollege.Size = new System.Drawing.Size(150, 23);
            this.cmbCollege.FormattingEnabled = true;
            // 
            // label15
            // 
            this.label15.Name = "label15";
            this.label15.Location = new System.Drawing.Point(152, 290);
            this.label15.Size = new System.Drawing.Size(110, 23);
            this.label15.Text = "F LName :";
            // 
            // txtReference
            // 
            this.txtReference.Name = "txtReference";
            this.txtReference.Location = new System.Drawing.Point(402, 95);
            this.txtReference.Size = new System.Drawing.Size(150, 23);
            // 
            // label29
            // 
            this.label29.Name = "label29";
            this.label29.Location = new System.Drawing.Point(429, 290);
            this.label29.Size = new System.Drawing.Size(110, 23);
            this.label29.Text = "F FName :";
            // 
            // pb_snap
            // 
            this.pb_snap.Name = "pb_snap";
            this.pb_snap.Location = new System.Drawing.Point(564, 95);
            this.pb_snap.Size = new System.Drawing.Size(100, 70);
            this.pb_snap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pb_snap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            // 
            // label30
            // 
            this.label30.Name = "label30";
            this.label30.Location = new System.Drawing.Point(10, 319);
            this.label30.Size = new System.Drawing.Size(110, 23);
            this.label30.Text = "F MName :";
            // 
            // txtRegistrationNo
            // 
            this.txtRegistrationNo.Name = "txtRegistrationNo";
            this.txtRegistrationNo.Location = new System.Drawing.Point(125, 171);
            this.txtRegistrationNo.Size = new System.Drawing.Size(150, 23);
            // 
            // label33
            // 
            this.label33.Name = "label33";
            this.label33.Location = new System.Drawing.Point(670, 142);
            this.label33.Size = new System.Drawing.Size(110, 23);
            this.label33.Text = "Add Photo";
            this.label33.Click += new System.EventHandler(this.label33_Click);
            // 
            // txtHomeNo
            // 
            this.txtHomeNo.Name = "txtHomeNo";
            this.txtHomeNo.Location = new System.Drawing.Point(402, 171);
            this.txtHomeNo.Size = new System.Drawing.Size(150, 23);
            // 
            // txtColegeName
            // 
            this.txtColegeName.Name = "txtColegeName";
            this.txtColegeName.Location = new System.Drawing.Point(329, 8);
            this.txtColegeName.Size = new System.Drawing.Size(150, 23);
            // 
            // tabControl1
            // 
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.Location = new System.Drawing.Point(10, 8);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.TabPages.Add(this.StudentDetails);
            this.tabControl1.TabPages.Add(this.IssuedMaterials);
            this.tabControl1.TabPages.Add(this.tbICard);
            this.tabControl1.TabPages.Add(this.tabDocument);
            this.tabControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tabControl1_KeyDown);
            this.tabControl1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tabControl1_KeyPress);
            // 
            // StudentDetails
            // 
            this.StudentDetails.Name = "StudentDetails";
            this.StudentDetails.Location = new System.Drawing.Point(10, 8);
            this.StudentDetails.Text = "Student Details";
            this.StudentDetails.AutoScroll = true;
            this.StudentDetails.Controls.Add(this.groupBox1);
            this.StudentDetails.Controls.Add(this.groupBox2);
            this.StudentDetails.Controls.Add(this.dtJoining);
            this.StudentDetails.Controls.Add(this.label22);
            this.StudentDetails.Controls.Add(this.txtDOB);
            this.StudentDetails.Controls.Add(this.lblMark);
            this.StudentDetails.Controls.Add(this.txtAddress);
            this.StudentDetails.Controls.Add(this.groupBox3);
            this.StudentDetails.Controls.Add(this.txtEMail);
            this.StudentDetails.Controls.Add(this.label14);
            this.StudentDetails.Controls.Add(this.label13);
            this.StudentDetails.Controls.Add(this.label12);
            this.StudentDetails.Controls.Add(this.label11);
            this.StudentDetails.Controls.Add(this.label10);
            this.StudentDetails.Controls.Add(this.label9);
            this.StudentDetails.Controls.Add(this.label8);
            this.StudentDetails.Controls.Add(this.rdoFemail);
            this.StudentDetails.Controls.Add(this.rdoMail);
            this.StudentDetails.Controls.Add(this.label7);
            this.StudentDetails.Controls.Add(this.label6);
            this.StudentDetails.Controls.Add(this.label5);
            this.StudentDetails.Controls.Add(this.label4);
            this.StudentDetails.Controls.Add(this.label3);
            this.StudentDetails.Controls.Add(this.txtLName);
            this.StudentDetails.Controls.Add(this.txtMName);
            this.StudentDetails.Controls.Add(this.txtFName);
            this.StudentDetails.Controls.Add(this.label2);
            this.StudentDetails.Controls.Add(this.pnlCollege);
            this.StudentDetails.Controls.Add(this.groupBox4);
            this.StudentDetails.Controls.Add(this.label17);
            this.StudentDetails.Controls.Add(this.btnNewCollege);
            this.StudentDetails.Controls.Add(this.txtClass);
            this.StudentDetails.Controls.Add(this.txtStream);
            this.StudentDetails.Controls.Add(this.label16);
            this.StudentDetails.Controls.Add(this.cmbCollege);
            this.StudentDetails.Controls.Add(this.label15);
            this.StudentDetails.Controls.Add(this.txtReference);
            this.StudentDetails.Controls.Add(this.label29);
            this.StudentDetails.Controls.Add(this.pb_snap);
            this.StudentDetails.Controls.Add(this.label30);
            this.StudentDetails.Controls.Add(this.txtRegistrationNo);
            this.StudentDetails.Controls.Add(this.label33);
            this.StudentDetails.Controls.Add(this.txtHomeNo);
            this.StudentDetails.Controls.Add(this.groupBox6);
            this.StudentDetails.Controls.Add(this.groupBox5);
            this.StudentDetails.Controls.Add(this.cmbBatch);
            this.StudentDetails.Controls.Add(this.label20);
            this.StudentDetails.Controls.Add(this.label32);
            this.StudentDetails.Controls.Add(this.label34);
            this.StudentDetails.Controls.Add(this.gdvCourse);
            this.StudentDetails.Controls.Add(this.grbFeesStruct);
            this.StudentDetails.Controls.Add(this.dgSubject);
            this.StudentDetails.Controls.Add(this.lblPernlContMark);
            this.StudentDetails.Controls.Add(this.lblLNameMark);
            this.StudentDetails.Controls.Add(this.lblCategory);
            this.StudentDetails.Controls.Add(this.ddlHearFrom);
            this.StudentDetails.Controls.Add(this.lblHearFrom);
            this.StudentDetails.Controls.Add(this.ddlCategory);
            this.StudentDetails.Controls.Add(this.lstbatch);
            this.StudentDetails.Controls.Add(this.lstcourse);
            this.StudentDetails.Controls.Add(this.chkcourse);
            this.StudentDetails.Controls.Add(this.chkbatch);
            this.StudentDetails.Controls.Add(this.txtSemester);
            this.StudentDetails.Controls.Add(this.label26);
            this.StudentDetails.Controls.Add(this.btnCollageDel);
            this.StudentDetails.Controls.Add(this.txtContactNo);
            this.StudentDetails.Controls.Add(this.txtFMob);
            this.StudentDetails.Controls.Add(this.txtMMob);
            this.StudentDetails.Controls.Add(this.cboLastRegNo);
            this.StudentDetails.Controls.Add(this.chkAllCourse);
            this.StudentDetails.Controls.Add(this.txtF_LName);
            this.StudentDetails.Controls.Add(this.txtF_FName);
            this.StudentDetails.Controls.Add(this.txtF_MName);
            this.StudentDetails.Controls.Add(this.txtM_MName);
            this.StudentDetails.Controls.Add(this.txtM_LName);
            this.StudentDetails.Controls.Add(this.txtM_FName);
            this.StudentDetails.Controls.Add(this.label39);
            this.StudentDetails.Controls.Add(this.label38);
            this.StudentDetails.Controls.Add(this.label40);
            this.StudentDetails.Controls.Add(this.cboState);
            this.StudentDetails.Controls.Add(this.cboCity);
            this.StudentDetails.Controls.Add(this.txtPincode);
            this.StudentDetails.Controls.Add(this.label41);
            this.StudentDetails.Controls.Add(this.txtRemarks);
            this.StudentDetails.Controls.Add(this.label50);
            // 
            // IssuedMaterials
            // 
            this.IssuedMaterials.Name = "IssuedMaterials";
            this.IssuedMaterials.Location = new System.Drawing.Point(10, 1580);
            this.IssuedMaterials.Text = "Issued Materials";
            this.IssuedMaterials.AutoScroll = true;
            this.IssuedMaterials.Controls.Add(this.groupBox9);
            // 
            // groupBox9
            // 
            this.groupBox9.Name = "groupBox9";
            this.groupBox9.Location = new System.Drawing.Point(10, 8);
            this.groupBox9.Size = new System.Drawing.Size(900, 278);
            this.groupBox9.Text = "group Box9";
            this.groupBox9.Controls.Add(this.dtIssueDate);
            this.groupBox9.Controls.Add(this.label28);
            this.groupBox9.Controls.Add(this.btnIssue);
            this.groupBox9.Controls.Add(this.label35);
            this.groupBox9.Controls.Add(this.label36);
            this.groupBox9.Controls.Add(this.cmbMaterial);
            this.groupBox9.Controls.Add(this.cmbStudent);
            this.groupBox9.Controls.Add(this.btnDeleteIssue);
            this.groupBox9.Controls.Add(this.txtIssueremarks);
            this.groupBox9.Controls.Add(this.label37);
            this.groupBox9.Controls.Add(this.btnClearIssueData);
            this.groupBox9.Controls.Add(this.btnReport);
            this.groupBox9.Controls.Add(this.checkBox2);
            this.groupBox9.Controls.Add(this.grdStudentIssuedMaterial);
            // 
            // dtIssueDate
            // 
            this.dtIssueDate.Name = "dtIssueDate";
            this.dtIssueDate.Location = new System.Drawing.Point(10, 20);
            this.dtIssueDate.Size = new System.Drawing.Size(110, 23);
            // 
            // label28
            // 
            this.label28.Name = "label28";
            this.label28.Location = new System.Drawing.Point(234, 23);
            this.label28.Size = new System.Drawing.Size(110, 23);
            this.label28.Text = "Material :";
            // 
            // btnIssue
            // 
            this.btnIssue.Name = "btnIssue";
            this.btnIssue.Location = new System.Drawing.Point(132, 20);
            this.btnIssue.Size = new System.Drawing.Size(90, 23);
            this.btnIssue.Text = "Issue";
            this.btnIssue.UseVisualStyleBackColor = true;
            // 
            // label35
            // 
            this.label35.Name = "label35";
            this.label35.Location = new System.Drawing.Point(511, 23);
            this.label35.Size = new System.Drawing.Size(110, 23);
            this.label35.Text = "Student :";
            // 
            // label36
            // 
            this.label36.Name = "label36";
            this.label36.Location = new System.Drawing.Point(10, 52);
            this.label36.Size = new System.Drawing.Size(110, 23);
            this.label36.Text = "Issueremarks :";
            // 
            // cmbMaterial
            // 
            this.cmbMaterial.Name = "cmbMaterial";
            this.cmbMaterial.Location = new System.Drawing.Point(349, 20);
            this.cmbMaterial.Size = new System.Drawing.Size(150, 23);
            this.cmbMaterial.FormattingEnabled = true;
            // 
            // cmbStudent
            // 
            this.cmbStudent.Name = "cmbStudent";
            this.cmbStudent.Location = new System.Drawing.Point(626, 20);
            this.cmbStudent.Size = new System.Drawing.Size(150, 23);
            this.cmbStudent.FormattingEnabled = true;
            // 
            // btnDeleteIssue
            // 
            this.btnDeleteIssue.Name = "btnDeleteIssue";
            this.btnDeleteIssue.Location = new System.Drawing.Point(788, 20);
            this.btnDeleteIssue.Size = new System.Drawing.Size(90, 23);
            this.btnDeleteIssue.Text = "Delete Issue";
            this.btnDeleteIssue.UseVisualStyleBackColor = true;
            // 
            // txtIssueremarks
            // 
            this.txtIssueremarks.Name = "txtIssueremarks";
            this.txtIssueremarks.Location = new System.Drawing.Point(125, 49);
            this.txtIssueremarks.Size = new System.Drawing.Size(150, 23);
            // 
            // label37
            // 
            this.label37.Name = "label37";
            this.label37.Location = new System.Drawing.Point(287, 49);
            this.label37.Size = new System.Drawing.Size(110, 23);
            this.label37.Text = "";
            // 
            // btnClearIssueData
            // 
            this.btnClearIssueData.Name = "btnClearIssueData";
            this.btnClearIssueData.Location = new System.Drawing.Point(409, 49);
            this.btnClearIssueData.Size = new System.Drawing.Size(90, 23);
            this.btnClearIssueData.Text = "Clear Issue Data";
            this.btnClearIssueData.UseVisualStyleBackColor = true;
            // 
            // btnReport
            // 
            this.btnReport.Name = "btnReport";
            this.btnReport.Location = new System.Drawing.Point(511, 49);
            this.btnReport.Size = new System.Drawing.Size(90, 23);
            this.btnReport.Text = "Report";
            this.btnReport.UseVisualStyleBackColor = true;
            // 
            // checkBox2
            // 
            this.checkBox2.Name = "checkBox2";
            this.checkBox2.Location = new System.Drawing.Point(613, 49);
            this.checkBox2.Size = new System.Drawing.Size(130, 23);
            this.checkBox2.Text = "check Box2";
            this.checkBox2.UseVisualStyleBackColor = true;
            // 
            // grdStudentIssuedMaterial
            // 
            this.grdStudentIssuedMaterial.Name = "grdStudentIssuedMaterial";
            this.grdStudentIssuedMaterial.Location = new System.Drawing.Point(10, 82);
            this.grdStudentIssuedMaterial.Size = new System.Drawing.Size(600, 180);
            // 
            // btnIcard
            // 
            this.btnIcard.Name = "btnIcard";
            this.btnIcard.Location = new System.Drawing.Point(695, 8);
            this.btnIcard.Size = new System.Drawing.Size(90, 23);
            this.btnIcard.Text = "Icard";
            this.btnIcard.UseVisualStyleBackColor = true;
            // 
            // btnDetails
            // 
            this.btnDetails.Name = "btnDetails";
            this.btnDetails.Location = new System.Drawing.Point(797, 8);
            this.btnDetails.Size = new System.Drawing.Size(90, 23);
            this.btnDetails.Text = "Details";
            this.btnDetails.UseVisualStyleBackColor = true;
            this.btnDetails.Click += new System.EventHandler(this.btnDetails_Click);
            // 
            // tbICard
            // 
            this.tbICard.Name = "tbICard";
            this.tbICard.Location = new System.Drawing.Point(10, 1890);
            this.tbICard.Text = "tb ICard";
            this.tbICard.AutoScroll = true;
            this.tbICard.Controls.Add(this.pnlICard);
            // 
            // groupBox6
            // 
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Location = new System.Drawing.Point(220, 637);
            this.groupBox6.Size = new System.Drawing.Size(200, 60);
            this.groupBox6.Text = "group Box6";
            // 
            // groupBox5
            // 
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Location = new System.Drawing.Point(430, 637);
            this.groupBox5.Size = new System.Drawing.Size(446, 61);
            this.groupBox5.Text = "group Box5";
            this.groupBox5.Controls.Add(this.rdbArchive);
            this.groupBox5.Controls.Add(this.rdbInactive);
            this.groupBox5.Controls.Add(this.rdbActive);
            // 
            // cmbBatch
            // 
            this.cmbBatch.Name = "cmbBatch";
            this.cmbBatch.Location = new System.Drawing.Point(679, 171);
            this.cmbBatch.Size = new System.Drawing.Size(150, 23);
            this.cmbBatch.FormattingEnabled = true;
            // 
            // label20
            // 
            this.label20.Name = "label20";
            this.label20.Location = new System.Drawing.Point(564, 174);
            this.label20.Size = new System.Drawing.Size(110, 23);
            this.label20.Text = "Batch :";
            // 
            // label32
            // 
            this.label32.Name = "label32";
            this.label32.Location = new System.Drawing.Point(10, 348);
            this.label32.Size = new System.Drawing.Size(110, 23);
            this.label32.Text = "M FName :";
            // 
            // label34
            // 
            this.label34.Name = "label34";
            this.label34.Location = new System.Drawing.Point(409, 348);
            this.label34.Size = new System.Drawing.Size(110, 23);
            this.label34.Text = "State :";
            // 
            // gdvCourse
            // 
            this.gdvCourse.Name = "gdvCourse";
            this.gdvCourse.Location = new System.Drawing.Point(10, 706);
            this.gdvCourse.Size = new System.Drawing.Size(600, 180);
            this.gdvCourse.Columns.Add(this.select1);
            this.gdvCourse.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvCourse_CellClick);
            // 
            // grbFeesStruct
            // 
            this.grbFeesStruct.Name = "grbFeesStruct";
            this.grbFeesStruct.Location = new System.Drawing.Point(10, 894);
            this.grbFeesStruct.Size = new System.Drawing.Size(874, 90);
            this.grbFeesStruct.Text = "grb Fees Struct";
            this.grbFeesStruct.Controls.Add(this.txtTotalAmount);
            this.grbFeesStruct.Controls.Add(this.txtTaxAmount);
            this.grbFeesStruct.Controls.Add(this.lblFees);
            this.grbFeesStruct.Controls.Add(this.label18);
            this.grbFeesStruct.Controls.Add(this.lblTax);
            this.grbFeesStruct.Controls.Add(this.label23);
            this.grbFeesStruct.Controls.Add(this.label21);
            this.grbFeesStruct.Controls.Add(this.txtMonthlyFees);
            this.grbFeesStruct.Controls.Add(this.MonthlyCourseFees);
            this.grbFeesStruct.Controls.Add(this.lblMonthlyTax);
            this.grbFeesStruct.Controls.Add(this.txtMonthlyTaxAmt);
            this.grbFeesStruct.Controls.Add(this.txtTotalMonthlyAmt);
            // 
            // txtTotalAmount
            // 
            this.txtTotalAmount.Name = "txtTotalAmount";
            this.txtTotalAmount.Location = new System.Drawing.Point(10, 20);
            this.txtTotalAmount.Size = new System.Drawing.Size(110, 23);
            this.txtTotalAmount.Text = "Total Amount";
            // 
            // txtTaxAmount
            // 
            this.txtTaxAmount.Name = "txtTaxAmount";
            this.txtTaxAmount.Location = new System.Drawing.Point(132, 20);
            this.txtTaxAmount.Size = new System.Drawing.Size(110, 23);
            this.txtTaxAmount.Text = "Tax Amount";
            // 
            // lblFees
            // 
            this.lblFees.Name = "lblFees";
            this.lblFees.Location = new System.Drawing.Point(254, 20);
            this.lblFees.Size = new System.Drawing.Size(110, 23);
            this.lblFees.Text = "Fees";
            // 
            // label18
            // 
            this.label18.Name = "label18";
            this.label18.Location = new System.Drawing.Point(376, 20);
            this.label18.Size = new System.Drawing.Size(110, 23);
            this.label18.Text = "";
            // 
            // lblTax
            // 
            this.lblTax.Name = "lblTax";
            this.lblTax.Location = new System.Drawing.Point(498, 20);
            this.lblTax.Size = new System.Drawing.Size(110, 23);
            this.lblTax.Text = "Tax";
            // 
            // label23
            // 
            this.label23.Name = "label23";
            this.label23.Location = new System.Drawing.Point(620, 20);
            this.label23.Size = new System.Drawing.Size(110, 23);
            this.label23.Text = "";
            // 
            // dgSubject
            // 
            this.dgSubject.Name = "dgSubject";
            this.dgSubject.Location = new System.Drawing.Point(10, 992);
            this.dgSubject.Size = new System.Drawing.Size(600, 180);
            this.dgSubject.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgCourse_CellClick);
            this.dgSubject.Columns.Add(this.Select);
            // 
            // Select
            // 
            this.Select.Name = "Select";
            this.Select.HeaderText = "Select";
            // 
            // lblPernlContMark
            // 
            this.lblPernlContMark.Name = "lblPernlContMark";
            this.lblPernlContMark.Location = new System.Drawing.Point(10, 200);
            this.lblPernlContMark.Size = new System.Drawing.Size(110, 23);
            this.lblPernlContMark.Text = "";
            // 
            // lblLNameMark
            // 
            this.lblLNameMark.Name = "lblLNameMark";
            this.lblLNameMark.Location = new System.Drawing.Point(132, 200);
            this.lblLNameMark.Size = new System.Drawing.Size(110, 23);
            this.lblLNameMark.Text = "";
            // 
            // pbMagn
            // 
            this.pbMagn.Name = "pbMagn";
            this.pbMagn.Location = new System.Drawing.Point(10, 37);
            this.pbMagn.Size = new System.Drawing.Size(100, 70);
            // 
            // txtIncrementSearch
            // 
            this.txtIncrementSearch.Name = "txtIncrementSearch";
            this.txtIncrementSearch.Location = new System.Drawing.Point(237, 37);
            this.txtIncrementSearch.Size = new System.Drawing.Size(150, 23);
            this.txtIncrementSearch.TextChanged += new System.EventHandler(this.txtIncrementSearch_TextChanged);
            // 
            // rdbArchive
            // 
            this.rdbArchive.Name = "rdbArchive";
            this.rdbArchive.Location = new System.Drawing.Point(10, 20);
            this.rdbArchive.Size = new System.Drawing.Size(130, 23);
            this.rdbArchive.Text = "Archive";
            this.rdbArchive.UseVisualStyleBackColor = true;
            // 
            // rdbInactive
            // 
            this.rdbInactive.Name = "rdbInactive";
            this.rdbInactive.Location = new System.Drawing.Point(152, 20);
            this.rdbInactive.Size = new System.Drawing.Size(130, 23);
            this.rdbInactive.Text = "Inactive";
            this.rdbInactive.UseVisualStyleBackColor = true;
            // 
            // rdbActive
            // 
            this.rdbActive.Name = "rdbActive";
            this.rdbActive.Location = new System.Drawing.Point(294, 20);
            this.rdbActive.Size = new System.Drawing.Size(130, 23);
            this.rdbActive.Text = "Active";
            this.rdbActive.Checked = true;
            this.rdbActive.UseVisualStyleBackColor = true;
            // 
            // lblCategory
            // 
            this.lblCategory.Name = "lblCategory";
            this.lblCategory.Location = new System.Drawing.Point(531, 203);
            this.lblCategory.Size = new System.Drawing.Size(110, 23);
            this.lblCategory.Text = "Category :";
            // 
            // ddlHearFrom
            // 
            this.ddlHearFrom.Name = "ddlHearFrom";
            this.ddlHearFrom.Location = new System.Drawing.Point(369, 200);
            this.ddlHearFrom.Size = new System.Drawing.Size(150, 23);
            this.ddlHearFrom.FormattingEnabled = true;
            this.ddlHearFrom.Items.AddRange(new object[] { "Select", "Newspaper", "Friends", "Pamphlet", "Hoarding", "Internet", "Other" });
            // 
            // lblHearFrom
            // 
            this.lblHearFrom.Name = "lblHearFrom";
            this.lblHearFrom.Location = new System.Drawing.Point(254, 203);
            this.lblHearFrom.Size = new System.Drawing.Size(110, 23);
            this.lblHearFrom.Text = "Hear From :";
            // 
            // ddlCategory
            // 
            this.ddlCategory.Name = "ddlCategory";
            this.ddlCategory.Location = new System.Drawing.Point(646, 200);
            this.ddlCategory.Size = new System.Drawing.Size(150, 23);
            this.ddlCategory.FormattingEnabled = true;
            this.ddlCategory.Items.AddRange(new object[] { "Select", "OPEN", "SC", "ST", "NT", "OBC", "VJ", "OTHER..." });
            // 
            // label21
            // 
            this.label21.Name = "label21";
            this.label21.Location = new System.Drawing.Point(742, 20);
            this.label21.Size = new System.Drawing.Size(110, 23);
            this.label21.Text = "";
            // 
            // txtMonthlyFees
            // 
            this.txtMonthlyFees.Name = "txtMonthlyFees";
            this.txtMonthlyFees.Location = new System.Drawing.Point(10, 49);
            this.txtMonthlyFees.Size = new System.Drawing.Size(110, 23);
            this.txtMonthlyFees.Text = "Monthly Fees";
            // 
            // MonthlyCourseFees
            // 
            this.MonthlyCourseFees.Name = "MonthlyCourseFees";
            this.MonthlyCourseFees.Location = new System.Drawing.Point(132, 49);
            this.MonthlyCourseFees.Size = new System.Drawing.Size(110, 23);
            this.MonthlyCourseFees.Text = "Monthly Course Fees";
            // 
            // lblMonthlyTax
            // 
            this.lblMonthlyTax.Name = "lblMonthlyTax";
            this.lblMonthlyTax.Location = new System.Drawing.Point(254, 49);
            this.lblMonthlyTax.Size = new System.Drawing.Size(110, 23);
            this.lblMonthlyTax.Text = "Monthly Tax";
            // 
            // txtMonthlyTaxAmt
            // 
            this.txtMonthlyTaxAmt.Name = "txtMonthlyTaxAmt";
            this.txtMonthlyTaxAmt.Location = new System.Drawing.Point(376, 49);
            this.txtMonthlyTaxAmt.Size = new System.Drawing.Size(110, 23);
            this.txtMonthlyTaxAmt.Text = "Monthly Tax Amt";
            // 
            // txtTotalMonthlyAmt
            // 
            this.txtTotalMonthlyAmt.Name = "txtTotalMonthlyAmt";
            this.txtTotalMonthlyAmt.Location = new System.Drawing.Point(498, 49);
            this.txtTotalMonthlyAmt.Size = new System.Drawing.Size(110, 23);
            this.txtTotalMonthlyAmt.Text = "Total Monthly Amt";
            // 
            // lstbatch
            // 
            this.lstbatch.Name = "lstbatch";
            this.lstbatch.Location = new System.Drawing.Point(10, 1180);
            this.lstbatch.Size = new System.Drawing.Size(600, 180);
            this.lstbatch.CheckBoxes = true;
            this.lstbatch.View = System.Windows.Forms.View.List;
            // 
            // lstcourse
            // 
            this.lstcourse.Name = "lstcourse";
            this.lstcourse.Location = new System.Drawing.Point(10, 1368);
            this.lstcourse.Size = new System.Drawing.Size(600, 180);
            this.lstcourse.CheckBoxes = true;
            this.lstcourse.View = System.Windows.Forms.View.List;
            // 
            // chkcourse
            // 
            this.chkcourse.Name = "chkcourse";
            this.chkcourse.Location = new System.Drawing.Point(808, 200);
            this.chkcourse.Size = new System.Drawing.Size(130, 23);
            this.chkcourse.Text = "chkcourse";
            this.chkcourse.UseVisualStyleBackColor = true;
            // 
            // chkbatch
            // 
            this.chkbatch.Name = "chkbatch";
            this.chkbatch.Location = new System.Drawing.Point(10, 229);
            this.chkbatch.Size = new System.Drawing.Size(130, 23);
            this.chkbatch.Text = "chkbatch";
            this.chkbatch.UseVisualStyleBackColor = true;
            // 
            // dgvCheckList
            // 
            this.dgvCheckList.Name = "dgvCheckList";
            this.dgvCheckList.Location = new System.Drawing.Point(10, 88);
            this.dgvCheckList.Size = new System.Drawing.Size(600, 180);
            this.dgvCheckList.AllowUserToAddRows = false;
            this.dgvCheckList.Columns.Add(this.chkbox);
            this.dgvCheckList.Columns.Add(this.studname);
            this.dgvCheckList.Columns.Add(this.ic_studid);
            this.dgvCheckList.Columns.Add(this.regno);
            this.dgvCheckList.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCheckList_CellValueChanged);
            this.dgvCheckList.CurrentCellDirtyStateChanged += new System.EventHandler(this.dgvCheckList_CurrentCellDirtyStateChanged);
            // 
            // pnlICard
            // 
            this.pnlICard.Name = "pnlICard";
            this.pnlICard.Location = new System.Drawing.Point(10, 8);
            this.pnlICard.Size = new System.Drawing.Size(976, 796);
            this.pnlICard.AutoScroll = true;
            this.pnlICard.Controls.Add(this.dgvCheckList);
            this.pnlICard.Controls.Add(this.btnExit);
            this.pnlICard.Controls.Add(this.btnPrint);
            this.pnlICard.Controls.Add(this.chkAll);
            this.pnlICard.Controls.Add(this.gbSearch);
            this.pnlICard.Controls.Add(this.gbSettings);
            this.pnlICard.Controls.Add(this.lblTitlePayment);
            this.pnlICard.Controls.Add(this.lblCheckCount);
            this.pnlICard.Controls.Add(this.label27);
            this.pnlICard.Controls.Add(this.pictureBox2);
            // 
            // rdbCoursewise
            // 
            this.rdbCoursewise.Name = "rdbCoursewise";
            this.rdbCoursewise.Location = new System.Drawing.Point(10, 20);
            this.rdbCoursewise.Size = new System.Drawing.Size(130, 23);
            this.rdbCoursewise.Text = "Coursewise";
            this.rdbCoursewise.UseVisualStyleBackColor = true;
            this.rdbCoursewise.CheckedChanged += new System.EventHandler(this.IdentitySearchFilter);
            // 
            // rdbBatchwise
            // 
            this.rdbBatchwise.Name = "rdbBatchwise";
            this.rdbBatchwise.Location = new System.Drawing.Point(152, 20);
            this.rdbBatchwise.Size = new System.Drawing.Size(130, 23);
            this.rdbBatchwise.Text = "Batchwise";
            this.rdbBatchwise.UseVisualStyleBackColor = true;
            this.rdbBatchwise.CheckedChanged += new System.EventHandler(this.IdentitySearchFilter);
            // 
            // rdbStudentwise
            // 
            this.rdbStudentwise.Name = "rdbStudentwise";
            this.rdbStudentwise.Location = new System.Drawing.Point(294, 20);
            this.rdbStudentwise.Size = new System.Drawing.Size(130, 23);
            this.rdbStudentwise.Text = "Studentwise";
            this.rdbStudentwise.UseVisualStyleBackColor = true;
            this.rdbStudentwise.CheckedChanged += new System.EventHandler(this.IdentitySearchFilter);
            // 
            // btnExit
            // 
            this.btnExit.Name = "btnExit";
            this.btnExit.Location = new System.Drawing.Point(10, 8);
            this.btnExit.Size = new System.Drawing.Size(90, 23);
            this.btnExit.Text = "Exit";
            this.btnExit.UseVisualStyleBackColor = true;
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Location = new System.Drawing.Point(112, 8);
            this.btnPrint.Size = new System.Drawing.Size(90, 23);
            this.btnPrint.Text = "Print";
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Click += new System.EventHandler(this.btnview_Click);
            // 
            // cmbStudentForIcard
            // 
            this.cmbStudentForIcard.Name = "cmbStudentForIcard";
            this.cmbStudentForIcard.Location = new System.Drawing.Point(436, 20);
            this.cmbStudentForIcard.Size = new System.Drawing.Size(150, 23);
            this.cmbStudentForIcard.FormattingEnabled = true;
            this.cmbStudentForIcard.SelectedIndexChanged += new System.EventHandler(this.cmbStudentForIcard_SelectedIndexChanged);
            // 
            // lblICard
            // 
            this.lblICard.Name = "lblICard";
            this.lblICard.Location = new System.Drawing.Point(598, 20);
            this.lblICard.Size = new System.Drawing.Size(110, 23);
            this.lblICard.Text = "ICard";
            // 
            // gbRegistrationDate
            // 
            this.gbRegistrationDate.Name = "gbRegistrationDate";
            this.gbRegistrationDate.Location = new System.Drawing.Point(10, 82);
            this.gbRegistrationDate.Size = new System.Drawing.Size(650, 61);
            this.gbRegistrationDate.Text = "Registration Date";
            this.gbRegistrationDate.Controls.Add(this.dtpToDate);
            this.gbRegistrationDate.Controls.Add(this.dtpFromDate);
            this.gbRegistrationDate.Controls.Add(this.label25);
            this.gbRegistrationDate.Controls.Add(this.label24);
            this.gbRegistrationDate.Controls.Add(this.chkDate);
            // 
            // dtpToDate
            // 
            this.dtpToDate.Name = "dtpToDate";
            this.dtpToDate.Location = new System.Drawing.Point(10, 20);
            this.dtpToDate.Size = new System.Drawing.Size(110, 23);
            this.dtpToDate.ValueChanged += new System.EventHandler(this.dtpToDate_ValueChanged);
            // 
            // dtpFromDate
            // 
            this.dtpFromDate.Name = "dtpFromDate";
            this.dtpFromDate.Location = new System.Drawing.Point(132, 20);
            this.dtpFromDate.Size = new System.Drawing.Size(110, 23);
            this.dtpFromDate.ValueChanged += new System.EventHandler(this.dtpFromDate_ValueChanged);
            // 
            // label25
            // 
            this.label25.Name = "label25";
            this.label25.Location = new System.Drawing.Point(254, 20);
            this.label25.Size = new System.Drawing.Size(110, 23);
            this.label25.Text = "";
            // 
            // label24
            // 
            this.label24.Name = "label24";
            this.label24.Location = new System.Drawing.Point(376, 20);
            this.label24.Size = new System.Drawing.Size(110, 23);
            this.label24.Text = "";
            // 
            // btnImport
            // 
            this.btnImport.Name = "btnImport";
            this.btnImport.Location = new System.Drawing.Point(399, 37);
            this.btnImport.Size = new System.Drawing.Size(90, 23);
            this.btnImport.Text = "Import";
            this.btnImport.UseVisualStyleBackColor = true;
            this.btnImport.Click += new System.EventHandler(this.btnImport_Click);
            // 
            // txtSemester
            // 
            this.txtSemester.Name = "txtSemester";
            this.txtSemester.Location = new System.Drawing.Point(267, 229);
            this.txtSemester.Size = new System.Drawing.Size(150, 23);
            // 
            // label26
            // 
            this.label26.Name = "label26";
            this.label26.Location = new System.Drawing.Point(10, 377);
            this.label26.Size = new System.Drawing.Size(110, 23);
            this.label26.Text = "City :";
            // 
            // btnCollageDel
            // 
            this.btnCollageDel.Name = "btnCollageDel";
            this.btnCollageDel.Location = new System.Drawing.Point(429, 229);
            this.btnCollageDel.Size = new System.Drawing.Size(90, 23);
            this.btnCollageDel.Text = "Collage Del";
            this.btnCollageDel.UseVisualStyleBackColor = true;
            this.btnCollageDel.Click += new System.EventHandler(this.btnCollageDel_Click);
            // 
            // txtContactNo
            // 
            this.txtContactNo.Name = "txtContactNo";
            this.txtContactNo.Location = new System.Drawing.Point(646, 229);
            this.txtContactNo.Size = new System.Drawing.Size(150, 23);
            // 
            // txtFMob
            // 
            this.txtFMob.Name = "txtFMob";
            this.txtFMob.Location = new System.Drawing.Point(125, 258);
            this.txtFMob.Size = new System.Drawing.Size(150, 23);
            // 
            // txtMMob
            // 
            this.txtMMob.Name = "txtMMob";
            this.txtMMob.Location = new System.Drawing.Point(402, 258);
            this.txtMMob.Size = new System.Drawing.Size(150, 23);
            // 
            // select1
            // 
            this.select1.Name = "select1";
            this.select1.HeaderText = "select1";
            // 
            // cboLastRegNo
            // 
            this.cboLastRegNo.Name = "cboLastRegNo";
            this.cboLastRegNo.Location = new System.Drawing.Point(679, 258);
            this.cboLastRegNo.Size = new System.Drawing.Size(150, 23);
            this.cboLastRegNo.FormattingEnabled = true;
            // 
            // chkAll
            // 
            this.chkAll.Name = "chkAll";
            this.chkAll.Location = new System.Drawing.Point(214, 8);
            this.chkAll.Size = new System.Drawing.Size(130, 23);
            this.chkAll.Text = "All";
            this.chkAll.UseVisualStyleBackColor = true;
            this.chkAll.CheckedChanged += new System.EventHandler(this.chkAll_CheckedChanged);
            // 
            // chkAllCourse
            // 
            this.chkAllCourse.Name = "chkAllCourse";
            this.chkAllCourse.Location = new System.Drawing.Point(10, 287);
            this.chkAllCourse.Size = new System.Drawing.Size(130, 23);
            this.chkAllCourse.Text = "All Course";
            this.chkAllCourse.UseVisualStyleBackColor = true;
            this.chkAllCourse.CheckedChanged += new System.EventHandler(this.chkAllCourse_CheckedChanged);
            // 
            // chkDate
            // 
            this.chkDate.Name = "chkDate";
            this.chkDate.Location = new System.Drawing.Point(498, 20);
            this.chkDate.Size = new System.Drawing.Size(130, 23);
            this.chkDate.Text = "Date";
            this.chkDate.UseVisualStyleBackColor = true;
            this.chkDate.CheckedChanged += new System.EventHandler(this.chkDate_CheckedChanged);
            // 
            // txtF_LName
            // 
            this.txtF_LName.Name = "txtF_LName";
            this.txtF_LName.Location = new System.Drawing.Point(267, 287);
            this.txtF_LName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtF_FName
            // 
            this.txtF_FName.Name = "txtF_FName";
            this.txtF_FName.Location = new System.Drawing.Point(544, 287);
            this.txtF_FName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtF_MName
            // 
            this.txtF_MName.Name = "txtF_MName";
            this.txtF_MName.Location = new System.Drawing.Point(125, 316);
            this.txtF_MName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtM_MName
            // 
            this.txtM_MName.Name = "txtM_MName";
            this.txtM_MName.Location = new System.Drawing.Point(402, 316);
            this.txtM_MName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtM_LName
            // 
            this.txtM_LName.Name = "txtM_LName";
            this.txtM_LName.Location = new System.Drawing.Point(679, 316);
            this.txtM_LName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtM_FName
            // 
            this.txtM_FName.Name = "txtM_FName";
            this.txtM_FName.Location = new System.Drawing.Point(125, 345);
            this.txtM_FName.Size = new System.Drawing.Size(150, 23);
            // 
            // label39
            // 
            this.label39.Name = "label39";
            this.label39.Location = new System.Drawing.Point(287, 377);
            this.label39.Size = new System.Drawing.Size(110, 23);
            this.label39.Text = "Pincode :";
            // 
            // label38
            // 
            this.label38.Name = "label38";
            this.label38.Location = new System.Drawing.Point(10, 406);
            this.label38.Size = new System.Drawing.Size(110, 23);
            this.label38.Text = "Remarks :";
            // 
            // label40
            // 
            this.label40.Name = "label40";
            this.label40.Location = new System.Drawing.Point(287, 319);
            this.label40.Size = new System.Drawing.Size(110, 23);
            this.label40.Text = "M MName :";
            // 
            // cboState
            // 
            this.cboState.Name = "cboState";
            this.cboState.Location = new System.Drawing.Point(524, 345);
            this.cboState.Size = new System.Drawing.Size(150, 23);
            this.cboState.FormattingEnabled = true;
            // 
            // cboCity
            // 
            this.cboCity.Name = "cboCity";
            this.cboCity.Location = new System.Drawing.Point(125, 374);
            this.cboCity.Size = new System.Drawing.Size(150, 23);
            this.cboCity.FormattingEnabled = true;
            // 
            // txtPincode
            // 
            this.txtPincode.Name = "txtPincode";
            this.txtPincode.Location = new System.Drawing.Point(402, 374);
            this.txtPincode.Size = new System.Drawing.Size(150, 23);
            // 
            // label41
            // 
            this.label41.Name = "label41";
            this.label41.Location = new System.Drawing.Point(564, 374);
            this.label41.Size = new System.Drawing.Size(110, 23);
            this.label41.Text = "";
            // 
            // gbSearch
            // 
            this.gbSearch.Name = "gbSearch";
            this.gbSearch.Location = new System.Drawing.Point(10, 276);
            this.gbSearch.Size = new System.Drawing.Size(832, 159);
            this.gbSearch.Text = "Search";
            this.gbSearch.Controls.Add(this.rdbCoursewise);
            this.gbSearch.Controls.Add(this.rdbBatchwise);
            this.gbSearch.Controls.Add(this.rdbStudentwise);
            this.gbSearch.Controls.Add(this.cmbStudentForIcard);
            this.gbSearch.Controls.Add(this.lblICard);
            this.gbSearch.Controls.Add(this.gbRegistrationDate);
            this.gbSearch.Controls.Add(this.btnGo);
            this.gbSearch.Controls.Add(this.txtStudNameSearch);
            this.gbSearch.Controls.Add(this.label49);
            // 
            // gbSettings
            // 
            this.gbSettings.Name = "gbSettings";
            this.gbSettings.Location = new System.Drawing.Point(10, 443);
            this.gbSettings.Size = new System.Drawing.Size(946, 337);
            this.gbSettings.Text = "Settings";
            this.gbSettings.Controls.Add(this.gbICardLayout);
            this.gbSettings.Controls.Add(this.gbFont);
            this.gbSettings.Controls.Add(this.rdbBackground);
            this.gbSettings.Controls.Add(this.rdb1Stripe);
            this.gbSettings.Controls.Add(this.gbIdType);
            this.gbSettings.Controls.Add(this.rdb2Stripe);
            this.gbSettings.Controls.Add(this.lblColor);
            this.gbSettings.Controls.Add(this.btnColor);
            this.gbSettings.Controls.Add(this.pnlColorICard);
            this.gbSettings.Controls.Add(this.lblTop);
            this.gbSettings.Controls.Add(this.lblBottom);
            this.gbSettings.Controls.Add(this.groupBox7);
            // 
            // gbICardLayout
            // 
            this.gbICardLayout.Name = "gbICardLayout";
            this.gbICardLayout.Location = new System.Drawing.Point(10, 53);
            this.gbICardLayout.Size = new System.Drawing.Size(541, 61);
            this.gbICardLayout.Text = "ICard Layout";
            this.gbICardLayout.Controls.Add(this.label19);
            this.gbICardLayout.Controls.Add(this.lblHorizontal);
            this.gbICardLayout.Controls.Add(this.rdbVertical);
            this.gbICardLayout.Controls.Add(this.rdbHorizontal);
            // 
            // label19
            // 
            this.label19.Name = "label19";
            this.label19.Location = new System.Drawing.Point(10, 20);
            this.label19.Size = new System.Drawing.Size(110, 23);
            this.label19.Text = "";
            // 
            // lblHorizontal
            // 
            this.lblHorizontal.Name = "lblHorizontal";
            this.lblHorizontal.Location = new System.Drawing.Point(274, 23);
            this.lblHorizontal.Size = new System.Drawing.Size(110, 23);
            this.lblHorizontal.Text = "Horizontal :";
            // 
            // rdbVertical
            // 
            this.rdbVertical.Name = "rdbVertical";
            this.rdbVertical.Location = new System.Drawing.Point(132, 20);
            this.rdbVertical.Size = new System.Drawing.Size(130, 23);
            this.rdbVertical.Text = "Vertical";
            this.rdbVertical.UseVisualStyleBackColor = true;
            // 
            // rdbHorizontal
            // 
            this.rdbHorizontal.Name = "rdbHorizontal";
            this.rdbHorizontal.Location = new System.Drawing.Point(389, 20);
            this.rdbHorizontal.Size = new System.Drawing.Size(130, 23);
            this.rdbHorizontal.Text = "Horizontal";
            this.rdbHorizontal.UseVisualStyleBackColor = true;
            this.rdbHorizontal.Checked = true;
            // 
            // gbFont
            // 
            this.gbFont.Name = "gbFont";
            this.gbFont.Location = new System.Drawing.Point(10, 122);
            this.gbFont.Size = new System.Drawing.Size(916, 61);
            this.gbFont.Text = "Font";
            this.gbFont.Controls.Add(this.lblOFColorFont);
            this.gbFont.Controls.Add(this.btnOFFont);
            this.gbFont.Controls.Add(this.btnOFFColor);
            this.gbFont.Controls.Add(this.label51);
            this.gbFont.Controls.Add(this.btnHFont);
            this.gbFont.Controls.Add(this.btnHFColor);
            this.gbFont.Controls.Add(this.label53);
            this.gbFont.Controls.Add(this.label52);
            // 
            // rdbBackground
            // 
            this.rdbBackground.Name = "rdbBackground";
            this.rdbBackground.Location = new System.Drawing.Point(10, 20);
            this.rdbBackground.Size = new System.Drawing.Size(130, 23);
            this.rdbBackground.Text = "Background";
            this.rdbBackground.UseVisualStyleBackColor = true;
            this.rdbBackground.CheckedChanged += new System.EventHandler(this.rdbNone_CheckedChanged);
            // 
            // rdb1Stripe
            // 
            this.rdb1Stripe.Name = "rdb1Stripe";
            this.rdb1Stripe.Location = new System.Drawing.Point(152, 20);
            this.rdb1Stripe.Size = new System.Drawing.Size(130, 23);
            this.rdb1Stripe.Text = "rdb1 Stripe";
            this.rdb1Stripe.UseVisualStyleBackColor = true;
            this.rdb1Stripe.CheckedChanged += new System.EventHandler(this.rdbNone_CheckedChanged);
            // 
            // gbIdType
            // 
            this.gbIdType.Name = "gbIdType";
            this.gbIdType.Location = new System.Drawing.Point(10, 191);
            this.gbIdType.Size = new System.Drawing.Size(446, 61);
            this.gbIdType.Text = "Id Type";
            this.gbIdType.Controls.Add(this.rdbDetails);
            this.gbIdType.Controls.Add(this.rdbStandard);
            this.gbIdType.Controls.Add(this.rdbDetails2);
            // 
            // rdbDetails
            // 
            this.rdbDetails.Name = "rdbDetails";
            this.rdbDetails.Location = new System.Drawing.Point(10, 20);
            this.rdbDetails.Size = new System.Drawing.Size(130, 23);
            this.rdbDetails.Text = "Details";
            this.rdbDetails.UseVisualStyleBackColor = true;
            // 
            // rdbStandard
            // 
            this.rdbStandard.Name = "rdbStandard";
            this.rdbStandard.Location = new System.Drawing.Point(152, 20);
            this.rdbStandard.Size = new System.Drawing.Size(130, 23);
            this.rdbStandard.Text = "Standard";
            this.rdbStandard.UseVisualStyleBackColor = true;
            this.rdbStandard.Checked = true;
            // 
            // rdb2Stripe
            // 
            this.rdb2Stripe.Name = "rdb2Stripe";
            this.rdb2Stripe.Location = new System.Drawing.Point(294, 20);
            this.rdb2Stripe.Size = new System.Drawing.Size(130, 23);
            this.rdb2Stripe.Text = "rdb2 Stripe";
            this.rdb2Stripe.UseVisualStyleBackColor = true;
            this.rdb2Stripe.CheckedChanged += new System.EventHandler(this.rdbNone_CheckedChanged);
            // 
            // lblColor
            // 
            this.lblColor.Name = "lblColor";
            this.lblColor.Location = new System.Drawing.Point(436, 20);
            this.lblColor.Size = new System.Drawing.Size(110, 23);
            this.lblColor.Text = "Color";
            // 
            // btnColor
            // 
            this.btnColor.Name = "btnColor";
            this.btnColor.Location = new System.Drawing.Point(558, 20);
            this.btnColor.Size = new System.Drawing.Size(90, 23);
            this.btnColor.Text = "Color";
            this.btnColor.UseVisualStyleBackColor = true;
            this.btnColor.Click += new System.EventHandler(this.btnColor_Click);
            // 
            // pnlColorICard
            // 
            this.pnlColorICard.Name = "pnlColorICard";
            this.pnlColorICard.Location = new System.Drawing.Point(466, 191);
            this.pnlColorICard.Size = new System.Drawing.Size(200, 60);
            this.pnlColorICard.AutoScroll = true;
            // 
            // lblTop
            // 
            this.lblTop.Name = "lblTop";
            this.lblTop.Location = new System.Drawing.Point(660, 20);
            this.lblTop.Size = new System.Drawing.Size(110, 23);
            this.lblTop.Text = "Top";
            // 
            // lblBottom
            // 
            this.lblBottom.Name = "lblBottom";
            this.lblBottom.Location = new System.Drawing.Point(782, 20);
            this.lblBottom.Size = new System.Drawing.Size(110, 23);
            this.lblBottom.Text = "Bottom";
            // 
            // groupBox7
            // 
            this.groupBox7.Name = "groupBox7";
            this.groupBox7.Location = new System.Drawing.Point(10, 260);
            this.groupBox7.Size = new System.Drawing.Size(406, 61);
            this.groupBox7.Text = "group Box7";
            this.groupBox7.Controls.Add(this.dtpValidUpto);
            this.groupBox7.Controls.Add(this.label43);
            this.groupBox7.Controls.Add(this.chkValidUpto);
            // 
            // dtpValidUpto
            // 
            this.dtpValidUpto.Name = "dtpValidUpto";
            this.dtpValidUpto.Location = new System.Drawing.Point(10, 20);
            this.dtpValidUpto.Size = new System.Drawing.Size(110, 23);
            this.dtpValidUpto.ValueChanged += new System.EventHandler(this.dtpValidUpto_ValueChanged);
            // 
            // label43
            // 
            this.label43.Name = "label43";
            this.label43.Location = new System.Drawing.Point(132, 20);
            this.label43.Size = new System.Drawing.Size(110, 23);
            this.label43.Text = "";
            // 
            // chkValidUpto
            // 
            this.chkValidUpto.Name = "chkValidUpto";
            this.chkValidUpto.Location = new System.Drawing.Point(254, 20);
            this.chkValidUpto.Size = new System.Drawing.Size(130, 23);
            this.chkValidUpto.Text = "Valid Upto";
            this.chkValidUpto.UseVisualStyleBackColor = true;
            this.chkValidUpto.CheckedChanged += new System.EventHandler(this.chkValidUpto_CheckedChanged);
            // 
            // lblTitlePayment
            // 
            this.lblTitlePayment.Name = "lblTitlePayment";
            this.lblTitlePayment.Location = new System.Drawing.Point(356, 8);
            this.lblTitlePayment.Size = new System.Drawing.Size(110, 23);
            this.lblTitlePayment.Text = "Title Payment";
            // 
            // lblCheckCount
            // 
            this.lblCheckCount.Name = "lblCheckCount";
            this.lblCheckCount.Location = new System.Drawing.Point(478, 8);
            this.lblCheckCount.Size = new System.Drawing.Size(110, 23);
            this.lblCheckCount.Text = "Check Count";
            // 
            // btnGo
            // 
            this.btnGo.Name = "btnGo";
            this.btnGo.Location = new System.Drawing.Point(720, 20);
            this.btnGo.Size = new System.Drawing.Size(90, 23);
            this.btnGo.Text = "Go";
            this.btnGo.UseVisualStyleBackColor = true;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // chkbox
            // 
            this.chkbox.Name = "chkbox";
            this.chkbox.HeaderText = "chkbox";
            // 
            // studname
            // 
            this.studname.Name = "studname";
            this.studname.HeaderText = "studname";
            // 
            // ic_studid
            // 
            this.ic_studid.Name = "ic_studid";
            this.ic_studid.HeaderText = "ic studid";
            this.ic_studid.Visible = false;
            // 
            // regno
            // 
            this.regno.Name = "regno";
            this.regno.HeaderText = "regno";
            // 
            // label27
            // 
            this.label27.Name = "label27";
            this.label27.Location = new System.Drawing.Point(600, 8);
            this.label27.Size = new System.Drawing.Size(110, 23);
            this.label27.Text = "";
            // 
            // tabDocument
            // 
            this.tabDocument.Name = "tabDocument";
            this.tabDocument.Location = new System.Drawing.Point(10, 2718);
            this.tabDocument.Text = "Document";
            this.tabDocument.AutoScroll = true;
            this.tabDocument.Controls.Add(this.pnlMain);
            // 
            // pnlMain
            // 
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Location = new System.Drawing.Point(10, 8);
            this.pnlMain.Size = new System.Drawing.Size(940, 590);
            this.pnlMain.AutoScroll = true;
            this.pnlMain.Controls.Add(this.pnlMiddle);
            this.pnlMain.Controls.Add(this.pnlBottom);
            this.pnlMain.Controls.Add(this.pnlTop);
            this.pnlMain.Controls.Add(this.pictureBox1);
            this.pnlMain.Controls.Add(this.pnlViewImage);
            // 
            // pnlMiddle
            // 
            this.pnlMiddle.Name = "pnlMiddle";
            this.pnlMiddle.Location = new System.Drawing.Point(10, 88);
            this.pnlMiddle.Size = new System.Drawing.Size(845, 314);
            this.pnlMiddle.AutoScroll = true;
            this.pnlMiddle.Controls.Add(this.dgvAttachment);
            this.pnlMiddle.Controls.Add(this.pnlMiddleTop);
            this.pnlMiddle.Controls.Add(this.pnlMTop);
            // 
            // dgvAttachment
            // 
            this.dgvAttachment.Name = "dgvAttachment";
            this.dgvAttachment.Location = new System.Drawing.Point(10, 8);
            this.dgvAttachment.Size = new System.Drawing.Size(600, 180);
            this.dgvAttachment.AllowUserToAddRows = false;
            this.dgvAttachment.Columns.Add(this.srno);
            this.dgvAttachment.Columns.Add(this.doc_id);
            this.dgvAttachment.Columns.Add(this.doc_type);
            this.dgvAttachment.Columns.Add(this.submissiondatestring);
            this.dgvAttachment.Columns.Add(this.imagename);
            this.dgvAttachment.Columns.Add(this.image);
            this.dgvAttachment.Columns.Add(this.size);
            this.dgvAttachment.Columns.Add(this.view);
            this.dgvAttachment.Columns.Add(this.submissiondate);
            this.dgvAttachment.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvAttachment_CellContentClick);
            this.dgvAttachment.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dgvAttachment_DataError);
            this.dgvAttachment.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvAttachment_CellFormatting);
            // 
            // pnlMiddleTop
            // 
            this.pnlMiddleTop.Name = "pnlMiddleTop";
            this.pnlMiddleTop.Location = new System.Drawing.Point(620, 8);
            this.pnlMiddleTop.Size = new System.Drawing.Size(200, 60);
            this.pnlMiddleTop.AutoScroll = true;
            this.pnlMiddleTop.Controls.Add(this.label42);
            // 
            // label42
            // 
            this.label42.Name = "label42";
            this.label42.Location = new System.Drawing.Point(10, 8);
            this.label42.Size = new System.Drawing.Size(110, 23);
            this.label42.Text = "";
            // 
            // pnlMTop
            // 
            this.pnlMTop.Name = "pnlMTop";
            this.pnlMTop.Location = new System.Drawing.Point(10, 196);
            this.pnlMTop.Size = new System.Drawing.Size(815, 102);
            this.pnlMTop.AutoScroll = true;
            this.pnlMTop.Controls.Add(this.tblDocumentDetails);
            // 
            // tblDocumentDetails
            // 
            this.tblDocumentDetails.Name = "tblDocumentDetails";
            this.tblDocumentDetails.Location = new System.Drawing.Point(10, 8);
            this.tblDocumentDetails.Size = new System.Drawing.Size(785, 78);
            this.tblDocumentDetails.ColumnCount = 4;
            this.tblDocumentDetails.RowCount = 2;
            this.tblDocumentDetails.Controls.Add(this.label44);
            this.tblDocumentDetails.Controls.Add(this.cboDocumentType);
            this.tblDocumentDetails.Controls.Add(this.txtSourcePath);
            this.tblDocumentDetails.Controls.Add(this.label45);
            this.tblDocumentDetails.Controls.Add(this.btnBrowse);
            this.tblDocumentDetails.Controls.Add(this.btnAdd);
            this.tblDocumentDetails.Controls.Add(this.label48);
            this.tblDocumentDetails.Controls.Add(this.dtpSubmissionDate);
            // 
            // label44
            // 
            this.label44.Name = "label44";
            this.label44.Location = new System.Drawing.Point(10, 11);
            this.label44.Size = new System.Drawing.Size(110, 23);
            this.label44.Text = "Document Type :";
            // 
            // cboDocumentType
            // 
            this.cboDocumentType.Name = "cboDocumentType";
            this.cboDocumentType.Location = new System.Drawing.Point(125, 8);
            this.cboDocumentType.Size = new System.Drawing.Size(150, 23);
            this.cboDocumentType.FormattingEnabled = true;
            // 
            // txtSourcePath
            // 
            this.txtSourcePath.Name = "txtSourcePath";
            this.txtSourcePath.Location = new System.Drawing.Point(287, 8);
            this.txtSourcePath.Size = new System.Drawing.Size(150, 23);
            // 
            // label45
            // 
            this.label45.Name = "label45";
            this.label45.Location = new System.Drawing.Point(10, 40);
            this.label45.Size = new System.Drawing.Size(110, 23);
            this.label45.Text = "Submission Date :";
            // 
            // btnBrowse
            // 
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Location = new System.Drawing.Point(449, 8);
            this.btnBrowse.Size = new System.Drawing.Size(90, 23);
            this.btnBrowse.Text = "Browse";
            this.btnBrowse.UseVisualStyleBackColor = true;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // btnAdd
            // 
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Location = new System.Drawing.Point(551, 8);
            this.btnAdd.Size = new System.Drawing.Size(90, 23);
            this.btnAdd.Text = "Add";
            this.btnAdd.UseVisualStyleBackColor = true;
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // pnlBottom
            // 
            this.pnlBottom.Name = "pnlBottom";
            this.pnlBottom.Location = new System.Drawing.Point(10, 410);
            this.pnlBottom.Size = new System.Drawing.Size(326, 60);
            this.pnlBottom.AutoScroll = true;
            this.pnlBottom.Controls.Add(this.btnSave_Attachment);
            this.pnlBottom.Controls.Add(this.btnClose);
            this.pnlBottom.Controls.Add(this.btnReports);
            // 
            // btnSave_Attachment
            // 
            this.btnSave_Attachment.Name = "btnSave_Attachment";
            this.btnSave_Attachment.Location = new System.Drawing.Point(10, 8);
            this.btnSave_Attachment.Size = new System.Drawing.Size(90, 23);
            this.btnSave_Attachment.Text = "Save Attachment";
            this.btnSave_Attachment.UseVisualStyleBackColor = true;
            this.btnSave_Attachment.Click += new System.EventHandler(this.btnSave_Attachment_Click);
            // 
            // btnClose
            // 
            this.btnClose.Name = "btnClose";
            this.btnClose.Location = new System.Drawing.Point(112, 8);
            this.btnClose.Size = new System.Drawing.Size(90, 23);
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // pnlTop
            // 
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Location = new System.Drawing.Point(346, 410);
            this.pnlTop.Size = new System.Drawing.Size(574, 60);
            this.pnlTop.AutoScroll = true;
            this.pnlTop.Controls.Add(this.label46);
            this.pnlTop.Controls.Add(this.cboStudentName);
            this.pnlTop.Controls.Add(this.label47);
            this.pnlTop.Controls.Add(this.lnkClose);
            // 
            // label46
            // 
            this.label46.Name = "label46";
            this.label46.Location = new System.Drawing.Point(10, 11);
            this.label46.Size = new System.Drawing.Size(110, 23);
            this.label46.Text = "Student Name :";
            // 
            // cboStudentName
            // 
            this.cboStudentName.Name = "cboStudentName";
            this.cboStudentName.Location = new System.Drawing.Point(125, 8);
            this.cboStudentName.Size = new System.Drawing.Size(150, 23);
            this.cboStudentName.FormattingEnabled = true;
            this.cboStudentName.SelectedIndexChanged += new System.EventHandler(this.cboStudentName_SelectedIndexChanged);
            // 
            // label47
            // 
            this.label47.Name = "label47";
            this.label47.Location = new System.Drawing.Point(287, 11);
            this.label47.Size = new System.Drawing.Size(110, 23);
            this.label47.Text = "lnk Close :";
            // 
            // lnkClose
            // 
            this.lnkClose.Name = "lnkClose";
            this.lnkClose.Location = new System.Drawing.Point(402, 8);
            this.lnkClose.Size = new System.Drawing.Size(150, 23);
            this.lnkClose.Text = "lnk Close";
            this.lnkClose.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkClose_LinkClicked);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Location = new System.Drawing.Point(10, 8);
            this.pictureBox1.Size = new System.Drawing.Size(100, 70);
            // 
            // pnlViewImage
            // 
            this.pnlViewImage.Name = "pnlViewImage";
            this.pnlViewImage.Location = new System.Drawing.Point(10, 478);
            this.pnlViewImage.Size = new System.Drawing.Size(618, 96);
            this.pnlViewImage.AutoScroll = true;
            this.pnlViewImage.Visible = false;
            this.pnlViewImage.Controls.Add(this.pbDocument);
            this.pnlViewImage.Controls.Add(this.lnkDownload);
            this.pnlViewImage.Controls.Add(this.lnkPrint);
            this.pnlViewImage.Controls.Add(this.lnkCloseDocument);
            // 
            // pbDocument
            // 
            this.pbDocument.Name = "pbDocument";
            this.pbDocument.Location = new System.Drawing.Point(10, 8);
            this.pbDocument.Size = new System.Drawing.Size(100, 70);
            // 
            // lnkDownload
            // 
            this.lnkDownload.Name = "lnkDownload";
            this.lnkDownload.Location = new System.Drawing.Point(122, 8);
            this.lnkDownload.Size = new System.Drawing.Size(150, 23);
            this.lnkDownload.Text = "lnk Download";
            this.lnkDownload.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkDownload_LinkClicked);
            // 
            // lnkPrint
            // 
            this.lnkPrint.Name = "lnkPrint";
            this.lnkPrint.Location = new System.Drawing.Point(284, 8);
            this.lnkPrint.Size = new System.Drawing.Size(150, 23);
            this.lnkPrint.Text = "lnk Print";
            this.lnkPrint.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkPrint_LinkClicked);
            // 
            // lnkCloseDocument
            // 
            this.lnkCloseDocument.Name = "lnkCloseDocument";
            this.lnkCloseDocument.Location = new System.Drawing.Point(446, 8);
            this.lnkCloseDocument.Size = new System.Drawing.Size(150, 23);
            this.lnkCloseDocument.Text = "lnk Close Document";
            // 
            // label48
            // 
            this.label48.Name = "label48";
            this.label48.Location = new System.Drawing.Point(653, 8);
            this.label48.Size = new System.Drawing.Size(110, 23);
            this.label48.Text = "";
            // 
            // dtpSubmissionDate
            // 
            this.dtpSubmissionDate.Name = "dtpSubmissionDate";
            this.dtpSubmissionDate.Location = new System.Drawing.Point(125, 37);
            this.dtpSubmissionDate.Size = new System.Drawing.Size(110, 23);
            this.dtpSubmissionDate.Leave += new System.EventHandler(this.dtpSubmissionDate_Leave);
            // 
            // srno
            // 
            this.srno.Name = "srno";
            this.srno.HeaderText = "srno";
            // 
            // doc_id
            // 
            this.doc_id.Name = "doc_id";
            this.doc_id.HeaderText = "doc id";
            this.doc_id.Visible = false;
            // 
            // doc_type
            // 
            this.doc_type.Name = "doc_type";
            this.doc_type.HeaderText = "doc type";
            // 
            // submissiondatestring
            // 
            this.submissiondatestring.Name = "submissiondatestring";
            this.submissiondatestring.HeaderText = "submissiondatestring";
            // 
            // imagename
            // 
            this.imagename.Name = "imagename";
            this.imagename.HeaderText = "imagename";
            // 
            // image
            // 
            this.image.Name = "image";
            this.image.HeaderText = "image";
            this.image.Visible = false;
            this.image.ValueType = typeof(byte[]);
            this.image.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            // 
            // size
            // 
            this.size.Name = "size";
            this.size.HeaderText = "size";
            // 
            // view
            // 
            this.view.Name = "view";
            this.view.HeaderText = "view";
            // 
            // submissiondate
            // 
            this.submissiondate.Name = "submissiondate";
            this.submissiondate.HeaderText = "submissiondate";
            this.submissiondate.Visible = false;
            // 
            // btnReports
            // 
            this.btnReports.Name = "btnReports";
            this.btnReports.Location = new System.Drawing.Point(214, 8);
            this.btnReports.Size = new System.Drawing.Size(90, 23);
            this.btnReports.Text = "Reports";
            this.btnReports.UseVisualStyleBackColor = true;
            this.btnReports.Click += new System.EventHandler(this.btnReports_Click);
            // 
            // pictureBox2
            // 
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Location = new System.Drawing.Point(722, 8);
            this.pictureBox2.Size = new System.Drawing.Size(100, 70);
            // 
            // txtStudNameSearch
            // 
            this.txtStudNameSearch.Name = "txtStudNameSearch";
            this.txtStudNameSearch.Location = new System.Drawing.Point(10, 49);
            this.txtStudNameSearch.Size = new System.Drawing.Size(150, 23);
            this.txtStudNameSearch.TextChanged += new System.EventHandler(this.txtStudNameSearch_TextChanged);
            // 
            // label49
            // 
            this.label49.Name = "label49";
            this.label49.Location = new System.Drawing.Point(172, 49);
            this.label49.Size = new System.Drawing.Size(110, 23);
            this.label49.Text = "";
            // 
            // txtRemarks
            // 
            this.txtRemarks.Name = "txtRemarks";
            this.txtRemarks.Location = new System.Drawing.Point(125, 403);
            this.txtRemarks.Size = new System.Drawing.Size(150, 23);
            // 
            // label50
            // 
            this.label50.Name = "label50";
            this.label50.Location = new System.Drawing.Point(287, 403);
            this.label50.Size = new System.Drawing.Size(110, 23);
            this.label50.Text = "";
            // 
            // rdbDetails2
            // 
            this.rdbDetails2.Name = "rdbDetails2";
            this.rdbDetails2.Location = new System.Drawing.Point(294, 20);
            this.rdbDetails2.Size = new System.Drawing.Size(130, 23);
            this.rdbDetails2.Text = "Details2";
            this.rdbDetails2.UseVisualStyleBackColor = true;
            this.rdbDetails2.CheckedChanged += new System.EventHandler(this.rdbDetails2_CheckedChanged);
            // 
            // label51
            // 
            this.label51.Name = "label51";
            this.label51.Location = new System.Drawing.Point(336, 20);
            this.label51.Size = new System.Drawing.Size(110, 23);
            this.label51.Text = "";
            // 
            // btnHFont
            // 
            this.btnHFont.Name = "btnHFont";
            this.btnHFont.Location = new System.Drawing.Point(458, 20);
            this.btnHFont.Size = new System.Drawing.Size(90, 23);
            this.btnHFont.Text = "HFont";
            this.btnHFont.UseVisualStyleBackColor = true;
            this.btnHFont.Click += new System.EventHandler(this.btnHFont_Click);
            // 
            // btnHFColor
            // 
            this.btnHFColor.Name = "btnHFColor";
            this.btnHFColor.Location = new System.Drawing.Point(560, 20);
            this.btnHFColor.Size = new System.Drawing.Size(90, 23);
            this.btnHFColor.Text = "HFColor";
            this.btnHFColor.UseVisualStyleBackColor = true;
            this.btnHFColor.Click += new System.EventHandler(this.btnHFColor_Click);
            // 
            // label53
            // 
            this.label53.Name = "label53";
            this.label53.Location = new System.Drawing.Point(662, 20);
            this.label53.Size = new System.Drawing.Size(110, 23);
            this.label53.Text = "";
            // 
            // label52
            // 
            this.label52.Name = "label52";
            this.label52.Location = new System.Drawing.Point(784, 20);
            this.label52.Size = new System.Drawing.Size(110, 23);
            this.label52.Text = "";
            // 
            // frmStudentRegistrations
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(990, 640);
            this.Controls.Add(this.tabControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmStudentRegistrations";
            this.Text = "frm Student Registrations";
            this.KeyPreview = true;
            this.Load += new System.EventHandler(this.frmStudentRegistrations_Load);
            System.Windows.Forms.DataGridViewLinkColumn remove = new System.Windows.Forms.DataGridViewLinkColumn();
            remove.Name = "remove";
            remove.HeaderText = "Remove";
            this.dgvAttachment.Columns.Insert(8, remove);
            this.groupBox1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.pnlCollege.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.StudentDetails.ResumeLayout(false);
            this.IssuedMaterials.ResumeLayout(false);
            this.groupBox9.ResumeLayout(false);
            this.tbICard.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.grbFeesStruct.ResumeLayout(false);
            this.pnlICard.ResumeLayout(false);
            this.gbRegistrationDate.ResumeLayout(false);
            this.gbSearch.ResumeLayout(false);
            this.gbSettings.ResumeLayout(false);
            this.gbICardLayout.ResumeLayout(false);
            this.gbFont.ResumeLayout(false);
            this.gbIdType.ResumeLayout(false);
            this.pnlColorICard.ResumeLayout(false);
            this.groupBox7.ResumeLayout(false);
            this.tabDocument.ResumeLayout(false);
            this.pnlMain.ResumeLayout(false);
            this.pnlMiddle.ResumeLayout(false);
            this.pnlMiddleTop.ResumeLayout(false);
            this.pnlMTop.ResumeLayout(false);
            this.tblDocumentDetails.ResumeLayout(false);
            this.pnlBottom.ResumeLayout(false);
            this.pnlTop.ResumeLayout(false);
            this.pnlViewImage.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
