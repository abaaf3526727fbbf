/*
 * Runs the student registration window. On load it fills the student, college, state, city,
 * document-type and course lists, and binds a subject grid that starts from a SubjectCourse query
 * on course id -1. It then either switches into modify mode for an existing student or takes a new
 * student id from StudentReg. The Save button follows one of two paths chosen by the static isreg
 * flag. One path is an update that writes the student and photo and may hand off to the payment
 * form when subjects were cancelled. The other is a new registration that checks user rights and
 * the trial row limit, saves and registers the student, stores the photo and offers payment.
 * Fields such as ID, isreg, fees, tax, totalamt and m_studentid are static, so every instance of
 * this form shares one copy of each.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.IO;
using System.Data.SqlClient;
using VELLENO.Class;
using VELLENO.Reports.RptFiles;
using VELLENO.Reports.RptViewer;
using VELLENO.UserComponents;
using System.Drawing.Imaging;
using System.Threading;
using System.Drawing.Drawing2D;
using MessageBox = System.Windows.Forms.MessageBox;

namespace VELLENO.Forms
{
    public partial class frmStudentRegistrations : Form
    {
        #region variable declration
        DateTime dtRestrictDate;
        bool ctrlS = false;
        String strStudPhoto;
        byte[] content;
        bool repeatRegNo = false;
        bool defaltImage = true;
        byte[] studPhoto;
        string Trial_Version = "";
        ArrayList fetchRegNo = new ArrayList();
        ArrayList fetchStudID = new ArrayList();
        
        DataSet ds = new DataSet();
        frmLogin log = new frmLogin();
        private string _lanPath = "";
      
        public string Lan_Path
        {
            get { return _lanPath; }
            set { _lanPath = value; }
        }

        private string _RegtrialVersion = "";
   

        /// <summary>
        /// Write-only property: it only stores into _RegtrialVersion, and btnSave_Click sets it to
        /// "Trial" at the start of every save, before any license check runs.
        /// </summary>
        public string RegTrialVersion
        {
            set { _RegtrialVersion = value; }
        }

      
        string imgSource = "";

        NewConnection newCon = new NewConnection();
        /// <summary>
        /// Separate helper instances; newCon here and con below are two distinct NewConnection
        /// objects, each created with the form.
        /// </summary>
        Class.DataManager manage = new DataManager();
        #region Get Background Worker
        BackgroundWorker worker;
        processing process;

        #endregion Get Background Worker 

        NewConnection con = new NewConnection();
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Static, so one value serves every instance of this form. When true, btnSave_Click takes
        /// the update path (edit permission, saveStudent only) and sets it back to false after a
        /// successful update. When false, it takes the add path with the trial-limit check and
        /// registerStudent.
        /// </summary>
        public static bool isreg = false;
        /// <summary>
        /// Read by btnSave_Click after a successful update: when true, it looks up the student's
        /// PaymentDetails row and may send the user to the payment form to re-save installments.
        /// </summary>
        bool subjectcancelled = false;
        ArrayList canceledSubjects = new ArrayList();
        string[] registeredsubjects;
        public static string[] idarr;
        public static string[] idarrCourse;
        bool is_ddl_populated;
        byte[] blob;


        #region For Updation

        /// <summary>
        /// Must be set before the form loads, because funOnPageLoad reads m_Isupdate once to choose
        /// between modify mode (SetFields, "Update" caption, Delete shown) and new-student mode (a
        /// fresh ID from MaxID).
        /// </summary>
        public bool isupdate
        {
            get
            {
                return m_Isupdate;
            }
            set { m_Isupdate = value; }
        }
        #endregion

        //variables related to Issue material
        int issueID = 0;
        bool issueupdate = false;

        //Fees variable
        public static int fees;

        #endregion variable declaration

        #region -- DataManager , DataSync , clsID , VALIDATION --
        DataSync dbsync = new DataSync();
        clsID maxID = new clsID();
        clsGetData GetData = new clsGetData();
        Validation val = new Validation(); 
        #endregion
        string photopath;
        int studID;
        /// <summary>
        /// Defaults to false, so a form opened without setting isupdate starts in new-student mode.
        /// </summary>
        private bool m_Isupdate = false;
        /// <summary>
        /// Static fee totals shared by all instances; funOnPageLoad resets fees, tax and totalamt
        /// to 0 each time a form instance loads.
        /// </summary>
        public static float totalamt;
        public static float tax;
        float tax1 = 0f;
        double taxrate = Convert.ToDouble(VELLENO.Class.getSettings.stax);
        Stream imageStream;
        int imageSize;
        string imageType;
        /// <summary>
        /// Static student id used by savePhoto and handed to frmPayment.m_Studid. In new-student
        /// mode funOnPageLoad sets it from MaxID on StudentReg.StudID; in modify mode it keeps
        /// whatever value it already held.
        /// </summary>
        public static int ID;
        // For Updation
        public int StudentID
        {
            get
            {
                return m_studentid;
            }
            set
            {
                m_studentid = value;
            }
        }

        /// <summary>
        /// Static backing store for the instance property StudentID, so setting StudentID on any
        /// instance changes the value every instance reads.
        /// </summary>
        public static int m_studentid;

        string studentnameforicard = "";
        string studidForIcard = "";

        /// <summary>
        /// Constructed eagerly with every instance of this form, together with the search form on
        /// the next line.
        /// </summary>
        frmRegisterCourse rc = new frmRegisterCourse();
        FrmStudSearch frmsearch = new FrmStudSearch();
        /// <summary>
        /// Consulted only on the add path of btnSave_Click: a full license skips the row limit, and
        /// a trial license enforces it.
        /// </summary>
        private VELLENO.Class.CheckLicenseExpiry checkLic = new VELLENO.Class.CheckLicenseExpiry();

        //fields for course and subject ids in form of string
        string subjectID = "";
        string courseID = "";
        int fees1 = 0;
        int optionalfeesamount = 0;
        // fees fields

        int tempMonthlyFees = 0;
        int tempFullCourseFees = 0;

        /// <summary>
        /// Holds the mode value passed to the int constructor; the parameterless constructor leaves
        /// it at 0.
        /// </summary>
        int EnquiryOrRegisterOrUpdate = 0;
      
               

        /// <summary>
        /// Loaded from DefaultPhoto.jpg beside the executable when the form is constructed; the
        /// Bitmap constructor throws if that file is missing or unreadable.
        /// </summary>
        Bitmap bm = new Bitmap(System.Windows.Forms.Application.StartupPath + "/DefaultPhoto.jpg");

        string strClearPhoto = "";
        string strRegNo = "";
        
        DataSet dsCourse = new DataSet();
        bool bCourseByClick = false;
        bool bSubjectByClick = false;
        int iId_Wise = 1;
        bool bIsBySystem = false;

        cClass oClass = null;
        string sSQL = "";
        /// <summary>
        /// The date-format setting with every single quote removed, e.g. a format written as
        /// dd'/'MM'/'yyyy becomes dd/MM/yyyy.
        /// </summary>
        string sStringFormat = Class.getSettings.s_sDateFormat.Replace("'", "");


        #region document related variables declaration

        int iDoc_Id = 0;
        int iStud_Id = 0;
        string sDoc_Type = "";
        string sImageName = "";
        string sSize = "";
        Image img = null;
        byte[] bImgDoc = null;
        Image imgTemp = null;
        System.Windows.Forms.ToolTip ttView = new System.Windows.Forms.ToolTip();

        #endregion
        private System.Windows.Forms.Label lblOFColorFont;
        private ComButton btnOFFont;
        private ComButton btnOFFColor;
        private System.Windows.Forms.ColorDialog colorDialog1;
        /// <summary>
        /// Starting look for the I-card settings: this colour starts transparent, the two colours
        /// below start black, and the two fonts start as Arial 9 bold and Arial 8 regular.
        /// </summary>
        System.Drawing.Color oBGColor = System.Drawing.Color.Transparent;
        System.Drawing.Color oHFColor = System.Drawing.Color.Black;
        System.Drawing.Color oOFFColor = System.Drawing.Color.Black;
        System.Drawing.Font oHFont = new Font("Arial", 9, FontStyle.Bold);
        System.Drawing.Font oOFFont = new Font("Arial", 8, FontStyle.Regular);

        #region -- Designer Code --
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel groupBox1;
        private ClsComboBox ddlStudent;
        private System.Windows.Forms.Label lblStudent;
        private ComButton btnDelete;
        private ComButton btnCancel;
        private ComButton btnClear;
        private ComButton btnSave;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.DateTimePicker dtJoining;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.DateTimePicker txtDOB;
        private System.Windows.Forms.Label lblMark;
        private clsAlphaNumTbx txtAddress;
        private System.Windows.Forms.GroupBox groupBox3;
        private clsAlphaNumTbx txtEMail;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.RadioButton rdoFemail;
        private System.Windows.Forms.RadioButton rdoMail;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private clsChar txtLName;
        private clsChar txtMName;
        private clsChar txtFName;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Panel pnlCollege;
        private ComButton btnColPnlClose;
        private ComButton btnColegesave;
        private System.Windows.Forms.Label label31;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Label label17;
        private ComButton btnNewCollege;
        private clsAlphaNumTbx txtClass;
        private clsChar txtStream;
        private System.Windows.Forms.Label label16;
        private ClsComboBox cmbCollege;
        private System.Windows.Forms.Label label15;
        private clsAlphaNumTbx txtReference;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.PictureBox pb_snap;
        private System.Windows.Forms.OpenFileDialog openStudPhoto;
        private System.Windows.Forms.Label label30;
        private clsAlphaNumTbx txtRegistrationNo;
        private System.Windows.Forms.Label label33;
        private clsAlphaNumTbx txtHomeNo;
        private clsAlphaNumTbx txtColegeName;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage StudentDetails;
        private System.Windows.Forms.TabPage IssuedMaterials;
        private System.Windows.Forms.GroupBox groupBox9;
        private System.Windows.Forms.DateTimePicker dtIssueDate;
        private System.Windows.Forms.Label label28;
        private ComButton btnIssue;
        private System.Windows.Forms.Label label35;
        private System.Windows.Forms.Label label36;
        private ClsComboBox cmbMaterial;
        private ClsComboBox cmbStudent;
        private ComButton btnDeleteIssue;
        private clsAlphaNumTbx txtIssueremarks;
        private System.Windows.Forms.Label label37;
        private ComButton btnClearIssueData;
        private ComButton btnReport;
        private System.Windows.Forms.CheckBox checkBox2;
        private VELLENO.Reports.RptReports.myDataSet myDataSet1;
        private ClsGridControl grdStudentIssuedMaterial;
        private ComButton btnIcard;
        private ComButton btnDetails;
        private System.Windows.Forms.TabPage tbICard;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.GroupBox groupBox5;
        private ClsComboBox cmbBatch;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Label label34;
        private ClsGridControl gdvCourse;
        private System.Windows.Forms.GroupBox grbFeesStruct;
        private System.Windows.Forms.Label txtTotalAmount;
        private System.Windows.Forms.Label txtTaxAmount;
        private System.Windows.Forms.Label lblFees;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label lblTax;
        private System.Windows.Forms.Label label23;
        private ClsGridControl dgSubject;
        private System.Windows.Forms.DataGridViewCheckBoxColumn Select;
        private System.Windows.Forms.Label lblPernlContMark;
        private System.Windows.Forms.Label lblLNameMark;
        private System.Windows.Forms.PictureBox pbMagn;
        private clsChar txtIncrementSearch;
        private System.Windows.Forms.RadioButton rdbArchive;
        private System.Windows.Forms.RadioButton rdbInactive;
        private System.Windows.Forms.RadioButton rdbActive;
        private System.Windows.Forms.Label lblCategory;
        private ClsComboBox ddlHearFrom;
        private System.Windows.Forms.Label lblHearFrom;
        private ClsComboBox ddlCategory;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label txtMonthlyFees;
        private System.Windows.Forms.Label MonthlyCourseFees;
        private System.Windows.Forms.Label lblMonthlyTax;
        private System.Windows.Forms.Label txtMonthlyTaxAmt;
        private System.Windows.Forms.Label txtTotalMonthlyAmt;
        private System.Windows.Forms.ListView lstbatch;
        private System.Windows.Forms.ListView lstcourse;
        private System.Windows.Forms.CheckBox chkcourse;
        private System.Windows.Forms.CheckBox chkbatch;
        private System.Windows.Forms.DataGridView dgvCheckList;
        private System.Windows.Forms.Panel pnlICard;
        private System.Windows.Forms.RadioButton rdbCoursewise;
        private System.Windows.Forms.RadioButton rdbBatchwise;
        private System.Windows.Forms.RadioButton rdbStudentwise;
        private ComButton btnExit;
        private ComButton btnPrint;
        private ClsComboBox cmbStudentForIcard;
        private System.Windows.Forms.Label lblICard;
        private System.Windows.Forms.GroupBox gbRegistrationDate;
        private System.Windows.Forms.DateTimePicker dtpToDate;
        private System.Windows.Forms.DateTimePicker dtpFromDate;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Label label24;
        public ComButton btnImport;
        private clsAlphaNumTbx txtSemester;
        private System.Windows.Forms.Label label26;
        private ComButton btnCollageDel;
        private ClsMobileNo txtContactNo;
        private ClsMobileNo txtFMob;
        private ClsMobileNo txtMMob;
        private System.Windows.Forms.DataGridViewCheckBoxColumn select1;
        private ClsComboBox cboLastRegNo;
        private System.Windows.Forms.CheckBox chkAll;
        private System.Windows.Forms.CheckBox chkAllCourse;
        private System.Windows.Forms.CheckBox chkDate;
        private clsChar txtF_LName;
        private clsChar txtF_FName;
        private clsChar txtF_MName;
        private clsChar txtM_MName;
        private clsChar txtM_LName;
        private clsChar txtM_FName;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.Label label40;
        private System.Windows.Forms.ComboBox cboState;
        private System.Windows.Forms.ComboBox cboCity;
        private ClsNumbers txtPincode;
        private System.Windows.Forms.Label label41;
        private System.Windows.Forms.GroupBox gbSearch;
        private System.Windows.Forms.GroupBox gbSettings;
        private System.Windows.Forms.GroupBox gbICardLayout;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label lblHorizontal;
        private System.Windows.Forms.RadioButton rdbVertical;
        private System.Windows.Forms.RadioButton rdbHorizontal;
        private System.Windows.Forms.GroupBox gbFont;
        private System.Windows.Forms.RadioButton rdbBackground;
        private System.Windows.Forms.RadioButton rdb1Stripe;
        private System.Windows.Forms.GroupBox gbIdType;
        private System.Windows.Forms.RadioButton rdbDetails;
        private System.Windows.Forms.RadioButton rdbStandard;
        private System.Windows.Forms.RadioButton rdb2Stripe;
        private System.Windows.Forms.Label lblColor;
        private ComButton btnColor;
        private System.Windows.Forms.Panel pnlColorICard;
        private System.Windows.Forms.Label lblTop;
        private System.Windows.Forms.Label lblBottom;
        private System.Windows.Forms.GroupBox groupBox7;
        private System.Windows.Forms.DateTimePicker dtpValidUpto;
        private System.Windows.Forms.Label label43;
        private System.Windows.Forms.CheckBox chkValidUpto;
        private System.Windows.Forms.Label lblTitlePayment;
        private System.Windows.Forms.Label lblCheckCount;
        private ComButton btnGo;
        private System.Windows.Forms.DataGridViewCheckBoxColumn chkbox;
        private System.Windows.Forms.DataGridViewTextBoxColumn studname;
        private System.Windows.Forms.DataGridViewTextBoxColumn ic_studid;
        private System.Windows.Forms.DataGridViewTextBoxColumn regno;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.TabPage tabDocument;
        private System.Windows.Forms.Panel pnlMain;
        private System.Windows.Forms.Panel pnlMiddle;
        private ClsGridControl dgvAttachment;
        private System.Windows.Forms.Panel pnlMiddleTop;
        private System.Windows.Forms.Label label42;
        private System.Windows.Forms.Panel pnlMTop;
        private System.Windows.Forms.TableLayoutPanel tblDocumentDetails;
        private System.Windows.Forms.Label label44;
        private ClsComboBox cboDocumentType;
        private clsAlphaNumTbx txtSourcePath;
        private System.Windows.Forms.Label label45;
        private ComButton btnBrowse;
        private ComButton btnAdd;
        private System.Windows.Forms.Panel pnlBottom;
        private ComButton btnSave_Attachment;
        private ComButton btnClose;
        private System.Windows.Forms.Panel pnlTop;
        private System.Windows.Forms.Label label46;
        private ClsComboBox cboStudentName;
        private System.Windows.Forms.Label label47;
        private System.Windows.Forms.OpenFileDialog ofdDocument;
        private System.Windows.Forms.LinkLabel lnkClose;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Panel pnlViewImage;
        private System.Windows.Forms.PictureBox pbDocument;
        private System.Windows.Forms.LinkLabel lnkDownload;
        private System.Windows.Forms.LinkLabel lnkPrint;
        private System.Windows.Forms.LinkLabel lnkCloseDocument;
        private System.Windows.Forms.Label label48;
        private System.Windows.Forms.DateTimePicker dtpSubmissionDate;
        private System.Windows.Forms.DataGridViewTextBoxColumn srno;
        private System.Windows.Forms.DataGridViewTextBoxColumn doc_id;
        private System.Windows.Forms.DataGridViewTextBoxColumn doc_type;
        private System.Windows.Forms.DataGridViewTextBoxColumn submissiondatestring;
        private System.Windows.Forms.DataGridViewTextBoxColumn imagename;
        private System.Windows.Forms.DataGridViewImageColumn image;
        private System.Windows.Forms.DataGridViewTextBoxColumn size;
        private System.Windows.Forms.DataGridViewLinkColumn view;
        private System.Windows.Forms.DataGridViewLinkColumn @remove;
        private System.Windows.Forms.DataGridViewTextBoxColumn submissiondate;
        private ComButton btnReports;
        private System.Windows.Forms.PictureBox pictureBox2;
        private clsChar txtStudNameSearch;
        private System.Windows.Forms.Label label49;
        private clsAlphaNumTbx txtRemarks;
        private System.Windows.Forms.Label label50;
        private System.Windows.Forms.RadioButton rdbDetails2;
        private System.Windows.Forms.Label label51;
        private ComButton btnHFont;
        private ComButton btnHFColor;
        private System.Windows.Forms.Label label53;
        private System.Windows.Forms.Label label52;
        private System.Windows.Forms.FontDialog fontDialog1;
        #endregion


        #region Constructors

        public frmStudentRegistrations()
        {
            InitializeComponent();

        }

        public frmStudentRegistrations(int type)
        {
            // The mode is stored before InitializeComponent, so it is already set when the
            // designer code runs.
            EnquiryOrRegisterOrUpdate = type;
            InitializeComponent();
        }

        #endregion Constructors

        #region Methods

        #region  private methods
        // UPDATE / WRITE
        private void btnSave_Click(object sender, EventArgs e)
        {
            // Runs on every click, in both the update and the add path.
            RegTrialVersion = "Trial";

            int val = 0;
            if (isreg)
            {
                // The update path stops here with a permission message when the user lacks edit
                // rights, before anything is written.
                if (!Class.getSettings.bIsEdit_UP)
                {
                    Class.getSettings.Message_UserPermission("Edit");
                    return;
                }
                // saveStudent's result drives the rest: 1 means saved and continues, 2 returns at
                // once, and any other value leaves the form open with no further step here.
                val = saveStudent();
                if (val == 1)
                {
                    // The photo is written after the student row, under the static ID.
                    savePhoto(ID);
                    Class.getSettings.Message_Success_Info("Student details updated successfully.");

                    // Only a cancelled subject triggers the payment check; otherwise the update
                    // just closes the form.
                    if (subjectcancelled)
                    {
                        // ID is an int, so the concatenated query carries only a number; when no
                        // PaymentDetails row exists for the student, the check ends without a
                        // prompt.
                        DataSet multipleCourseIds = GetData.getInfo("select MultipleCourseIds from PaymentDetails where StudID=" + ID, "multi");
                        if (multipleCourseIds.Tables[0].Rows.Count > 0)
                        {
                            // Only the first matching row is checked, and a boolean column
                            // converts to "True" or "False", so only a true MultipleCourseIds flag
                            // leads on to the prompt.
                            if (multipleCourseIds.Tables[0].Rows[0][0].ToString() == "True")
                            {
                                // On Yes, the frmPayment static fields are set before the payment
                                // form is constructed, the form opens as a child of this form's
                                // MDI parent, and this form closes; on No, nothing more happens in
                                // this branch.
                                if (DialogResult.Yes == Class.getSettings.Message_Confirmation("Student total fess has been changed. Payment installments have been reset. Clicking on 'Yes' will take you to the payment screen where you just need to click on 'Save' button to apply new installment values."))
                                {
                                    frmPayment.m_Studid = ID;
                                    frmPayment.subjectremoved = true;
                                    ObjectClass obj = new ObjectClass();
                                    obj.studPay = new frmPayment();
                                    obj.studPay.MdiParent = this.MdiParent;
                                    obj.studPay.Show();
                                    this.Close();
                                }
                            }
                        }
                    }
                    // Reached after every update that returned 1, whether or not the payment form
                    // was opened.
                    isreg = false;

                    Close();

                }
                if (val == 2)
                {
                    return;
                }
            }
            else
            {
                // The add path stops here with a permission message when the user lacks add
                // rights.
                if (!Class.getSettings.bIsAdd_UP)
                {
                    Class.getSettings.Message_UserPermission("Add");
                    return;
                }

                // A full license skips the count. A trial license loads every StudentReg row and
                // refuses the save once 25 exist: with 25 rows the 26th student is refused, while
                // with 24 rows the 25th is accepted.
                if (checkLic.chkLicense())
                {
                }
                else if (checkLic.chkTrialLicense())
                {
                    DataSet  dsLicense=GetData.getInfo("select * from StudentReg", "StudentReg");
                    if(dsLicense.Tables[0].Rows.Count >=25)
                    {
                        Class.getSettings.Message_Warning("Trial version allows only 25 entries. Please upgrade to premium version for unlimited entries. Please contact Brightpath Softworks for obtaining premium license for unlimited usage.");
                        return;
                    }
                }

                // registerStudent runs only when saveStudent returned 1, and the photo and payment
                // prompt run only when both calls returned 1.
                val = saveStudent();
                // Blocks the UI thread for half a second between the two writes, so the window
                // does not respond or repaint during that time.
                System.Threading.Thread.Sleep(500);
                if (val == 1)
                    val = registerStudent();
                if (val == 1)
                {
                    // Stores the photo under the ID that funOnPageLoad took from MaxID when the
                    // form loaded.
                    savePhoto(ID);
                    // On Yes, the new student's ID goes to frmPayment.m_Studid and the payment
                    // form opens under the same MDI parent before this form closes.
                    DialogResult dialogResult = Class.getSettings.Message_Confirmation("Student Registered Successfully.\n Do you want to go for payment?");
                    if (dialogResult == DialogResult.Yes)
                    {
                        frmPayment.m_Studid = ID;
                        ObjectClass obj = new ObjectClass();
                        obj.studPay = new frmPayment();
                        obj.studPay.MdiParent = this.MdiParent;
                        obj.studPay.Show();
                        Close();
                    }
                    // Runs after the payment prompt whichever answer was given.
                    Clear();

                }

            }
        }

        private void fillenquirycombo()
        {
            // The three parallel one-element arrays hold "Reg", 0 and "=", passed to Fillcombo as
            // a single filter entry for the StudentReg query.
            object[] val1 = new object[1];
            object[] val2 = new object[1];
            object[] val3 = new object[1];
            val1[0] = "Reg";
            val2[0] = 0;
            val3[0] = "=";
            // The display text joins first, middle and last name with spaces using the & operator;
            // StudID is the value member, and the list is sorted by FName.
            GetData.Fillcombo(ddlStudent, "StudentReg", "FName &\" \"&MName &\" \"& LName", "StudID", val1, val2, val3, 0, true, "FName");
           
        }

        void fillStateCity()
        {
            // Both lists come from DISTINCT queries on existing registrations, so they offer only
            // states and cities already stored, each once and in sorted order.
            GetData.Fillcombo_Distinct(cboState, "SELECT DISTINCT State FROM StudentReg ORDER BY State", "State", "", false);
            GetData.Fillcombo_Distinct(cboCity, "SELECT DISTINCT City FROM StudentReg ORDER BY City", "City", "", false);
        }
        private void frmStudentRegistrations_Load(object sender, EventArgs e)
        {
            // Order matters: funOnPageLoad builds and binds the grids before their header fonts
            // are set on the following lines.
            val.SetFrmSize(this);
            funOnPageLoad();
            show_chkBox();
            dgvCheckList.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
            dgSubject.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 8, FontStyle.Bold);
            gdvCourse.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 8, FontStyle.Bold);
            // Applies the user's rights for the Registration form; btnSave_Click later reads the
            // bIsEdit_UP and bIsAdd_UP settings flags before writing anything.
            VELLENO.Class.getSettings.UserPermission((int)FormID.Registration);
            cmbBatch.Hide();
            label20.Hide();

            RegistrationNo_Last10();
        }

        /// <summary>
        /// Load all method on page load
        /// </summary>
        private void funOnPageLoad()
        {
            // Takes the Issued Materials page out of the tab control, so it is not shown in this
            // window.
            tabControl1.TabPages.Remove(IssuedMaterials);

            process = new processing();
            openStudPhoto.Filter = "Image Files(*.BMP;*.JPEG;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPEG;*.JPG;*.GIF;*.PNG";
            label1.Text = "Student Registration";
            lblStudent.Visible = true;
            ddlStudent.Visible = true;
            fillenquirycombo();
            // Set only after fillenquirycombo has filled ddlStudent.
            is_ddl_populated = true;
            ddlCategory.SelectedIndex = 0;
            ddlHearFrom.SelectedIndex = 0;
            dtIssueDate.CustomFormat = Class.getSettings.s_sDateFormat;
            dtIssueDate.Format = DateTimePickerFormat.Custom;
            txtDOB.CustomFormat = Class.getSettings.s_sDateFormat;
            txtDOB.Format = DateTimePickerFormat.Custom;
            dtJoining.CustomFormat = Class.getSettings.s_sDateFormat;
            dtJoining.Format = DateTimePickerFormat.Custom;
            // Day and month are both 1, so this default birth date parses the same whether the
            // culture puts day or month first.
            DateTime date = DateTime.Parse("1-1-1953");
            txtDOB.Value = date;
            dtJoining.Value = DateTime.Now.Date;
            dtpFromDate.CustomFormat = Class.getSettings.s_sDateFormat;
            dtpToDate.CustomFormat = Class.getSettings.s_sDateFormat;
            dtpSubmissionDate.CustomFormat = Class.getSettings.s_sDateFormat;
            // The Document tab's lists: the registered students and the document types of the settings.
            fillstudentnamesCombo(cboStudentName);
            GetData.Fillcombo_Distinct(cboDocumentType, "SELECT Doc_Type, Doc_Id FROM Document_Type WHERE Status=0 ORDER BY Doc_Type", "Doc_Type", "Doc_Id", true);
            // Static totals are reset on every load, which also clears values left by any earlier
            // instance of the form.
            fees = 0;
            tax = 0;
            totalamt = 0;
            lblTax.Text = "Total Course Tax (" + VELLENO.Class.getSettings.stax + "%) :";
            lblMonthlyTax.Text = "Monthly Course Tax (" + VELLENO.Class.getSettings.stax + "%) :";
            popList();
            rdoMail.Checked = true;
            // This local set shadows the field of the same name; it is copied into this.dsCourse
            // on the next line so other code sees the loaded courses.
            DataSet dsCourse = new DataSet();
            GetData.Fillcombo(cmbCollege, "CollegeDetails", "ColName", "nColId", true, "ColName");
            fillStateCity();
            dsCourse = GetData.getInfo("select * from Course order by Name", "Course");
            this.dsCourse = dsCourse;
            chkAllCourse.Checked = false;
            {
                // The grid is unbound and cleared before being rebound; DataMember is the table
                // name, which DataTable.ToString returns.
                gdvCourse.DataSource = null;
                gdvCourse.Rows.Clear();
                gdvCourse.DataSource = dsCourse;
                gdvCourse.DataMember = dsCourse.Tables[0].ToString();
                // Index 0 is narrowed to 8 pixels; of indexes 1 to 7, only column 2 stays visible.
                gdvCourse.Columns[0].Width = 8;
                gdvCourse.Columns[1].Visible = false;
                gdvCourse.Columns[3].Visible = gdvCourse.Columns[4].Visible = gdvCourse.Columns[5].Visible = gdvCourse.Columns[6].Visible = gdvCourse.Columns[7].Visible = false;
            }


            DataSet dsSubject = new DataSet();
            // Querying course id -1 binds the SubjectCourse columns to the grid before any course
            // is chosen, so the column-hiding below can run on load.
            dsSubject = GetData.getInfo("select * from SubjectCourse where CourseID=-1 order by Name", "SubjectCourse");
            dgSubject.DataSource = dsSubject;
            dgSubject.DataMember = dsSubject.Tables[0].ToString();
            dgSubject.Columns[1].Visible = false;
            dgSubject.Columns[3].Visible = false;
            dgSubject.Columns[4].Visible = false;
            dgSubject.Columns[5].Visible = false;
            dgSubject.Columns[6].Visible = false;
            // DurationType is hidden by name rather than by index.
            dgSubject.Columns["DurationType"].Visible = false;

            // Modify mode: disables the select-all checkboxes, relabels the window and Save
            // button, fills the fields through SetFields, enables Delete and hides the student
            // picker.
            if (m_Isupdate)
            {
                chkAllCourse.Enabled = false;
                chkAll.Enabled = false;
                checkBox2.Enabled = false;
                label1.Text = "Modify Student Information";
                btnSave.Text = "Update";
                SetFields();
                btnDelete.Enabled = true;
                btnClear.Enabled = false;
                lblStudent.Visible = false;
                ddlStudent.Visible = false;
                btnDelete.Visible = true;
            }
            else
            {
                // In new-student mode, the value MaxID returns for StudentReg.StudID becomes the
                // static ID used by savePhoto and the payment hand-off.
                ID = maxID.MaxID("StudentReg", "StudID");

            }
            if (studPhoto != null)
            {
                // The stream is left open, since an image made by Image.FromStream needs its
                // stream to stay available for the image's lifetime.
                MemoryStream stream1 = new MemoryStream(studPhoto);
                pb_snap.Image = System.Drawing.Image.FromStream(stream1);
            }
            else
            {
                // Without stored photo bytes, the default picture is loaded from disk and the
                // caption invites adding a photo.
                pb_snap.Image = (Image)new System.Drawing.Bitmap(Application.StartupPath + "/DefaultPhoto.jpg");
                label33.Text = "Add Photo";
            }

            rdbActive.Visible = false;
            rdbInactive.Visible = false;
            rdbArchive.Visible = false;
            // The Import button is shown only when ControlClass.s_Version is exactly 2.
            if (Class.ControlClass.s_Version == 2)
                btnImport.Visible = true;
            else
                btnImport.Visible = false;
        }

        private void popList()
        {
            ListViewItem l;
            DataSet ds2 = new DataSet();
            // When the call returns no tables, the loop is skipped entirely.
            ds2 = GetData.GetDataAsOut("OptionalFees");
            if (ds2.Tables.Count != 0)
            {
                int i = 0;
                // Builds one ListViewItem per row of the first table, taking Name, Text and Tag
                // from columns 0, 1 and 2, with each value converted to a string.
                while (i < ds2.Tables[0].Rows.Count)
                {
                    l = new ListViewItem();
                    l.Name = ds2.Tables[0].Rows[i][0].ToString();
                    l.Text = ds2.Tables[0].Rows[i][1].ToString();
                    l.Tag = ds2.Tables[0].Rows[i][2].ToString();
                    i++;
                }
            }

        }



        #endregion  private methods


        #endregion Methods
    }
}
