namespace VELLENO.Forms
{
    // The controls of studentEnquiry, laid out here: the pieces of the class declare them and their handlers but hold no
    // InitializeComponent. Each control goes into the tab, group or panel that the code uses it with; captions come from
    // the controls' names.
    partial class studentEnquiry
    {
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox1 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.grbFeesStruct = new System.Windows.Forms.GroupBox();
            this.txtTotalAmount = new System.Windows.Forms.Label();
            this.txtTaxAmount = new System.Windows.Forms.Label();
            this.lblFees = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.lblTax = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.dgSubject = new VELLENO.UserComponents.ClsGridControl(this.components);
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
            this.txtReference = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtEMail = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label14 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label29 = new System.Windows.Forms.Label();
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
            this.pb_snap = new System.Windows.Forms.PictureBox();
            this.openStudPhoto = new System.Windows.Forms.OpenFileDialog();
            this.label33 = new System.Windows.Forms.Label();
            this.txtHomeNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.gdvCourse = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.label32 = new System.Windows.Forms.Label();
            this.label30 = new System.Windows.Forms.Label();
            this.txtColegeName = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.tabFollowup = new System.Windows.Forms.TabPage();
            this.grbAddStatus = new System.Windows.Forms.GroupBox();
            this.txtStatus = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.rdbunproductive = new System.Windows.Forms.RadioButton();
            this.btnSaveStatus = new VELLENO.UserComponents.ComButton(this.components);
            this.rdbProductive = new System.Windows.Forms.RadioButton();
            this.lnkNew = new System.Windows.Forms.LinkLabel();
            this.cmbStatus = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label28 = new System.Windows.Forms.Label();
            this.gdview = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.cmbsubject = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label36 = new System.Windows.Forms.Label();
            this.cmbcourse = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label37 = new System.Windows.Forms.Label();
            this.txtSearchLname = new VELLENO.UserComponents.clsChar(this.components);
            this.txtSearchFname = new VELLENO.UserComponents.clsChar(this.components);
            this.label38 = new System.Windows.Forms.Label();
            this.label39 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnCancelStatus = new VELLENO.UserComponents.ComButton(this.components);
            this.lblStudent = new System.Windows.Forms.Label();
            this.label40 = new System.Windows.Forms.Label();
            this.label42 = new System.Windows.Forms.Label();
            this.label41 = new System.Windows.Forms.Label();
            this.chkInterested = new System.Windows.Forms.CheckBox();
            this.dtCallBack = new System.Windows.Forms.DateTimePicker();
            this.lblCallBackDate = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.txtRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnSaveCall = new VELLENO.UserComponents.ComButton(this.components);
            this.label35 = new System.Windows.Forms.Label();
            this.grdLastCallRemarks = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.rdbRegisteredCourse = new System.Windows.Forms.RadioButton();
            this.rdbEnquiryCourse = new System.Windows.Forms.RadioButton();
            this.rdbAll = new System.Windows.Forms.RadioButton();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.lblValidPernlCont = new System.Windows.Forms.Label();
            this.lblValidLastNm = new System.Windows.Forms.Label();
            this.ddlHearFrom = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblHearFrom = new System.Windows.Forms.Label();
            this.ddlCategory = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblCategory = new System.Windows.Forms.Label();
            this.txtTotalMonthlyAmt = new System.Windows.Forms.Label();
            this.txtMonthlyTaxAmt = new System.Windows.Forms.Label();
            this.lblMonthlyTax = new System.Windows.Forms.Label();
            this.MonthlyCourseFees = new System.Windows.Forms.Label();
            this.txtMonthlyFees = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.lblCount = new System.Windows.Forms.Label();
            this.dtEnquiryTo = new System.Windows.Forms.DateTimePicker();
            this.dtEnquiryFrom = new System.Windows.Forms.DateTimePicker();
            this.btnshow = new VELLENO.UserComponents.ComButton(this.components);
            this.chkDatewise = new System.Windows.Forms.CheckBox();
            this.Select = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.btnDeleteRemark = new VELLENO.UserComponents.ComButton(this.components);
            this.chkAll = new System.Windows.Forms.CheckBox();
            this.chkAllCourse = new System.Windows.Forms.CheckBox();
            this.select1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.txtF_FName = new VELLENO.UserComponents.clsChar(this.components);
            this.label19 = new System.Windows.Forms.Label();
            this.txtF_LName = new VELLENO.UserComponents.clsChar(this.components);
            this.cboState = new System.Windows.Forms.ComboBox();
            this.txtM_MName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtM_LName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtM_FName = new VELLENO.UserComponents.clsChar(this.components);
            this.label20 = new System.Windows.Forms.Label();
            this.txtF_MName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtPincode = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label50 = new System.Windows.Forms.Label();
            this.txtEnqRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label24 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.cboCity = new System.Windows.Forms.ComboBox();
            this.label26 = new System.Windows.Forms.Label();
            this.txtContactNo = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.txtMMob = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.txtFMob = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabDetails = new System.Windows.Forms.TabPage();
            this.pnlFollowupSearch = new System.Windows.Forms.Panel();
            this.btnFollowupReminder = new VELLENO.UserComponents.ComButton(this.components);
            this.btnEnquirySource = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox1.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.grbFeesStruct.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.pnlCollege.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.tabFollowup.SuspendLayout();
            this.grbAddStatus.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabDetails.SuspendLayout();
            this.pnlFollowupSearch.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Location = new System.Drawing.Point(10, 378);
            this.groupBox1.Size = new System.Drawing.Size(754, 60);
            this.groupBox1.AutoScroll = true;
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.btnDelete);
            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Controls.Add(this.btnClear);
            this.groupBox1.Controls.Add(this.btnSave);
            this.groupBox1.Controls.Add(this.btnFollowupReminder);
            this.groupBox1.Controls.Add(this.btnEnquirySource);
            // 
            // label1
            // 
            this.label1.Name = "label1";
            this.label1.Location = new System.Drawing.Point(10, 8);
            this.label1.Size = new System.Drawing.Size(110, 23);
            this.label1.Text = "";
            // 
            // groupBox5
            // 
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Location = new System.Drawing.Point(10, 446);
            this.groupBox5.Size = new System.Drawing.Size(200, 60);
            this.groupBox5.Text = "group Box5";
            // 
            // grbFeesStruct
            // 
            this.grbFeesStruct.Name = "grbFeesStruct";
            this.grbFeesStruct.Location = new System.Drawing.Point(10, 514);
            this.grbFeesStruct.Size = new System.Drawing.Size(874, 90);
            this.grbFeesStruct.Text = "grb Fees Struct";
            this.grbFeesStruct.Controls.Add(this.txtTotalAmount);
            this.grbFeesStruct.Controls.Add(this.txtTaxAmount);
            this.grbFeesStruct.Controls.Add(this.lblFees);
            this.grbFeesStruct.Controls.Add(this.label18);
            this.grbFeesStruct.Controls.Add(this.lblTax);
            this.grbFeesStruct.Controls.Add(this.label23);
            this.grbFeesStruct.Controls.Add(this.txtTotalMonthlyAmt);
            this.grbFeesStruct.Controls.Add(this.txtMonthlyTaxAmt);
            this.grbFeesStruct.Controls.Add(this.lblMonthlyTax);
            this.grbFeesStruct.Controls.Add(this.MonthlyCourseFees);
            this.grbFeesStruct.Controls.Add(this.txtMonthlyFees);
            this.grbFeesStruct.Controls.Add(this.label21);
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
            this.dgSubject.Location = new System.Drawing.Point(10, 612);
            this.dgSubject.Size = new System.Drawing.Size(600, 180);
            this.dgSubject.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgCourse_CellClick);
            this.dgSubject.Columns.Add(this.Select);
            // 
            // btnDelete
            // 
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Location = new System.Drawing.Point(132, 8);
            this.btnDelete.Size = new System.Drawing.Size(90, 23);
            this.btnDelete.Text = "Delete";
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Location = new System.Drawing.Point(234, 8);
            this.btnCancel.Size = new System.Drawing.Size(90, 23);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnClear
            // 
            this.btnClear.Name = "btnClear";
            this.btnClear.Location = new System.Drawing.Point(336, 8);
            this.btnClear.Size = new System.Drawing.Size(90, 23);
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnSave
            // 
            this.btnSave.Name = "btnSave";
            this.btnSave.Location = new System.Drawing.Point(438, 8);
            this.btnSave.Size = new System.Drawing.Size(90, 23);
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Location = new System.Drawing.Point(620, 612);
            this.groupBox2.Size = new System.Drawing.Size(200, 60);
            this.groupBox2.Text = "group Box2";
            // 
            // dtJoining
            // 
            this.dtJoining.Name = "dtJoining";
            this.dtJoining.Location = new System.Drawing.Point(10, 8);
            this.dtJoining.Size = new System.Drawing.Size(110, 23);
            this.dtJoining.ValueChanged += new System.EventHandler(this.dtJoining_ValueChanged);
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
            this.groupBox3.Location = new System.Drawing.Point(10, 800);
            this.groupBox3.Size = new System.Drawing.Size(200, 60);
            this.groupBox3.Text = "group Box3";
            // 
            // txtReference
            // 
            this.txtReference.Name = "txtReference";
            this.txtReference.Location = new System.Drawing.Point(653, 8);
            this.txtReference.Size = new System.Drawing.Size(150, 23);
            // 
            // txtEMail
            // 
            this.txtEMail.Name = "txtEMail";
            this.txtEMail.Location = new System.Drawing.Point(10, 37);
            this.txtEMail.Size = new System.Drawing.Size(150, 23);
            this.txtEMail.Leave += new System.EventHandler(this.txtEMail_Leave);
            // 
            // label14
            // 
            this.label14.Name = "label14";
            this.label14.Location = new System.Drawing.Point(456, 40);
            this.label14.Size = new System.Drawing.Size(110, 23);
            this.label14.Text = "LName :";
            // 
            // label13
            // 
            this.label13.Name = "label13";
            this.label13.Location = new System.Drawing.Point(10, 69);
            this.label13.Size = new System.Drawing.Size(110, 23);
            this.label13.Text = "MName :";
            // 
            // label29
            // 
            this.label29.Name = "label29";
            this.label29.Location = new System.Drawing.Point(287, 69);
            this.label29.Size = new System.Drawing.Size(110, 23);
            this.label29.Text = "FName :";
            // 
            // label12
            // 
            this.label12.Name = "label12";
            this.label12.Location = new System.Drawing.Point(666, 69);
            this.label12.Size = new System.Drawing.Size(110, 23);
            this.label12.Text = "Class :";
            // 
            // label11
            // 
            this.label11.Name = "label11";
            this.label11.Location = new System.Drawing.Point(10, 98);
            this.label11.Size = new System.Drawing.Size(110, 23);
            this.label11.Text = "Stream :";
            // 
            // label10
            // 
            this.label10.Name = "label10";
            this.label10.Location = new System.Drawing.Point(287, 98);
            this.label10.Size = new System.Drawing.Size(110, 23);
            this.label10.Text = "College :";
            // 
            // label9
            // 
            this.label9.Name = "label9";
            this.label9.Location = new System.Drawing.Point(10, 174);
            this.label9.Size = new System.Drawing.Size(110, 23);
            this.label9.Text = "Home No :";
            // 
            // label8
            // 
            this.label8.Name = "label8";
            this.label8.Location = new System.Drawing.Point(571, 203);
            this.label8.Size = new System.Drawing.Size(110, 23);
            this.label8.Text = "F FName :";
            // 
            // rdoFemail
            // 
            this.rdoFemail.Name = "rdoFemail";
            this.rdoFemail.Location = new System.Drawing.Point(172, 37);
            this.rdoFemail.Size = new System.Drawing.Size(130, 23);
            this.rdoFemail.Text = "Femail";
            this.rdoFemail.UseVisualStyleBackColor = true;
            // 
            // rdoMail
            // 
            this.rdoMail.Name = "rdoMail";
            this.rdoMail.Location = new System.Drawing.Point(314, 37);
            this.rdoMail.Size = new System.Drawing.Size(130, 23);
            this.rdoMail.Text = "Mail";
            this.rdoMail.UseVisualStyleBackColor = true;
            // 
            // label7
            // 
            this.label7.Name = "label7";
            this.label7.Location = new System.Drawing.Point(132, 232);
            this.label7.Size = new System.Drawing.Size(110, 23);
            this.label7.Text = "F LName :";
            // 
            // label6
            // 
            this.label6.Name = "label6";
            this.label6.Location = new System.Drawing.Point(409, 232);
            this.label6.Size = new System.Drawing.Size(110, 23);
            this.label6.Text = "State :";
            // 
            // label5
            // 
            this.label5.Name = "label5";
            this.label5.Location = new System.Drawing.Point(10, 261);
            this.label5.Size = new System.Drawing.Size(110, 23);
            this.label5.Text = "M MName :";
            // 
            // label4
            // 
            this.label4.Name = "label4";
            this.label4.Location = new System.Drawing.Point(287, 261);
            this.label4.Size = new System.Drawing.Size(110, 23);
            this.label4.Text = "M LName :";
            // 
            // label3
            // 
            this.label3.Name = "label3";
            this.label3.Location = new System.Drawing.Point(564, 261);
            this.label3.Size = new System.Drawing.Size(110, 23);
            this.label3.Text = "M FName :";
            // 
            // txtLName
            // 
            this.txtLName.Name = "txtLName";
            this.txtLName.Location = new System.Drawing.Point(571, 37);
            this.txtLName.Size = new System.Drawing.Size(150, 23);
            this.txtLName.Leave += new System.EventHandler(this.txtLName_Leave);
            // 
            // txtMName
            // 
            this.txtMName.Name = "txtMName";
            this.txtMName.Location = new System.Drawing.Point(125, 66);
            this.txtMName.Size = new System.Drawing.Size(150, 23);
            this.txtMName.Leave += new System.EventHandler(this.txtMName_Leave);
            // 
            // txtFName
            // 
            this.txtFName.Name = "txtFName";
            this.txtFName.Location = new System.Drawing.Point(402, 66);
            this.txtFName.Size = new System.Drawing.Size(150, 23);
            this.txtFName.Leave += new System.EventHandler(this.txtFName_Leave);
            // 
            // label2
            // 
            this.label2.Name = "label2";
            this.label2.Location = new System.Drawing.Point(132, 290);
            this.label2.Size = new System.Drawing.Size(110, 23);
            this.label2.Text = "F MName :";
            // 
            // pnlCollege
            // 
            this.pnlCollege.Name = "pnlCollege";
            this.pnlCollege.Location = new System.Drawing.Point(220, 800);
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
            this.btnColPnlClose.Click += new System.EventHandler(this.btnColPnlClose_Click);
            // 
            // btnColegesave
            // 
            this.btnColegesave.Name = "btnColegesave";
            this.btnColegesave.Location = new System.Drawing.Point(112, 8);
            this.btnColegesave.Size = new System.Drawing.Size(90, 23);
            this.btnColegesave.Text = "Colegesave";
            this.btnColegesave.UseVisualStyleBackColor = true;
            this.btnColegesave.Click += new System.EventHandler(this.btnColegesave_Click);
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
            this.groupBox4.Location = new System.Drawing.Point(731, 800);
            this.groupBox4.Size = new System.Drawing.Size(200, 60);
            this.groupBox4.Text = "group Box4";
            // 
            // label17
            // 
            this.label17.Name = "label17";
            this.label17.Location = new System.Drawing.Point(409, 290);
            this.label17.Size = new System.Drawing.Size(110, 23);
            this.label17.Text = "Pincode :";
            // 
            // btnNewCollege
            // 
            this.btnNewCollege.Name = "btnNewCollege";
            this.btnNewCollege.Location = new System.Drawing.Point(564, 66);
            this.btnNewCollege.Size = new System.Drawing.Size(90, 23);
            this.btnNewCollege.Text = "New College";
            this.btnNewCollege.UseVisualStyleBackColor = true;
            this.btnNewCollege.Click += new System.EventHandler(this.btnNewCollege_Click);
            // 
            // txtClass
            // 
            this.txtClass.Name = "txtClass";
            this.txtClass.Location = new System.Drawing.Point(781, 66);
            this.txtClass.Size = new System.Drawing.Size(150, 23);
            // 
            // txtStream
            // 
            this.txtStream.Name = "txtStream";
            this.txtStream.Location = new System.Drawing.Point(125, 95);
            this.txtStream.Size = new System.Drawing.Size(150, 23);
            // 
            // label16
            // 
            this.label16.Name = "label16";
            this.label16.Location = new System.Drawing.Point(10, 319);
            this.label16.Size = new System.Drawing.Size(110, 23);
            this.label16.Text = "Enq Remarks :";
            // 
            // cmbCollege
            // 
            this.cmbCollege.Name = "cmbCollege";
            this.cmbCollege.Location = new System.Drawing.Point(402, 95);
            this.cmbCollege.Size = new System.Drawing.Size(150, 23);
            this.cmbCollege.FormattingEnabled = true;
            // 
            // label15
            // 
            this.label15.Name = "label15";
            this.label15.Location = new System.Drawing.Point(531, 319);
            this.label15.Size = new System.Drawing.Size(110, 23);
            this.label15.Text = "City :";
            // 
            // pb_snap
            // 
            this.pb_snap.Name = "pb_snap";
            this.pb_snap.Location = new System.Drawing.Point(564, 95);
            this.pb_snap.Size = new System.Drawing.Size(100, 70);
            this.pb_snap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pb_snap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pb_snap.Click += new System.EventHandler(this.pb_snap_Click);
            // 
            // label33
            // 
            this.label33.Name = "label33";
            this.label33.Location = new System.Drawing.Point(10, 348);
            this.label33.Size = new System.Drawing.Size(110, 23);
            this.label33.Text = "Contact No :";
            this.label33.Click += new System.EventHandler(this.label33_Click);
            this.label33.MouseHover += new System.EventHandler(this.label33_MouseHover);
            this.label33.MouseLeave += new System.EventHandler(this.label33_MouseLeave);
            // 
            // txtHomeNo
            // 
            this.txtHomeNo.Name = "txtHomeNo";
            this.txtHomeNo.Location = new System.Drawing.Point(125, 171);
            this.txtHomeNo.Size = new System.Drawing.Size(150, 23);
            this.txtHomeNo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtHomeNo_KeyPress);
            // 
            // gdvCourse
            // 
            this.gdvCourse.Name = "gdvCourse";
            this.gdvCourse.Location = new System.Drawing.Point(10, 868);
            this.gdvCourse.Size = new System.Drawing.Size(600, 180);
            this.gdvCourse.Columns.Add(this.select1);
            this.gdvCourse.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvCourse_CellClick);
            // 
            // label32
            // 
            this.label32.Name = "label32";
            this.label32.Location = new System.Drawing.Point(287, 348);
            this.label32.Size = new System.Drawing.Size(110, 23);
            this.label32.Text = "MMob :";
            // 
            // label30
            // 
            this.label30.Name = "label30";
            this.label30.Location = new System.Drawing.Point(564, 348);
            this.label30.Size = new System.Drawing.Size(110, 23);
            this.label30.Text = "FMob :";
            // 
            // txtColegeName
            // 
            this.txtColegeName.Name = "txtColegeName";
            this.txtColegeName.Location = new System.Drawing.Point(329, 8);
            this.txtColegeName.Size = new System.Drawing.Size(150, 23);
            // 
            // tabFollowup
            // 
            this.tabFollowup.Name = "tabFollowup";
            this.tabFollowup.Location = new System.Drawing.Point(10, 8);
            this.tabFollowup.Text = "Followup";
            this.tabFollowup.AutoScroll = true;
            this.tabFollowup.Controls.Add(this.gdview);
            this.tabFollowup.Controls.Add(this.panel1);
            this.tabFollowup.Controls.Add(this.grdLastCallRemarks);
            this.tabFollowup.Controls.Add(this.pnlFollowupSearch);
            // 
            // grbAddStatus
            // 
            this.grbAddStatus.Name = "grbAddStatus";
            this.grbAddStatus.Location = new System.Drawing.Point(10, 99);
            this.grbAddStatus.Size = new System.Drawing.Size(670, 61);
            this.grbAddStatus.Text = "grb Add Status";
            this.grbAddStatus.Visible = false;
            this.grbAddStatus.Controls.Add(this.txtStatus);
            this.grbAddStatus.Controls.Add(this.rdbunproductive);
            this.grbAddStatus.Controls.Add(this.btnSaveStatus);
            this.grbAddStatus.Controls.Add(this.rdbProductive);
            this.grbAddStatus.Controls.Add(this.btnCancelStatus);
            // 
            // txtStatus
            // 
            this.txtStatus.Name = "txtStatus";
            this.txtStatus.Location = new System.Drawing.Point(10, 20);
            this.txtStatus.Size = new System.Drawing.Size(150, 23);
            // 
            // rdbunproductive
            // 
            this.rdbunproductive.Name = "rdbunproductive";
            this.rdbunproductive.Location = new System.Drawing.Point(172, 20);
            this.rdbunproductive.Size = new System.Drawing.Size(130, 23);
            this.rdbunproductive.Text = "rdbunproductive";
            this.rdbunproductive.UseVisualStyleBackColor = true;
            // 
            // btnSaveStatus
            // 
            this.btnSaveStatus.Name = "btnSaveStatus";
            this.btnSaveStatus.Location = new System.Drawing.Point(314, 20);
            this.btnSaveStatus.Size = new System.Drawing.Size(90, 23);
            this.btnSaveStatus.Text = "Save Status";
            this.btnSaveStatus.UseVisualStyleBackColor = true;
            this.btnSaveStatus.Click += new System.EventHandler(this.btnSaveStatus_Click);
            // 
            // rdbProductive
            // 
            this.rdbProductive.Name = "rdbProductive";
            this.rdbProductive.Location = new System.Drawing.Point(416, 20);
            this.rdbProductive.Size = new System.Drawing.Size(130, 23);
            this.rdbProductive.Text = "Productive";
            this.rdbProductive.UseVisualStyleBackColor = true;
            // 
            // lnkNew
            // 
            this.lnkNew.Name = "lnkNew";
            this.lnkNew.Location = new System.Drawing.Point(10, 8);
            this.lnkNew.Size = new System.Drawing.Size(150, 23);
            this.lnkNew.Text = "lnk New";
            this.lnkNew.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkNew_LinkClicked);
            // 
            // cmbStatus
            // 
            this.cmbStatus.Name = "cmbStatus";
            this.cmbStatus.Location = new System.Drawing.Point(172, 8);
            this.cmbStatus.Size = new System.Drawing.Size(150, 23);
            this.cmbStatus.FormattingEnabled = true;
            this.cmbStatus.SelectedIndexChanged += new System.EventHandler(this.cmbStatus_SelectedIndexChanged);
            // 
            // label28
            // 
            this.label28.Name = "label28";
            this.label28.Location = new System.Drawing.Point(10, 40);
            this.label28.Size = new System.Drawing.Size(110, 23);
            this.label28.Text = "Call Back :";
            // 
            // gdview
            // 
            this.gdview.Name = "gdview";
            this.gdview.Location = new System.Drawing.Point(10, 8);
            this.gdview.Size = new System.Drawing.Size(600, 180);
            this.gdview.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdview_CellClick);
            // 
            // cmbsubject
            // 
            this.cmbsubject.Name = "cmbsubject";
            this.cmbsubject.Location = new System.Drawing.Point(10, 8);
            this.cmbsubject.Size = new System.Drawing.Size(150, 23);
            this.cmbsubject.FormattingEnabled = true;
            // 
            // label36
            // 
            this.label36.Name = "label36";
            this.label36.Location = new System.Drawing.Point(172, 11);
            this.label36.Size = new System.Drawing.Size(110, 23);
            this.label36.Text = "cmbcourse :";
            // 
            // cmbcourse
            // 
            this.cmbcourse.Name = "cmbcourse";
            this.cmbcourse.Location = new System.Drawing.Point(287, 8);
            this.cmbcourse.Size = new System.Drawing.Size(150, 23);
            this.cmbcourse.FormattingEnabled = true;
            this.cmbcourse.SelectedIndexChanged += new System.EventHandler(this.cmbcourse_SelectedIndexChanged);
            // 
            // label37
            // 
            this.label37.Name = "label37";
            this.label37.Location = new System.Drawing.Point(449, 11);
            this.label37.Size = new System.Drawing.Size(110, 23);
            this.label37.Text = "Search Lname :";
            // 
            // txtSearchLname
            // 
            this.txtSearchLname.Name = "txtSearchLname";
            this.txtSearchLname.Location = new System.Drawing.Point(564, 8);
            this.txtSearchLname.Size = new System.Drawing.Size(150, 23);
            // 
            // txtSearchFname
            // 
            this.txtSearchFname.Name = "txtSearchFname";
            this.txtSearchFname.Location = new System.Drawing.Point(726, 8);
            this.txtSearchFname.Size = new System.Drawing.Size(150, 23);
            // 
            // label38
            // 
            this.label38.Name = "label38";
            this.label38.Location = new System.Drawing.Point(660, 40);
            this.label38.Size = new System.Drawing.Size(110, 23);
            this.label38.Text = "Enquiry To :";
            // 
            // label39
            // 
            this.label39.Name = "label39";
            this.label39.Location = new System.Drawing.Point(10, 69);
            this.label39.Size = new System.Drawing.Size(110, 23);
            this.label39.Text = "Enquiry From :";
            // 
            // panel1
            // 
            this.panel1.Name = "panel1";
            this.panel1.Location = new System.Drawing.Point(10, 196);
            this.panel1.Size = new System.Drawing.Size(880, 176);
            this.panel1.AutoScroll = true;
            this.panel1.Controls.Add(this.grbAddStatus);
            this.panel1.Controls.Add(this.lnkNew);
            this.panel1.Controls.Add(this.cmbStatus);
            this.panel1.Controls.Add(this.label28);
            this.panel1.Controls.Add(this.lblStudent);
            this.panel1.Controls.Add(this.label40);
            this.panel1.Controls.Add(this.label42);
            this.panel1.Controls.Add(this.label41);
            this.panel1.Controls.Add(this.chkInterested);
            this.panel1.Controls.Add(this.dtCallBack);
            this.panel1.Controls.Add(this.lblCallBackDate);
            this.panel1.Controls.Add(this.label34);
            this.panel1.Controls.Add(this.txtRemarks);
            this.panel1.Controls.Add(this.btnSaveCall);
            this.panel1.Controls.Add(this.label35);
            this.panel1.Controls.Add(this.btnDeleteRemark);
            // 
            // btnCancelStatus
            // 
            this.btnCancelStatus.Name = "btnCancelStatus";
            this.btnCancelStatus.Location = new System.Drawing.Point(558, 20);
            this.btnCancelStatus.Size = new System.Drawing.Size(90, 23);
            this.btnCancelStatus.Text = "Cancel Status";
            this.btnCancelStatus.UseVisualStyleBackColor = true;
            this.btnCancelStatus.Click += new System.EventHandler(this.btnCancelStatus_Click);
            // 
            // lblStudent
            // 
            this.lblStudent.Name = "lblStudent";
            this.lblStudent.Location = new System.Drawing.Point(334, 8);
            this.lblStudent.Size = new System.Drawing.Size(110, 23);
            this.lblStudent.Text = "Student";
            // 
            // label40
            // 
            this.label40.Name = "label40";
            this.label40.Location = new System.Drawing.Point(491, 40);
            this.label40.Size = new System.Drawing.Size(110, 23);
            this.label40.Text = "Remarks :";
            // 
            // label42
            // 
            this.label42.Name = "label42";
            this.label42.Location = new System.Drawing.Point(456, 8);
            this.label42.Size = new System.Drawing.Size(110, 23);
            this.label42.Text = "";
            // 
            // label41
            // 
            this.label41.Name = "label41";
            this.label41.Location = new System.Drawing.Point(578, 8);
            this.label41.Size = new System.Drawing.Size(110, 23);
            this.label41.Text = "";
            // 
            // chkInterested
            // 
            this.chkInterested.Name = "chkInterested";
            this.chkInterested.Location = new System.Drawing.Point(700, 8);
            this.chkInterested.Size = new System.Drawing.Size(130, 23);
            this.chkInterested.Text = "Interested";
            this.chkInterested.UseVisualStyleBackColor = true;
            // 
            // dtCallBack
            // 
            this.dtCallBack.Name = "dtCallBack";
            this.dtCallBack.Location = new System.Drawing.Point(125, 37);
            this.dtCallBack.Size = new System.Drawing.Size(110, 23);
            this.dtCallBack.ValueChanged += new System.EventHandler(this.dtCallBack_ValueChanged);
            // 
            // lblCallBackDate
            // 
            this.lblCallBackDate.Name = "lblCallBackDate";
            this.lblCallBackDate.Location = new System.Drawing.Point(247, 37);
            this.lblCallBackDate.Size = new System.Drawing.Size(110, 23);
            this.lblCallBackDate.Text = "Call Back Date";
            // 
            // label34
            // 
            this.label34.Name = "label34";
            this.label34.Location = new System.Drawing.Point(369, 37);
            this.label34.Size = new System.Drawing.Size(110, 23);
            this.label34.Text = "";
            // 
            // txtRemarks
            // 
            this.txtRemarks.Name = "txtRemarks";
            this.txtRemarks.Location = new System.Drawing.Point(606, 37);
            this.txtRemarks.Size = new System.Drawing.Size(150, 23);
            // 
            // btnSaveCall
            // 
            this.btnSaveCall.Name = "btnSaveCall";
            this.btnSaveCall.Location = new System.Drawing.Point(768, 37);
            this.btnSaveCall.Size = new System.Drawing.Size(90, 23);
            this.btnSaveCall.Text = "Save Call";
            this.btnSaveCall.UseVisualStyleBackColor = true;
            this.btnSaveCall.Click += new System.EventHandler(this.btnSaveCall_Click);
            // 
            // label35
            // 
            this.label35.Name = "label35";
            this.label35.Location = new System.Drawing.Point(10, 66);
            this.label35.Size = new System.Drawing.Size(110, 23);
            this.label35.Text = "";
            // 
            // grdLastCallRemarks
            // 
            this.grdLastCallRemarks.Name = "grdLastCallRemarks";
            this.grdLastCallRemarks.Location = new System.Drawing.Point(10, 380);
            this.grdLastCallRemarks.Size = new System.Drawing.Size(600, 180);
            // 
            // rdbRegisteredCourse
            // 
            this.rdbRegisteredCourse.Name = "rdbRegisteredCourse";
            this.rdbRegisteredCourse.Location = new System.Drawing.Point(10, 37);
            this.rdbRegisteredCourse.Size = new System.Drawing.Size(130, 23);
            this.rdbRegisteredCourse.Text = "Registered Course";
            this.rdbRegisteredCourse.UseVisualStyleBackColor = true;
            // 
            // rdbEnquiryCourse
            // 
            this.rdbEnquiryCourse.Name = "rdbEnquiryCourse";
            this.rdbEnquiryCourse.Location = new System.Drawing.Point(152, 37);
            this.rdbEnquiryCourse.Size = new System.Drawing.Size(130, 23);
            this.rdbEnquiryCourse.Text = "Enquiry Course";
            this.rdbEnquiryCourse.UseVisualStyleBackColor = true;
            // 
            // rdbAll
            // 
            this.rdbAll.Name = "rdbAll";
            this.rdbAll.Location = new System.Drawing.Point(294, 37);
            this.rdbAll.Size = new System.Drawing.Size(130, 23);
            this.rdbAll.Text = "All";
            this.rdbAll.UseVisualStyleBackColor = true;
            // 
            // comButton1
            // 
            this.comButton1.Name = "comButton1";
            this.comButton1.Location = new System.Drawing.Point(436, 37);
            this.comButton1.Size = new System.Drawing.Size(90, 23);
            this.comButton1.Text = "com Button1";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // lblValidPernlCont
            // 
            this.lblValidPernlCont.Name = "lblValidPernlCont";
            this.lblValidPernlCont.Location = new System.Drawing.Point(287, 171);
            this.lblValidPernlCont.Size = new System.Drawing.Size(110, 23);
            this.lblValidPernlCont.Text = "";
            // 
            // lblValidLastNm
            // 
            this.lblValidLastNm.Name = "lblValidLastNm";
            this.lblValidLastNm.Location = new System.Drawing.Point(409, 171);
            this.lblValidLastNm.Size = new System.Drawing.Size(110, 23);
            this.lblValidLastNm.Text = "";
            // 
            // ddlHearFrom
            // 
            this.ddlHearFrom.Name = "ddlHearFrom";
            this.ddlHearFrom.Location = new System.Drawing.Point(646, 171);
            this.ddlHearFrom.Size = new System.Drawing.Size(150, 23);
            this.ddlHearFrom.FormattingEnabled = true;
            this.ddlHearFrom.Items.AddRange(new object[] { "Select", "Newspaper", "Friends", "Pamphlet", "Hoarding", "Internet", "Other" });
            // 
            // lblHearFrom
            // 
            this.lblHearFrom.Name = "lblHearFrom";
            this.lblHearFrom.Location = new System.Drawing.Point(531, 174);
            this.lblHearFrom.Size = new System.Drawing.Size(110, 23);
            this.lblHearFrom.Text = "Hear From :";
            // 
            // ddlCategory
            // 
            this.ddlCategory.Name = "ddlCategory";
            this.ddlCategory.Location = new System.Drawing.Point(125, 200);
            this.ddlCategory.Size = new System.Drawing.Size(150, 23);
            this.ddlCategory.FormattingEnabled = true;
            this.ddlCategory.Items.AddRange(new object[] { "Select", "OPEN", "SC", "ST", "NT", "OBC", "VJ", "OTHER..." });
            // 
            // lblCategory
            // 
            this.lblCategory.Name = "lblCategory";
            this.lblCategory.Location = new System.Drawing.Point(10, 203);
            this.lblCategory.Size = new System.Drawing.Size(110, 23);
            this.lblCategory.Text = "Category :";
            // 
            // txtTotalMonthlyAmt
            // 
            this.txtTotalMonthlyAmt.Name = "txtTotalMonthlyAmt";
            this.txtTotalMonthlyAmt.Location = new System.Drawing.Point(742, 20);
            this.txtTotalMonthlyAmt.Size = new System.Drawing.Size(110, 23);
            this.txtTotalMonthlyAmt.Text = "Total Monthly Amt";
            // 
            // txtMonthlyTaxAmt
            // 
            this.txtMonthlyTaxAmt.Name = "txtMonthlyTaxAmt";
            this.txtMonthlyTaxAmt.Location = new System.Drawing.Point(10, 49);
            this.txtMonthlyTaxAmt.Size = new System.Drawing.Size(110, 23);
            this.txtMonthlyTaxAmt.Text = "Monthly Tax Amt";
            // 
            // lblMonthlyTax
            // 
            this.lblMonthlyTax.Name = "lblMonthlyTax";
            this.lblMonthlyTax.Location = new System.Drawing.Point(132, 49);
            this.lblMonthlyTax.Size = new System.Drawing.Size(110, 23);
            this.lblMonthlyTax.Text = "Monthly Tax";
            // 
            // MonthlyCourseFees
            // 
            this.MonthlyCourseFees.Name = "MonthlyCourseFees";
            this.MonthlyCourseFees.Location = new System.Drawing.Point(254, 49);
            this.MonthlyCourseFees.Size = new System.Drawing.Size(110, 23);
            this.MonthlyCourseFees.Text = "Monthly Course Fees";
            // 
            // txtMonthlyFees
            // 
            this.txtMonthlyFees.Name = "txtMonthlyFees";
            this.txtMonthlyFees.Location = new System.Drawing.Point(376, 49);
            this.txtMonthlyFees.Size = new System.Drawing.Size(110, 23);
            this.txtMonthlyFees.Text = "Monthly Fees";
            // 
            // label21
            // 
            this.label21.Name = "label21";
            this.label21.Location = new System.Drawing.Point(498, 49);
            this.label21.Size = new System.Drawing.Size(110, 23);
            this.label21.Text = "";
            // 
            // lblCount
            // 
            this.lblCount.Name = "lblCount";
            this.lblCount.Location = new System.Drawing.Point(538, 37);
            this.lblCount.Size = new System.Drawing.Size(110, 23);
            this.lblCount.Text = "Count";
            // 
            // dtEnquiryTo
            // 
            this.dtEnquiryTo.Name = "dtEnquiryTo";
            this.dtEnquiryTo.Location = new System.Drawing.Point(775, 37);
            this.dtEnquiryTo.Size = new System.Drawing.Size(110, 23);
            // 
            // dtEnquiryFrom
            // 
            this.dtEnquiryFrom.Name = "dtEnquiryFrom";
            this.dtEnquiryFrom.Location = new System.Drawing.Point(125, 66);
            this.dtEnquiryFrom.Size = new System.Drawing.Size(110, 23);
            // 
            // btnshow
            // 
            this.btnshow.Name = "btnshow";
            this.btnshow.Location = new System.Drawing.Point(247, 66);
            this.btnshow.Size = new System.Drawing.Size(90, 23);
            this.btnshow.Text = "btnshow";
            this.btnshow.UseVisualStyleBackColor = true;
            this.btnshow.Click += new System.EventHandler(this.btnshow_Click);
            this.btnshow.Click += new System.EventHandler(this.btnshow_Click_1);
            // 
            // chkDatewise
            // 
            this.chkDatewise.Name = "chkDatewise";
            this.chkDatewise.Location = new System.Drawing.Point(349, 66);
            this.chkDatewise.Size = new System.Drawing.Size(130, 23);
            this.chkDatewise.Text = "Datewise";
            this.chkDatewise.UseVisualStyleBackColor = true;
            this.chkDatewise.CheckedChanged += new System.EventHandler(this.chkDatewise_CheckedChanged);
            // 
            // Select
            // 
            this.Select.Name = "Select";
            this.Select.HeaderText = "Select";
            // 
            // btnDeleteRemark
            // 
            this.btnDeleteRemark.Name = "btnDeleteRemark";
            this.btnDeleteRemark.Location = new System.Drawing.Point(132, 66);
            this.btnDeleteRemark.Size = new System.Drawing.Size(90, 23);
            this.btnDeleteRemark.Text = "Delete Remark";
            this.btnDeleteRemark.UseVisualStyleBackColor = true;
            this.btnDeleteRemark.Click += new System.EventHandler(this.btnDeleteRemark_Click);
            // 
            // chkAll
            // 
            this.chkAll.Name = "chkAll";
            this.chkAll.Location = new System.Drawing.Point(287, 200);
            this.chkAll.Size = new System.Drawing.Size(130, 23);
            this.chkAll.Text = "All";
            this.chkAll.UseVisualStyleBackColor = true;
            this.chkAll.CheckedChanged += new System.EventHandler(this.chkAll_CheckedChanged);
            // 
            // chkAllCourse
            // 
            this.chkAllCourse.Name = "chkAllCourse";
            this.chkAllCourse.Location = new System.Drawing.Point(429, 200);
            this.chkAllCourse.Size = new System.Drawing.Size(130, 23);
            this.chkAllCourse.Text = "All Course";
            this.chkAllCourse.UseVisualStyleBackColor = true;
            this.chkAllCourse.CheckedChanged += new System.EventHandler(this.chkAllCourse_CheckedChanged);
            // 
            // select1
            // 
            this.select1.Name = "select1";
            this.select1.HeaderText = "select1";
            // 
            // txtF_FName
            // 
            this.txtF_FName.Name = "txtF_FName";
            this.txtF_FName.Location = new System.Drawing.Point(686, 200);
            this.txtF_FName.Size = new System.Drawing.Size(150, 23);
            // 
            // label19
            // 
            this.label19.Name = "label19";
            this.label19.Location = new System.Drawing.Point(10, 229);
            this.label19.Size = new System.Drawing.Size(110, 23);
            this.label19.Text = "";
            // 
            // txtF_LName
            // 
            this.txtF_LName.Name = "txtF_LName";
            this.txtF_LName.Location = new System.Drawing.Point(247, 229);
            this.txtF_LName.Size = new System.Drawing.Size(150, 23);
            // 
            // cboState
            // 
            this.cboState.Name = "cboState";
            this.cboState.Location = new System.Drawing.Point(524, 229);
            this.cboState.Size = new System.Drawing.Size(150, 23);
            this.cboState.FormattingEnabled = true;
            // 
            // txtM_MName
            // 
            this.txtM_MName.Name = "txtM_MName";
            this.txtM_MName.Location = new System.Drawing.Point(125, 258);
            this.txtM_MName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtM_LName
            // 
            this.txtM_LName.Name = "txtM_LName";
            this.txtM_LName.Location = new System.Drawing.Point(402, 258);
            this.txtM_LName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtM_FName
            // 
            this.txtM_FName.Name = "txtM_FName";
            this.txtM_FName.Location = new System.Drawing.Point(679, 258);
            this.txtM_FName.Size = new System.Drawing.Size(150, 23);
            // 
            // label20
            // 
            this.label20.Name = "label20";
            this.label20.Location = new System.Drawing.Point(10, 287);
            this.label20.Size = new System.Drawing.Size(110, 23);
            this.label20.Text = "";
            // 
            // txtF_MName
            // 
            this.txtF_MName.Name = "txtF_MName";
            this.txtF_MName.Location = new System.Drawing.Point(247, 287);
            this.txtF_MName.Size = new System.Drawing.Size(150, 23);
            // 
            // txtPincode
            // 
            this.txtPincode.Name = "txtPincode";
            this.txtPincode.Location = new System.Drawing.Point(524, 287);
            this.txtPincode.Size = new System.Drawing.Size(150, 23);
            // 
            // label50
            // 
            this.label50.Name = "label50";
            this.label50.Location = new System.Drawing.Point(686, 287);
            this.label50.Size = new System.Drawing.Size(110, 23);
            this.label50.Text = "";
            // 
            // txtEnqRemarks
            // 
            this.txtEnqRemarks.Name = "txtEnqRemarks";
            this.txtEnqRemarks.Location = new System.Drawing.Point(125, 316);
            this.txtEnqRemarks.Size = new System.Drawing.Size(150, 23);
            // 
            // label24
            // 
            this.label24.Name = "label24";
            this.label24.Location = new System.Drawing.Point(287, 316);
            this.label24.Size = new System.Drawing.Size(110, 23);
            this.label24.Text = "";
            // 
            // label25
            // 
            this.label25.Name = "label25";
            this.label25.Location = new System.Drawing.Point(409, 316);
            this.label25.Size = new System.Drawing.Size(110, 23);
            this.label25.Text = "";
            // 
            // cboCity
            // 
            this.cboCity.Name = "cboCity";
            this.cboCity.Location = new System.Drawing.Point(646, 316);
            this.cboCity.Size = new System.Drawing.Size(150, 23);
            this.cboCity.FormattingEnabled = true;
            // 
            // label26
            // 
            this.label26.Name = "label26";
            this.label26.Location = new System.Drawing.Point(808, 316);
            this.label26.Size = new System.Drawing.Size(110, 23);
            this.label26.Text = "";
            // 
            // txtContactNo
            // 
            this.txtContactNo.Name = "txtContactNo";
            this.txtContactNo.Location = new System.Drawing.Point(125, 345);
            this.txtContactNo.Size = new System.Drawing.Size(150, 23);
            // 
            // txtMMob
            // 
            this.txtMMob.Name = "txtMMob";
            this.txtMMob.Location = new System.Drawing.Point(402, 345);
            this.txtMMob.Size = new System.Drawing.Size(150, 23);
            // 
            // txtFMob
            // 
            this.txtFMob.Name = "txtFMob";
            this.txtFMob.Location = new System.Drawing.Point(679, 345);
            this.txtFMob.Size = new System.Drawing.Size(150, 23);
            // 
            // tabControl1
            // 
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.Location = new System.Drawing.Point(10, 8);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.TabPages.Add(this.tabFollowup);
            this.tabControl1.TabPages.Add(this.tabDetails);
            this.tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
            this.tabControl1.Selecting += new System.Windows.Forms.TabControlCancelEventHandler(this.tabControl1_Selecting);
            // 
            // tabDetails
            // 
            this.tabDetails.Name = "tabDetails";
            this.tabDetails.Location = new System.Drawing.Point(10, 707);
            this.tabDetails.Text = "Details";
            this.tabDetails.AutoScroll = true;
            this.tabDetails.Controls.Add(this.groupBox1);
            this.tabDetails.Controls.Add(this.groupBox5);
            this.tabDetails.Controls.Add(this.grbFeesStruct);
            this.tabDetails.Controls.Add(this.dgSubject);
            this.tabDetails.Controls.Add(this.groupBox2);
            this.tabDetails.Controls.Add(this.dtJoining);
            this.tabDetails.Controls.Add(this.label22);
            this.tabDetails.Controls.Add(this.txtDOB);
            this.tabDetails.Controls.Add(this.lblMark);
            this.tabDetails.Controls.Add(this.txtAddress);
            this.tabDetails.Controls.Add(this.groupBox3);
            this.tabDetails.Controls.Add(this.txtReference);
            this.tabDetails.Controls.Add(this.txtEMail);
            this.tabDetails.Controls.Add(this.label14);
            this.tabDetails.Controls.Add(this.label13);
            this.tabDetails.Controls.Add(this.label29);
            this.tabDetails.Controls.Add(this.label12);
            this.tabDetails.Controls.Add(this.label11);
            this.tabDetails.Controls.Add(this.label10);
            this.tabDetails.Controls.Add(this.label9);
            this.tabDetails.Controls.Add(this.label8);
            this.tabDetails.Controls.Add(this.rdoFemail);
            this.tabDetails.Controls.Add(this.rdoMail);
            this.tabDetails.Controls.Add(this.label7);
            this.tabDetails.Controls.Add(this.label6);
            this.tabDetails.Controls.Add(this.label5);
            this.tabDetails.Controls.Add(this.label4);
            this.tabDetails.Controls.Add(this.label3);
            this.tabDetails.Controls.Add(this.txtLName);
            this.tabDetails.Controls.Add(this.txtMName);
            this.tabDetails.Controls.Add(this.txtFName);
            this.tabDetails.Controls.Add(this.label2);
            this.tabDetails.Controls.Add(this.pnlCollege);
            this.tabDetails.Controls.Add(this.groupBox4);
            this.tabDetails.Controls.Add(this.label17);
            this.tabDetails.Controls.Add(this.btnNewCollege);
            this.tabDetails.Controls.Add(this.txtClass);
            this.tabDetails.Controls.Add(this.txtStream);
            this.tabDetails.Controls.Add(this.label16);
            this.tabDetails.Controls.Add(this.cmbCollege);
            this.tabDetails.Controls.Add(this.label15);
            this.tabDetails.Controls.Add(this.pb_snap);
            this.tabDetails.Controls.Add(this.label33);
            this.tabDetails.Controls.Add(this.txtHomeNo);
            this.tabDetails.Controls.Add(this.gdvCourse);
            this.tabDetails.Controls.Add(this.label32);
            this.tabDetails.Controls.Add(this.label30);
            this.tabDetails.Controls.Add(this.lblValidPernlCont);
            this.tabDetails.Controls.Add(this.lblValidLastNm);
            this.tabDetails.Controls.Add(this.ddlHearFrom);
            this.tabDetails.Controls.Add(this.lblHearFrom);
            this.tabDetails.Controls.Add(this.ddlCategory);
            this.tabDetails.Controls.Add(this.lblCategory);
            this.tabDetails.Controls.Add(this.chkAll);
            this.tabDetails.Controls.Add(this.chkAllCourse);
            this.tabDetails.Controls.Add(this.txtF_FName);
            this.tabDetails.Controls.Add(this.label19);
            this.tabDetails.Controls.Add(this.txtF_LName);
            this.tabDetails.Controls.Add(this.cboState);
            this.tabDetails.Controls.Add(this.txtM_MName);
            this.tabDetails.Controls.Add(this.txtM_LName);
            this.tabDetails.Controls.Add(this.txtM_FName);
            this.tabDetails.Controls.Add(this.label20);
            this.tabDetails.Controls.Add(this.txtF_MName);
            this.tabDetails.Controls.Add(this.txtPincode);
            this.tabDetails.Controls.Add(this.label50);
            this.tabDetails.Controls.Add(this.txtEnqRemarks);
            this.tabDetails.Controls.Add(this.label24);
            this.tabDetails.Controls.Add(this.label25);
            this.tabDetails.Controls.Add(this.cboCity);
            this.tabDetails.Controls.Add(this.label26);
            this.tabDetails.Controls.Add(this.txtContactNo);
            this.tabDetails.Controls.Add(this.txtMMob);
            this.tabDetails.Controls.Add(this.txtFMob);
            // 
            // pnlFollowupSearch
            // 
            this.pnlFollowupSearch.Name = "pnlFollowupSearch";
            this.pnlFollowupSearch.Location = new System.Drawing.Point(10, 568);
            this.pnlFollowupSearch.Size = new System.Drawing.Size(907, 107);
            this.pnlFollowupSearch.AutoScroll = true;
            this.pnlFollowupSearch.Controls.Add(this.cmbsubject);
            this.pnlFollowupSearch.Controls.Add(this.label36);
            this.pnlFollowupSearch.Controls.Add(this.cmbcourse);
            this.pnlFollowupSearch.Controls.Add(this.label37);
            this.pnlFollowupSearch.Controls.Add(this.txtSearchLname);
            this.pnlFollowupSearch.Controls.Add(this.txtSearchFname);
            this.pnlFollowupSearch.Controls.Add(this.label38);
            this.pnlFollowupSearch.Controls.Add(this.label39);
            this.pnlFollowupSearch.Controls.Add(this.rdbRegisteredCourse);
            this.pnlFollowupSearch.Controls.Add(this.rdbEnquiryCourse);
            this.pnlFollowupSearch.Controls.Add(this.rdbAll);
            this.pnlFollowupSearch.Controls.Add(this.comButton1);
            this.pnlFollowupSearch.Controls.Add(this.lblCount);
            this.pnlFollowupSearch.Controls.Add(this.dtEnquiryTo);
            this.pnlFollowupSearch.Controls.Add(this.dtEnquiryFrom);
            this.pnlFollowupSearch.Controls.Add(this.btnshow);
            this.pnlFollowupSearch.Controls.Add(this.chkDatewise);
            // 
            // btnFollowupReminder
            // 
            this.btnFollowupReminder.Name = "btnFollowupReminder";
            this.btnFollowupReminder.Location = new System.Drawing.Point(540, 8);
            this.btnFollowupReminder.Size = new System.Drawing.Size(90, 23);
            this.btnFollowupReminder.Text = "Followup Reminder";
            this.btnFollowupReminder.UseVisualStyleBackColor = true;
            this.btnFollowupReminder.Click += new System.EventHandler(this.btnFollowupReminder_Click);
            // 
            // btnEnquirySource
            // 
            this.btnEnquirySource.Name = "btnEnquirySource";
            this.btnEnquirySource.Location = new System.Drawing.Point(642, 8);
            this.btnEnquirySource.Size = new System.Drawing.Size(90, 23);
            this.btnEnquirySource.Text = "Enquiry Source";
            this.btnEnquirySource.UseVisualStyleBackColor = true;
            this.btnEnquirySource.Click += new System.EventHandler(this.btnEnquirySource_Click);
            // 
            // studentEnquiry
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(990, 640);
            this.Controls.Add(this.tabControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "studentEnquiry";
            this.Text = "student Enquiry";
            this.KeyPreview = true;
            this.Resize += new System.EventHandler(this.studentEnquiry_Resize);
            this.Activated += new System.EventHandler(this.studentEnquiry_Activated);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.studentEnquiry_FormClosing);
            this.Load += new System.EventHandler(this.studentEnquiry_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.grbFeesStruct.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.pnlCollege.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.tabFollowup.ResumeLayout(false);
            this.grbAddStatus.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.tabDetails.ResumeLayout(false);
            this.pnlFollowupSearch.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
