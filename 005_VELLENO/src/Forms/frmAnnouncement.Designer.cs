namespace VELLENO.Forms
{
    partial class frmAnnouncement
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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAnnouncement));
            this.rdbSingle = new System.Windows.Forms.RadioButton();
            this.rdbBatch = new System.Windows.Forms.RadioButton();
            this.rdbAll = new System.Windows.Forms.RadioButton();
            this.label1 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.gbSendTo = new System.Windows.Forms.GroupBox();
            this.rdbBirthday = new System.Windows.Forms.RadioButton();
            this.rdbAllCurrentBatches = new System.Windows.Forms.RadioButton();
            this.allEnquiry = new System.Windows.Forms.RadioButton();
            this.rdbEnquiry = new System.Windows.Forms.RadioButton();
            this.lstStudents = new System.Windows.Forms.ListView();
            this.label2 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.gbBatchSearch = new System.Windows.Forms.GroupBox();
            this.ddlbatch = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.gbStudent = new System.Windows.Forms.GroupBox();
            this.btnSearch = new VELLENO.UserComponents.ComButton(this.components);
            this.txtFName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtLName = new VELLENO.UserComponents.clsChar(this.components);
            this.chkSelectAll = new System.Windows.Forms.CheckBox();
            this.rdbBySms = new System.Windows.Forms.RadioButton();
            this.rdbByEmail = new System.Windows.Forms.RadioButton();
            this.gbSendOption = new System.Windows.Forms.GroupBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.txtSubject = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.lblHeading = new System.Windows.Forms.Label();
            this.gbEnquiry = new System.Windows.Forms.GroupBox();
            this.clsComboBox1 = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label14 = new System.Windows.Forms.Label();
            this.btnGoForEnquiry = new VELLENO.UserComponents.ComButton(this.components);
            this.dttodate = new System.Windows.Forms.DateTimePicker();
            this.label9 = new System.Windows.Forms.Label();
            this.dtfromdate = new System.Windows.Forms.DateTimePicker();
            this.label8 = new System.Windows.Forms.Label();
            this.ddlcourse = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label7 = new System.Windows.Forms.Label();
            this.grpAllRegistered = new System.Windows.Forms.GroupBox();
            this.btnAllRegGo = new VELLENO.UserComponents.ComButton(this.components);
            this.dtToAllReg = new System.Windows.Forms.DateTimePicker();
            this.label10 = new System.Windows.Forms.Label();
            this.dtFromAllReg = new System.Windows.Forms.DateTimePicker();
            this.label11 = new System.Windows.Forms.Label();
            this.webBrowser1 = new System.Windows.Forms.WebBrowser();
            this.gbAllEnquiry = new System.Windows.Forms.GroupBox();
            this.btnGoAllEnquiry = new VELLENO.UserComponents.ComButton(this.components);
            this.dtToEnquiry = new System.Windows.Forms.DateTimePicker();
            this.label12 = new System.Windows.Forms.Label();
            this.dtFromEnquiry = new System.Windows.Forms.DateTimePicker();
            this.label13 = new System.Windows.Forms.Label();
            this.grpSendTo = new System.Windows.Forms.GroupBox();
            this.chkFather = new System.Windows.Forms.CheckBox();
            this.chkMother = new System.Windows.Forms.CheckBox();
            this.chkStudent = new System.Windows.Forms.CheckBox();
            this.lblNotConnected = new System.Windows.Forms.Label();
            this.lblSendingStatus = new System.Windows.Forms.Label();
            this.grpbSelectTo = new System.Windows.Forms.GroupBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.lblCharCount = new System.Windows.Forms.Label();
            this.pnlAttachment = new System.Windows.Forms.Panel();
            this.txtAttachment = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.chkAttachement = new System.Windows.Forms.CheckBox();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.btnClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSendSms = new VELLENO.UserComponents.ComButton(this.components);
            this.txtMessage = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.gbSendTo.SuspendLayout();
            this.gbBatchSearch.SuspendLayout();
            this.gbStudent.SuspendLayout();
            this.gbSendOption.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.gbEnquiry.SuspendLayout();
            this.grpAllRegistered.SuspendLayout();
            this.gbAllEnquiry.SuspendLayout();
            this.grpSendTo.SuspendLayout();
            this.grpbSelectTo.SuspendLayout();
            this.pnlAttachment.SuspendLayout();
            this.SuspendLayout();
            // 
            // rdbSingle
            // 
            this.rdbSingle.AutoSize = true;
            this.rdbSingle.Checked = true;
            this.rdbSingle.Location = new System.Drawing.Point(10, 23);
            this.rdbSingle.Name = "rdbSingle";
            this.rdbSingle.Size = new System.Drawing.Size(94, 17);
            this.rdbSingle.TabIndex = 0;
            this.rdbSingle.TabStop = true;
            this.rdbSingle.Text = "Single Student";
            this.rdbSingle.UseVisualStyleBackColor = true;
            // 
            // rdbBatch
            // 
            this.rdbBatch.AutoSize = true;
            this.rdbBatch.Location = new System.Drawing.Point(10, 40);
            this.rdbBatch.Name = "rdbBatch";
            this.rdbBatch.Size = new System.Drawing.Size(53, 17);
            this.rdbBatch.TabIndex = 1;
            this.rdbBatch.Text = "Batch";
            this.rdbBatch.UseVisualStyleBackColor = true;
            // 
            // rdbAll
            // 
            this.rdbAll.AutoSize = true;
            this.rdbAll.Location = new System.Drawing.Point(10, 74);
            this.rdbAll.Name = "rdbAll";
            this.rdbAll.Size = new System.Drawing.Size(90, 17);
            this.rdbAll.TabIndex = 3;
            this.rdbAll.Text = "All Registered";
            this.rdbAll.UseVisualStyleBackColor = true;
            this.rdbAll.CheckedChanged += new System.EventHandler(this.rdbAll_CheckedChanged);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(10, 22);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(41, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Batch :";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(70, 346);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(56, 13);
            this.label3.TabIndex = 4;
            this.label3.Text = "Message :";
            // 
            // gbSendTo
            // 
            this.gbSendTo.Controls.Add(this.rdbBirthday);
            this.gbSendTo.Controls.Add(this.rdbAllCurrentBatches);
            this.gbSendTo.Controls.Add(this.allEnquiry);
            this.gbSendTo.Controls.Add(this.rdbEnquiry);
            this.gbSendTo.Controls.Add(this.rdbBatch);
            this.gbSendTo.Controls.Add(this.rdbSingle);
            this.gbSendTo.Controls.Add(this.rdbAll);
            this.gbSendTo.Location = new System.Drawing.Point(73, 26);
            this.gbSendTo.Name = "gbSendTo";
            this.gbSendTo.Size = new System.Drawing.Size(120, 147);
            this.gbSendTo.TabIndex = 0;
            this.gbSendTo.TabStop = false;
            this.gbSendTo.Text = "Send To";
            // 
            // rdbBirthday
            // 
            this.rdbBirthday.AutoSize = true;
            this.rdbBirthday.Location = new System.Drawing.Point(10, 124);
            this.rdbBirthday.Name = "rdbBirthday";
            this.rdbBirthday.Size = new System.Drawing.Size(90, 17);
            this.rdbBirthday.TabIndex = 6;
            this.rdbBirthday.TabStop = true;
            this.rdbBirthday.Text = "Birthday Wish";
            this.rdbBirthday.UseVisualStyleBackColor = true;
            // 
            // rdbAllCurrentBatches
            // 
            this.rdbAllCurrentBatches.AutoSize = true;
            this.rdbAllCurrentBatches.Location = new System.Drawing.Point(10, 108);
            this.rdbAllCurrentBatches.Name = "rdbAllCurrentBatches";
            this.rdbAllCurrentBatches.Size = new System.Drawing.Size(78, 17);
            this.rdbAllCurrentBatches.TabIndex = 5;
            this.rdbAllCurrentBatches.TabStop = true;
            this.rdbAllCurrentBatches.Text = "All Batches";
            this.rdbAllCurrentBatches.UseVisualStyleBackColor = true;
            this.rdbAllCurrentBatches.CheckedChanged += new System.EventHandler(this.rdbAllCurrentBatches_CheckedChanged);
            // 
            // allEnquiry
            // 
            this.allEnquiry.AutoSize = true;
            this.allEnquiry.Location = new System.Drawing.Point(10, 91);
            this.allEnquiry.Name = "allEnquiry";
            this.allEnquiry.Size = new System.Drawing.Size(82, 17);
            this.allEnquiry.TabIndex = 4;
            this.allEnquiry.TabStop = true;
            this.allEnquiry.Text = "All Enquiries";
            this.allEnquiry.UseVisualStyleBackColor = true;
            // 
            // rdbEnquiry
            // 
            this.rdbEnquiry.AutoSize = true;
            this.rdbEnquiry.Location = new System.Drawing.Point(10, 57);
            this.rdbEnquiry.Name = "rdbEnquiry";
            this.rdbEnquiry.Size = new System.Drawing.Size(107, 17);
            this.rdbEnquiry.TabIndex = 2;
            this.rdbEnquiry.TabStop = true;
            this.rdbEnquiry.Text = "Subject Enquiries";
            this.rdbEnquiry.UseVisualStyleBackColor = true;
            // 
            // lstStudents
            // 
            this.lstStudents.Alignment = System.Windows.Forms.ListViewAlignment.Default;
            this.lstStudents.AutoArrange = false;
            this.lstStudents.CheckBoxes = true;
            this.lstStudents.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lstStudents.Location = new System.Drawing.Point(73, 198);
            this.lstStudents.Name = "lstStudents";
            this.lstStudents.ShowGroups = false;
            this.lstStudents.Size = new System.Drawing.Size(179, 70);
            this.lstStudents.TabIndex = 11;
            this.lstStudents.UseCompatibleStateImageBehavior = false;
            this.lstStudents.View = System.Windows.Forms.View.List;
            this.lstStudents.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lstStudents_ItemChecked);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(15, 24);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(63, 13);
            this.label2.TabIndex = 10;
            this.label2.Text = "First Name :";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(15, 48);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(64, 13);
            this.label4.TabIndex = 10;
            this.label4.Text = "Last Name :";
            // 
            // gbBatchSearch
            // 
            this.gbBatchSearch.Controls.Add(this.ddlbatch);
            this.gbBatchSearch.Controls.Add(this.label1);
            this.gbBatchSearch.Location = new System.Drawing.Point(201, 36);
            this.gbBatchSearch.Name = "gbBatchSearch";
            this.gbBatchSearch.Size = new System.Drawing.Size(238, 57);
            this.gbBatchSearch.TabIndex = 0;
            this.gbBatchSearch.TabStop = false;
            this.gbBatchSearch.Text = "Select batch ";
            // 
            // ddlbatch
            // 
            this.ddlbatch.FormattingEnabled = true;
            this.ddlbatch.Location = new System.Drawing.Point(72, 19);
            this.ddlbatch.Name = "ddlbatch";
            this.ddlbatch.Size = new System.Drawing.Size(121, 21);
            this.ddlbatch.TabIndex = 4;
            this.ddlbatch.SelectedIndexChanged += new System.EventHandler(this.ddlbatch_SelectedIndexChanged);
            // 
            // gbStudent
            // 
            this.gbStudent.Controls.Add(this.btnSearch);
            this.gbStudent.Controls.Add(this.txtFName);
            this.gbStudent.Controls.Add(this.label2);
            this.gbStudent.Controls.Add(this.txtLName);
            this.gbStudent.Controls.Add(this.label4);
            this.gbStudent.Location = new System.Drawing.Point(201, 36);
            this.gbStudent.Name = "gbStudent";
            this.gbStudent.Size = new System.Drawing.Size(238, 77);
            this.gbStudent.TabIndex = 0;
            this.gbStudent.TabStop = false;
            this.gbStudent.Text = "Search by name";
            // 
            // btnSearch
            // 
            this.btnSearch.Location = new System.Drawing.Point(189, 46);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(33, 21);
            this.btnSearch.TabIndex = 12;
            this.btnSearch.Text = "Go";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // txtFName
            // 
            this.txtFName.Location = new System.Drawing.Point(85, 22);
            this.txtFName.Name = "txtFName";
            this.txtFName.Size = new System.Drawing.Size(100, 20);
            this.txtFName.TabIndex = 0;
            // 
            // txtLName
            // 
            this.txtLName.Location = new System.Drawing.Point(85, 46);
            this.txtLName.Name = "txtLName";
            this.txtLName.Size = new System.Drawing.Size(100, 20);
            this.txtLName.TabIndex = 1;
            // 
            // chkSelectAll
            // 
            this.chkSelectAll.AutoSize = true;
            this.chkSelectAll.Location = new System.Drawing.Point(73, 179);
            this.chkSelectAll.Name = "chkSelectAll";
            this.chkSelectAll.Size = new System.Drawing.Size(112, 17);
            this.chkSelectAll.TabIndex = 10;
            this.chkSelectAll.Text = "Select all students";
            this.chkSelectAll.UseVisualStyleBackColor = true;
            this.chkSelectAll.CheckedChanged += new System.EventHandler(this.chkSelectAll_CheckedChanged);
            // 
            // rdbBySms
            // 
            this.rdbBySms.AutoSize = true;
            this.rdbBySms.Checked = true;
            this.rdbBySms.Location = new System.Drawing.Point(32, 18);
            this.rdbBySms.Name = "rdbBySms";
            this.rdbBySms.Size = new System.Drawing.Size(48, 17);
            this.rdbBySms.TabIndex = 0;
            this.rdbBySms.TabStop = true;
            this.rdbBySms.Text = "SMS";
            this.rdbBySms.UseVisualStyleBackColor = true;
            this.rdbBySms.CheckedChanged += new System.EventHandler(this.rdbBySms_CheckedChanged);
            // 
            // rdbByEmail
            // 
            this.rdbByEmail.AutoSize = true;
            this.rdbByEmail.Location = new System.Drawing.Point(32, 47);
            this.rdbByEmail.Name = "rdbByEmail";
            this.rdbByEmail.Size = new System.Drawing.Size(50, 17);
            this.rdbByEmail.TabIndex = 1;
            this.rdbByEmail.Text = "eMail";
            this.rdbByEmail.UseVisualStyleBackColor = true;
            // 
            // gbSendOption
            // 
            this.gbSendOption.Controls.Add(this.pictureBox2);
            this.gbSendOption.Controls.Add(this.pictureBox1);
            this.gbSendOption.Controls.Add(this.txtSubject);
            this.gbSendOption.Controls.Add(this.label5);
            this.gbSendOption.Controls.Add(this.rdbBySms);
            this.gbSendOption.Controls.Add(this.rdbByEmail);
            this.gbSendOption.Location = new System.Drawing.Point(73, 270);
            this.gbSendOption.Name = "gbSendOption";
            this.gbSendOption.Size = new System.Drawing.Size(366, 72);
            this.gbSendOption.TabIndex = 12;
            this.gbSendOption.TabStop = false;
            this.gbSendOption.Text = "Send Option";
            // 
            // pictureBox2
            // 
            this.pictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox2.Image")));
            this.pictureBox2.Location = new System.Drawing.Point(7, 44);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(24, 23);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox2.TabIndex = 20;
            this.pictureBox2.TabStop = false;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(7, 14);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(24, 28);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 19;
            this.pictureBox1.TabStop = false;
            // 
            // txtSubject
            // 
            this.txtSubject.Location = new System.Drawing.Point(135, 46);
            this.txtSubject.Name = "txtSubject";
            this.txtSubject.Size = new System.Drawing.Size(225, 20);
            this.txtSubject.TabIndex = 2;
            this.txtSubject.Visible = false;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(87, 49);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(49, 13);
            this.label5.TabIndex = 18;
            this.label5.Text = "Subject :";
            this.label5.Visible = false;
            // 
            // lblHeading
            // 
            this.lblHeading.AutoSize = true;
            this.lblHeading.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeading.Location = new System.Drawing.Point(164, 3);
            this.lblHeading.Name = "lblHeading";
            this.lblHeading.Size = new System.Drawing.Size(178, 20);
            this.lblHeading.TabIndex = 19;
            this.lblHeading.Text = "Make Announcement";
            // 
            // gbEnquiry
            // 
            this.gbEnquiry.Controls.Add(this.clsComboBox1);
            this.gbEnquiry.Controls.Add(this.label14);
            this.gbEnquiry.Controls.Add(this.btnGoForEnquiry);
            this.gbEnquiry.Controls.Add(this.dttodate);
            this.gbEnquiry.Controls.Add(this.label9);
            this.gbEnquiry.Controls.Add(this.dtfromdate);
            this.gbEnquiry.Controls.Add(this.label8);
            this.gbEnquiry.Controls.Add(this.ddlcourse);
            this.gbEnquiry.Controls.Add(this.label7);
            this.gbEnquiry.Location = new System.Drawing.Point(198, 27);
            this.gbEnquiry.Name = "gbEnquiry";
            this.gbEnquiry.Size = new System.Drawing.Size(241, 124);
            this.gbEnquiry.TabIndex = 8;
            this.gbEnquiry.TabStop = false;
            this.gbEnquiry.Text = "Students from enquiry";
            this.gbEnquiry.Visible = false;
            // 
            // clsComboBox1
            // 
            this.clsComboBox1.FormattingEnabled = true;
            this.clsComboBox1.Location = new System.Drawing.Point(84, 16);
            this.clsComboBox1.Name = "clsComboBox1";
            this.clsComboBox1.Size = new System.Drawing.Size(101, 21);
            this.clsComboBox1.TabIndex = 0;
            this.clsComboBox1.SelectedIndexChanged += new System.EventHandler(this.clsComboBox1_SelectedIndexChanged);
            // 
            // label14
            // 
            this.label14.Location = new System.Drawing.Point(17, 19);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(46, 13);
            this.label14.TabIndex = 20;
            this.label14.Text = "Course :";
            // 
            // btnGoForEnquiry
            // 
            this.btnGoForEnquiry.BackColor = System.Drawing.Color.Transparent;
            this.btnGoForEnquiry.Location = new System.Drawing.Point(195, 91);
            this.btnGoForEnquiry.Name = "btnGoForEnquiry";
            this.btnGoForEnquiry.Size = new System.Drawing.Size(33, 21);
            this.btnGoForEnquiry.TabIndex = 13;
            this.btnGoForEnquiry.Text = "Go";
            this.btnGoForEnquiry.UseVisualStyleBackColor = false;
            this.btnGoForEnquiry.Click += new System.EventHandler(this.btnGoForEnquiry_Click);
            // 
            // dttodate
            // 
            this.dttodate.Location = new System.Drawing.Point(84, 92);
            this.dttodate.Name = "dttodate";
            this.dttodate.Size = new System.Drawing.Size(101, 20);
            this.dttodate.TabIndex = 3;
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(17, 96);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(50, 13);
            this.label9.TabIndex = 2;
            this.label9.Text = "To date :";
            // 
            // dtfromdate
            // 
            this.dtfromdate.Location = new System.Drawing.Point(84, 69);
            this.dtfromdate.Name = "dtfromdate";
            this.dtfromdate.Size = new System.Drawing.Size(101, 20);
            this.dtfromdate.TabIndex = 2;
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(17, 73);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(60, 13);
            this.label8.TabIndex = 2;
            this.label8.Text = "From date :";
            // 
            // ddlcourse
            // 
            this.ddlcourse.FormattingEnabled = true;
            this.ddlcourse.Location = new System.Drawing.Point(84, 43);
            this.ddlcourse.Name = "ddlcourse";
            this.ddlcourse.Size = new System.Drawing.Size(101, 21);
            this.ddlcourse.TabIndex = 1;
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(17, 48);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(49, 13);
            this.label7.TabIndex = 0;
            this.label7.Text = "Subject :";
            // 
            // grpAllRegistered
            // 
            this.grpAllRegistered.Controls.Add(this.btnAllRegGo);
            this.grpAllRegistered.Controls.Add(this.dtToAllReg);
            this.grpAllRegistered.Controls.Add(this.label10);
            this.grpAllRegistered.Controls.Add(this.dtFromAllReg);
            this.grpAllRegistered.Controls.Add(this.label11);
            this.grpAllRegistered.Location = new System.Drawing.Point(199, 32);
            this.grpAllRegistered.Name = "grpAllRegistered";
            this.grpAllRegistered.Size = new System.Drawing.Size(240, 95);
            this.grpAllRegistered.TabIndex = 6;
            this.grpAllRegistered.TabStop = false;
            this.grpAllRegistered.Text = "All Registered";
            this.grpAllRegistered.Visible = false;
            // 
            // btnAllRegGo
            // 
            this.btnAllRegGo.BackColor = System.Drawing.Color.Transparent;
            this.btnAllRegGo.Location = new System.Drawing.Point(194, 48);
            this.btnAllRegGo.Name = "btnAllRegGo";
            this.btnAllRegGo.Size = new System.Drawing.Size(33, 21);
            this.btnAllRegGo.TabIndex = 18;
            this.btnAllRegGo.Text = "Go";
            this.btnAllRegGo.UseVisualStyleBackColor = false;
            this.btnAllRegGo.Click += new System.EventHandler(this.btnAllRegGo_Click);
            // 
            // dtToAllReg
            // 
            this.dtToAllReg.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtToAllReg.Location = new System.Drawing.Point(83, 49);
            this.dtToAllReg.Name = "dtToAllReg";
            this.dtToAllReg.Size = new System.Drawing.Size(101, 20);
            this.dtToAllReg.TabIndex = 17;
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(16, 53);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(50, 13);
            this.label10.TabIndex = 16;
            this.label10.Text = "To date :";
            // 
            // dtFromAllReg
            // 
            this.dtFromAllReg.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtFromAllReg.Location = new System.Drawing.Point(83, 26);
            this.dtFromAllReg.Name = "dtFromAllReg";
            this.dtFromAllReg.Size = new System.Drawing.Size(101, 20);
            this.dtFromAllReg.TabIndex = 14;
            // 
            // label11
            // 
            this.label11.Location = new System.Drawing.Point(16, 30);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(60, 13);
            this.label11.TabIndex = 15;
            this.label11.Text = "From date :";
            // 
            // webBrowser1
            // 
            this.webBrowser1.Location = new System.Drawing.Point(445, 375);
            this.webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new System.Drawing.Size(20, 20);
            this.webBrowser1.TabIndex = 8;
            this.webBrowser1.Visible = false;
            this.webBrowser1.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(this.webBrowser1_DocumentCompleted);
            // 
            // gbAllEnquiry
            // 
            this.gbAllEnquiry.Controls.Add(this.btnGoAllEnquiry);
            this.gbAllEnquiry.Controls.Add(this.dtToEnquiry);
            this.gbAllEnquiry.Controls.Add(this.label12);
            this.gbAllEnquiry.Controls.Add(this.dtFromEnquiry);
            this.gbAllEnquiry.Controls.Add(this.label13);
            this.gbAllEnquiry.Location = new System.Drawing.Point(199, 34);
            this.gbAllEnquiry.Name = "gbAllEnquiry";
            this.gbAllEnquiry.Size = new System.Drawing.Size(239, 100);
            this.gbAllEnquiry.TabIndex = 9;
            this.gbAllEnquiry.TabStop = false;
            this.gbAllEnquiry.Text = "All Enquiries";
            this.gbAllEnquiry.Visible = false;
            // 
            // btnGoAllEnquiry
            // 
            this.btnGoAllEnquiry.BackColor = System.Drawing.Color.Transparent;
            this.btnGoAllEnquiry.Location = new System.Drawing.Point(193, 51);
            this.btnGoAllEnquiry.Name = "btnGoAllEnquiry";
            this.btnGoAllEnquiry.Size = new System.Drawing.Size(33, 21);
            this.btnGoAllEnquiry.TabIndex = 23;
            this.btnGoAllEnquiry.Text = "Go";
            this.btnGoAllEnquiry.UseVisualStyleBackColor = false;
            this.btnGoAllEnquiry.Click += new System.EventHandler(this.btnGoAllEnquiry_Click);
            // 
            // dtToEnquiry
            // 
            this.dtToEnquiry.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtToEnquiry.Location = new System.Drawing.Point(82, 52);
            this.dtToEnquiry.Name = "dtToEnquiry";
            this.dtToEnquiry.Size = new System.Drawing.Size(101, 20);
            this.dtToEnquiry.TabIndex = 22;
            // 
            // label12
            // 
            this.label12.Location = new System.Drawing.Point(15, 56);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(50, 13);
            this.label12.TabIndex = 21;
            this.label12.Text = "To date :";
            // 
            // dtFromEnquiry
            // 
            this.dtFromEnquiry.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtFromEnquiry.Location = new System.Drawing.Point(82, 29);
            this.dtFromEnquiry.Name = "dtFromEnquiry";
            this.dtFromEnquiry.Size = new System.Drawing.Size(101, 20);
            this.dtFromEnquiry.TabIndex = 19;
            // 
            // label13
            // 
            this.label13.Location = new System.Drawing.Point(15, 33);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(60, 13);
            this.label13.TabIndex = 20;
            this.label13.Text = "From date :";
            // 
            // grpSendTo
            // 
            this.grpSendTo.Controls.Add(this.chkFather);
            this.grpSendTo.Controls.Add(this.chkMother);
            this.grpSendTo.Controls.Add(this.chkStudent);
            this.grpSendTo.Location = new System.Drawing.Point(258, 194);
            this.grpSendTo.Name = "grpSendTo";
            this.grpSendTo.Size = new System.Drawing.Size(181, 70);
            this.grpSendTo.TabIndex = 20;
            this.grpSendTo.TabStop = false;
            this.grpSendTo.Text = "Send To";
            // 
            // chkFather
            // 
            this.chkFather.AutoSize = true;
            this.chkFather.Location = new System.Drawing.Point(111, 19);
            this.chkFather.Name = "chkFather";
            this.chkFather.Size = new System.Drawing.Size(56, 17);
            this.chkFather.TabIndex = 0;
            this.chkFather.Text = "Father";
            this.chkFather.UseVisualStyleBackColor = true;
            // 
            // chkMother
            // 
            this.chkMother.AutoSize = true;
            this.chkMother.Location = new System.Drawing.Point(15, 43);
            this.chkMother.Name = "chkMother";
            this.chkMother.Size = new System.Drawing.Size(59, 17);
            this.chkMother.TabIndex = 0;
            this.chkMother.Text = "Mother";
            this.chkMother.UseVisualStyleBackColor = true;
            // 
            // chkStudent
            // 
            this.chkStudent.AutoSize = true;
            this.chkStudent.Checked = true;
            this.chkStudent.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkStudent.Location = new System.Drawing.Point(15, 20);
            this.chkStudent.Name = "chkStudent";
            this.chkStudent.Size = new System.Drawing.Size(63, 17);
            this.chkStudent.TabIndex = 0;
            this.chkStudent.Text = "Student";
            this.chkStudent.UseVisualStyleBackColor = true;
            // 
            // lblNotConnected
            // 
            this.lblNotConnected.AutoSize = true;
            this.lblNotConnected.Location = new System.Drawing.Point(185, 477);
            this.lblNotConnected.Name = "lblNotConnected";
            this.lblNotConnected.Size = new System.Drawing.Size(41, 13);
            this.lblNotConnected.TabIndex = 21;
            this.lblNotConnected.Text = "label15";
            this.lblNotConnected.Visible = false;
            // 
            // lblSendingStatus
            // 
            this.lblSendingStatus.AutoSize = true;
            this.lblSendingStatus.ForeColor = System.Drawing.Color.Red;
            this.lblSendingStatus.Location = new System.Drawing.Point(165, 346);
            this.lblSendingStatus.Name = "lblSendingStatus";
            this.lblSendingStatus.Size = new System.Drawing.Size(0, 13);
            this.lblSendingStatus.TabIndex = 22;
            // 
            // grpbSelectTo
            // 
            this.grpbSelectTo.Controls.Add(this.chkActive);
            this.grpbSelectTo.Controls.Add(this.chkInactive);
            this.grpbSelectTo.Controls.Add(this.chkArchive);
            this.grpbSelectTo.Location = new System.Drawing.Point(198, 152);
            this.grpbSelectTo.Name = "grpbSelectTo";
            this.grpbSelectTo.Size = new System.Drawing.Size(241, 39);
            this.grpbSelectTo.TabIndex = 24;
            this.grpbSelectTo.TabStop = false;
            this.grpbSelectTo.Text = "Status";
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(23, 15);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 21;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Location = new System.Drawing.Point(84, 15);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 22;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Location = new System.Drawing.Point(154, 14);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 23;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            // 
            // lblCharCount
            // 
            this.lblCharCount.AutoSize = true;
            this.lblCharCount.Location = new System.Drawing.Point(442, 398);
            this.lblCharCount.Name = "lblCharCount";
            this.lblCharCount.Size = new System.Drawing.Size(11, 13);
            this.lblCharCount.TabIndex = 25;
            this.lblCharCount.Text = "*";
            // 
            // pnlAttachment
            // 
            this.pnlAttachment.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlAttachment.Controls.Add(this.txtAttachment);
            this.pnlAttachment.Controls.Add(this.chkAttachement);
            this.pnlAttachment.Location = new System.Drawing.Point(73, 420);
            this.pnlAttachment.Name = "pnlAttachment";
            this.pnlAttachment.Size = new System.Drawing.Size(366, 22);
            this.pnlAttachment.TabIndex = 26;
            this.pnlAttachment.Visible = false;
            // 
            // txtAttachment
            // 
            this.txtAttachment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtAttachment.Location = new System.Drawing.Point(140, 0);
            this.txtAttachment.Name = "txtAttachment";
            this.txtAttachment.ReadOnly = true;
            this.txtAttachment.Size = new System.Drawing.Size(222, 20);
            this.txtAttachment.TabIndex = 24;
            // 
            // chkAttachement
            // 
            this.chkAttachement.AutoSize = true;
            this.chkAttachement.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkAttachement.Dock = System.Windows.Forms.DockStyle.Left;
            this.chkAttachement.Location = new System.Drawing.Point(0, 0);
            this.chkAttachement.Name = "chkAttachement";
            this.chkAttachement.Size = new System.Drawing.Size(140, 18);
            this.chkAttachement.TabIndex = 23;
            this.chkAttachement.Text = "Attachment (Max. 2 MB)";
            this.chkAttachement.UseVisualStyleBackColor = true;
            this.chkAttachement.CheckedChanged += new System.EventHandler(this.chkAttachement_CheckedChanged);
            // 
            // btnClear
            // 
            this.btnClear.BackColor = System.Drawing.Color.Transparent;
            this.btnClear.Location = new System.Drawing.Point(220, 448);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(62, 23);
            this.btnClear.TabIndex = 15;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.Location = new System.Drawing.Point(288, 448);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(67, 23);
            this.btnCancel.TabIndex = 0;
            this.btnCancel.Text = "Close";
            this.btnCancel.UseVisualStyleBackColor = false;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnSendSms
            // 
            this.btnSendSms.BackColor = System.Drawing.Color.Transparent;
            this.btnSendSms.Location = new System.Drawing.Point(139, 448);
            this.btnSendSms.Name = "btnSendSms";
            this.btnSendSms.Size = new System.Drawing.Size(75, 23);
            this.btnSendSms.TabIndex = 14;
            this.btnSendSms.Text = "Send";
            this.btnSendSms.UseVisualStyleBackColor = false;
            this.btnSendSms.Click += new System.EventHandler(this.btnSendSms_Click);
            // 
            // txtMessage
            // 
            this.txtMessage.Location = new System.Drawing.Point(73, 362);
            this.txtMessage.MaxLength = 10000;
            this.txtMessage.Multiline = true;
            this.txtMessage.Name = "txtMessage";
            this.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtMessage.Size = new System.Drawing.Size(366, 53);
            this.txtMessage.TabIndex = 13;
            this.txtMessage.TextChanged += new System.EventHandler(this.txtMessage_TextChanged);
            // 
            // frmAnnouncement
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.pnlAttachment);
            this.Controls.Add(this.lblCharCount);
            this.Controls.Add(this.grpbSelectTo);
            this.Controls.Add(this.lblSendingStatus);
            this.Controls.Add(this.lblNotConnected);
            this.Controls.Add(this.grpSendTo);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.lblHeading);
            this.Controls.Add(this.gbSendOption);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.chkSelectAll);
            this.Controls.Add(this.lstStudents);
            this.Controls.Add(this.webBrowser1);
            this.Controls.Add(this.gbSendTo);
            this.Controls.Add(this.btnSendSms);
            this.Controls.Add(this.txtMessage);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.gbEnquiry);
            this.Controls.Add(this.gbAllEnquiry);
            this.Controls.Add(this.gbStudent);
            this.Controls.Add(this.grpAllRegistered);
            this.Controls.Add(this.gbBatchSearch);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmAnnouncement";
            this.Text = "Message";
            this.Load += new System.EventHandler(this.frmAnnouncement_Load);
            this.Resize += new System.EventHandler(this.frmAnnouncement_Resize);
            this.gbSendTo.ResumeLayout(false);
            this.gbSendTo.PerformLayout();
            this.gbBatchSearch.ResumeLayout(false);
            this.gbStudent.ResumeLayout(false);
            this.gbStudent.PerformLayout();
            this.gbSendOption.ResumeLayout(false);
            this.gbSendOption.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.gbEnquiry.ResumeLayout(false);
            this.grpAllRegistered.ResumeLayout(false);
            this.gbAllEnquiry.ResumeLayout(false);
            this.grpSendTo.ResumeLayout(false);
            this.grpSendTo.PerformLayout();
            this.grpbSelectTo.ResumeLayout(false);
            this.grpbSelectTo.PerformLayout();
            this.pnlAttachment.ResumeLayout(false);
            this.pnlAttachment.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion


        private System.Windows.Forms.RadioButton rdbSingle;
        private System.Windows.Forms.RadioButton rdbBatch;
        private System.Windows.Forms.RadioButton rdbAll;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label3;
        public System.Windows.Forms.GroupBox gbSendTo;
        private System.Windows.Forms.ListView lstStudents;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.GroupBox gbStudent;
        private UserComponents.ClsComboBox ddlbatch;
        private UserComponents.clsChar txtFName;
        private UserComponents.clsChar txtLName;
        private System.Windows.Forms.GroupBox gbBatchSearch;
        private UserComponents.ComButton btnCancel;
        public System.Windows.Forms.CheckBox chkSelectAll;
        private System.Windows.Forms.RadioButton rdbBySms;
        private System.Windows.Forms.RadioButton rdbByEmail;
        private System.Windows.Forms.GroupBox gbSendOption;
        public System.Windows.Forms.Label lblHeading;
        private UserComponents.clsAlphaNumTbx txtSubject;
        private System.Windows.Forms.Label label5;
        private UserComponents.clsAlphaNumTbx txtMessage;
        private UserComponents.ComButton btnSendSms;
        private System.Windows.Forms.WebBrowser webBrowser1;
        private System.Windows.Forms.RadioButton rdbEnquiry;
        private System.Windows.Forms.GroupBox gbEnquiry;
        private System.Windows.Forms.Label label7;
        private UserComponents.ClsComboBox ddlcourse;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.DateTimePicker dtfromdate;
        private System.Windows.Forms.DateTimePicker dttodate;
        private UserComponents.ComButton btnGoForEnquiry;
        private UserComponents.ComButton btnSearch;
        private UserComponents.ComButton btnClear;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.RadioButton allEnquiry;
        private System.Windows.Forms.GroupBox grpAllRegistered;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.DateTimePicker dtFromAllReg;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.DateTimePicker dtToAllReg;
        private UserComponents.ComButton btnAllRegGo;
        private System.Windows.Forms.GroupBox gbAllEnquiry;
        private UserComponents.ComButton btnGoAllEnquiry;
        public System.Windows.Forms.DateTimePicker dtToEnquiry;
        private System.Windows.Forms.Label label12;
        public System.Windows.Forms.DateTimePicker dtFromEnquiry;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.RadioButton rdbAllCurrentBatches;
        private UserComponents.ClsComboBox clsComboBox1;
        private System.Windows.Forms.Label label14;
        public System.Windows.Forms.RadioButton rdbBirthday;
        private System.Windows.Forms.GroupBox grpSendTo;
        private System.Windows.Forms.CheckBox chkFather;
        private System.Windows.Forms.CheckBox chkMother;
        private System.Windows.Forms.CheckBox chkStudent;
        private System.Windows.Forms.Label lblNotConnected;
        private System.Windows.Forms.Label lblSendingStatus;
        private System.Windows.Forms.GroupBox grpbSelectTo;
        private System.Windows.Forms.CheckBox chkActive;
        private System.Windows.Forms.CheckBox chkInactive;
        private System.Windows.Forms.CheckBox chkArchive;
        private System.Windows.Forms.Label lblCharCount;
        private System.Windows.Forms.Panel pnlAttachment;
        private UserComponents.clsAlphaNumTbx txtAttachment;
        private System.Windows.Forms.CheckBox chkAttachement;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
    }
}
