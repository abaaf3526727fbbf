/*
 * Runs a Windows Forms screen that adds, edits and deletes staff records in the TrainerDetails
 * table and links each record to subjects through CourseTrainer rows. Load checks the license,
 * fills the subject checklist and the staff grid, and loads one record through SetFields when
 * isupdate was set beforehand. Clicking a grid row also loads a record through SetFields. Save
 * either inserts with a parameterized OleDb command or passes the values to a DataSync object for
 * an update, and then writes the subject links. The shared fields m_Isupdate and m_trainerid
 * switch the form between add and edit mode, and Clear resets both. Photo handling depends on
 * pb_snap, tDefaultPhoto and imgSource, which decide whether picture bytes are stored or left
 * null.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;
using System.Data;
using System.Data.OleDb;
using System.ComponentModel;
using VELLENO.Class;
using VELLENO.UserComponents;
using System.IO;


namespace VELLENO.Forms
{
    public class frmTrainerRegister : Form
    {
        /// <summary>
        /// Container that designer-created components register with; Dispose releases it.
        /// </summary>
        private IContainer components = null;
        /// <summary>
        /// Set by the KeyDown handler when Ctrl+S is pressed and read by the KeyPress handler,
        /// which then runs the save handler.
        /// </summary>
        bool ctrlS = false;
        /// <summary>
        /// True while pb_snap shows the default picture; the save paths store no picture bytes
        /// while it is true.
        /// </summary>
        bool tDefaultPhoto = true;
        /// <summary>
        /// Text form of the loaded picture column, used only to test whether the record has a
        /// picture.
        /// </summary>
        string strTrainerPhoto = "";
        /// <summary>
        /// Raw bytes of the loaded picture, or null after SetFields finds none.
        /// </summary>
        byte[] trainerPhoto = new Byte[0];
        /// <summary>
        /// Value passed to the int constructor and tested by btnCancel_Click.
        /// </summary>
        int frombatch = 0;
        clsGetData GetData = new clsGetData();

        /// <summary>
        /// Edit-mode flag. SetFields sets it, Clear resets it, and btnSave_Click uses it to choose
        /// between update and insert.
        /// </summary>
        bool m_Isupdate = false;
        bool changebysystem = false;
        bool isphoto = false;
        /// <summary>
        /// Column names for each CourseTrainer row; Load fills them once and every save reuses
        /// them.
        /// </summary>
        Object[] fldSaveCourse = new Object[2];
        /// <summary>
        /// Values for each CourseTrainer row: slot 0 holds the staff ID and slot 1 holds the Name
        /// of each checked subject item.
        /// </summary>
        Object[] valSaveCourse = new Object[2];
        NewConnection insRetrvImage = new NewConnection();
        /// <summary>
        /// ID read back from the loaded record in SetFields; savePhoto passes it for browsed
        /// pictures.
        /// </summary>
        int trainerID = 0;
        MemoryStream stream = new MemoryStream();
        /// <summary>
        /// Becomes "ClearTImage" when the user clears the photo and is emptied when a new one is
        /// picked; savePhoto reads it.
        /// </summary>
        string ClearTrainerImage = "";
        /// <summary>
        /// Word inserted into prompts and messages; both radio handlers set it to "Staff".
        /// </summary>
        string sStaffType = "Staff";
        /// <summary>
        /// ID of the record being edited, 0 in add mode; it also excludes the current record from
        /// the employee-number duplicate check.
        /// </summary>
        int m_trainerid = 0;
        DataManager dm = new DataManager();
        DataSync dbsync = new DataSync();
        Validation val = new Validation();
        clsGetData gd = new clsGetData();
        clsID maxID = new clsID();
        CheckLicenseExpiry checkLic = new CheckLicenseExpiry();

        private Panel panel1;
        private GroupBox gbPersonalInfo;
        private Label lblName;
        private Label lblLName;
        private clsChar txtLName;
        private clsChar txtMName;
        private clsChar txtFName;
        private Label lblContact;
        private Label lblCity;
        private Label lblAddress;
        private clsChar txtCity;
        private Label lblEmail;
        private Label lblFName;
        private Label lblMName;
        private GroupBox gbEducationExp;
        private Label lblEmployer;
        private Label lblExperience;
        private clsAlphaNumTbx txtLastEmployer;
        private ComButton btnCancel;
        private ComButton btnClear;
        private ComButton btnSave;
        private ComButton btnDelete;
        private Label lblDOJ;
        private clsAlphaNumTbx txtAddress;
        private clsAlphaNumTbx txtEmail;
        private ClsNumbers txtExperience;
        private ClsGridControl gdvTrainerList;
        private Label label3;
        private Label lblMark;
        private Label label7;
        private DateTimePicker dtpDOJ;
        private ClsComboBox ddlEducation;
        private Label label2;
        private Label label12;
        private ListView lstCourses;
        private PictureBox pb_snap;
        private OpenFileDialog openStudPhoto;
        private Label label33;
        private Label lblShowMsg;
        private RadioButton rdbNonTeaching;
        private RadioButton rdbTeaching;
        private Label lblStaffType;
        private Label label30;
        private clsAlphaNumTbx txtStaffRegNo;
        public Label lblHeading;
        private ClsMobileNo txtContact;
        private Label lblCategory;
        private ClsComboBox ddlCategory;
        private Label label1;
        private DateTimePicker dtpDOB;
        private Label label50;
        private clsAlphaNumTbx txtRemarks;
        /// <summary>
        /// Picture bytes for an insert; null makes btnSave_Click store DBNull.
        /// </summary>
        private byte[] content;
        /// <summary>
        /// Source chosen for the picture; the save paths test only for "Browse" and "WebCam".
        /// </summary>
        private string imgSource;
        private Bitmap bm;

        public frmTrainerRegister()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Stores a in frombatch before the controls are built.
        /// </summary>
        public frmTrainerRegister(int a)
        {
            frombatch = a;
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. rdbTeaching is checked before its CheckedChanged handler is attached,
        /// so PopListView does not run from here. btnDelete starts disabled until a record is
        /// loaded.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTrainerRegister));
            this.panel1 = new System.Windows.Forms.Panel();
            this.txtStaffRegNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label30 = new System.Windows.Forms.Label();
            this.lblStaffType = new System.Windows.Forms.Label();
            this.rdbNonTeaching = new System.Windows.Forms.RadioButton();
            this.rdbTeaching = new System.Windows.Forms.RadioButton();
            this.lblShowMsg = new System.Windows.Forms.Label();
            this.lblHeading = new System.Windows.Forms.Label();
            this.gdvTrainerList = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.gbPersonalInfo = new System.Windows.Forms.GroupBox();
            this.dtpDOB = new System.Windows.Forms.DateTimePicker();
            this.label1 = new System.Windows.Forms.Label();
            this.ddlCategory = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.lblCategory = new System.Windows.Forms.Label();
            this.txtContact = new VELLENO.UserComponents.ClsMobileNo(this.components);
            this.label33 = new System.Windows.Forms.Label();
            this.pb_snap = new System.Windows.Forms.PictureBox();
            this.lstCourses = new System.Windows.Forms.ListView();
            this.label12 = new System.Windows.Forms.Label();
            this.dtpDOJ = new System.Windows.Forms.DateTimePicker();
            this.label7 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lblMark = new System.Windows.Forms.Label();
            this.btnDelete = new VELLENO.UserComponents.ComButton(this.components);
            this.txtEmail = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClear = new VELLENO.UserComponents.ComButton(this.components);
            this.txtAddress = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.lblDOJ = new System.Windows.Forms.Label();
            this.gbEducationExp = new System.Windows.Forms.GroupBox();
            this.ddlEducation = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label2 = new System.Windows.Forms.Label();
            this.txtExperience = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtLastEmployer = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.lblEmployer = new System.Windows.Forms.Label();
            this.lblExperience = new System.Windows.Forms.Label();
            this.lblFName = new System.Windows.Forms.Label();
            this.lblEmail = new System.Windows.Forms.Label();
            this.txtCity = new VELLENO.UserComponents.clsChar(this.components);
            this.lblContact = new System.Windows.Forms.Label();
            this.lblCity = new System.Windows.Forms.Label();
            this.lblAddress = new System.Windows.Forms.Label();
            this.txtLName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtMName = new VELLENO.UserComponents.clsChar(this.components);
            this.txtFName = new VELLENO.UserComponents.clsChar(this.components);
            this.lblLName = new System.Windows.Forms.Label();
            this.lblMName = new System.Windows.Forms.Label();
            this.lblName = new System.Windows.Forms.Label();
            this.openStudPhoto = new System.Windows.Forms.OpenFileDialog();
            this.label50 = new System.Windows.Forms.Label();
            this.txtRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gdvTrainerList)).BeginInit();
            this.gbPersonalInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_snap)).BeginInit();
            this.gbEducationExp.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.txtStaffRegNo);
            this.panel1.Controls.Add(this.label30);
            this.panel1.Controls.Add(this.lblStaffType);
            this.panel1.Controls.Add(this.rdbNonTeaching);
            this.panel1.Controls.Add(this.rdbTeaching);
            this.panel1.Controls.Add(this.lblShowMsg);
            this.panel1.Controls.Add(this.lblHeading);
            this.panel1.Controls.Add(this.gdvTrainerList);
            this.panel1.Controls.Add(this.gbPersonalInfo);
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(495, 528);
            this.panel1.TabIndex = 0;
            // 
            // txtStaffRegNo
            // 
            this.txtStaffRegNo.Location = new System.Drawing.Point(412, 25);
            this.txtStaffRegNo.Name = "txtStaffRegNo";
            this.txtStaffRegNo.Size = new System.Drawing.Size(76, 20);
            this.txtStaffRegNo.TabIndex = 2;
            // 
            // label30
            // 
            this.label30.Location = new System.Drawing.Point(328, 28);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(82, 13);
            this.label30.TabIndex = 103;
            this.label30.Text = "Employee No.  :";
            // 
            // lblStaffType
            // 
            this.lblStaffType.Location = new System.Drawing.Point(12, 28);
            this.lblStaffType.Name = "lblStaffType";
            this.lblStaffType.Size = new System.Drawing.Size(62, 13);
            this.lblStaffType.TabIndex = 102;
            this.lblStaffType.Text = "Staff Type :";
            // 
            // rdbNonTeaching
            // 
            this.rdbNonTeaching.AutoSize = true;
            this.rdbNonTeaching.Location = new System.Drawing.Point(163, 26);
            this.rdbNonTeaching.Name = "rdbNonTeaching";
            this.rdbNonTeaching.Size = new System.Drawing.Size(93, 17);
            this.rdbNonTeaching.TabIndex = 1;
            this.rdbNonTeaching.Text = "Non-Teaching";
            this.rdbNonTeaching.UseVisualStyleBackColor = true;
            this.rdbNonTeaching.CheckedChanged += new System.EventHandler(this.rdbNonTeaching_CheckedChanged);
            // 
            // rdbTeaching
            // 
            this.rdbTeaching.AutoSize = true;
            this.rdbTeaching.Checked = true;
            this.rdbTeaching.Location = new System.Drawing.Point(83, 26);
            this.rdbTeaching.Name = "rdbTeaching";
            this.rdbTeaching.Size = new System.Drawing.Size(70, 17);
            this.rdbTeaching.TabIndex = 0;
            this.rdbTeaching.TabStop = true;
            this.rdbTeaching.Text = "Teaching";
            this.rdbTeaching.UseVisualStyleBackColor = true;
            this.rdbTeaching.CheckedChanged += new System.EventHandler(this.rdbTeaching_CheckedChanged);
            // 
            // lblShowMsg
            // 
            this.lblShowMsg.ForeColor = System.Drawing.Color.Blue;
            this.lblShowMsg.Location = new System.Drawing.Point(11, 396);
            this.lblShowMsg.Name = "lblShowMsg";
            this.lblShowMsg.Size = new System.Drawing.Size(478, 13);
            this.lblShowMsg.TabIndex = 93;
            this.lblShowMsg.Text = "Current Staff  : (Click to Edit Staff Details)";
            // 
            // lblHeading
            // 
            this.lblHeading.AutoSize = true;
            this.lblHeading.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeading.Location = new System.Drawing.Point(163, 2);
            this.lblHeading.Name = "lblHeading";
            this.lblHeading.Size = new System.Drawing.Size(152, 20);
            this.lblHeading.TabIndex = 1;
            this.lblHeading.Text = "Staff Registration";
            // 
            // gdvTrainerList
            // 
            this.gdvTrainerList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.gdvTrainerList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.gdvTrainerList.Location = new System.Drawing.Point(11, 413);
            this.gdvTrainerList.Location1 = new System.Drawing.Point(0, 0);
            this.gdvTrainerList.Name = "gdvTrainerList";
            this.gdvTrainerList.Size = new System.Drawing.Size(480, 110);
            this.gdvTrainerList.Size1 = new System.Drawing.Size(0, 0);
            this.gdvTrainerList.TabIndex = 1;
            this.gdvTrainerList.TabIndex1 = 0;
            this.gdvTrainerList.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvTrainerList_CellClick);
            // 
            // gbPersonalInfo
            // 
            this.gbPersonalInfo.Controls.Add(this.txtRemarks);
            this.gbPersonalInfo.Controls.Add(this.label50);
            this.gbPersonalInfo.Controls.Add(this.dtpDOB);
            this.gbPersonalInfo.Controls.Add(this.label1);
            this.gbPersonalInfo.Controls.Add(this.ddlCategory);
            this.gbPersonalInfo.Controls.Add(this.lblCategory);
            this.gbPersonalInfo.Controls.Add(this.txtContact);
            this.gbPersonalInfo.Controls.Add(this.label33);
            this.gbPersonalInfo.Controls.Add(this.pb_snap);
            this.gbPersonalInfo.Controls.Add(this.lstCourses);
            this.gbPersonalInfo.Controls.Add(this.label12);
            this.gbPersonalInfo.Controls.Add(this.dtpDOJ);
            this.gbPersonalInfo.Controls.Add(this.label7);
            this.gbPersonalInfo.Controls.Add(this.label3);
            this.gbPersonalInfo.Controls.Add(this.lblMark);
            this.gbPersonalInfo.Controls.Add(this.btnDelete);
            this.gbPersonalInfo.Controls.Add(this.txtEmail);
            this.gbPersonalInfo.Controls.Add(this.btnCancel);
            this.gbPersonalInfo.Controls.Add(this.btnClear);
            this.gbPersonalInfo.Controls.Add(this.txtAddress);
            this.gbPersonalInfo.Controls.Add(this.btnSave);
            this.gbPersonalInfo.Controls.Add(this.lblDOJ);
            this.gbPersonalInfo.Controls.Add(this.gbEducationExp);
            this.gbPersonalInfo.Controls.Add(this.lblFName);
            this.gbPersonalInfo.Controls.Add(this.lblEmail);
            this.gbPersonalInfo.Controls.Add(this.txtCity);
            this.gbPersonalInfo.Controls.Add(this.lblContact);
            this.gbPersonalInfo.Controls.Add(this.lblCity);
            this.gbPersonalInfo.Controls.Add(this.lblAddress);
            this.gbPersonalInfo.Controls.Add(this.txtLName);
            this.gbPersonalInfo.Controls.Add(this.txtMName);
            this.gbPersonalInfo.Controls.Add(this.txtFName);
            this.gbPersonalInfo.Controls.Add(this.lblLName);
            this.gbPersonalInfo.Controls.Add(this.lblMName);
            this.gbPersonalInfo.Controls.Add(this.lblName);
            this.gbPersonalInfo.Location = new System.Drawing.Point(9, 44);
            this.gbPersonalInfo.Name = "gbPersonalInfo";
            this.gbPersonalInfo.Size = new System.Drawing.Size(480, 349);
            this.gbPersonalInfo.TabIndex = 0;
            this.gbPersonalInfo.TabStop = false;
            this.gbPersonalInfo.Text = "Personal Information";
            // 
            // dtpDOB
            // 
            this.dtpDOB.CustomFormat = "";
            this.dtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpDOB.Location = new System.Drawing.Point(73, 134);
            this.dtpDOB.Name = "dtpDOB";
            this.dtpDOB.Size = new System.Drawing.Size(88, 20);
            this.dtpDOB.TabIndex = 9;
            this.dtpDOB.Value = new System.DateTime(2009, 12, 14, 0, 0, 0, 0);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(5, 135);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(72, 13);
            this.label1.TabIndex = 104;
            this.label1.Text = "Date of Birth :";
            // 
            // ddlCategory
            // 
            this.ddlCategory.FormattingEnabled = true;
            this.ddlCategory.Items.AddRange(new object[] {
            "Select",
            "OPEN",
            "SC",
            "ST",
            "NT",
            "OBC",
            "VJ",
            "OTHER..."});
            this.ddlCategory.Location = new System.Drawing.Point(311, 107);
            this.ddlCategory.Name = "ddlCategory";
            this.ddlCategory.Size = new System.Drawing.Size(102, 21);
            this.ddlCategory.TabIndex = 8;
            // 
            // lblCategory
            // 
            this.lblCategory.Location = new System.Drawing.Point(257, 111);
            this.lblCategory.Name = "lblCategory";
            this.lblCategory.Size = new System.Drawing.Size(55, 13);
            this.lblCategory.TabIndex = 102;
            this.lblCategory.Text = "Category :";
            // 
            // txtContact
            // 
            this.txtContact.Location = new System.Drawing.Point(311, 81);
            this.txtContact.MaxLength = 20;
            this.txtContact.Name = "txtContact";
            this.txtContact.Size = new System.Drawing.Size(102, 20);
            this.txtContact.TabIndex = 5;
            // 
            // label33
            // 
            this.label33.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label33.ForeColor = System.Drawing.Color.Blue;
            this.label33.Location = new System.Drawing.Point(428, 95);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(48, 12);
            this.label33.TabIndex = 6;
            this.label33.Text = "Add Photo";
            this.label33.MouseLeave += new System.EventHandler(this.label33_MouseLeave);
            this.label33.Click += new System.EventHandler(this.label33_Click);
            this.label33.MouseHover += new System.EventHandler(this.label33_MouseHover);
            // 
            // pb_snap
            // 
            this.pb_snap.BackColor = System.Drawing.Color.Gainsboro;
            this.pb_snap.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_snap.Image = ((System.Drawing.Image)(resources.GetObject("pb_snap.Image")));
            this.pb_snap.Location = new System.Drawing.Point(423, 18);
            this.pb_snap.Name = "pb_snap";
            this.pb_snap.Size = new System.Drawing.Size(50, 74);
            this.pb_snap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pb_snap.TabIndex = 98;
            this.pb_snap.TabStop = false;
            this.pb_snap.Click += new System.EventHandler(this.pb_snap_Click);
            // 
            // lstCourses
            // 
            this.lstCourses.CheckBoxes = true;
            this.lstCourses.Location = new System.Drawing.Point(260, 170);
            this.lstCourses.Name = "lstCourses";
            this.lstCourses.Size = new System.Drawing.Size(212, 103);
            this.lstCourses.TabIndex = 15;
            this.lstCourses.UseCompatibleStateImageBehavior = false;
            // 
            // label12
            // 
            this.label12.Location = new System.Drawing.Point(255, 154);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(49, 13);
            this.label12.TabIndex = 97;
            this.label12.Text = "Subject :";
            // 
            // dtpDOJ
            // 
            this.dtpDOJ.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpDOJ.Location = new System.Drawing.Point(325, 134);
            this.dtpDOJ.Name = "dtpDOJ";
            this.dtpDOJ.Size = new System.Drawing.Size(88, 20);
            this.dtpDOJ.TabIndex = 10;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.ForeColor = System.Drawing.Color.Red;
            this.label7.Location = new System.Drawing.Point(250, 80);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(11, 13);
            this.label7.TabIndex = 89;
            this.label7.Text = "*";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.ForeColor = System.Drawing.Color.Red;
            this.label3.Location = new System.Drawing.Point(331, 10);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(11, 13);
            this.label3.TabIndex = 85;
            this.label3.Text = "*";
            this.label3.Visible = false;
            // 
            // lblMark
            // 
            this.lblMark.AutoSize = true;
            this.lblMark.ForeColor = System.Drawing.Color.Red;
            this.lblMark.Location = new System.Drawing.Point(105, 11);
            this.lblMark.Name = "lblMark";
            this.lblMark.Size = new System.Drawing.Size(11, 13);
            this.lblMark.TabIndex = 83;
            this.lblMark.Text = "*";
            // 
            // btnDelete
            // 
            this.btnDelete.BackColor = System.Drawing.Color.Transparent;
            this.btnDelete.Enabled = false;
            this.btnDelete.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDelete.ForeColor = System.Drawing.Color.Black;
            this.btnDelete.Location = new System.Drawing.Point(163, 319);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(75, 23);
            this.btnDelete.TabIndex = 17;
            this.btnDelete.Text = "Delete";
            this.btnDelete.UseVisualStyleBackColor = false;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // txtEmail
            // 
            this.txtEmail.Location = new System.Drawing.Point(73, 108);
            this.txtEmail.MaxLength = 50;
            this.txtEmail.Name = "txtEmail";
            this.txtEmail.Size = new System.Drawing.Size(175, 20);
            this.txtEmail.TabIndex = 7;
            this.txtEmail.Leave += new System.EventHandler(this.txtEmail_Leave);
            // 
            // btnCancel
            // 
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.ForeColor = System.Drawing.Color.Black;
            this.btnCancel.Location = new System.Drawing.Point(323, 319);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 19;
            this.btnCancel.Text = "Close";
            this.btnCancel.UseVisualStyleBackColor = false;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnClear
            // 
            this.btnClear.BackColor = System.Drawing.Color.Transparent;
            this.btnClear.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnClear.ForeColor = System.Drawing.Color.Black;
            this.btnClear.Location = new System.Drawing.Point(243, 319);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(75, 23);
            this.btnClear.TabIndex = 18;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // txtAddress
            // 
            this.txtAddress.Location = new System.Drawing.Point(73, 52);
            this.txtAddress.MaxLength = 150;
            this.txtAddress.Multiline = true;
            this.txtAddress.Name = "txtAddress";
            this.txtAddress.Size = new System.Drawing.Size(177, 49);
            this.txtAddress.TabIndex = 3;
            // 
            // btnSave
            // 
            this.btnSave.BackColor = System.Drawing.Color.Transparent;
            this.btnSave.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSave.ForeColor = System.Drawing.Color.Black;
            this.btnSave.Location = new System.Drawing.Point(83, 319);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 16;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // lblDOJ
            // 
            this.lblDOJ.Location = new System.Drawing.Point(255, 135);
            this.lblDOJ.Name = "lblDOJ";
            this.lblDOJ.Size = new System.Drawing.Size(72, 13);
            this.lblDOJ.TabIndex = 17;
            this.lblDOJ.Text = "Joining Date :";
            // 
            // gbEducationExp
            // 
            this.gbEducationExp.Controls.Add(this.ddlEducation);
            this.gbEducationExp.Controls.Add(this.label2);
            this.gbEducationExp.Controls.Add(this.txtExperience);
            this.gbEducationExp.Controls.Add(this.txtLastEmployer);
            this.gbEducationExp.Controls.Add(this.lblEmployer);
            this.gbEducationExp.Controls.Add(this.lblExperience);
            this.gbEducationExp.Location = new System.Drawing.Point(10, 164);
            this.gbEducationExp.Name = "gbEducationExp";
            this.gbEducationExp.Size = new System.Drawing.Size(243, 112);
            this.gbEducationExp.TabIndex = 14;
            this.gbEducationExp.TabStop = false;
            this.gbEducationExp.Text = "Education / Experience";
            // 
            // ddlEducation
            // 
            this.ddlEducation.FormattingEnabled = true;
            this.ddlEducation.Items.AddRange(new object[] {
            "Select",
            "Under Graduate",
            "Graduate",
            "Post Graduate",
            "Ph.D"});
            this.ddlEducation.Location = new System.Drawing.Point(111, 17);
            this.ddlEducation.Name = "ddlEducation";
            this.ddlEducation.Size = new System.Drawing.Size(121, 21);
            this.ddlEducation.TabIndex = 0;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(6, 16);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(61, 13);
            this.label2.TabIndex = 0;
            this.label2.Text = "Education :";
            // 
            // txtExperience
            // 
            this.txtExperience.Location = new System.Drawing.Point(111, 45);
            this.txtExperience.MaxLength = 4;
            this.txtExperience.Name = "txtExperience";
            this.txtExperience.Size = new System.Drawing.Size(32, 20);
            this.txtExperience.TabIndex = 1;
            // 
            // txtLastEmployer
            // 
            this.txtLastEmployer.Location = new System.Drawing.Point(111, 73);
            this.txtLastEmployer.MaxLength = 100;
            this.txtLastEmployer.Multiline = true;
            this.txtLastEmployer.Name = "txtLastEmployer";
            this.txtLastEmployer.Size = new System.Drawing.Size(123, 28);
            this.txtLastEmployer.TabIndex = 2;
            // 
            // lblEmployer
            // 
            this.lblEmployer.Location = new System.Drawing.Point(6, 81);
            this.lblEmployer.Name = "lblEmployer";
            this.lblEmployer.Size = new System.Drawing.Size(79, 13);
            this.lblEmployer.TabIndex = 4;
            this.lblEmployer.Text = "Last Employer :";
            // 
            // lblExperience
            // 
            this.lblExperience.Location = new System.Drawing.Point(6, 47);
            this.lblExperience.Name = "lblExperience";
            this.lblExperience.Size = new System.Drawing.Size(109, 18);
            this.lblExperience.TabIndex = 3;
            this.lblExperience.Text = "Years of Experience :";
            // 
            // lblFName
            // 
            this.lblFName.Location = new System.Drawing.Point(112, 11);
            this.lblFName.Name = "lblFName";
            this.lblFName.Size = new System.Drawing.Size(26, 13);
            this.lblFName.TabIndex = 15;
            this.lblFName.Text = "First";
            // 
            // lblEmail
            // 
            this.lblEmail.Location = new System.Drawing.Point(5, 111);
            this.lblEmail.Name = "lblEmail";
            this.lblEmail.Size = new System.Drawing.Size(56, 13);
            this.lblEmail.TabIndex = 13;
            this.lblEmail.Text = "E-Mail ID :";
            // 
            // txtCity
            // 
            this.txtCity.Location = new System.Drawing.Point(311, 52);
            this.txtCity.MaxLength = 50;
            this.txtCity.Name = "txtCity";
            this.txtCity.Size = new System.Drawing.Size(102, 20);
            this.txtCity.TabIndex = 4;
            // 
            // lblContact
            // 
            this.lblContact.Location = new System.Drawing.Point(257, 83);
            this.lblContact.Name = "lblContact";
            this.lblContact.Size = new System.Drawing.Size(50, 13);
            this.lblContact.TabIndex = 8;
            this.lblContact.Text = "Contact :";
            // 
            // lblCity
            // 
            this.lblCity.Location = new System.Drawing.Point(257, 55);
            this.lblCity.Name = "lblCity";
            this.lblCity.Size = new System.Drawing.Size(30, 13);
            this.lblCity.TabIndex = 7;
            this.lblCity.Text = "City :";
            // 
            // lblAddress
            // 
            this.lblAddress.Location = new System.Drawing.Point(5, 55);
            this.lblAddress.Name = "lblAddress";
            this.lblAddress.Size = new System.Drawing.Size(51, 13);
            this.lblAddress.TabIndex = 6;
            this.lblAddress.Text = "Address :";
            // 
            // txtLName
            // 
            this.txtLName.Location = new System.Drawing.Point(295, 27);
            this.txtLName.MaxLength = 50;
            this.txtLName.Name = "txtLName";
            this.txtLName.Size = new System.Drawing.Size(117, 20);
            this.txtLName.TabIndex = 2;
            // 
            // txtMName
            // 
            this.txtMName.Location = new System.Drawing.Point(184, 27);
            this.txtMName.MaxLength = 50;
            this.txtMName.Name = "txtMName";
            this.txtMName.Size = new System.Drawing.Size(105, 20);
            this.txtMName.TabIndex = 1;
            // 
            // txtFName
            // 
            this.txtFName.Location = new System.Drawing.Point(73, 27);
            this.txtFName.MaxLength = 50;
            this.txtFName.Name = "txtFName";
            this.txtFName.Size = new System.Drawing.Size(105, 20);
            this.txtFName.TabIndex = 0;
            // 
            // lblLName
            // 
            this.lblLName.Location = new System.Drawing.Point(340, 11);
            this.lblLName.Name = "lblLName";
            this.lblLName.Size = new System.Drawing.Size(27, 13);
            this.lblLName.TabIndex = 2;
            this.lblLName.Text = "Last";
            // 
            // lblMName
            // 
            this.lblMName.Location = new System.Drawing.Point(217, 11);
            this.lblMName.Name = "lblMName";
            this.lblMName.Size = new System.Drawing.Size(38, 13);
            this.lblMName.TabIndex = 1;
            this.lblMName.Text = "Middle";
            // 
            // lblName
            // 
            this.lblName.Location = new System.Drawing.Point(5, 30);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(41, 13);
            this.lblName.TabIndex = 0;
            this.lblName.Text = "Name :";
            // 
            // label50
            // 
            this.label50.Location = new System.Drawing.Point(13, 279);
            this.label50.Name = "label50";
            this.label50.Size = new System.Drawing.Size(64, 13);
            this.label50.TabIndex = 113;
            this.label50.Text = "Remarks :";
            // 
            // txtRemarks
            // 
            this.txtRemarks.Location = new System.Drawing.Point(74, 279);
            this.txtRemarks.MaxLength = 250;
            this.txtRemarks.Multiline = true;
            this.txtRemarks.Name = "txtRemarks";
            this.txtRemarks.Size = new System.Drawing.Size(398, 34);
            this.txtRemarks.TabIndex = 114;
            // 
            // frmTrainerRegister
            // 
            this.AcceptButton = this.btnSave;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmTrainerRegister";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "frmTrainerRegister";
            this.Load += new System.EventHandler(this.frmTrainerRegister_Load);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.frmTrainerRegister_KeyPress);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmTrainerRegister_FormClosing);
            this.Resize += new System.EventHandler(this.frmTrainerRegister_Resize);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmTrainerRegister_KeyDown);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gdvTrainerList)).EndInit();
            this.gbPersonalInfo.ResumeLayout(false);
            this.gbPersonalInfo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_snap)).EndInit();
            this.gbEducationExp.ResumeLayout(false);
            this.gbEducationExp.PerformLayout();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Callers set this before showing the form so that Load calls SetFields for TrainerID.
        /// </summary>
        public bool isupdate
        {
            get { return m_Isupdate; }
            set { m_Isupdate = value; }
        }

        /// <summary>
        /// Same field that SetFields loads and btnDelete_Click deletes by.
        /// </summary>
        public int TrainerID
        {
            get { return m_trainerid; }
            set { m_trainerid = value; }
        }

        /// <summary>
        /// The license check runs first. If neither the full nor the trial license passes and the
        /// license dialog is not confirmed with OK, the application exits before any data is
        /// loaded.
        /// </summary>
        private void frmTrainerRegister_Load(object sender, EventArgs e)
        {
            if (!checkLic.chkLicense())
            {
                if (!checkLic.chkTrialLicense())
                {
                    license ins = new license();
                    if (DialogResult.OK != ins.ShowDialog())
                    {
                        Application.Exit();
                        return;
                    }
                }
            }

            openStudPhoto.Filter = "Image Files(*.BMP;*.JPG;*.JPEG;*.GIF;*.PNG)|*.BMP;*.JPG;*.JPEG;*.GIF;*.PNG";

            dtpDOJ.Value = DateTime.Now.Date;
            // Default birth date shown for a new record; Clear sets the same value.
            DateTime now = DateTime.Parse("1-1-1953");
            dtpDOB.Value = now;

            fldSaveCourse[0] = "TrainerID";
            fldSaveCourse[1] = "CourseID";


            // A single details column sized to the client width minus a vertical scrollbar, so
            // subject names never need horizontal scrolling.
            lstCourses.View = View.Details;
            lstCourses.HeaderStyle = ColumnHeaderStyle.None;
            ColumnHeader header = new ColumnHeader();
            header.Width = lstCourses.ClientSize.Width - SystemInformation.VerticalScrollBarWidth;
            lstCourses.Columns.Add(header);

            ddlEducation.SelectedIndex = 0;

            // PopListView must run before SetFields, because SetFields ticks the subject items by
            // their Name.
            PopListView();
            if (m_Isupdate) { SetFields(); }
            SetGrid();
            // The display format from settings is applied after the values are assigned.
            dtpDOJ.Format = DateTimePickerFormat.Custom;
            dtpDOJ.CustomFormat = getSettings.s_sDateFormat;
            dtpDOB.Format = DateTimePickerFormat.Custom;
            dtpDOB.CustomFormat = getSettings.s_sDateFormat;
            lblShowMsg.ForeColor = Color.FromArgb(0, 70, 213);
            // Called with this form's ID; the save and delete handlers then test
            // getSettings.bIsAdd_UP, bIsEdit_UP and bIsDelete_UP.
            getSettings.UserPermission((int)FormID.TrainerRegistration);
        }

        /// <summary>
        /// Rebuilds the subject checklist with one item per SubjectCourse row whose CourseID is
        /// above 0, querying Course once per row. The item Name is column 0 of the subject row,
        /// which is the value saved as CourseID in CourseTrainer. The item Text is column 1 plus
        /// the course name, for example "Algebra (Maths )".
        /// </summary>
        private void PopListView()
        {

            lstCourses.Items.Clear();
            ListViewItem listitem;
            DataSet dsCourse = new DataSet();
            DataSet dsCRFname = new DataSet();
            dsCourse = GetData.getInfo("select * from SubjectCourse where CourseID>0", "Course");
            // No table comes back, so the list stays empty.
            if (dsCourse.Tables.Count == 0) return;
            for (int i = 0; i < dsCourse.Tables[0].Rows.Count; i++)
            {
                dsCRFname = GetData.getInfo("Select Name from Course where CourseID=" + Convert.ToInt32(dsCourse.Tables[0].Rows[i][4].ToString()), "Course");
                listitem = new ListViewItem();
                listitem.Name = dsCourse.Tables[0].Rows[i][0].ToString();
                // Row 0 of the Course result is read directly, so each CourseID in column 4 must
                // match a Course row.
                listitem.Text = dsCourse.Tables[0].Rows[i][1].ToString() + " (" + dsCRFname.Tables[0].Rows[0][0].ToString() + " )";
                lstCourses.Items.Add(listitem);
            }
        }

        /// <summary>
        /// Loads the TrainerDetails row for m_trainerid into the controls and puts the form in edit
        /// mode. Columns 0 to 15 are read by position, and DOB, Category and Remarks by name, so
        /// the table's column order must stay fixed.
        /// </summary>
        private void SetFields()
        {
            DataSet dsDetails = new DataSet();
            Object[] arrCond1 = { "TrainerID", m_trainerid, "*" };
            dsDetails = GetData.GetDataAsOut1("TrainerDetails", arrCond1, 2);
            trainerID = Convert.ToInt32(dsDetails.Tables[0].Rows[0].ItemArray[0].ToString());

            txtFName.Text = dsDetails.Tables[0].Rows[0].ItemArray[1].ToString();
            txtMName.Text = dsDetails.Tables[0].Rows[0].ItemArray[2].ToString();
            txtLName.Text = dsDetails.Tables[0].Rows[0].ItemArray[3].ToString();
            txtEmail.Text = dsDetails.Tables[0].Rows[0].ItemArray[4].ToString();
            txtAddress.Text = dsDetails.Tables[0].Rows[0].ItemArray[5].ToString();
            txtCity.Text = dsDetails.Tables[0].Rows[0].ItemArray[6].ToString();
            txtContact.Text = dsDetails.Tables[0].Rows[0].ItemArray[7].ToString();

            DateTime myDateTime = Convert.ToDateTime(dsDetails.Tables[0].Rows[0].ItemArray[8]);
            dtpDOJ.Value = Convert.ToDateTime(myDateTime);
            ddlEducation.SelectedItem = dsDetails.Tables[0].Rows[0].ItemArray[9].ToString();
            txtExperience.Text = dsDetails.Tables[0].Rows[0].ItemArray[10].ToString();
            txtLastEmployer.Text = dsDetails.Tables[0].Rows[0].ItemArray[11].ToString();

            // Checking a radio fires its handler. Non-teaching empties the subject list, so no
            // items are ticked below for such staff; Teaching refills the list first.
            if (Convert.ToBoolean(dsDetails.Tables[0].Rows[0].ItemArray[13].ToString())) rdbTeaching.Checked = true; else rdbNonTeaching.Checked = true;
            txtStaffRegNo.Text = dsDetails.Tables[0].Rows[0].ItemArray[15].ToString();
            if (!string.IsNullOrEmpty(dsDetails.Tables[0].Rows[0]["DOB"].ToString()))
                dtpDOB.Value = Convert.ToDateTime(dsDetails.Tables[0].Rows[0]["DOB"]);
            ddlCategory.Text = dsDetails.Tables[0].Rows[0]["Category"].ToString();
            txtRemarks.Text = dsDetails.Tables[0].Rows[0]["Remarks"].ToString();
            // Column 12 holds the picture. DBNull turns into an empty string here, which selects
            // the default photo branch.
            strTrainerPhoto = dsDetails.Tables[0].Rows[0].ItemArray[12].ToString();
            if ((strTrainerPhoto != "" && strTrainerPhoto != null))
            {
                // The stored bytes are decoded back into an image; imageToByteArray wrote them as
                // BMP.
                trainerPhoto = (Byte[])dsDetails.Tables[0].Rows[0].ItemArray[12];
                MemoryStream st = new MemoryStream(trainerPhoto);
                pb_snap.Image = Image.FromStream(st);
                tDefaultPhoto = false;
                label33.Text = "Clear Photo";
            }
            else
            {
                trainerPhoto = null;
                pb_snap.Image = new Bitmap(Application.StartupPath + "/DefaultPhoto.jpg");
                tDefaultPhoto = true;
                label33.Text = "Add Photo";
            }


            // Switches the buttons and flag to edit mode so that Save calls UpdateRecords.
            btnSave.Text = "Update";
            btnDelete.Enabled = true;
            m_Isupdate = true;

            DataSet dsGetCoursesOfTrainer = new DataSet();
            Object[] CondCourse = { "TrainerID", m_trainerid, "CourseID" };
            dsGetCoursesOfTrainer = GetData.GetDataAsOut1("CourseTrainer", CondCourse, 2);

            // Each item is unticked and then ticked if its Name equals a linked CourseID. For
            // example, link rows 3 and 7 tick only the items named "3" and "7".
            foreach (ListViewItem item in lstCourses.Items)
            {
                item.Checked = false;
                if (dsGetCoursesOfTrainer.Tables.Count > 0)
                    if (dsGetCoursesOfTrainer.Tables[0].Rows.Count > 0)
                    {
                        for (int i = 0; i < dsGetCoursesOfTrainer.Tables[0].Rows.Count; i++)
                        {
                            if (item.Name == dsGetCoursesOfTrainer.Tables[0].Rows[i][0].ToString())
                            {
                                int ind = item.Index;
                                lstCourses.Items[ind].Checked = true;
                            }
                        }
                    }
            }

        }

        /// <summary>
        /// Reloads the grid: seven columns are fetched, reshaped by SetNewDt and bound.
        /// </summary>
        private void SetGrid()
        {
            Object[] selCols = { "TrainerID", "F_Name", "M_Name", "L_Name", "Contact", "EMail", "Teaching" };
            Object[] aliasCols = { "ID", "FirstName", "MiddleName", "LastName", "ContactNO", "EMailID", "Teaching" };

            DataSet ds = new DataSet();
            ds = gd.GetDataAsOutByCondition("TrainerDetails", 7, selCols, aliasCols);
            gdvTrainerList.DataSource = null;
            gdvTrainerList.Rows.Clear();
            gdvTrainerList.Refresh();
            DataTable dt = SetNewDt("td", ds);
            DataView dv = new DataView();
            dv = (dt as DataTable).DefaultView;
            // The grid binds through the table's DefaultView, so this sort by first name shows in
            // the grid.
            dv.Sort = "First Name";
            gdvTrainerList.DataSource = (dt as DataTable);

            gdvTrainerList.Refresh();

            // The hidden ID column is still read by gdvTrainerList_CellClick.
            gdvTrainerList.Columns[0].Visible = false;
            gdvTrainerList.Refresh();
        }

        /// <summary>
        /// Copies the fetched rows into a table with display column names. The Teaching flag
        /// becomes text: true gives "Teaching" and false gives "Non-Teaching". Column 0 is typed
        /// int, which the cast in CellClick relies on.
        /// </summary>
        private DataTable SetNewDt(string TableName, DataSet ds)
        {
            Object[] ColsArray = { "TrainerID", "First Name", "Middle Name", "Last Name", "Contact", "Email", "Staff Type" };
            Object[] DTypesArray = { "int", "str", "str", "str", "str", "str", "str" };
            DataTable dt = GetData.MakeNewDataTble(TableName, ColsArray, DTypesArray, 7);

            for (int k = 0; k < ds.Tables[0].Rows.Count; k++)
            {
                DataRow row = dt.NewRow();
                row[0] = ds.Tables[0].Rows[k].ItemArray[0];
                row[1] = ds.Tables[0].Rows[k].ItemArray[1];
                row[2] = ds.Tables[0].Rows[k].ItemArray[2];
                row[3] = ds.Tables[0].Rows[k].ItemArray[3];
                row[4] = ds.Tables[0].Rows[k].ItemArray[4];
                row[5] = ds.Tables[0].Rows[k].ItemArray[5];
                if (Convert.ToBoolean(ds.Tables[0].Rows[k].ItemArray[6].ToString()))
                    row[6] = "Teaching"; else row[6] = "Non-Teaching";

                dt.Rows.Add(row);
            }
            return dt;
        }

        private void frmTrainerRegister_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        /// <summary>
        /// Checks first name, then contact, then employee-number uniqueness, stopping at the first
        /// failure with a warning and focus on that field.
        /// </summary>
        private bool RequiredField()
        {
            bool flag = true;

            if (txtFName.Text.Trim() == "")
            {
                flag = false;
                getSettings.Message_Warning("Please Enter " + sStaffType + "'s First Name.");
                txtFName.Focus();
                return flag;
            }
            if (txtContact.Text == "")
            {
                flag = false;
                getSettings.Message_Warning("Please Enter " + sStaffType + "'s Contact number.");
                txtContact.Focus();
                return flag;
            }

            if (txtStaffRegNo.Text.Trim().Length > 0)
            {
                // Quotes are doubled for the SQL literal, so A'1 becomes 'A''1'. The TrainerId <>
                // m_trainerid condition lets an edited record keep its own number.
                if (GetData.IsAlreadyExist("RegistrationNo", "TrainerDetails", "RegistrationNo='" + txtStaffRegNo.Text.Trim().Replace("'", "''") + "' AND TrainerId <>" + m_trainerid))
                {
                    flag = false;
                    getSettings.Message_Warning("Employee No. [" + txtStaffRegNo.Text + "] Already Exist.");
                    txtStaffRegNo.Focus();
                    return flag;
                }
            }

            return flag;
        }

        /// <summary>
        /// Validation runs first. Edit mode then needs edit permission and calls UpdateRecords,
        /// while add mode needs add permission and inserts here.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            int rowaffected = 0;
            if (!RequiredField())
            {
                return;
            }

            else if (m_Isupdate)
            {
                if (!getSettings.bIsEdit_UP)
                {
                    getSettings.Message_UserPermission("Edit");
                }
                else
                    UpdateRecords();
            }
            else
            {
                if (!getSettings.bIsAdd_UP)
                {
                    getSettings.Message_UserPermission("Add");
                }
                else
                {
                    DataSet dsRegister = new DataSet();
                    // A matching first, middle and last name only asks for confirmation; answering
                    // No cancels the insert.
                    dsRegister = checkTrainerNameExists();
                    DialogResult result;
                    if (dsRegister.Tables[0].Rows.Count > 0)
                    {
                        result = getSettings.Message_WarningConfirmation(sStaffType + " with this name is already exists.\n\nDo you want to continue?");
                        if (result == DialogResult.No)
                        {
                            txtFName.Focus();
                            return;
                        }
                    }


                    int newID = 0;
                    // The ID from maxID.MaxID becomes the new row's TrainerID and the TrainerID of
                    // its subject links.
                    newID = maxID.MaxID("TrainerDetails", "TrainerID");
                    valSaveCourse[0] = newID;

                    newID = maxID.MaxID("TrainerDetails", "TrainerID");

                    // Picture bytes are taken from pb_snap only for a Browse or WebCam source
                    // while a non-default picture is shown; otherwise null stores DBNull.
                    if (imgSource == "Browse")
                    {
                        try
                        {
                            if (!tDefaultPhoto)
                            {
                                content = imageToByteArray(pb_snap.Image);
                            }
                            else
                            {
                                content = null;
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                    else if (imgSource == "WebCam")
                    {
                        if (!tDefaultPhoto)
                        {
                            content = imageToByteArray(pb_snap.Image);
                        }
                        else
                        {
                            content = null;
                        }
                    }

                    // OleDb binds parameters by position, not by name, so the Add calls below must
                    // keep the order of the column list. The connection is closed in the finally
                    // block even if the insert throws.
                    DataManager.GetConnection();
                    OleDbCommand cmd = new OleDbCommand("Insert into TrainerDetails(TrainerID,F_Name,M_Name,L_Name,Address,City,DOJ,Contact,EMail,Qualification,Experience,LastEmp,TrainerPic,Teaching,RegistrationNo,DOB,Category,Remarks)values(@TrainerID,@F_Name,@M_Name,@L_Name,@Address,@City,@DOJ,@Contact,@EMail,@Qualification,@Experience,@LastEmp,@TrainerPic,@Teaching,@RegistrationNo,@DOB,@Category,@Remarks)", dm.Connect());
                    cmd.Parameters.Add("@TrainerID", OleDbType.Numeric, 100).Value = newID;
                    cmd.Parameters.Add("@F_Name", OleDbType.VarChar, 50).Value = txtFName.Text.Trim();
                    cmd.Parameters.Add("@M_Name", OleDbType.VarChar, 50).Value = txtMName.Text.Trim();
                    cmd.Parameters.Add("@L_Name", OleDbType.VarChar, 100).Value = txtLName.Text.Trim();
                    cmd.Parameters.Add("@Address", OleDbType.VarChar, 150).Value = txtAddress.Text.Trim();
                    cmd.Parameters.Add("@City", OleDbType.VarChar, 50).Value = txtCity.Text.Trim();
                    // Joining date passes through getDate_en_us; the birth date below is stored as
                    // its plain date.
                    cmd.Parameters.Add("@DOJ", OleDbType.Date).Value = getSettings.getDate_en_us(dtpDOJ.Value).Date;
                    cmd.Parameters.Add("@Contact", OleDbType.VarChar, 50).Value = txtContact.Text.Trim();
                    cmd.Parameters.Add("@EMail", OleDbType.VarChar, 50).Value = txtEmail.Text.Trim();
                    cmd.Parameters.Add("@Qualification", OleDbType.VarChar, 100).Value = ddlEducation.SelectedItem;
                    cmd.Parameters.Add("@Experience", OleDbType.VarChar, 50).Value = txtExperience.Text.Trim();
                    cmd.Parameters.Add("@LastEmp", OleDbType.VarChar, 50).Value = txtLastEmployer.Text.Trim();
                    if (content != null)
                    {
                        cmd.Parameters.Add("@TrainerPic", OleDbType.Binary).Value = content;
                    }
                    else
                    {
                        cmd.Parameters.Add("@TrainerPic", OleDbType.Binary).Value = System.DBNull.Value;
                    }

                    if (rdbTeaching.Checked) cmd.Parameters.Add("@Teaching", OleDbType.Boolean).Value = true;
                    else cmd.Parameters.Add("@Teaching", OleDbType.Boolean).Value = false;

                    cmd.Parameters.Add("@RegistrationNo", OleDbType.VarChar, 50).Value = txtStaffRegNo.Text.Trim();
                    cmd.Parameters.Add("@DOB", OleDbType.Date, 50).Value = dtpDOB.Value.Date;
                    // Index 0 is the "Select" placeholder, stored as an empty category.
                    if (ddlCategory.SelectedIndex > 0)
                        cmd.Parameters.Add("@Category", OleDbType.VarChar, 50).Value = ddlCategory.Text;
                    else
                        cmd.Parameters.Add("@Category", OleDbType.VarChar, 50).Value = "";
                    cmd.Parameters.Add("@Remarks", OleDbType.VarChar, 250).Value = txtRemarks.Text.Trim();
                    try
                    {
                        rowaffected = cmd.ExecuteNonQuery();
                    }
                    finally
                    {
                        DataManager.conn.Close();
                        cmd.Dispose();
                    }
                    // Only when exactly one row was inserted: the ID is published to
                    // frmBatch.iTrainerId and one CourseTrainer row is saved per checked subject.
                    if (rowaffected == 1)
                    {
                        frmBatch.iTrainerId = newID;

                        if (lstCourses.Items.Count > 0)
                        {
                            foreach (ListViewItem items in lstCourses.CheckedItems)
                            {
                                valSaveCourse[1] = items.Name;
                                rowaffected = dbsync.SaveData("CourseTrainer", fldSaveCourse, valSaveCourse, 1);
                            }
                        }
                        getSettings.Message_Success_Info(sStaffType + " Added Successfully.");
                        Clear();
                        // The default heading "Staff Registration" has 18 characters, so the form
                        // stays open; a caller that sets the public lblHeading to longer text gets
                        // the form closed after saving.
                        if (lblHeading.Text.Trim().Length > 30)
                        {
                            Close();
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Returns the F_Name column of TrainerDetails rows whose three name parts equal the
        /// trimmed inputs; the caller only counts the rows.
        /// </summary>
        private DataSet checkTrainerNameExists()
        {
            Object[] ColsArray = { "F_Name" };
            Object[] Feilds = { "F_Name" };
            Object[] oprtr = { "=", "=", "=" };
            Object[] colnames = { "F_Name", "M_Name", "L_Name" };
            Object[] valsnames = { txtFName.Text.Trim(), txtMName.Text.Trim(), txtLName.Text.Trim() };
            DataSet dsRegister = new DataSet();
            dsRegister = GetData.GetDataAsOutByCondition("TrainerDetails", ColsArray, Feilds, 1, 2, colnames, valsnames, oprtr);
            return dsRegister;
        }

        /// <summary>
        /// Copies the inputs into dbsync properties, asks for confirmation, then runs
        /// funUpdateTrainerReg. After a one-row update, all CourseTrainer rows for the ID are
        /// deleted and one is saved per checked subject, which replaces the old links.
        /// </summary>
        private void UpdateRecords()
        {
            int rowaffected = 0;
            dbsync.Trainer_ID = m_trainerid;
            dbsync.T_FName = txtFName.Text.Trim();
            dbsync.T_MName = txtMName.Text.Trim();
            dbsync.T_LName = txtLName.Text.Trim();
            dbsync.T_EMail = txtEmail.Text.Trim();
            dbsync.T_Address = txtAddress.Text.Trim();
            dbsync.T_City = txtCity.Text.Trim();
            dbsync.T_Contact = txtContact.Text.Trim();
            dbsync.T_DOJ = getSettings.getDate_en_us(dtpDOJ.Value).Date;
            dbsync.T_Qualification = ddlEducation.Text;
            dbsync.T_Experience = txtExperience.Text.Trim();
            dbsync.T_LastEmp = txtLastEmployer.Text.Trim();
            dbsync.T_RegistrationNo = txtStaffRegNo.Text.Trim();
            dbsync.T_DOB = dtpDOB.Value.Date;
            if (ddlCategory.SelectedIndex > 0)
                dbsync.T_Category = ddlCategory.Text;
            else
                dbsync.T_Category = "";
            if (rdbTeaching.Checked) dbsync.Teaching = true;
            else dbsync.Teaching = false;
            dbsync.Remarks = txtRemarks.Text.Trim();
            if (imgSource == "Browse")
            {
                try
                {
                    if (!tDefaultPhoto)
                    {
                        dbsync.T_Picture = imageToByteArray(pb_snap.Image);
                    }
                    else
                    {
                        dbsync.T_Picture = null;
                    }
                }
                catch (Exception)
                {
                }
            }
            else if (imgSource == "WebCam")
            {
                if (!tDefaultPhoto)
                {
                    dbsync.T_Picture = imageToByteArray(pb_snap.Image);
                }
                else
                {
                    dbsync.T_Picture = null;
                }
            }
            else
            {
                // With no new source chosen, the picture currently shown is re-encoded unless it
                // is the default, so an existing photo is kept.
                if (!tDefaultPhoto)
                {
                    dbsync.T_Picture = imageToByteArray(pb_snap.Image);
                }
                else
                {
                    dbsync.T_Picture = null;
                }
            }


            DialogResult result = getSettings.Message_Confirmation("Do You Want To Update the " + sStaffType + " Information?");
            if (result == DialogResult.Yes)
            {

                rowaffected = dbsync.funUpdateTrainerReg();
                if (rowaffected == 1)
                {
                    valSaveCourse[0] = m_trainerid;
                    Object[] Feilds = { "TrainerID" };
                    Object[] valcons = { m_trainerid };
                    Object[] oprs = { "=" };
                    dbsync.Delete("CourseTrainer", Feilds, valcons, oprs, 0);
                    if (rowaffected == 1)
                    {
                        if (lstCourses.Items.Count > 0)
                        {
                            foreach (ListViewItem items in lstCourses.CheckedItems)
                            {
                                valSaveCourse[1] = items.Name;
                                rowaffected = dbsync.SaveData("CourseTrainer", fldSaveCourse, valSaveCourse, 1);
                            }
                        }
                    }
                }
                // With checked subjects this holds the result of the last link save; otherwise it
                // holds the update's result.
                if (rowaffected == 1)
                {
                    getSettings.Message_Success_Info(sStaffType + " Information Updated Successfully.");
                    frmBatch.iTrainerId = m_trainerid;
                    Clear();
                    if (lblHeading.Text.Trim().Length > 30)
                    {
                        Close();
                    }
                }
            }
        }

        private void chkUGraduate_CheckedChanged(object sender, EventArgs e)
        {
            if (changebysystem) { return; }

            changebysystem = true;
            changebysystem = false;
        }

        private void chkGraduate_CheckedChanged(object sender, EventArgs e)
        {
            if (changebysystem) { return; }

            changebysystem = true;
            changebysystem = false;
        }

        private void chkPostGraduate_CheckedChanged(object sender, EventArgs e)
        {
            if (changebysystem) { return; }

            changebysystem = true;
            changebysystem = false;
        }

        private void txtEmail_Leave(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Clear runs first, which resets edit mode and rebinds the grid; a header click (RowIndex
        /// -1) stops there. The ID is then read from hidden column 0 and loaded.
        /// </summary>
        private void gdvTrainerList_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            Clear();
            if (e.RowIndex == -1) return;
            m_trainerid = (int)gdvTrainerList.Rows[e.RowIndex].Cells[0].Value;
            SetFields();

        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            Clear();
        }

        /// <summary>
        /// Resets every input, returns to add mode with m_trainerid 0, disables Delete, rebinds the
        /// grid and unticks all subjects.
        /// </summary>
        private void Clear()
        {
            txtStaffRegNo.Clear();
            txtFName.Clear();
            txtLName.Clear();
            txtMName.Clear();
            txtLastEmployer.Clear();
            txtEmail.Clear();
            dtpDOJ.Value = DateTime.Now.Date;
            txtContact.Clear();
            txtCity.Clear();
            txtAddress.Clear();
            txtExperience.Clear();
            txtRemarks.Clear();
            ddlEducation.SelectedIndex = 0;
            btnSave.Text = "Save";
            m_Isupdate = false;
            m_trainerid = 0;
            btnDelete.Enabled = false;
            gdvTrainerList.DataSource = null;
            gdvTrainerList.Rows.Clear();
            SetGrid();
            gdvTrainerList.Refresh();
            foreach (ListViewItem item in lstCourses.Items)
            {
                item.Checked = false;
            }
            pb_snap.Image = new Bitmap(Application.StartupPath + "/DefaultPhoto.jpg");
            label33.Text = "Add Photo";
            DateTime now = DateTime.Parse("1-1-1953");
            dtpDOB.Value = now;
            ddlCategory.SelectedIndex = 0;
            txtFName.Focus();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            if (frombatch == 0)
                Close();
            else
            {
                Close();
            }
        }

        /// <summary>
        /// Needs delete permission and a Yes confirmation, then deletes by the TrainerID property.
        /// Clear runs whatever the outcome.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsDelete_UP)
            {
                getSettings.Message_UserPermission("Delete");
            }
            else
            {
                int rowaffected = 0;
                DialogResult result = getSettings.Message_Confirmation("Are you sure to delete this record ?");

                if (result == DialogResult.Yes)
                {
                    rowaffected = dbsync.Delete("TrainerDetails", "TrainerID", TrainerID);
                    if (rowaffected == 1)
                    {
                        getSettings.Message_Success_Info("Record Deleted successfully.");
                        Clear();
                    }
                    Clear();
                }
            }
        }

        /// <summary>
        /// The old image is disposed only after the new one is assigned, so the picture box never
        /// shows a disposed image.
        /// </summary>
        private void pb_snap_Click(object sender, EventArgs e)
        {
            if (DialogResult.OK == openStudPhoto.ShowDialog())
            {
                Image oldImage = pb_snap.Image;
                pb_snap.Image = Image.FromFile(openStudPhoto.FileName);
                if (oldImage != null) oldImage.Dispose();
                imgSource = "Browse";
                tDefaultPhoto = false;
            }
        }

        /// <summary>
        /// Three separate checks run in order: a cleared photo stores the default image for ID, a
        /// browsed file is stored for trainerID, and a webcam picture is written as a JPEG named
        /// after ID.
        /// </summary>
        private void savePhoto(int ID)
        {
            if (ClearTrainerImage == "ClearTImage")
            {
                insRetrvImage.insertTrainerImage(ID, ControlClass.getImagesPath + "DefaultPhoto.jpg");
            }
            if (imgSource == "Browse")
            {
                try
                {
                    if (openStudPhoto.FileName != "")
                    {
                        insRetrvImage.insertTrainerImage(trainerID, openStudPhoto.FileName);
                    }
                }
                catch (Exception ) {
                    return;
                }
            }
            if (imgSource == "WebCam")
            {
                string path1 = ControlClass.getTrainerPhotosPath + @"\";
                Bitmap b = new Bitmap(pb_snap.Image);
                b.Save(path1 + ID + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg);
                b.Dispose();
            }

        }

        /// <summary>
        /// Toggles between adding and clearing by the link's text. Adding asks for a source and
        /// shows a file dialog or webcam capture; clearing restores the default photo and marks the
        /// image as cleared.
        /// </summary>
        private void label33_Click(object sender, EventArgs e)
        {
            if (label33.Text == "Add Photo")
            {
                imgSource = showImageDialog();
                if (imgSource == "Browse")
                {

                    if (openStudPhoto.ShowDialog() == DialogResult.OK)
                    {
                        pb_snap.Image = Image.FromFile(openStudPhoto.FileName);
                        label33.Text = "Clear Photo";
                        ClearTrainerImage = "";
                        tDefaultPhoto = false;
                    }
                }
                else if (imgSource == "WebCam")
                {
                    WebCamCapture ins = new WebCamCapture();
                    ins.ShowDialog(this);
                    if (ins.WebCamImage != null)
                    {
                        pb_snap.Image = ins.WebCamImage;
                        label33.Text = "Clear Photo";
                        ClearTrainerImage = "";
                        tDefaultPhoto = false;
                    }
                }

            }
            else
            {
                pb_snap.Image = null;
                pb_snap.Image = Image.FromFile(Application.StartupPath + "/DefaultPhoto.jpg");
                label33.Text = "Add Photo";
                openStudPhoto.FileName = "";
                ClearTrainerImage = "ClearTImage";
                tDefaultPhoto = true;
            }
            // Forces a collection and waits for finalizers so that images replaced above are
            // finalized now.
            System.GC.Collect();
            System.GC.WaitForPendingFinalizers();
        }

        private void label33_MouseHover(object sender, EventArgs e)
        {
            label33.ForeColor = Color.Red;

        }

        private void label33_MouseLeave(object sender, EventArgs e)
        {
            label33.ForeColor = Color.Blue;
        }

        /// <summary>
        /// Releases the image shown in pb_snap.
        /// </summary>
        private void frmTrainerRegister_FormClosing(object sender, FormClosingEventArgs e)
        {

            pb_snap.Image.Dispose();
        }


        /// <summary>
        /// Shows the ImageOption dialog modally and returns the source it recorded.
        /// </summary>
        public string showImageDialog()
        {
            ImageOption ins = new ImageOption();
            ins.ShowDialog(this);
            return ins.imgSource;
        }

        /// <summary>
        /// Reads the highest TrainerID in TrainerDetails.
        /// </summary>
        private int funGetLastID()
        {
            int ret = 0;
            string sql = "select MAX(TrainerID) from TrainerDetails";
            DataSet dsTmp = GetData.getInfo(sql, "TrainerDetails");
            ret = Convert.ToInt32(dsTmp.Tables[0].Rows[0][0].ToString());
            return ret;
        }

        /// <summary>
        /// Loads the file and re-encodes it as JPEG bytes.
        /// </summary>
        private byte[] ImageToStream(string filename)
        {
            Bitmap Bimage = new Bitmap(filename);
            MemoryStream stream = new MemoryStream();
            Bimage.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
            return stream.ToArray();
        }

        /// <summary>
        /// Encodes as BMP, so stored pictures are uncompressed bitmaps whatever their source
        /// format.
        /// </summary>
        public byte[] imageToByteArray(System.Drawing.Image imageIn)
        {
            MemoryStream ms = new MemoryStream();
            imageIn.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp);
            return ms.ToArray();
        }

        /// <summary>
        /// The flag is reset on every key, so only a Ctrl+S press leaves it set for the KeyPress
        /// that follows.
        /// </summary>
        private void frmTrainerRegister_KeyDown(object sender, KeyEventArgs e)
        {

            ctrlS = false;

            if (e.Control && e.KeyCode == Keys.S)
            {
                ctrlS = true;
            }
        }

        /// <summary>
        /// Runs the same path as the Save button and marks the key handled.
        /// </summary>
        private void frmTrainerRegister_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (ctrlS)
            {
                btnSave_Click(sender, e);
                e.Handled = true;
            }
        }

        /// <summary>
        /// Non-teaching staff get an empty subject list, so no links are saved for them.
        /// </summary>
        private void rdbNonTeaching_CheckedChanged(object sender, EventArgs e)
        {
            lstCourses.Items.Clear();
            sStaffType = "Staff";
        }

        /// <summary>
        /// Refilling the list leaves every subject unticked.
        /// </summary>
        private void rdbTeaching_CheckedChanged(object sender, EventArgs e)
        {
            PopListView();
            sStaffType = "Staff";
        }


    }
}
