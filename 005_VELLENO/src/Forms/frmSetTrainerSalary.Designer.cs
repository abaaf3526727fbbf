using VELLENO.UserComponents;
namespace VELLENO.Forms
{
    public class frmSetTrainerSalary : System.Windows.Forms.Form
    {
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button btnResetSalType;
        private System.Windows.Forms.Label lblLableSalaryType;
        private System.Windows.Forms.Label lblShowSalaryType;
        private System.Windows.Forms.ComboBox ddlBatch;
        private System.Windows.Forms.Label lblBatch;
        private System.Windows.Forms.ComboBox ddlTrainerNameSal;
        private System.Windows.Forms.Label lblTrainerNameSal;
        private System.Windows.Forms.TabControl tcTrnSalaryCat;
        private System.Windows.Forms.TabPage FixedSalary;
        private System.Windows.Forms.GroupBox grpbTrnFixedSal;
        private VELLENO.UserComponents.ComButton btnInstSalSave;
        private VELLENO.UserComponents.ComButton btnInstSalClear;
        private VELLENO.UserComponents.ClsNumbers txtSpAllowance;
        private VELLENO.UserComponents.ClsNumbers txtConveyance;
        private VELLENO.UserComponents.ClsNumbers txtCCA;
        private VELLENO.UserComponents.ClsNumbers txtHRA;
        private VELLENO.UserComponents.ClsNumbers txtBasicSal;
        private System.Windows.Forms.Label lblSpecAllowance;
        private System.Windows.Forms.Label lblConveyance;
        private System.Windows.Forms.Label lblCca;
        private System.Windows.Forms.Label lblHra;
        private System.Windows.Forms.Label lblBasicSalary;
        private System.Windows.Forms.TabPage PerHourPerClass;
        private System.Windows.Forms.GroupBox grbHourlyPayment;
        private VELLENO.UserComponents.ClsNumbers txtPerHourAmt;
        private VELLENO.UserComponents.ComButton btnHourlyClear;
        private VELLENO.UserComponents.ComButton btnHourlyPaySave;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TabPage PerStudentPerMonth;
        private VELLENO.UserComponents.ComButton btnPStudPerMonthClear;
        private VELLENO.UserComponents.ComButton btnPStudPMonthSave;
        private System.Windows.Forms.GroupBox grbPerStudPerMonth;
        private VELLENO.UserComponents.ClsNumbers txtPerStudPerMonthAmt;
        private System.Windows.Forms.Label lblPerStudPerMonth;
        private System.Windows.Forms.TabPage tabPages4;
        private System.Windows.Forms.GroupBox groupBox2;
        private VELLENO.UserComponents.ClsNumbers txtPerOfStudFees;
        private System.Windows.Forms.Label lblPercOfStudFees;
        private VELLENO.UserComponents.ComButton btnSaveFixAmtPlusCommsn;
        private VELLENO.UserComponents.ComButton btnFixedPlusCommClear;
        private VELLENO.UserComponents.ClsNumbers txtComSpeAllowance;
        private VELLENO.UserComponents.ClsNumbers txtComConveyance;
        private VELLENO.UserComponents.ClsNumbers txtComCCA;
        private VELLENO.UserComponents.ClsNumbers txtComHRA;
        private VELLENO.UserComponents.ClsNumbers txtComBasicSalary;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.GroupBox grpbCourseFees;
        private VELLENO.UserComponents.ComButton btnCourseFeesClear;
        private VELLENO.UserComponents.ComButton btnCourseFeesSave;
        private System.Windows.Forms.DataGridView dgvCourseFees;
        private System.Windows.Forms.DataGridViewTextBoxColumn SubjectIDS;
        private System.Windows.Forms.DataGridViewTextBoxColumn CourseName;
        private System.Windows.Forms.DataGridViewTextBoxColumn SubjectName;
        private System.Windows.Forms.DataGridViewTextBoxColumn PaymentAmt;
        private System.Windows.Forms.TabPage tabPage5;
        private System.Windows.Forms.GroupBox grpbSalarySlab;
        private VELLENO.UserComponents.ComButton btnSalarySlabDelete;
        private VELLENO.UserComponents.ComButton btnSalarySlabClear;
        private VELLENO.UserComponents.ComButton btnSalarySlabSave;
        private System.Windows.Forms.DataGridView dgvSalarySlab;
        private System.Windows.Forms.Label lblSetTrnSalary;
        private VELLENO.UserComponents.ComButton btnClose;
        private VELLENO.UserComponents.ComButton btnRemoveRow;
        private VELLENO.UserComponents.ComButton btnAddRow;
        private System.Windows.Forms.DataGridViewTextBoxColumn tSalarySlabID;
        private System.Windows.Forms.DataGridViewTextBoxColumn TIDS;
        private System.Windows.Forms.DataGridViewTextBoxColumn StartNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn EndNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn AmttPerStud;
        private System.Windows.Forms.DataGridViewTextBoxColumn BatchIDS;
        private System.Windows.Forms.RadioButton rdbFixedSalary;
        private System.Windows.Forms.RadioButton rdbOtherSalary;
        public int TrainerID
        {
            set
            {
                m_trainerid = value;
            }
            get
            {
                return m_trainerid;
            }
        }
        private int rowIndex = 0;
        private int salarySlabID = 0;
        private bool courseWiseSalary = false;
        private string subID = "";
        private int Result = 0;
        private int SalaryType = 0;
        private bool m_Isupdate = false;
        private int fixedSalID = 0;
        private int hourlyID = 0;
        private int tFSalPlusCommID = 0;
        private int subFeeID = 0;
        private string tSalSlabID = "";
        private int batchID = 0;
        private System.Data.DataSet dsSalarySlab = new System.Data.DataSet();
        private VELLENO.Class.DataSync dbsync = new VELLENO.Class.DataSync();
        private VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        private VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        private int m_trainerid = 0;
        private System.ComponentModel.IContainer components = null;

        public frmSetTrainerSalary()
        {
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
        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rdbOtherSalary = new System.Windows.Forms.RadioButton();
            this.rdbFixedSalary = new System.Windows.Forms.RadioButton();
            this.btnResetSalType = new System.Windows.Forms.Button();
            this.lblLableSalaryType = new System.Windows.Forms.Label();
            this.lblShowSalaryType = new System.Windows.Forms.Label();
            this.ddlBatch = new System.Windows.Forms.ComboBox();
            this.lblBatch = new System.Windows.Forms.Label();
            this.ddlTrainerNameSal = new System.Windows.Forms.ComboBox();
            this.lblTrainerNameSal = new System.Windows.Forms.Label();
            this.tcTrnSalaryCat = new System.Windows.Forms.TabControl();
            this.FixedSalary = new System.Windows.Forms.TabPage();
            this.PerHourPerClass = new System.Windows.Forms.TabPage();
            this.grbHourlyPayment = new System.Windows.Forms.GroupBox();
            this.txtPerHourAmt = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.btnHourlyClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnHourlyPaySave = new VELLENO.UserComponents.ComButton(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.PerStudentPerMonth = new System.Windows.Forms.TabPage();
            this.btnPStudPerMonthClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnPStudPMonthSave = new VELLENO.UserComponents.ComButton(this.components);
            this.grbPerStudPerMonth = new System.Windows.Forms.GroupBox();
            this.txtPerStudPerMonthAmt = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblPerStudPerMonth = new System.Windows.Forms.Label();
            this.tabPages4 = new System.Windows.Forms.TabPage();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.txtPerOfStudFees = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblPercOfStudFees = new System.Windows.Forms.Label();
            this.btnSaveFixAmtPlusCommsn = new VELLENO.UserComponents.ComButton(this.components);
            this.btnFixedPlusCommClear = new VELLENO.UserComponents.ComButton(this.components);
            this.txtComSpeAllowance = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtComConveyance = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtComCCA = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtComHRA = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtComBasicSalary = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label8 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.grpbCourseFees = new System.Windows.Forms.GroupBox();
            this.btnCourseFeesClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCourseFeesSave = new VELLENO.UserComponents.ComButton(this.components);
            this.dgvCourseFees = new System.Windows.Forms.DataGridView();
            this.SubjectIDS = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.CourseName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SubjectName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.PaymentAmt = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.grpbSalarySlab = new System.Windows.Forms.GroupBox();
            this.btnRemoveRow = new VELLENO.UserComponents.ComButton(this.components);
            this.btnAddRow = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSalarySlabDelete = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSalarySlabClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSalarySlabSave = new VELLENO.UserComponents.ComButton(this.components);
            this.dgvSalarySlab = new System.Windows.Forms.DataGridView();
            this.tSalarySlabID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.TIDS = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.StartNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EndNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.AmttPerStud = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.BatchIDS = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.grpbTrnFixedSal = new System.Windows.Forms.GroupBox();
            this.btnInstSalSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnInstSalClear = new VELLENO.UserComponents.ComButton(this.components);
            this.txtSpAllowance = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtConveyance = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtCCA = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtHRA = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtBasicSal = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.lblSpecAllowance = new System.Windows.Forms.Label();
            this.lblConveyance = new System.Windows.Forms.Label();
            this.lblCca = new System.Windows.Forms.Label();
            this.lblHra = new System.Windows.Forms.Label();
            this.lblBasicSalary = new System.Windows.Forms.Label();
            this.lblSetTrnSalary = new System.Windows.Forms.Label();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox1.SuspendLayout();
            this.tcTrnSalaryCat.SuspendLayout();
            this.PerHourPerClass.SuspendLayout();
            this.grbHourlyPayment.SuspendLayout();
            this.PerStudentPerMonth.SuspendLayout();
            this.grbPerStudPerMonth.SuspendLayout();
            this.tabPages4.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.tabPage4.SuspendLayout();
            this.grpbCourseFees.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCourseFees)).BeginInit();
            this.tabPage5.SuspendLayout();
            this.grpbSalarySlab.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalarySlab)).BeginInit();
            this.grpbTrnFixedSal.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.rdbOtherSalary);
            this.groupBox1.Controls.Add(this.rdbFixedSalary);
            this.groupBox1.Controls.Add(this.btnResetSalType);
            this.groupBox1.Controls.Add(this.lblLableSalaryType);
            this.groupBox1.Controls.Add(this.lblShowSalaryType);
            this.groupBox1.Controls.Add(this.ddlBatch);
            this.groupBox1.Controls.Add(this.lblBatch);
            this.groupBox1.Controls.Add(this.ddlTrainerNameSal);
            this.groupBox1.Controls.Add(this.lblTrainerNameSal);
            this.groupBox1.Controls.Add(this.tcTrnSalaryCat);
            this.groupBox1.Controls.Add(this.grpbTrnFixedSal);
            this.groupBox1.Location = new System.Drawing.Point(12, 28);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(545, 415);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            // 
            // rdbOtherSalary
            // 
            this.rdbOtherSalary.AutoSize = true;
            this.rdbOtherSalary.Location = new System.Drawing.Point(145, 46);
            this.rdbOtherSalary.Name = "rdbOtherSalary";
            this.rdbOtherSalary.Size = new System.Drawing.Size(51, 17);
            this.rdbOtherSalary.TabIndex = 42;
            this.rdbOtherSalary.Text = "Other";
            this.rdbOtherSalary.UseVisualStyleBackColor = true;
            this.rdbOtherSalary.CheckedChanged += new System.EventHandler(this.rdbOtherSalary_CheckedChanged);
            // 
            // rdbFixedSalary
            // 
            this.rdbFixedSalary.AutoSize = true;
            this.rdbFixedSalary.Checked = true;
            this.rdbFixedSalary.Location = new System.Drawing.Point(57, 46);
            this.rdbFixedSalary.Name = "rdbFixedSalary";
            this.rdbFixedSalary.Size = new System.Drawing.Size(82, 17);
            this.rdbFixedSalary.TabIndex = 41;
            this.rdbFixedSalary.TabStop = true;
            this.rdbFixedSalary.Text = "Fixed Salary";
            this.rdbFixedSalary.UseVisualStyleBackColor = true;
            this.rdbFixedSalary.CheckedChanged += new System.EventHandler(this.rdbFixedSalary_CheckedChanged);
            // 
            // btnResetSalType
            // 
            this.btnResetSalType.Location = new System.Drawing.Point(321, 71);
            this.btnResetSalType.Name = "btnResetSalType";
            this.btnResetSalType.Size = new System.Drawing.Size(120, 23);
            this.btnResetSalType.TabIndex = 40;
            this.btnResetSalType.Text = "Reset Salary Type";
            this.btnResetSalType.UseVisualStyleBackColor = true;
            this.btnResetSalType.Click += new System.EventHandler(this.btnResetSalType_Click);
            // 
            // lblLableSalaryType
            // 
            this.lblLableSalaryType.ForeColor = System.Drawing.Color.Black;
            this.lblLableSalaryType.Location = new System.Drawing.Point(57, 71);
            this.lblLableSalaryType.Name = "lblLableSalaryType";
            this.lblLableSalaryType.Size = new System.Drawing.Size(69, 13);
            this.lblLableSalaryType.TabIndex = 39;
            this.lblLableSalaryType.Text = "Salary Type :";
            // 
            // lblShowSalaryType
            // 
            this.lblShowSalaryType.ForeColor = System.Drawing.Color.Red;
            this.lblShowSalaryType.Location = new System.Drawing.Point(142, 71);
            this.lblShowSalaryType.Name = "lblShowSalaryType";
            this.lblShowSalaryType.Size = new System.Drawing.Size(116, 13);
            this.lblShowSalaryType.TabIndex = 38;
            this.lblShowSalaryType.Text = "Salary Type Is Not Set.";
            // 
            // ddlBatch
            // 
            this.ddlBatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ddlBatch.FormattingEnabled = true;
            this.ddlBatch.Location = new System.Drawing.Point(258, 45);
            this.ddlBatch.Name = "ddlBatch";
            this.ddlBatch.Size = new System.Drawing.Size(183, 21);
            this.ddlBatch.TabIndex = 33;
            this.ddlBatch.SelectedIndexChanged += new System.EventHandler(this.ddlBatch_SelectedIndexChanged);
            // 
            // lblBatch
            // 
            this.lblBatch.Location = new System.Drawing.Point(204, 48);
            this.lblBatch.Name = "lblBatch";
            this.lblBatch.Size = new System.Drawing.Size(41, 13);
            this.lblBatch.TabIndex = 37;
            this.lblBatch.Text = "Batch :";
            // 
            // ddlTrainerNameSal
            // 
            this.ddlTrainerNameSal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ddlTrainerNameSal.FormattingEnabled = true;
            this.ddlTrainerNameSal.Location = new System.Drawing.Point(145, 17);
            this.ddlTrainerNameSal.Name = "ddlTrainerNameSal";
            this.ddlTrainerNameSal.Size = new System.Drawing.Size(183, 21);
            this.ddlTrainerNameSal.TabIndex = 36;
            this.ddlTrainerNameSal.SelectedIndexChanged += new System.EventHandler(this.ddlTrainerNameSal_SelectedIndexChanged);
            // 
            // lblTrainerNameSal
            // 
            this.lblTrainerNameSal.Location = new System.Drawing.Point(54, 20);
            this.lblTrainerNameSal.Name = "lblTrainerNameSal";
            this.lblTrainerNameSal.Size = new System.Drawing.Size(66, 13);
            this.lblTrainerNameSal.TabIndex = 35;
            this.lblTrainerNameSal.Text = "Staff Name :";
            // 
            // tcTrnSalaryCat
            // 
            this.tcTrnSalaryCat.Appearance = System.Windows.Forms.TabAppearance.FlatButtons;
            this.tcTrnSalaryCat.Controls.Add(this.FixedSalary);
            this.tcTrnSalaryCat.Controls.Add(this.PerHourPerClass);
            this.tcTrnSalaryCat.Controls.Add(this.PerStudentPerMonth);
            this.tcTrnSalaryCat.Controls.Add(this.tabPages4);
            this.tcTrnSalaryCat.Controls.Add(this.tabPage4);
            this.tcTrnSalaryCat.Controls.Add(this.tabPage5);
            this.tcTrnSalaryCat.Location = new System.Drawing.Point(6, 101);
            this.tcTrnSalaryCat.Name = "tcTrnSalaryCat";
            this.tcTrnSalaryCat.SelectedIndex = 0;
            this.tcTrnSalaryCat.Size = new System.Drawing.Size(534, 262);
            this.tcTrnSalaryCat.TabIndex = 35;
            this.tcTrnSalaryCat.SelectedIndexChanged += new System.EventHandler(this.tcTrnSalaryCat_SelectedIndexChanged);
            // 
            // FixedSalary
            // 
            this.FixedSalary.BackColor = System.Drawing.Color.White;
            this.FixedSalary.Location = new System.Drawing.Point(4, 25);
            this.FixedSalary.Name = "FixedSalary";
            this.FixedSalary.Padding = new System.Windows.Forms.Padding(3);
            this.FixedSalary.Size = new System.Drawing.Size(526, 233);
            this.FixedSalary.TabIndex = 0;
            this.FixedSalary.Text = "Fixed Salary";
            this.FixedSalary.UseVisualStyleBackColor = true;
            // 
            // PerHourPerClass
            // 
            this.PerHourPerClass.BackColor = System.Drawing.Color.White;
            this.PerHourPerClass.Controls.Add(this.grbHourlyPayment);
            this.PerHourPerClass.Location = new System.Drawing.Point(4, 25);
            this.PerHourPerClass.Name = "PerHourPerClass";
            this.PerHourPerClass.Padding = new System.Windows.Forms.Padding(3);
            this.PerHourPerClass.Size = new System.Drawing.Size(526, 233);
            this.PerHourPerClass.TabIndex = 1;
            this.PerHourPerClass.Text = " Hourly";
            this.PerHourPerClass.UseVisualStyleBackColor = true;
            // 
            // grbHourlyPayment
            // 
            this.grbHourlyPayment.BackColor = System.Drawing.Color.White;
            this.grbHourlyPayment.Controls.Add(this.txtPerHourAmt);
            this.grbHourlyPayment.Controls.Add(this.btnHourlyClear);
            this.grbHourlyPayment.Controls.Add(this.btnHourlyPaySave);
            this.grbHourlyPayment.Controls.Add(this.label5);
            this.grbHourlyPayment.Location = new System.Drawing.Point(15, 23);
            this.grbHourlyPayment.Name = "grbHourlyPayment";
            this.grbHourlyPayment.Size = new System.Drawing.Size(375, 110);
            this.grbHourlyPayment.TabIndex = 34;
            this.grbHourlyPayment.TabStop = false;
            this.grbHourlyPayment.Text = "Hourly Payment Setup";
            // 
            // txtPerHourAmt
            // 
            this.txtPerHourAmt.Location = new System.Drawing.Point(132, 26);
            this.txtPerHourAmt.MaxLength = 6;
            this.txtPerHourAmt.Name = "txtPerHourAmt";
            this.txtPerHourAmt.Size = new System.Drawing.Size(92, 20);
            this.txtPerHourAmt.TabIndex = 40;
            // 
            // btnHourlyClear
            // 
            this.btnHourlyClear.Location = new System.Drawing.Point(132, 63);
            this.btnHourlyClear.Name = "btnHourlyClear";
            this.btnHourlyClear.Size = new System.Drawing.Size(75, 23);
            this.btnHourlyClear.TabIndex = 39;
            this.btnHourlyClear.Text = "Clear";
            this.btnHourlyClear.UseVisualStyleBackColor = true;
            this.btnHourlyClear.Click += new System.EventHandler(this.btnHourlyClear_Click_1);
            // 
            // btnHourlyPaySave
            // 
            this.btnHourlyPaySave.Location = new System.Drawing.Point(38, 62);
            this.btnHourlyPaySave.Name = "btnHourlyPaySave";
            this.btnHourlyPaySave.Size = new System.Drawing.Size(75, 23);
            this.btnHourlyPaySave.TabIndex = 38;
            this.btnHourlyPaySave.Text = "Save";
            this.btnHourlyPaySave.UseVisualStyleBackColor = true;
            this.btnHourlyPaySave.Click += new System.EventHandler(this.btnHourlyPaySave_Click_1);
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(26, 29);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(94, 13);
            this.label5.TabIndex = 36;
            this.label5.Text = "Per Hour Amount :";
            // 
            // PerStudentPerMonth
            // 
            this.PerStudentPerMonth.BackColor = System.Drawing.Color.White;
            this.PerStudentPerMonth.Controls.Add(this.btnPStudPerMonthClear);
            this.PerStudentPerMonth.Controls.Add(this.btnPStudPMonthSave);
            this.PerStudentPerMonth.Controls.Add(this.grbPerStudPerMonth);
            this.PerStudentPerMonth.Location = new System.Drawing.Point(4, 25);
            this.PerStudentPerMonth.Name = "PerStudentPerMonth";
            this.PerStudentPerMonth.Size = new System.Drawing.Size(526, 233);
            this.PerStudentPerMonth.TabIndex = 2;
            this.PerStudentPerMonth.Text = "Per student";
            this.PerStudentPerMonth.UseVisualStyleBackColor = true;
            // 
            // btnPStudPerMonthClear
            // 
            this.btnPStudPerMonthClear.Location = new System.Drawing.Point(189, 86);
            this.btnPStudPerMonthClear.Name = "btnPStudPerMonthClear";
            this.btnPStudPerMonthClear.Size = new System.Drawing.Size(75, 23);
            this.btnPStudPerMonthClear.TabIndex = 39;
            this.btnPStudPerMonthClear.Text = "Clear";
            this.btnPStudPerMonthClear.UseVisualStyleBackColor = true;
            this.btnPStudPerMonthClear.Click += new System.EventHandler(this.btnPStudPerMonthClear_Click);
            // 
            // btnPStudPMonthSave
            // 
            this.btnPStudPMonthSave.Location = new System.Drawing.Point(92, 86);
            this.btnPStudPMonthSave.Name = "btnPStudPMonthSave";
            this.btnPStudPMonthSave.Size = new System.Drawing.Size(75, 23);
            this.btnPStudPMonthSave.TabIndex = 38;
            this.btnPStudPMonthSave.Text = "Save";
            this.btnPStudPMonthSave.UseVisualStyleBackColor = true;
            this.btnPStudPMonthSave.Click += new System.EventHandler(this.btnPStudPMonthSave_Click);
            // 
            // grbPerStudPerMonth
            // 
            this.grbPerStudPerMonth.BackColor = System.Drawing.Color.White;
            this.grbPerStudPerMonth.Controls.Add(this.txtPerStudPerMonthAmt);
            this.grbPerStudPerMonth.Controls.Add(this.lblPerStudPerMonth);
            this.grbPerStudPerMonth.Location = new System.Drawing.Point(12, 14);
            this.grbPerStudPerMonth.Name = "grbPerStudPerMonth";
            this.grbPerStudPerMonth.Size = new System.Drawing.Size(393, 122);
            this.grbPerStudPerMonth.TabIndex = 35;
            this.grbPerStudPerMonth.TabStop = false;
            this.grbPerStudPerMonth.Text = "Per Student Per Month";
            // 
            // txtPerStudPerMonthAmt
            // 
            this.txtPerStudPerMonthAmt.Location = new System.Drawing.Point(192, 33);
            this.txtPerStudPerMonthAmt.Name = "txtPerStudPerMonthAmt";
            this.txtPerStudPerMonthAmt.Size = new System.Drawing.Size(100, 20);
            this.txtPerStudPerMonthAmt.TabIndex = 2;
            // 
            // lblPerStudPerMonth
            // 
            this.lblPerStudPerMonth.Location = new System.Drawing.Point(17, 36);
            this.lblPerStudPerMonth.Name = "lblPerStudPerMonth";
            this.lblPerStudPerMonth.Size = new System.Drawing.Size(160, 13);
            this.lblPerStudPerMonth.TabIndex = 1;
            this.lblPerStudPerMonth.Text = "Per Student Per Month Amount :";
            // 
            // tabPages4
            // 
            this.tabPages4.BackColor = System.Drawing.Color.White;
            this.tabPages4.Controls.Add(this.groupBox2);
            this.tabPages4.Location = new System.Drawing.Point(4, 25);
            this.tabPages4.Name = "tabPages4";
            this.tabPages4.Size = new System.Drawing.Size(526, 233);
            this.tabPages4.TabIndex = 3;
            this.tabPages4.Text = "Fixed Amount + Comm.";
            this.tabPages4.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.BackColor = System.Drawing.Color.White;
            this.groupBox2.Controls.Add(this.txtPerOfStudFees);
            this.groupBox2.Controls.Add(this.lblPercOfStudFees);
            this.groupBox2.Controls.Add(this.btnSaveFixAmtPlusCommsn);
            this.groupBox2.Controls.Add(this.btnFixedPlusCommClear);
            this.groupBox2.Controls.Add(this.txtComSpeAllowance);
            this.groupBox2.Controls.Add(this.txtComConveyance);
            this.groupBox2.Controls.Add(this.txtComCCA);
            this.groupBox2.Controls.Add(this.txtComHRA);
            this.groupBox2.Controls.Add(this.txtComBasicSalary);
            this.groupBox2.Controls.Add(this.label8);
            this.groupBox2.Controls.Add(this.label10);
            this.groupBox2.Controls.Add(this.label13);
            this.groupBox2.Controls.Add(this.label14);
            this.groupBox2.Controls.Add(this.label15);
            this.groupBox2.Location = new System.Drawing.Point(12, 7);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(388, 223);
            this.groupBox2.TabIndex = 0;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Fixed Amount + % of Fees/Student";
            // 
            // txtPerOfStudFees
            // 
            this.txtPerOfStudFees.Location = new System.Drawing.Point(155, 164);
            this.txtPerOfStudFees.MaxLength = 4;
            this.txtPerOfStudFees.Name = "txtPerOfStudFees";
            this.txtPerOfStudFees.Size = new System.Drawing.Size(100, 20);
            this.txtPerOfStudFees.TabIndex = 50;
            // 
            // lblPercOfStudFees
            // 
            this.lblPercOfStudFees.Location = new System.Drawing.Point(21, 168);
            this.lblPercOfStudFees.Name = "lblPercOfStudFees";
            this.lblPercOfStudFees.Size = new System.Drawing.Size(94, 13);
            this.lblPercOfStudFees.TabIndex = 53;
            this.lblPercOfStudFees.Text = "% of student fees :";
            // 
            // btnSaveFixAmtPlusCommsn
            // 
            this.btnSaveFixAmtPlusCommsn.Location = new System.Drawing.Point(51, 196);
            this.btnSaveFixAmtPlusCommsn.Name = "btnSaveFixAmtPlusCommsn";
            this.btnSaveFixAmtPlusCommsn.Size = new System.Drawing.Size(75, 23);
            this.btnSaveFixAmtPlusCommsn.TabIndex = 50;
            this.btnSaveFixAmtPlusCommsn.Text = "Save";
            this.btnSaveFixAmtPlusCommsn.UseVisualStyleBackColor = true;
            this.btnSaveFixAmtPlusCommsn.Click += new System.EventHandler(this.btnSaveFixAmtPlusCommsn_Click);
            // 
            // btnFixedPlusCommClear
            // 
            this.btnFixedPlusCommClear.Location = new System.Drawing.Point(153, 196);
            this.btnFixedPlusCommClear.Name = "btnFixedPlusCommClear";
            this.btnFixedPlusCommClear.Size = new System.Drawing.Size(75, 23);
            this.btnFixedPlusCommClear.TabIndex = 51;
            this.btnFixedPlusCommClear.Text = "Clear";
            this.btnFixedPlusCommClear.UseVisualStyleBackColor = true;
            this.btnFixedPlusCommClear.Click += new System.EventHandler(this.btnFixedPlusCommClear_Click);
            // 
            // txtComSpeAllowance
            // 
            this.txtComSpeAllowance.Location = new System.Drawing.Point(155, 136);
            this.txtComSpeAllowance.Name = "txtComSpeAllowance";
            this.txtComSpeAllowance.Size = new System.Drawing.Size(100, 20);
            this.txtComSpeAllowance.TabIndex = 49;
            // 
            // txtComConveyance
            // 
            this.txtComConveyance.Location = new System.Drawing.Point(155, 108);
            this.txtComConveyance.Name = "txtComConveyance";
            this.txtComConveyance.Size = new System.Drawing.Size(100, 20);
            this.txtComConveyance.TabIndex = 48;
            // 
            // txtComCCA
            // 
            this.txtComCCA.Location = new System.Drawing.Point(155, 80);
            this.txtComCCA.Name = "txtComCCA";
            this.txtComCCA.Size = new System.Drawing.Size(100, 20);
            this.txtComCCA.TabIndex = 47;
            // 
            // txtComHRA
            // 
            this.txtComHRA.Location = new System.Drawing.Point(155, 52);
            this.txtComHRA.Name = "txtComHRA";
            this.txtComHRA.Size = new System.Drawing.Size(100, 20);
            this.txtComHRA.TabIndex = 46;
            // 
            // txtComBasicSalary
            // 
            this.txtComBasicSalary.Location = new System.Drawing.Point(155, 24);
            this.txtComBasicSalary.Name = "txtComBasicSalary";
            this.txtComBasicSalary.Size = new System.Drawing.Size(100, 20);
            this.txtComBasicSalary.TabIndex = 45;
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(21, 139);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(100, 13);
            this.label8.TabIndex = 41;
            this.label8.Text = "Special Allowance :";
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(21, 111);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(73, 13);
            this.label10.TabIndex = 40;
            this.label10.Text = "Conveyance :";
            // 
            // label13
            // 
            this.label13.Location = new System.Drawing.Point(21, 83);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(34, 13);
            this.label13.TabIndex = 39;
            this.label13.Text = "CCA :";
            // 
            // label14
            // 
            this.label14.Location = new System.Drawing.Point(21, 55);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(36, 13);
            this.label14.TabIndex = 38;
            this.label14.Text = "HRA :";
            // 
            // label15
            // 
            this.label15.Location = new System.Drawing.Point(21, 27);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(71, 13);
            this.label15.TabIndex = 37;
            this.label15.Text = "Basic Salary :";
            // 
            // tabPage4
            // 
            this.tabPage4.BackColor = System.Drawing.Color.White;
            this.tabPage4.Controls.Add(this.grpbCourseFees);
            this.tabPage4.Location = new System.Drawing.Point(4, 25);
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Size = new System.Drawing.Size(526, 233);
            this.tabPage4.TabIndex = 4;
            this.tabPage4.Text = "Course Fees";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // grpbCourseFees
            // 
            this.grpbCourseFees.Controls.Add(this.btnCourseFeesClear);
            this.grpbCourseFees.Controls.Add(this.btnCourseFeesSave);
            this.grpbCourseFees.Controls.Add(this.dgvCourseFees);
            this.grpbCourseFees.Location = new System.Drawing.Point(11, 9);
            this.grpbCourseFees.Name = "grpbCourseFees";
            this.grpbCourseFees.Size = new System.Drawing.Size(412, 214);
            this.grpbCourseFees.TabIndex = 3;
            this.grpbCourseFees.TabStop = false;
            this.grpbCourseFees.Text = "Course Fees";
            // 
            // btnCourseFeesClear
            // 
            this.btnCourseFeesClear.Location = new System.Drawing.Point(212, 179);
            this.btnCourseFeesClear.Name = "btnCourseFeesClear";
            this.btnCourseFeesClear.Size = new System.Drawing.Size(75, 23);
            this.btnCourseFeesClear.TabIndex = 4;
            this.btnCourseFeesClear.Text = "Clear";
            this.btnCourseFeesClear.UseVisualStyleBackColor = true;
            this.btnCourseFeesClear.Click += new System.EventHandler(this.btnCourseFeesClear_Click);
            // 
            // btnCourseFeesSave
            // 
            this.btnCourseFeesSave.Location = new System.Drawing.Point(105, 179);
            this.btnCourseFeesSave.Name = "btnCourseFeesSave";
            this.btnCourseFeesSave.Size = new System.Drawing.Size(75, 23);
            this.btnCourseFeesSave.TabIndex = 3;
            this.btnCourseFeesSave.Text = "Save";
            this.btnCourseFeesSave.UseVisualStyleBackColor = true;
            this.btnCourseFeesSave.Click += new System.EventHandler(this.btnCourseFeesSave_Click);
            // 
            // dgvCourseFees
            // 
            this.dgvCourseFees.AllowUserToAddRows = false;
            this.dgvCourseFees.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvCourseFees.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.dgvCourseFees.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvCourseFees.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.SubjectIDS,
            this.CourseName,
            this.SubjectName,
            this.PaymentAmt});
            this.dgvCourseFees.EnableHeadersVisualStyles = false;
            this.dgvCourseFees.Location = new System.Drawing.Point(25, 18);
            this.dgvCourseFees.Name = "dgvCourseFees";
            this.dgvCourseFees.RowHeadersVisible = false;
            this.dgvCourseFees.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders;
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvCourseFees.RowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvCourseFees.Size = new System.Drawing.Size(362, 150);
            this.dgvCourseFees.TabIndex = 1;
            this.dgvCourseFees.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dgvCourseFees_EditingControlShowing);
            // 
            // SubjectIDS
            // 
            this.SubjectIDS.DataPropertyName = "SubjectIDS";
            this.SubjectIDS.HeaderText = "Subject ID";
            this.SubjectIDS.Name = "SubjectIDS";
            this.SubjectIDS.ReadOnly = true;
            // 
            // CourseName
            // 
            this.CourseName.DataPropertyName = "CourseName";
            this.CourseName.HeaderText = "Course Name";
            this.CourseName.Name = "CourseName";
            this.CourseName.ReadOnly = true;
            // 
            // SubjectName
            // 
            this.SubjectName.DataPropertyName = "SubjectName";
            this.SubjectName.HeaderText = "Subject Name";
            this.SubjectName.Name = "SubjectName";
            this.SubjectName.ReadOnly = true;
            // 
            // PaymentAmt
            // 
            this.PaymentAmt.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.PaymentAmt.DataPropertyName = "PaymentAmt";
            this.PaymentAmt.HeaderText = "Payment Per Course";
            this.PaymentAmt.Name = "PaymentAmt";
            this.PaymentAmt.Width = 128;
            // 
            // tabPage5
            // 
            this.tabPage5.BackColor = System.Drawing.Color.White;
            this.tabPage5.Controls.Add(this.grpbSalarySlab);
            this.tabPage5.Location = new System.Drawing.Point(4, 25);
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Size = new System.Drawing.Size(526, 233);
            this.tabPage5.TabIndex = 5;
            this.tabPage5.Text = "Based on Students";
            this.tabPage5.UseVisualStyleBackColor = true;
            // 
            // grpbSalarySlab
            // 
            this.grpbSalarySlab.Controls.Add(this.btnRemoveRow);
            this.grpbSalarySlab.Controls.Add(this.btnAddRow);
            this.grpbSalarySlab.Controls.Add(this.btnSalarySlabDelete);
            this.grpbSalarySlab.Controls.Add(this.btnSalarySlabClear);
            this.grpbSalarySlab.Controls.Add(this.btnSalarySlabSave);
            this.grpbSalarySlab.Controls.Add(this.dgvSalarySlab);
            this.grpbSalarySlab.Location = new System.Drawing.Point(15, 12);
            this.grpbSalarySlab.Name = "grpbSalarySlab";
            this.grpbSalarySlab.Size = new System.Drawing.Size(461, 212);
            this.grpbSalarySlab.TabIndex = 0;
            this.grpbSalarySlab.TabStop = false;
            this.grpbSalarySlab.Text = "Salary Slab ";
            // 
            // btnRemoveRow
            // 
            this.btnRemoveRow.Location = new System.Drawing.Point(360, 88);
            this.btnRemoveRow.Name = "btnRemoveRow";
            this.btnRemoveRow.Size = new System.Drawing.Size(87, 23);
            this.btnRemoveRow.TabIndex = 11;
            this.btnRemoveRow.Text = "Remove Row";
            this.btnRemoveRow.UseVisualStyleBackColor = true;
            this.btnRemoveRow.Click += new System.EventHandler(this.btnRemoveRow_Click);
            // 
            // btnAddRow
            // 
            this.btnAddRow.Location = new System.Drawing.Point(360, 45);
            this.btnAddRow.Name = "btnAddRow";
            this.btnAddRow.Size = new System.Drawing.Size(87, 23);
            this.btnAddRow.TabIndex = 10;
            this.btnAddRow.Text = "Add Row";
            this.btnAddRow.UseVisualStyleBackColor = true;
            this.btnAddRow.Click += new System.EventHandler(this.btnAddRow_Click);
            // 
            // btnSalarySlabDelete
            // 
            this.btnSalarySlabDelete.Location = new System.Drawing.Point(279, 183);
            this.btnSalarySlabDelete.Name = "btnSalarySlabDelete";
            this.btnSalarySlabDelete.Size = new System.Drawing.Size(75, 23);
            this.btnSalarySlabDelete.TabIndex = 9;
            this.btnSalarySlabDelete.Text = "Delete";
            this.btnSalarySlabDelete.UseVisualStyleBackColor = true;
            this.btnSalarySlabDelete.Visible = false;
            this.btnSalarySlabDelete.Click += new System.EventHandler(this.btnSalarySlabDelete_Click);
            // 
            // btnSalarySlabClear
            // 
            this.btnSalarySlabClear.Location = new System.Drawing.Point(360, 183);
            this.btnSalarySlabClear.Name = "btnSalarySlabClear";
            this.btnSalarySlabClear.Size = new System.Drawing.Size(75, 23);
            this.btnSalarySlabClear.TabIndex = 8;
            this.btnSalarySlabClear.Text = "Clear";
            this.btnSalarySlabClear.UseVisualStyleBackColor = true;
            this.btnSalarySlabClear.Visible = false;
            this.btnSalarySlabClear.Click += new System.EventHandler(this.btnSalarySlabClear_Click);
            // 
            // btnSalarySlabSave
            // 
            this.btnSalarySlabSave.Location = new System.Drawing.Point(131, 161);
            this.btnSalarySlabSave.Name = "btnSalarySlabSave";
            this.btnSalarySlabSave.Size = new System.Drawing.Size(75, 23);
            this.btnSalarySlabSave.TabIndex = 7;
            this.btnSalarySlabSave.Text = "Save";
            this.btnSalarySlabSave.UseVisualStyleBackColor = true;
            this.btnSalarySlabSave.Click += new System.EventHandler(this.btnSalarySlabSave_Click);
            // 
            // dgvSalarySlab
            // 
            this.dgvSalarySlab.AllowUserToAddRows = false;
            this.dgvSalarySlab.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle5.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle5.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvSalarySlab.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle5;
            this.dgvSalarySlab.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgvSalarySlab.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.tSalarySlabID,
            this.TIDS,
            this.StartNo,
            this.EndNo,
            this.AmttPerStud,
            this.BatchIDS});
            this.dgvSalarySlab.EnableHeadersVisualStyles = false;
            this.dgvSalarySlab.Location = new System.Drawing.Point(18, 25);
            this.dgvSalarySlab.MultiSelect = false;
            this.dgvSalarySlab.Name = "dgvSalarySlab";
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle6.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvSalarySlab.RowHeadersDefaultCellStyle = dataGridViewCellStyle6;
            this.dgvSalarySlab.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvSalarySlab.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvSalarySlab.Size = new System.Drawing.Size(336, 130);
            this.dgvSalarySlab.TabIndex = 6;
            this.dgvSalarySlab.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvSalarySlab_CellClick);
            this.dgvSalarySlab.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dgvSalarySlab_EditingControlShowing);
            this.dgvSalarySlab.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvSalarySlab_CellContentClick);
            // 
            // tSalarySlabID
            // 
            this.tSalarySlabID.DataPropertyName = "tSalarySlabID";
            this.tSalarySlabID.HeaderText = "ID";
            this.tSalarySlabID.Name = "tSalarySlabID";
            this.tSalarySlabID.ReadOnly = true;
            this.tSalarySlabID.Visible = false;
            // 
            // TIDS
            // 
            this.TIDS.DataPropertyName = "TIDS";
            this.TIDS.HeaderText = "TrainerID";
            this.TIDS.Name = "TIDS";
            this.TIDS.ReadOnly = true;
            this.TIDS.Visible = false;
            // 
            // StartNo
            // 
            this.StartNo.DataPropertyName = "StartNo";
            this.StartNo.HeaderText = "Start No";
            this.StartNo.Name = "StartNo";
            // 
            // EndNo
            // 
            this.EndNo.DataPropertyName = "EndNo";
            this.EndNo.HeaderText = "End No";
            this.EndNo.Name = "EndNo";
            // 
            // AmttPerStud
            // 
            this.AmttPerStud.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.AmttPerStud.DataPropertyName = "AmtPerStud";
            this.AmttPerStud.HeaderText = "Payment Per Student";
            this.AmttPerStud.Name = "AmttPerStud";
            this.AmttPerStud.Width = 132;
            // 
            // BatchIDS
            // 
            this.BatchIDS.DataPropertyName = "BatchIDS";
            this.BatchIDS.HeaderText = "Batch ID";
            this.BatchIDS.Name = "BatchIDS";
            this.BatchIDS.ReadOnly = true;
            this.BatchIDS.Visible = false;
            // 
            // grpbTrnFixedSal
            // 
            this.grpbTrnFixedSal.BackColor = System.Drawing.Color.White;
            this.grpbTrnFixedSal.Controls.Add(this.btnInstSalSave);
            this.grpbTrnFixedSal.Controls.Add(this.btnInstSalClear);
            this.grpbTrnFixedSal.Controls.Add(this.txtSpAllowance);
            this.grpbTrnFixedSal.Controls.Add(this.txtConveyance);
            this.grpbTrnFixedSal.Controls.Add(this.txtCCA);
            this.grpbTrnFixedSal.Controls.Add(this.txtHRA);
            this.grpbTrnFixedSal.Controls.Add(this.txtBasicSal);
            this.grpbTrnFixedSal.Controls.Add(this.lblSpecAllowance);
            this.grpbTrnFixedSal.Controls.Add(this.lblConveyance);
            this.grpbTrnFixedSal.Controls.Add(this.lblCca);
            this.grpbTrnFixedSal.Controls.Add(this.lblHra);
            this.grpbTrnFixedSal.Controls.Add(this.lblBasicSalary);
            this.grpbTrnFixedSal.Location = new System.Drawing.Point(57, 100);
            this.grpbTrnFixedSal.Name = "grpbTrnFixedSal";
            this.grpbTrnFixedSal.Size = new System.Drawing.Size(420, 216);
            this.grpbTrnFixedSal.TabIndex = 12;
            this.grpbTrnFixedSal.TabStop = false;
            this.grpbTrnFixedSal.Text = "Basic Salary/Month";
            // 
            // btnInstSalSave
            // 
            this.btnInstSalSave.Location = new System.Drawing.Point(44, 178);
            this.btnInstSalSave.Name = "btnInstSalSave";
            this.btnInstSalSave.Size = new System.Drawing.Size(75, 23);
            this.btnInstSalSave.TabIndex = 58;
            this.btnInstSalSave.Text = "Save";
            this.btnInstSalSave.UseVisualStyleBackColor = true;
            this.btnInstSalSave.Click += new System.EventHandler(this.btnInstSalSave_Click);
            // 
            // btnInstSalClear
            // 
            this.btnInstSalClear.Location = new System.Drawing.Point(134, 178);
            this.btnInstSalClear.Name = "btnInstSalClear";
            this.btnInstSalClear.Size = new System.Drawing.Size(75, 23);
            this.btnInstSalClear.TabIndex = 59;
            this.btnInstSalClear.Text = "Clear";
            this.btnInstSalClear.UseVisualStyleBackColor = true;
            this.btnInstSalClear.Click += new System.EventHandler(this.btnInstSalClear_Click);
            // 
            // txtSpAllowance
            // 
            this.txtSpAllowance.Location = new System.Drawing.Point(138, 142);
            this.txtSpAllowance.Name = "txtSpAllowance";
            this.txtSpAllowance.Size = new System.Drawing.Size(100, 20);
            this.txtSpAllowance.TabIndex = 57;
            // 
            // txtConveyance
            // 
            this.txtConveyance.Location = new System.Drawing.Point(138, 111);
            this.txtConveyance.Name = "txtConveyance";
            this.txtConveyance.Size = new System.Drawing.Size(100, 20);
            this.txtConveyance.TabIndex = 56;
            // 
            // txtCCA
            // 
            this.txtCCA.Location = new System.Drawing.Point(138, 79);
            this.txtCCA.Name = "txtCCA";
            this.txtCCA.Size = new System.Drawing.Size(100, 20);
            this.txtCCA.TabIndex = 55;
            // 
            // txtHRA
            // 
            this.txtHRA.Location = new System.Drawing.Point(138, 46);
            this.txtHRA.Name = "txtHRA";
            this.txtHRA.Size = new System.Drawing.Size(100, 20);
            this.txtHRA.TabIndex = 54;
            // 
            // txtBasicSal
            // 
            this.txtBasicSal.Location = new System.Drawing.Point(138, 17);
            this.txtBasicSal.Name = "txtBasicSal";
            this.txtBasicSal.Size = new System.Drawing.Size(100, 20);
            this.txtBasicSal.TabIndex = 53;
            // 
            // lblSpecAllowance
            // 
            this.lblSpecAllowance.Location = new System.Drawing.Point(27, 145);
            this.lblSpecAllowance.Name = "lblSpecAllowance";
            this.lblSpecAllowance.Size = new System.Drawing.Size(100, 13);
            this.lblSpecAllowance.TabIndex = 52;
            this.lblSpecAllowance.Text = "Special Allowance :";
            // 
            // lblConveyance
            // 
            this.lblConveyance.Location = new System.Drawing.Point(27, 114);
            this.lblConveyance.Name = "lblConveyance";
            this.lblConveyance.Size = new System.Drawing.Size(73, 13);
            this.lblConveyance.TabIndex = 51;
            this.lblConveyance.Text = "Conveyance :";
            // 
            // lblCca
            // 
            this.lblCca.Location = new System.Drawing.Point(27, 82);
            this.lblCca.Name = "lblCca";
            this.lblCca.Size = new System.Drawing.Size(34, 13);
            this.lblCca.TabIndex = 50;
            this.lblCca.Text = "CCA :";
            // 
            // lblHra
            // 
            this.lblHra.Location = new System.Drawing.Point(27, 49);
            this.lblHra.Name = "lblHra";
            this.lblHra.Size = new System.Drawing.Size(36, 13);
            this.lblHra.TabIndex = 49;
            this.lblHra.Text = "HRA :";
            // 
            // lblBasicSalary
            // 
            this.lblBasicSalary.Location = new System.Drawing.Point(27, 20);
            this.lblBasicSalary.Name = "lblBasicSalary";
            this.lblBasicSalary.Size = new System.Drawing.Size(71, 13);
            this.lblBasicSalary.TabIndex = 48;
            this.lblBasicSalary.Text = "Basic Salary :";
            // 
            // lblSetTrnSalary
            // 
            this.lblSetTrnSalary.AutoSize = true;
            this.lblSetTrnSalary.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSetTrnSalary.Location = new System.Drawing.Point(173, 7);
            this.lblSetTrnSalary.Name = "lblSetTrnSalary";
            this.lblSetTrnSalary.Size = new System.Drawing.Size(137, 20);
            this.lblSetTrnSalary.TabIndex = 36;
            this.lblSetTrnSalary.Text = "Set Staff Salary";
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(202, 449);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 60;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // frmSetTrainerSalary
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.lblSetTrnSalary);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmSetTrainerSalary";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "frmSetTrainerSalary";
            this.Load += new System.EventHandler(this.frmSetTrainerSalary_Load);
            this.Resize += new System.EventHandler(this.frmSetTrainerSalary_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.tcTrnSalaryCat.ResumeLayout(false);
            this.PerHourPerClass.ResumeLayout(false);
            this.grbHourlyPayment.ResumeLayout(false);
            this.grbHourlyPayment.PerformLayout();
            this.PerStudentPerMonth.ResumeLayout(false);
            this.grbPerStudPerMonth.ResumeLayout(false);
            this.grbPerStudPerMonth.PerformLayout();
            this.tabPages4.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.tabPage4.ResumeLayout(false);
            this.grpbCourseFees.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvCourseFees)).EndInit();
            this.tabPage5.ResumeLayout(false);
            this.grpbSalarySlab.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalarySlab)).EndInit();
            this.grpbTrnFixedSal.ResumeLayout(false);
            this.grpbTrnFixedSal.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
        #region Event Handler..
        private void frmSetTrainerSalary_Load(object sender, System.EventArgs e)
        {
            lblShowSalaryType.Visible = false;
            SetInstructor();

            if (rdbFixedSalary.Checked)
            {
                tcTrnSalaryCat.Visible = false;
                ddlBatch.Visible = false;
                lblBatch.Visible = false;
                grpbTrnFixedSal.Visible = true;
            }
            else if (rdbOtherSalary.Checked)
            {
                tcTrnSalaryCat.Visible = true;
                ddlBatch.Visible = true;
                lblBatch.Visible = true;
                grpbTrnFixedSal.Visible = false;
            }
            if (m_Isupdate)
            {
                funSetTrainerSalary();
            }
            else
            {
                this.dgvCourseFees.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", (float)(10), System.Drawing.FontStyle.Bold);
                this.dgvSalarySlab.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", (float)(10), System.Drawing.FontStyle.Bold);
                VELLENO.Class.getSettings.UserPermission(12);
            }
        }
        private void frmSetTrainerSalary_Resize(object sender, System.EventArgs e)
        {
            val.SetFrmSize(this);
        }
        private void SetInstructor()//Methodname SetInstructor
        {
            System.Data.DataTable tblTrainer = new System.Data.DataTable("TrainerDetails");
            System.Data.DataSet InstructorDataSet = new System.Data.DataSet();
            System.Data.DataSet dsTrainerName = new System.Data.DataSet();
            tblTrainer.Columns.Add("ID");
            tblTrainer.Columns.Add("Name");
            tblTrainer.Rows.Add(new object[] { 0, "Select" });
            dsTrainerName.Tables.Add(tblTrainer);

            string[] FldNames = new string[] { "TrainerID", "F_Name", "L_Name" };
            object[] FldValues = new object[] { "ID", "Name", "LName" };
            object[] PkFldValue = new object[] { "" };
            InstructorDataSet = GetData.getInfo("Select TrainerID,F_Name,M_Name,L_Name from TrainerDetails order by F_Name", "TrainerDetails");
            for (int i = 0; i < InstructorDataSet.Tables[0].Rows.Count; i++)
            {
                dsTrainerName.Tables["TrainerDetails"].Rows.Add(new object[] { InstructorDataSet.Tables[0].Rows[i].ItemArray[0], InstructorDataSet.Tables[0].Rows[i].ItemArray[1] + " " + InstructorDataSet.Tables[0].Rows[i].ItemArray[2] + " " + InstructorDataSet.Tables[0].Rows[i].ItemArray[3] });
            }
            ddlTrainerNameSal.DataSource = dsTrainerName.Tables["TrainerDetails"];
            ddlTrainerNameSal.ValueMember = "ID";
            ddlTrainerNameSal.DisplayMember = "Name";
            ddlTrainerNameSal.SelectedValue = m_trainerid;
            if (m_Isupdate) ddlTrainerNameSal.Enabled = false;
        }
        private void funSetTrainerSalary()
        {
            System.Data.DataSet dsSalaryType = new System.Data.DataSet();
            if (ddlBatch.SelectedIndex > 0)
            {
                dsSalaryType = GetData.getInfo("Select TrainerID, SalaryTypeID from SalaryType where BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + " And TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "", "SalaryType");
                if (dsSalaryType.Tables[0].Rows.Count > 0)
                {
                    lblShowSalaryType.Visible = true;
                    SalaryType = System.Convert.ToInt32(dsSalaryType.Tables[0].Rows[0][1].ToString());

                    tcTrnSalaryCat.TabPages.Remove(FixedSalary);
                    tcTrnSalaryCat.TabPages.Remove(PerHourPerClass);
                    tcTrnSalaryCat.TabPages.Remove(PerStudentPerMonth);
                    tcTrnSalaryCat.TabPages.Remove(tabPage4);
                    tcTrnSalaryCat.TabPages.Remove(tabPage5);
                    tcTrnSalaryCat.TabPages.Remove(tabPages4);
                    #region SalaryType Hourly..
                    if (SalaryType == 2)
                    {
                        System.Data.DataSet dsHourlyPayment = new System.Data.DataSet();
                        dsHourlyPayment = GetData.getInfo("Select * from HourlyPayment where TrainerID=" + m_trainerid + "" + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "HourlyPayment");
                        if (dsHourlyPayment.Tables[0].Rows.Count > 0)
                        {
                            txtPerHourAmt.Text = dsHourlyPayment.Tables[0].Rows[0][2].ToString();
                            hourlyID = System.Convert.ToInt32(dsHourlyPayment.Tables[0].Rows[0][0].ToString());
                            btnHourlyPaySave.Text = "Update";
                            btnHourlyClear.Enabled = false;
                            tcTrnSalaryCat.TabPages.Add(PerHourPerClass);
                        }
                        else
                        {
                            tcTrnSalaryCat.TabPages.Remove(FixedSalary);
                            tcTrnSalaryCat.TabPages.Remove(PerStudentPerMonth);
                            tcTrnSalaryCat.TabPages.Remove(tabPage4);
                            tcTrnSalaryCat.TabPages.Remove(tabPage5);
                            tcTrnSalaryCat.TabPages.Remove(tabPages4);
                            SetInstructor(m_trainerid);
                            VELLENO.Class.getSettings.Message_Warning("Hourly payment for trainer '" + ddlTrainerNameSal.Text + "' is not set.");
                        }
                    }
                    #endregion
                    #region SalaryType Per Student Per Month..
                    else if (SalaryType == 3)
                    {
                        System.Data.DataSet dsPerStudPerMonthPay = new System.Data.DataSet();
                        dsPerStudPerMonthPay = GetData.getInfo("Select * from PerStudentPerMonthPay where TrainerID=" + m_trainerid + "" + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "PerStudentPerMonthPay");
                        if (dsPerStudPerMonthPay.Tables[0].Rows.Count > 0)
                        {
                            txtPerStudPerMonthAmt.Text = dsPerStudPerMonthPay.Tables[0].Rows[0][2].ToString();
                            btnPStudPMonthSave.Text = "Update";
                            btnPStudPerMonthClear.Enabled = false;
                            tcTrnSalaryCat.TabPages.Add(PerStudentPerMonth);
                        }
                        else
                        {
                            lblShowSalaryType.Text = "Salary Type Not Set";
                            funClearAllTrainerSal_Tabs();

                            tcTrnSalaryCat.TabPages.Remove(FixedSalary);
                            tcTrnSalaryCat.TabPages.Remove(PerHourPerClass);
                            tcTrnSalaryCat.TabPages.Remove(tabPage4);
                            tcTrnSalaryCat.TabPages.Remove(tabPage5);
                            tcTrnSalaryCat.TabPages.Remove(tabPages4);
                        }
                    }
                    #endregion
                    #region SalaryType Fixed Amount + % of Commission..
                    else if (SalaryType == 4)
                    {
                        System.Data.DataSet dsFixedSalPlusComm = new System.Data.DataSet();
                        dsFixedSalPlusComm = GetData.getInfo("Select * from FixedSalPlusComm where TrainerID=" + m_trainerid + "" + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "FixedSalPlusComm");
                        if (dsFixedSalPlusComm.Tables[0].Rows.Count > 0)
                        {
                            tFSalPlusCommID = System.Convert.ToInt32(dsFixedSalPlusComm.Tables[0].Rows[0][0].ToString());
                            txtComBasicSalary.Text = dsFixedSalPlusComm.Tables[0].Rows[0][2].ToString();
                            txtComHRA.Text = dsFixedSalPlusComm.Tables[0].Rows[0][3].ToString();
                            txtComCCA.Text = dsFixedSalPlusComm.Tables[0].Rows[0][4].ToString();
                            txtComConveyance.Text = dsFixedSalPlusComm.Tables[0].Rows[0][5].ToString();
                            txtComSpeAllowance.Text = dsFixedSalPlusComm.Tables[0].Rows[0][6].ToString();
                            txtPerOfStudFees.Text = dsFixedSalPlusComm.Tables[0].Rows[0][7].ToString();
                            btnSaveFixAmtPlusCommsn.Text = "Update";
                            btnFixedPlusCommClear.Enabled = false;
                            tcTrnSalaryCat.TabPages.Add(tabPages4);
                        }
                        else
                        {
                            tcTrnSalaryCat.TabPages.Remove(FixedSalary);
                            tcTrnSalaryCat.TabPages.Remove(PerHourPerClass);
                            tcTrnSalaryCat.TabPages.Remove(PerStudentPerMonth);
                            tcTrnSalaryCat.TabPages.Remove(tabPage4);
                            tcTrnSalaryCat.TabPages.Remove(tabPage5);
                            SetInstructor(m_trainerid);
                            VELLENO.Class.getSettings.Message_Warning("Salary type for trainer '" + ddlTrainerNameSal.Text + "' is not set.");
                        }
                    }
                    #endregion
                    #region SalaryType Course Wise Salary..
                    else if (SalaryType == 5)
                    {
                        System.Data.DataSet dsCourseWiseFees = new System.Data.DataSet();
                        dsCourseWiseFees = GetData.getInfo("Select * from TrainerCourseFeePay where TrainerID=" + m_trainerid + "" + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "TrainerCourseFeePay");
                        if (dsCourseWiseFees.Tables[0].Rows.Count > 0) subFeeID = System.Convert.ToInt32(dsCourseWiseFees.Tables[0].Rows[0][0].ToString());
                        funFillCourseFees_dgv(m_trainerid);
                        tcTrnSalaryCat.TabPages.Add(tabPage4);
                        btnCourseFeesSave.Text = "Update";
                        btnCourseFeesClear.Enabled = false;
                    }
                    #endregion
                    #region SalaryType Salary On No Of Students..
                    else if (SalaryType == 6)
                    {
                        dsSalarySlab = GetData.getInfo("Select * from TrainerSalarySlab where TIDS=" + m_trainerid + "" + " And BatchIDS=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "TrainerSalarySlab");

                        for (int i = 0; i < dsSalarySlab.Tables[0].Rows.Count; i++)
                        {
                            tSalSlabID = tSalSlabID + dsSalarySlab.Tables[0].Rows[i][0].ToString() + ",";
                        }
                        funFillSalarySlab_dgv();
                        tcTrnSalaryCat.TabPages.Add(tabPage5);
                        btnSalarySlabSave.Text = "Update";
                        btnSalarySlabClear.Enabled = false;
                    }
                    #endregion
                }
            }
        }
        private void SetInstructor(int trainerID)//Methodname SetInstructor
        {
            System.Data.DataTable tblTrainer = new System.Data.DataTable("TrainerDetails");
            System.Data.DataSet InstructorDataSet = new System.Data.DataSet();
            System.Data.DataSet dsTrainerName = new System.Data.DataSet();
            tblTrainer.Columns.Add("ID");
            tblTrainer.Columns.Add("Name");
            tblTrainer.Rows.Add(new object[] { 0, "Select" });
            dsTrainerName.Tables.Add(tblTrainer);

            string[] FldNames = new string[] { "TrainerID", "F_Name", "L_Name" };
            object[] FldValues = new object[] { "ID", "Name", "LName" };
            object[] PkFldValue = new object[] { "" };
            InstructorDataSet = GetData.getInfo("Select TrainerID,F_Name,M_Name,L_Name from TrainerDetails where trainerID=" + trainerID + " order by F_Name", "TrainerDetails");
            for (int i = 0; i < InstructorDataSet.Tables[0].Rows.Count; i++)
            {
                dsTrainerName.Tables["TrainerDetails"].Rows.Add(new object[] { InstructorDataSet.Tables[0].Rows[i].ItemArray[0], InstructorDataSet.Tables[0].Rows[i].ItemArray[1] + " " + InstructorDataSet.Tables[0].Rows[i].ItemArray[2] + " " + InstructorDataSet.Tables[0].Rows[i].ItemArray[3] });
            }
            ddlTrainerNameSal.DataSource = dsTrainerName.Tables["TrainerDetails"];
            ddlTrainerNameSal.ValueMember = "ID";
            ddlTrainerNameSal.DisplayMember = "Name";
            ddlTrainerNameSal.SelectedValue = m_trainerid;
            if (m_Isupdate) ddlTrainerNameSal.Enabled = false;
        }
        private void funClearAllTrainerSal_Tabs()
        {
            txtPerHourAmt.Clear();
            txtPerStudPerMonthAmt.Clear();
            txtComBasicSalary.Text = "";
            txtComCCA.Text = "";
            txtComConveyance.Text = "";
            txtComSpeAllowance.Text = "";
            txtComHRA.Text = "";
            txtPerOfStudFees.Text = "";
        }
        private void funFillCourseFees_dgv(int trainerID)
        {
            System.Data.DataSet ds1 = new System.Data.DataSet();
            System.Data.DataSet dsCourseFees = new System.Data.DataSet();
            System.Data.DataSet ds2 = new System.Data.DataSet();
            System.Data.DataSet ds3 = new System.Data.DataSet();
            System.Data.DataTable table = new System.Data.DataTable("PayPerCourse");
            table.Columns.Add("SubjectIDS", System.Type.GetType("System.Int32"));
            table.Columns.Add("CourseName", System.Type.GetType("System.String"));
            table.Columns.Add("SubjectName", System.Type.GetType("System.String"));
            table.Columns.Add("PaymentAmt", System.Type.GetType("System.Int32"));

            if (ddlBatch.SelectedIndex > 0)
            {
                ds1 = GetData.getInfo("Select * from Batch where nInstructorID=" + trainerID + " And nBatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "CourseTrainer");
                for (int i = 0; i < ds1.Tables[0].Rows.Count; i++)
                {
                    int SubjectIDS = System.Convert.ToInt32(ds1.Tables[0].Rows[i][1].ToString());
                    ds2 = GetData.getInfo("Select Name,Course from SubjectCourse where CourseID=" + SubjectIDS + "", "SubjectCourse");
                    string Subject_Name = ds2.Tables[0].Rows[0][0].ToString();

                    ds3 = GetData.getInfo("Select Name,CourseID from course where CourseID=" + System.Convert.ToInt32(ds2.Tables[0].Rows[0][1].ToString()) + "", "course");
                    string C_Name = ds3.Tables[0].Rows[0][0].ToString();
                    int Course_ID = System.Convert.ToInt32(ds3.Tables[0].Rows[0][1].ToString());

                    System.Data.DataRow row1;
                    row1 = table.NewRow();
                    row1[0] = SubjectIDS;
                    row1[1] = C_Name;
                    row1[2] = Subject_Name;
                    dsCourseFees = GetData.getInfo("Select * from TrainerCourseFeePay where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + " And SubID=" + SubjectIDS + "", "TrainerCourseFeePay");
                    if (dsCourseFees.Tables[0].Rows.Count > 0)
                    {
                        int PaymentAmount = System.Convert.ToInt32(dsCourseFees.Tables[0].Rows[0][3].ToString());
                        row1[3] = PaymentAmount;
                    }
                    else
                    {
                        row1[3] = 0;
                    }
                    table.Rows.Add(row1);
                }
                dgvCourseFees.DataSource = table;
                dgvCourseFees.Columns[0].Visible = false;
            }
        }
        private void funFillSalarySlab_dgv()
        {
            System.Data.DataSet dsSalarySlab = new System.Data.DataSet();
            if (ddlBatch.SelectedIndex > 0)
            {
                dsSalarySlab = GetData.getInfo("Select * from TrainerSalarySlab where BatchIDS=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + " And TIDS=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "", "CourseTrainer");
                if (dsSalarySlab.Tables[0].Rows.Count > 0)
                {
                    dgvSalarySlab.ColumnCount = 6;
                    btnSalarySlabSave.Text = "Update";
                    for (int i = 0; i < dsSalarySlab.Tables[0].Rows.Count; i++)
                    {
                        dgvSalarySlab.Rows.Clear();
                    }
                    int r1 = 0;
                    for (int r = 0; r < dsSalarySlab.Tables[0].Rows.Count; r++)
                    {
                        dgvSalarySlab.Rows.Add();
                        dgvSalarySlab[0, r1].Value = dsSalarySlab.Tables[0].Rows[r][0].ToString();
                        dgvSalarySlab[1, r1].Value = dsSalarySlab.Tables[0].Rows[r][1].ToString();
                        dgvSalarySlab[2, r1].Value = dsSalarySlab.Tables[0].Rows[r][2].ToString();
                        dgvSalarySlab[3, r1].Value = dsSalarySlab.Tables[0].Rows[r][3].ToString();
                        dgvSalarySlab[4, r1].Value = dsSalarySlab.Tables[0].Rows[r][4].ToString();
                        dgvSalarySlab[5, r1].Value = dsSalarySlab.Tables[0].Rows[r][5].ToString();
                        r1++;
                    }
                }
                else
                {
                    System.Data.DataSet dsSalaryType = new System.Data.DataSet();
                    dsSalaryType = GetData.getInfo("Select * from SalaryType where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "SalaryType");
                    if (dsSalaryType.Tables[0].Rows.Count > 0)
                    {
                        Result = dbsync.deleteQuery("delete from SalaryType where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                        btnSalarySlabSave.Text = "Save";
                        btnAddRow.Enabled = true;
                    }
                    dgvSalarySlab.Rows.Clear();
                }
            }
            else 
            {
                dgvSalarySlab.Rows.Clear();
            }
            dgvSalarySlab.Columns[0].Visible = false;
            dgvSalarySlab.Columns[1].Name = "TIDS";
            dgvSalarySlab.Columns[1].Visible = false;
            dgvSalarySlab.Columns[5].Visible = false;
        }

        private void ddlTrainerNameSal_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            System.Data.DataSet ds1 = new System.Data.DataSet();
            if (ddlTrainerNameSal.SelectedIndex > 0)
            {
                m_trainerid = System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue);
                ds1 = GetData.getInfo("Select SalaryType,Teaching from TrainerDetails where TrainerID=" + m_trainerid, "TrainerDetails");
                if (ds1.Tables[0].Rows[0][0].ToString() == "Fixed")
                {
                    rdbFixedSalary.Checked = true;
                    rdbOtherSalary.Enabled = false;
                    rdbFixedSalary.Enabled = true;
                    btnInstSalSave.Enabled = true;
                    funSetFixedSal();
                }
                else if (ds1.Tables[0].Rows[0][0].ToString() == "Other")
                {
                    rdbFixedSalary.Enabled = false;
                    System.Data.DataSet dsSalaryType = GetData.getInfo("Select TrainerID, SalaryTypeID from SalaryType where TrainerID=" + m_trainerid + "", "SalaryType");
                    if (dsSalaryType.Tables[0].Rows.Count > 0)
                    {
                        if (System.Convert.ToInt32(dsSalaryType.Tables[0].Rows[0][1].ToString()) == 1)
                        {
                        }
                        else
                        {
                            rdbOtherSalary.Checked = true;
                            lblShowSalaryType.Visible = false;
                            funFillBatch_ddl();

                        }
                    }
                    else
                    {
                        ddlBatch.DataSource = null;
                        lblShowSalaryType.Visible = true;
                        funFillBatch_ddl();
                    }
                }
                else
                {
                    rdbFixedSalary.Checked = true;
                    rdbFixedSalary.Enabled = true;
                    rdbOtherSalary.Enabled = true;
                    btnInstSalSave.Enabled = true;
                    m_Isupdate = false;
                    funClearFixedSal();
                }

                if (ds1.Tables.Count == 1)
                {
                    if (ds1.Tables[0].Rows.Count == 1)
                        if (!System.Convert.ToBoolean(ds1.Tables[0].Rows[0]["Teaching"]))
                        {
                            rdbOtherSalary.Enabled = false;
                            rdbFixedSalary.Checked = true;
                        }
                        else
                        {
                            rdbOtherSalary.Enabled = true;
                        }
                }
            }
        }
        int fixedSalaryIncrement;
        private void ddlBatch_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            fixedSalaryIncrement = 1;
            if (ddlBatch.SelectedIndex > 0)
            {
                batchID = System.Convert.ToInt32(ddlBatch.SelectedValue);
                System.Data.DataSet ds = new System.Data.DataSet();
                ds = GetData.getInfo("Select TrainerID, SalaryTypeID from SalaryType where BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + " And TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "", "TrainerDetails");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    int SalaryType = System.Convert.ToInt32(ds.Tables[0].Rows[0][1].ToString());
                    if (SalaryType == 1) lblShowSalaryType.Text = "Fixed Salary.";
                    else if (SalaryType == 2) lblShowSalaryType.Text = "Hourly.";
                    else if (SalaryType == 3) lblShowSalaryType.Text = "Per Student Per Month.";
                    else if (SalaryType == 4) lblShowSalaryType.Text = "Fixed Salary Plus Commission.";
                    else if (SalaryType == 5) lblShowSalaryType.Text = "Course Fees.";
                    else if (SalaryType == 6) lblShowSalaryType.Text = "Salary On No Of Students.";
                    funSetTrainerSalary();
                }
                else
                {
                    lblShowSalaryType.Visible = true;
                    lblShowSalaryType.Text = "Salary Type Is Not Set.";
                    btnHourlyPaySave.Text = "Save";
                    btnInstSalClear.Enabled = true;
                    btnPStudPerMonthClear.Enabled = true;
                    btnHourlyClear.Enabled = true;
                    btnFixedPlusCommClear.Enabled = true;
                    btnCourseFeesClear.Enabled = true;
                    btnSalarySlabClear.Enabled = true;
                    m_Isupdate = false;

                    tcTrnSalaryCat.TabPages.Remove(FixedSalary);
                    tcTrnSalaryCat.TabPages.Remove(PerHourPerClass);
                    tcTrnSalaryCat.TabPages.Remove(PerStudentPerMonth);
                    tcTrnSalaryCat.TabPages.Remove(tabPage4);
                    tcTrnSalaryCat.TabPages.Remove(tabPage5);
                    tcTrnSalaryCat.TabPages.Remove(tabPages4);
                    tcTrnSalaryCat.TabPages.Add(PerHourPerClass);
                    tcTrnSalaryCat.TabPages.Add(PerStudentPerMonth);
                    tcTrnSalaryCat.TabPages.Add(tabPages4);
                    tcTrnSalaryCat.TabPages.Add(tabPage4);
                    tcTrnSalaryCat.TabPages.Add(tabPage5);

                    funClearAllTrainerSal_Tabs();
                }
            }
            else
            {
                lblShowSalaryType.Text = "Salary Type Is Not Set.";
                btnInstSalSave.Text = "Save";
                btnInstSalClear.Enabled = true;
                btnPStudPerMonthClear.Enabled = true;
                btnHourlyClear.Enabled = true;
                btnFixedPlusCommClear.Enabled = true;
                btnCourseFeesClear.Enabled = true;
                btnSalarySlabClear.Enabled = true;
                m_Isupdate = false;

                tcTrnSalaryCat.TabPages.Remove(FixedSalary);
                tcTrnSalaryCat.TabPages.Remove(PerHourPerClass);
                tcTrnSalaryCat.TabPages.Remove(PerStudentPerMonth);
                tcTrnSalaryCat.TabPages.Remove(tabPage4);
                tcTrnSalaryCat.TabPages.Remove(tabPage5);
                tcTrnSalaryCat.TabPages.Remove(tabPages4);
                tcTrnSalaryCat.TabPages.Add(PerHourPerClass);
                tcTrnSalaryCat.TabPages.Add(PerStudentPerMonth);
                tcTrnSalaryCat.TabPages.Add(tabPages4);
                tcTrnSalaryCat.TabPages.Add(tabPage4);
                tcTrnSalaryCat.TabPages.Add(tabPage5);

                funClearAllTrainerSal_Tabs();
            }
        }

        private void funFillBatch_ddl()
        {
            System.Data.DataTable tblBatch = new System.Data.DataTable("Batch");
            System.Data.DataSet ds1 = new System.Data.DataSet();
            System.Data.DataSet dsBatchName = new System.Data.DataSet();
            tblBatch.Columns.Add("ID");
            tblBatch.Columns.Add("Name");
            tblBatch.Rows.Add(new object[] { 0, "Select" });
            dsBatchName.Tables.Add(tblBatch);

            string[] FldNames = new string[] { "nBatchId", "BatchName" };
            object[] FldValues = new object[] { "nBatchId", "BatchName" };
            object[] PkFldValue = new object[] { "" };
            ds1 = GetData.getInfo("Select nBatchID,BatchName from Batch where nInstructorID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + " order by BatchName ASC", "Batch");
            if (ds1.Tables[0].Rows.Count > 0)
            {
                for (int i = 0; i < ds1.Tables[0].Rows.Count; i++)
                    dsBatchName.Tables["Batch"].Rows.Add(new object[] { ds1.Tables[0].Rows[i].ItemArray[0], ds1.Tables[0].Rows[i].ItemArray[1] });
            }
            ddlBatch.DataSource = dsBatchName.Tables["Batch"];
            ddlBatch.ValueMember = "ID";
            ddlBatch.DisplayMember = "Name";
        }

        private void funSetFixedSal()
        {
            System.Data.DataSet dsFixedSal = new System.Data.DataSet();
            dsFixedSal = GetData.getInfo("Select * from TrainerFixedSalary where TrainerID=" + m_trainerid + "", "TrainerFixedSalary");
            if (dsFixedSal.Tables[0].Rows.Count > 0)
            {
                fixedSalID = System.Convert.ToInt32(dsFixedSal.Tables[0].Rows[0][0].ToString());
                txtBasicSal.Text = dsFixedSal.Tables[0].Rows[0][2].ToString();
                txtHRA.Text = dsFixedSal.Tables[0].Rows[0][3].ToString();
                txtCCA.Text = dsFixedSal.Tables[0].Rows[0][4].ToString();
                txtConveyance.Text = dsFixedSal.Tables[0].Rows[0][5].ToString();
                txtSpAllowance.Text = dsFixedSal.Tables[0].Rows[0][6].ToString();
                btnInstSalSave.Text = "Update";
                btnInstSalClear.Enabled = false;
                m_Isupdate = true;

                if (fixedSalaryIncrement == 1)
                {
                    tcTrnSalaryCat.TabPages.Add(FixedSalary);
                    fixedSalaryIncrement++;
                }
            }
            else
            {
                VELLENO.Class.getSettings.Message_Warning("Fixed salary for trainer '" + ddlTrainerNameSal.Text + "' is not set.");
            }
        }
        private void funClearFixedSal()
        {
            txtBasicSal.Clear();
            txtHRA.Clear();
            txtCCA.Clear();
            txtConveyance.Clear();
            txtSpAllowance.Clear();
            btnInstSalSave.Text = "Save";
            btnInstSalClear.Enabled = false;
        }
        private void btnResetSalType_Click(object sender, System.EventArgs e)
        {
            if (!VELLENO.Class.getSettings.bIsEdit_UP)
            {
                VELLENO.Class.getSettings.Message_UserPermission("Edit");
            }
            else if (ddlTrainerNameSal.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select trainer name.");
            }
            else
            {
                if (rdbOtherSalary.Checked)
                {
                    if (ddlBatch.SelectedIndex <= 0)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Please select batch name.");
                        return;
                    }
                }
                if (VELLENO.Class.getSettings.Message_WarningConfirmation("The salary type set for the selected Staff will be deleted. Are you sure you want to reset?") ==
                System.Windows.Forms.DialogResult.Yes)
                {
                    if (!rdbFixedSalary.Checked)
                    {
                        Result = dbsync.deleteQuery("delete from SalaryType where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) +
                       " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                    }
                    else 
                    {
                        Result = dbsync.deleteQuery("delete from TrainerFixedSalary where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                        if (Result == 1)
                        {
                            Result = dbsync.Myquery("Update TrainerDetails set SalaryType='' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                            VELLENO.Class.getSettings.Message_Success_Info("Fixed Salary setup deleted successfully.");
                            funClearInstSalSetting();
                            lblShowSalaryType.Text = "Salary Type Is Not Set.";
                            rdbOtherSalary.Enabled = true;
                            return;
                        }
                    }
                    if (Result == 1)
                    {
                        #region SalaryType Hourly..
                        if (SalaryType == 2)
                        {
                            Result = dbsync.deleteQuery("delete from HourlyPayment where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                            VELLENO.Class.getSettings.Message_Success_Info("Staff 'Hourly' setup deleted successfully");
                            ddlBatch.SelectedIndex = 0;
                            ddlTrainerNameSal.SelectedIndex = 0;
                            funClearHourly();
                            ddlTrainerNameSal.Enabled = true;
                            lblShowSalaryType.Text = "Salary Type Is Not Set.";
                        }
                        #endregion
                        #region SalaryType Per Student Per Month..
                        else if (SalaryType == 3)
                        {
                            Result = dbsync.deleteQuery("delete from PerStudentPerMonthPay where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "" +
                                " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                            VELLENO.Class.getSettings.Message_Success_Info("Staff 'per student per month' setup deleted successfully");
                            ddlBatch.SelectedIndex = 0;
                            ddlTrainerNameSal.SelectedIndex = 0;
                            funClear_PStudPMonth();
                            ddlTrainerNameSal.Enabled = true;
                            lblShowSalaryType.Text = "Salary Type Is Not Set.";
                        }
                        #endregion
                        #region SalaryType Fixed Amount + Comm..
                        else if (SalaryType == 4)
                        {
                            Result = dbsync.deleteQuery("delete from FixedSalPlusComm where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "" +
                                " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                            VELLENO.Class.getSettings.Message_Success_Info("Staff fixed salary plus commission setup deleted successfully");
                            funTrnSalPlusPerOfFeesPerStud_Clear();
                            ddlTrainerNameSal.SelectedIndex = 0;
                            ddlBatch.SelectedIndex = 0;
                            ddlTrainerNameSal.Enabled = true;
                            lblShowSalaryType.Text = "Salary Type Is Not Set.";
                        }
                        #endregion
                        #region SalaryType Course Wise Salary..
                        else if (SalaryType == 5)
                        {
                            Result = dbsync.deleteQuery("delete from TrainerCourseFeePay where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "" +
                                " And BatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                            VELLENO.Class.getSettings.Message_Success_Info("Staff 'course fees wise salary' setup deleted successfully");
                            ddlTrainerNameSal.SelectedIndex = 0;
                            ddlTrainerNameSal.Enabled = true;
                            ddlBatch.SelectedIndex = 0;
                            funTrnSalCourseFees_Clear();
                            btnCourseFeesSave.Text = "Save";
                            lblShowSalaryType.Text = "Salary Type Is Not Set.";
                        }
                        #endregion
                        #region SalaryType Salary On No Of Students..
                        else if (SalaryType == 6)
                        {
                            Result = dbsync.deleteQuery("delete from TrainerSalarySlab where TIDS=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "" +
                                " And BatchIDS=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                            VELLENO.Class.getSettings.Message_Success_Info("Staff 'Salary slab on number of students' setup deleted successfully");
                            funFillSalarySlab_dgv();
                            ddlTrainerNameSal.SelectedIndex = 0;
                            ddlBatch.SelectedIndex = 0;
                            ddlTrainerNameSal.Enabled = true;
                            lblShowSalaryType.Text = "Salary Type Is Not Set.";
                            btnSalarySlabSave.Text = "Save";
                            btnAddRow.Enabled = true;
                        }
                        #endregion
                    }
                }
                ddlTrainerNameSal.SelectedIndex = 0;
            }
        }
        private void funClearInstSalSetting()
        {
            txtBasicSal.Clear();
            txtHRA.Clear();
            txtCCA.Clear();
            txtConveyance.Clear();
            txtSpAllowance.Clear();
            btnInstSalSave.Text = "Save";
            ddlTrainerNameSal.SelectedIndex = 0;
        }
        private void funSalarySlab_Clear()
        {
            if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
            ddlBatch.SelectedIndex = 0;
        }
        private void funClearHourly()
        {
            if (ddlBatch.Items.Count > 0) ddlBatch.SelectedIndex = 0;
            ddlTrainerNameSal.SelectedIndex = 0;
            txtPerHourAmt.Text = "";
            btnHourlyPaySave.Text = "Save";
        }
        private void funTrnSalCourseFees_Clear()
        {
            ddlTrainerNameSal.SelectedIndex = 0;
            ddlBatch.SelectedIndex = 0;
            for (int i = 0; i < dgvCourseFees.Rows.Count; i++)
            {
                dgvCourseFees.Rows[i].Cells[3].Value = 0;
            }
        }
        private void funClear_PStudPMonth()
        {
            btnPStudPMonthSave.Text = "Save";
            txtPerStudPerMonthAmt.Text = "";
            if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
            if (ddlBatch.Items.Count > 0) ddlBatch.SelectedIndex = 0;
        }
        private void funTrnSalPlusPerOfFeesPerStud_Clear()
        {
            if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
            if (ddlBatch.Items.Count > 0) ddlBatch.SelectedIndex = 0;
            txtComBasicSalary.Text = "";
            txtComCCA.Text = "";
            txtComConveyance.Text = "";
            txtComSpeAllowance.Text = "";
            txtComHRA.Text = "";
            txtPerOfStudFees.Text = "";
        }

        private void funFillSalaryType()
        {
            System.Data.DataSet dsSalaryType = new System.Data.DataSet();
            object[] FldNames = new object[] { "TrainerID", "BatchID", "SalaryTypeID" };
            object[] FldValues = new object[3];
            FldValues[0] = ddlTrainerNameSal.SelectedValue;
            if (tcTrnSalaryCat.SelectedIndex == 0) FldValues[2] = 2;
            else if (tcTrnSalaryCat.SelectedIndex == 1) FldValues[2] = 3;
            else if (tcTrnSalaryCat.SelectedIndex == 2) FldValues[2] = 4;
            else if (tcTrnSalaryCat.SelectedIndex == 3) FldValues[2] = 5;
            else if (tcTrnSalaryCat.SelectedIndex == 4) FldValues[2] = 6;
            else if (tcTrnSalaryCat.SelectedIndex == 5) FldValues[2] = 7;
            if (!rdbFixedSalary.Checked) FldValues[1] = ddlBatch.SelectedValue;
            else FldValues[1] = 0;
            Result = dbsync.SaveData("SalaryType", FldNames, FldValues, 2);

        }
        private void funUpdtTrainerFixedSalary()
        {
            object[] Name = new object[] { "tSalSetupID", "trainerID", "basicSalary", "HRA", "CCA", "Conveyance", "splAllowance", "TotalPayment" };
            object[] Value = new object[8];
            Value[0] = this.fixedSalID;
            Value[1] = System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue);
            Value[2] = txtBasicSal.Text.TrimEnd();
            Value[3] = txtHRA.Text.TrimEnd();
            Value[4] = txtCCA.Text.TrimEnd();
            Value[5] = txtConveyance.Text.TrimEnd();
            Value[6] = txtSpAllowance.Text.TrimEnd();
            Value[7] = System.Convert.ToInt32(txtBasicSal.Text) + System.Convert.ToInt32(txtHRA.Text) + System.Convert.ToInt32(txtCCA.Text) + System.Convert.ToInt32(txtConveyance.Text) + System.Convert.ToInt32(txtSpAllowance.Text);
            Result = dbsync.UpdateTable("TrainerFixedSalary", Name, Value, 7);
            if (Result == 1)
            {
                VELLENO.Class.getSettings.Message_Success_Info("Staff 'Fixed Salary/Month' Setup Updated Successfully");
            }
        }
        private bool funReqFieldsTrSalSetup()
        {
            if (ddlTrainerNameSal.SelectedIndex == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select trainer name.");
                return false;
            }
            else if (txtBasicSal.Text == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter basic salary.");
                return false;
            }
            else if (txtBasicSal.Text == "0")
            {
                VELLENO.Class.getSettings.Message_Warning("'0' is not allowed in basic salary.");
                return false;
            }
            else
            {
                if (txtHRA.Text == "")
                {
                    txtHRA.Text = "0";
                }
                if (txtCCA.Text == "")
                {
                    txtCCA.Text = "0";
                }
                if (txtConveyance.Text == "")
                {
                    txtConveyance.Text = "0";
                }
                if (txtSpAllowance.Text == "")
                {
                    txtSpAllowance.Text = "0";
                }
                return true;
            }
        }

        private void btnHourlyPaySave_Click(object sender, System.EventArgs e)//btnHourlyPaySave_Click
        {
            int failValue = 0;
            if (funRequiredField_Hourly())
            {
            }
            else
            {
                if (btnHourlyPaySave.Text == "Save")
                {
                    object[] FldNames = new object[] { "TrainerID", "HourlyAmt", "BatchID" };
                    object[] FldValues = new object[3];
                    FldValues[0] = ddlTrainerNameSal.SelectedValue;
                    FldValues[1] = txtPerHourAmt.Text;
                    FldValues[2] = ddlBatch.SelectedValue;
                    failValue = dbsync.SaveData("HourlyPayment", FldNames, FldValues, 2);
                    if (failValue == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Hourly salary' setup saved successfully.");
                        lblShowSalaryType.Visible = false;
                        funFillSalaryType();
                        if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
                        txtPerHourAmt.Text = "";
                        ddlBatch.SelectedIndex = 0;
                    }
                }
                else
                {
                    object[] FldNames = new object[] { "HourlyID", "TrainerID", "HourlyAmt", "BatchID" };
                    object[] FldValues = new object[4];
                    FldValues[0] = hourlyID;
                    FldValues[1] = ddlTrainerNameSal.SelectedValue;
                    FldValues[2] = txtPerHourAmt.Text;
                    FldValues[3] = ddlBatch.SelectedValue;
                    failValue = dbsync.UpdateTable("HourlyPayment", FldNames, FldValues, 2);
                    if (failValue == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Hourly salary' setup updated successfully.");
                        lblShowSalaryType.Visible = false;
                        if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
                        txtPerHourAmt.Text = "";
                        btnHourlyPaySave.Text = "Save";
                        ddlBatch.SelectedIndex = 0;
                    }
                }
            }
        }
        private bool funRequiredField_Hourly()
        {
            if (ddlTrainerNameSal.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select trainer name.");
                return true;
            }
            else if (ddlBatch.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select batch name.");
                return true;
            }
            else if (txtPerHourAmt.Text == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter amount.");
                return true;
            }
            else if (txtPerHourAmt.Text == "0")
            {
                VELLENO.Class.getSettings.Message_Warning("'0' is not allowed in per hour amount. ");
                return true;
            }
            else
                return false;
        }
        private void btnHourlyClear_Click(object sender, System.EventArgs e)
        {
            funClearHourly();
        }

        private bool funValidate_PStudPMonth()
        {
            if (ddlTrainerNameSal.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select trainer name.");
                return true;
            }
            else if (ddlBatch.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select batch name.");
                return true;
            }
            else if (txtPerStudPerMonthAmt.Text == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter amount.");
                return true;
            }
            else if (txtPerStudPerMonthAmt.Text == "0")
            {
                VELLENO.Class.getSettings.Message_Warning("0 value is not allowed.");
                return true;
            }
            else return false;
        }

        private bool funReqFieldsSalPlusComm()
        {
            if (ddlTrainerNameSal.SelectedIndex == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select trainer name.");
                return false;
            }
            else if (ddlBatch.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select batch name.");
                return false;
            }
            else
            {
                if (txtComBasicSalary.Text.Trim() == "")
                {
                    txtComBasicSalary.Text = "0";
                }
                if (txtComHRA.Text == "")
                {
                    txtComHRA.Text = "0";
                }
                if (txtComCCA.Text == "")
                {
                    txtComCCA.Text = "0";
                }
                if (txtComConveyance.Text == "")
                {
                    txtComConveyance.Text = "0";
                }
                if (txtComSpeAllowance.Text == "")
                {
                    txtComSpeAllowance.Text = "0";
                }
                if (txtPerOfStudFees.Text == "")
                {
                    txtPerOfStudFees.Text = "0";
                }
                if (System.Convert.ToDecimal(txtPerOfStudFees.Text) > 100)
                {
                    VELLENO.Class.getSettings.Message_Warning("% of student fees should not be greater than 100.");
                    return false;
                }
                else
                    return true;
            }
        }
        private bool funValidate_TrnAndBatch()
        {
            if (ddlTrainerNameSal.SelectedIndex == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select trainer name.");
                return true;
            }
            else if (ddlBatch.SelectedIndex == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select batch name.");
                return true;
            }
            else return false;
        }
        private void funCourseFees_Clear()
        {
            ddlBatch.SelectedIndex = 0;
            for (int i = 0; i < dgvCourseFees.Rows.Count; i++)
            {
                dgvCourseFees.Rows[i].Cells[3].Value = 0;
            }
        }
        private bool funValidate_SalarySlab(int startNo, int endNo, int amount, int lastEndNo)
        {
            if (startNo >= endNo)
            {
                VELLENO.Class.getSettings.Message_Warning("Start No. cannot be greater than or equal to end No.");
                return true;
            }
            else if (startNo <= lastEndNo)
            {
                VELLENO.Class.getSettings.Message_Warning("Start no. of next row cannot be greater than or equal to end no. of first row.");
                return true;
            }
            else if (startNo == 0 || endNo == 0 || amount == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Start No. or end No. or Payment per student cannot be 0.");
                return true;
            }
            else return false;
        }

        private void btnCourseFeesSave_Click(object sender, System.EventArgs e)//btnCourseFeesSave_Click
        {
            if (funValidate_TrnAndBatch())
            {
            }
            else
            {
                if (btnCourseFeesSave.Text == "Save")
                {
                    if (!VELLENO.Class.getSettings.bIsAdd_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Add");
                        return;
                    }
                    for (int j = 0; j < dgvCourseFees.Rows.Count; j++)
                    {
                        try
                        {
                            if (System.Convert.ToInt32(dgvCourseFees.Rows[j].Cells[3].Value) == 0)
                            {
                                VELLENO.Class.getSettings.Message_Warning("Please enter payment per course.");
                                return;
                            }
                        }
                        catch
                        {
                            VELLENO.Class.getSettings.Message_Warning("Please enter payment per course.");
                            return;
                        }
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "SubID", "TrainerID", "Amount", "BatchID" };
                    object[] FldValues = new object[4];
                    for (int i = 0; i < dgvCourseFees.Rows.Count; i++)
                    {
                        FldValues[0] = System.Convert.ToInt32(dgvCourseFees.Rows[i].Cells[0].Value);
                        FldValues[1] = ddlTrainerNameSal.SelectedValue;
                        subID = subID + dgvCourseFees.Rows[i].Cells[0].Value + ",";

                        try
                        {
                            if (System.Convert.ToInt32(dgvCourseFees.Rows[i].Cells[3].Value) == 0)
                            {
                                VELLENO.Class.getSettings.Message_Warning("Please enter payment per course.");
                                return;
                            }
                            else
                                FldValues[2] = System.Convert.ToInt32(dgvCourseFees.Rows[i].Cells[3].Value);
                            FldValues[3] = ddlBatch.SelectedValue;
                            Result = dbsync.SaveData("TrainerCourseFeePay", FldNames, FldValues, 3);
                            courseWiseSalary = true;
                        }
                        catch
                        {
                            VELLENO.Class.getSettings.Message_Warning("Please enter payment per course.");
                            return;
                        }
                    }
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Course fees salary' Setup saved Successfully.");
                        lblShowSalaryType.Visible = false;
                        funFillSalaryType();
                        funCourseFees_Clear();
                        if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
                        ddlBatch.SelectedIndex = 0;
                    }
                }
                else
                {
                    if (!VELLENO.Class.getSettings.bIsEdit_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Edit");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "SubFeeID", "SubID", "TrainerID", "Amount", "BatchID" };
                    object[] FldValues = new object[5];
                    FldValues[0] = this.subFeeID;

                    for (int i = 0; i < dgvCourseFees.Rows.Count; i++)
                    {
                        FldValues[1] = System.Convert.ToInt32(dgvCourseFees.Rows[i].Cells[0].Value);
                        FldValues[2] = ddlTrainerNameSal.SelectedValue;
                        subID = subID + dgvCourseFees.Rows[i].Cells[0].Value + ",";
                        try
                        {
                            if (System.Convert.ToInt32(dgvCourseFees.Rows[i].Cells[3].Value) == 0)
                            {
                                VELLENO.Class.getSettings.Message_Warning("Please enter payment per course.");
                                return;
                            }
                            else
                                FldValues[3] = System.Convert.ToInt32(dgvCourseFees.Rows[i].Cells[3].Value);
                            FldValues[4] = ddlBatch.SelectedValue;
                            System.Data.DataSet dsFee = GetData.getInfo("Select SubFeeID from TrainerCourseFeePay where TrainerID=? And BatchID=? And SubID=?", "TrainerCourseFeePay", System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue), System.Convert.ToInt32(ddlBatch.SelectedValue), System.Convert.ToInt32(FldValues[1]));
                            if (dsFee.Tables[0].Rows.Count > 0)
                            {
                                FldValues[0] = System.Convert.ToInt32(dsFee.Tables[0].Rows[0][0].ToString());
                                Result = dbsync.UpdateTable("TrainerCourseFeePay", FldNames, FldValues, 4);
                            }
                            else
                                Result = dbsync.SaveData("TrainerCourseFeePay", new object[] { "SubID", "TrainerID", "Amount", "BatchID" }, new object[] { FldValues[1], FldValues[2], FldValues[3], FldValues[4] }, 3);
                            courseWiseSalary = true;
                        }
                        catch
                        {
                            VELLENO.Class.getSettings.Message_Warning("Please enter payment per course.");
                            return;
                        }
                    }
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Course fee' Setup updated Successfully.");
                        lblShowSalaryType.Visible = false;
                        funCourseFees_Clear();
                        ddlTrainerNameSal.SelectedIndex = 0;
                        ddlBatch.SelectedIndex = 0;
                    }
                }
            }
        }
        private void btnCourseFeesClear_Click(object sender, System.EventArgs e)
        {
            for (int i = dgvCourseFees.Rows.Count - 1; i >= 0; i--)
            {
                dgvCourseFees.Rows.Remove(dgvCourseFees.Rows[i]);
            }
            ddlTrainerNameSal.SelectedIndex = 0;
            if (ddlBatch.Items.Count > 0) ddlBatch.SelectedIndex = 0;
        }

        private void btnSalarySlabSave_Click(object sender, System.EventArgs e)//btnSalarySlabSave_Click
        {
            if (funValidate_TrnAndBatch())
            {
            }
            else if (dgvSalarySlab.Rows.Count == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please add rows.");
            }
            else
            {
                for (int i = 0; i < dgvSalarySlab.Rows.Count; i++)
                {
                    if (i == 0)
                    {
                        if (dgvSalarySlab.Rows[i].Cells[2].Value == null || dgvSalarySlab.Rows[i].Cells[3].Value == null || dgvSalarySlab.Rows[i].Cells[4].Value == null)
                        {
                            try
                            {
                                VELLENO.Class.getSettings.Message_Warning("Please enter numeric value.");
                            }
                            catch
                            {
                                VELLENO.Class.getSettings.Message_Warning("Please enter numeric value.");
                            }
                            return;
                        }
                    }
                }

                for (int i = 0; i < dgvSalarySlab.Rows.Count; i++)
                {
                    
                    if (dgvSalarySlab.Rows[i].Cells[2].Value.ToString().Length == 0)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Please enter numeric value.");
                        dgvSalarySlab.Rows[i].Cells[2].Selected = true;
                        return;
                    }
                    if (dgvSalarySlab.Rows[i].Cells[3].Value.ToString().Length == 0)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Please enter numeric value.");
                        dgvSalarySlab.Rows[i].Cells[3].Selected = true;
                        return;
                    }
                    if (dgvSalarySlab.Rows[i].Cells[4].Value.ToString().Length == 0)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Please enter numeric value.");
                        dgvSalarySlab.Rows[i].Cells[4].Selected = true;
                        return;
                    }


                    if (i > 0)
                    {
                        if (dgvSalarySlab.Rows[i].Cells[2].Value != (object)"" ||
                            dgvSalarySlab.Rows[i - 1].Cells[3].Value != (object)"" ||
                            dgvSalarySlab.Rows[i - 1].Cells[4].Value != (object)"")
                        {
                            try
                            {
                                if (System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[2].Value) !=
                                    System.Convert.ToInt32(dgvSalarySlab.Rows[i - 1].Cells[3].Value) + 1)
                                {
                                    VELLENO.Class.getSettings.Message_Warning("Start no. of the row " + (i + 1) + " must " +
                                        (System.Convert.ToInt32(dgvSalarySlab.Rows[i - 1].Cells[3].Value) + 1) + ".");
                                    dgvSalarySlab.Rows[i].Cells[2].Selected = true;
                                    return;
                                }
                            }
                            catch
                            {
                                VELLENO.Class.getSettings.Message_Warning("Please enter proper value.");
                                return;
                            }
                        }
                    }
                    else
                    {
                        if (dgvSalarySlab.Rows[i].Cells[2].Value.ToString() != "1")
                        {
                            VELLENO.Class.getSettings.Message_Warning("First no of row 1 must be 1.");
                            dgvSalarySlab.Rows[i].Cells[2].Selected = true;
                            return;
                        }
                    }
                }

                int rowLastEndNo = 0;
                for (int i = 0; i < dgvSalarySlab.Rows.Count; i++)
                {
                    int startNo;
                    int endNo;
                    int amount;
                    int lastEndNo;

                    try
                    {
                        startNo = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[2].Value);
                        if (i > 0)
                        {
                            rowLastEndNo = System.Convert.ToInt32(dgvSalarySlab.Rows[i - 1].Cells[3].Value);
                        }
                        endNo = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[3].Value);
                        amount = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[4].Value);
                        lastEndNo = rowLastEndNo;
                        if (funValidate_SalarySlab(startNo, endNo, amount, lastEndNo))
                        {
                            return;
                        }
                    }
                    catch
                    {
                        VELLENO.Class.getSettings.Message_Warning("Please enter payment per student.");
                        return;
                    }
                }

                if (btnSalarySlabSave.Text == "Save")
                {
                    if (!VELLENO.Class.getSettings.bIsAdd_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Add");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "TIDS", "StartNo", "EndNo", "AmtPerStud", "BatchIDS" };
                    object[] FldValues = new object[5];

                    for (int i = 0; i < dgvSalarySlab.Rows.Count; i++)
                    {
                        int startNo = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[2].Value);
                        int endNo = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[3].Value);
                        int amount = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[4].Value);
                        FldValues[0] = ddlTrainerNameSal.SelectedValue;
                        FldValues[1] = startNo;
                        FldValues[2] = endNo;
                        FldValues[3] = amount;
                        FldValues[4] = ddlBatch.SelectedValue;
                        Result = dbsync.SaveData("TrainerSalarySlab", FldNames, FldValues, 4);
                    }
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Salary slab' Setup saved Successfully.");
                        lblShowSalaryType.Visible = false;
                        funFillSalaryType();
                        funSalarySlab_Clear();
                    }
                }
                else
                {
                    if (!VELLENO.Class.getSettings.bIsEdit_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Edit");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "TIDS", "StartNo", "EndNo", "AmtPerStud", "BatchIDS" };
                    object[] FldValues = new object[5];
                    Result = dbsync.deleteQuery("delete from TrainerSalarySlab where TIDS=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + " " +
                        "And BatchIDS=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "");
                    for (int i = 0; i < dgvSalarySlab.Rows.Count; i++)
                    {
                        int startNo = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[2].Value);
                        int endNo = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[3].Value);
                        int amount = System.Convert.ToInt32(dgvSalarySlab.Rows[i].Cells[4].Value);
                        FldValues[0] = ddlTrainerNameSal.SelectedValue;
                        FldValues[1] = startNo;
                        FldValues[2] = endNo;
                        FldValues[3] = amount;
                        FldValues[4] = ddlBatch.SelectedValue;
                        Result = dbsync.SaveData("TrainerSalarySlab", FldNames, FldValues, 4);
                    }
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Salary slab' Setup updated Successfully.");
                        lblShowSalaryType.Visible = false;
                        funSalarySlab_Clear();
                        m_Isupdate = true;
                    }
                }
            }
        }
        private void btnSalarySlabDelete_Click(object sender, System.EventArgs e)
        {
            if (!VELLENO.Class.getSettings.bIsDelete_UP)
            {
                VELLENO.Class.getSettings.Message_UserPermission("Delete");
            }
            else
            {
                Result = dbsync.deleteQuery("Delete * from TrainerSalarySlab where tSalarySlabID=" + salarySlabID + "");
                if (Result == 1)
                {
                    VELLENO.Class.getSettings.Message_Success_Info("Salary slab of defined range deleted successfully.");
                    funFillSalarySlab_dgv();
                }
            }
        }
        private void btnSalarySlabClear_Click(object sender, System.EventArgs e)
        {
            for (int i = dgvSalarySlab.Rows.Count - 1; i >= 0; i--)
            {
                dgvSalarySlab.Rows.Remove(dgvSalarySlab.Rows[i]);
            }
            ddlTrainerNameSal.SelectedIndex = 0;
            if (ddlBatch.Items.Count > 0) ddlBatch.SelectedIndex = 0;
        }

        private void btnSaveFixAmtPlusCommsn_Click(object sender, System.EventArgs e)//btnSaveFixAmtPlusCommsn_Click
        {
            if (funReqFieldsSalPlusComm())
            {

                if (btnSaveFixAmtPlusCommsn.Text == "Save")
                {
                    if (!VELLENO.Class.getSettings.bIsAdd_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Add");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "trainerID", "basicSalary", "HRA", "CCA", "Conveyance", "splAllowance", "PerOfStudFee", "BatchID" };
                    object[] FldValues = new object[8];
                    FldValues[0] = System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue);
                    FldValues[1] = this.txtComBasicSalary.Text.TrimEnd();
                    FldValues[2] = this.txtComHRA.Text.TrimEnd();
                    FldValues[3] = this.txtComCCA.Text.TrimEnd();
                    FldValues[4] = this.txtComConveyance.Text.TrimEnd();
                    FldValues[5] = this.txtComSpeAllowance.Text.TrimEnd();
                    FldValues[6] = txtPerOfStudFees.Text.TrimEnd();
                    FldValues[7] = ddlBatch.SelectedValue;
                    Result = dbsync.SaveData("FixedSalPlusComm", FldNames, FldValues, 7);
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Fixed plus commission salary' Setup saved Successfully.");
                        lblShowSalaryType.Visible = false;
                        funFillSalaryType();
                        funTrnSalPlusPerOfFeesPerStud_Clear();
                        ddlBatch.SelectedIndex = 0;
                    }
                }
                else
                {
                    if (!VELLENO.Class.getSettings.bIsEdit_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Edit");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "tSalID", "trainerID", "basicSalary", "HRA", "CCA", "Conveyance", "splAllowance", "PerOfStudFee", "BatchID" };
                    object[] Value = new object[9];
                    Value[0] = this.tFSalPlusCommID;
                    Value[1] = System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue);
                    Value[2] = this.txtComBasicSalary.Text.TrimEnd();
                    Value[3] = this.txtComHRA.Text.TrimEnd();
                    Value[4] = this.txtComCCA.Text.TrimEnd();
                    Value[5] = this.txtComConveyance.Text.TrimEnd();
                    Value[6] = this.txtComSpeAllowance.Text.TrimEnd();
                    Value[7] = txtPerOfStudFees.Text.TrimEnd();
                    Value[8] = ddlBatch.SelectedValue;
                    Result = dbsync.UpdateTable("FixedSalPlusComm", FldNames, Value, 8);
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Fixed plus commission salary' Setup updated Successfully.");
                        lblShowSalaryType.Visible = false;
                        funTrnSalPlusPerOfFeesPerStud_Clear();
                        ddlBatch.SelectedIndex = 0;
                    }
                }
            }
        }
        private void btnFixedPlusCommClear_Click(object sender, System.EventArgs e)
        {
            funTrnSalPlusPerOfFeesPerStud_Clear();
        }

        private void btnPStudPMonthSave_Click(object sender, System.EventArgs e)//btnPStudPMonthSave_Click
        {
            if (funValidate_PStudPMonth())
            {
            }
            else
            {
                if (btnPStudPMonthSave.Text == "Save")
                {
                    if (!VELLENO.Class.getSettings.bIsAdd_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Add");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "PerStudPerMonthAmt", "TrainerID", "BatchID" };
                    object[] FldValues = new object[3];
                    FldValues[0] = txtPerStudPerMonthAmt.Text;
                    FldValues[1] = ddlTrainerNameSal.SelectedValue;
                    FldValues[2] = ddlBatch.SelectedValue;
                    Result = dbsync.SaveData("PerStudentPerMonthPay", FldNames, FldValues, 2);
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Per student per month salary' setup Saved Successfully.");
                        lblShowSalaryType.Visible = false;
                        funFillSalaryType();
                        funClear_PStudPMonth();
                        ddlBatch.SelectedIndex = 0;
                    }
                }
                else
                {
                    if (!VELLENO.Class.getSettings.bIsEdit_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Edit");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    object[] FldNames = new object[] { "TrainerID", "BatchID", "PerStudPerMonthAmt" };
                    object[] FldValues = new object[3];
                    FldValues[0] = ddlTrainerNameSal.SelectedValue;
                    FldValues[1] = ddlBatch.SelectedValue;
                    FldValues[2] = txtPerStudPerMonthAmt.Text;
                    Result = dbsync.UpdateTable1("PerStudentPerMonthPay", FldNames, FldValues, 2);
                    if (Result == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff 'Per student per month salary' setup updated Successfully.");
                        lblShowSalaryType.Visible = false;
                        funClear_PStudPMonth();
                        ddlBatch.SelectedIndex = 0;
                    }
                }
            }
        }
        private void btnPStudPerMonthClear_Click(object sender, System.EventArgs e)
        {
            funClear_PStudPMonth();
        }

        private void btnInstSalSave_Click(object sender, System.EventArgs e)
        {
            if (funReqFieldsTrSalSetup())
            {
                if (m_Isupdate)
                {
                    if (!VELLENO.Class.getSettings.bIsEdit_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Edit");
                    }
                    else
                    {
                        btnInstSalClear.Enabled = false;
                        funUpdtTrainerFixedSalary();
                        funClearFixedSal();
                    }
                }
                else
                {
                    if (!VELLENO.Class.getSettings.bIsAdd_UP)
                    {
                        VELLENO.Class.getSettings.Message_UserPermission("Add");
                        return;
                    }
                    Result = dbsync.Myquery("Update TrainerDetails set SalaryType='Fixed' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                    if (Result == 1)
                    {
                        object[] FldNames = new object[] { "trainerID", "basicSalary", "HRA", "CCA", "Conveyance", "splAllowance", "TotalPayment" };
                        object[] Value = new object[7];
                        Value[0] = System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue);
                        Value[1] = txtBasicSal.Text.TrimEnd();
                        Value[2] = txtHRA.Text.TrimEnd();
                        Value[3] = txtCCA.Text.TrimEnd();
                        Value[4] =  txtConveyance.Text.TrimEnd();
                        Value[5] = txtSpAllowance.Text.TrimEnd();
                        Value[6] = System.Convert.ToInt32(txtBasicSal.Text) +
                            System.Convert.ToInt32(txtHRA.Text) +
                            System.Convert.ToInt32(txtCCA.Text) +
                            System.Convert.ToInt32(txtConveyance.Text) +
                            System.Convert.ToInt32(txtSpAllowance.Text);
                        Result = dbsync.SaveData("TrainerFixedSalary", FldNames, Value, 6);
                        if (Result == 1)
                        {
                            VELLENO.Class.getSettings.Message_Success_Info("Staff 'Fixed salary' setup saved successfully.");
                            lblShowSalaryType.Visible = false;
                            btnInstSalSave.Enabled = false;
                            funClearInstSalSetting();
                        }
                    }
                }
            }
        }
        private void btnInstSalClear_Click(object sender, System.EventArgs e)
        {
            funClearInstSalSetting();
        }
        private void tcTrnSalaryCat_SelectedIndexChanged(object sender, System.EventArgs e)//tcTrnSalaryCat_SelectedIndexChanged
        {
            if (tcTrnSalaryCat.SelectedIndex == 3)
            {
                btnCourseFeesSave.Text = "Save";
                funFillCourseFees_dgv();
            }
            if (tcTrnSalaryCat.SelectedIndex == 2)
            {
                btnSaveFixAmtPlusCommsn.Text = "Save";
            }
            if (tcTrnSalaryCat.SelectedIndex == 0)
            {
                btnHourlyPaySave.Text = "Save";
            }
            if (tcTrnSalaryCat.SelectedIndex == 1)
            {
                btnPStudPMonthSave.Text = "Save";
            }
            if (tcTrnSalaryCat.SelectedIndex == 4)
            {
                btnSalarySlabSave.Text = "Save";
                funFillSalarySlab_dgv();
            }
        }
        private void funFillCourseFees_dgv()
        {
            System.Data.DataSet ds1 = new System.Data.DataSet();
            System.Data.DataSet dsCourseFees = new System.Data.DataSet();
            System.Data.DataSet ds2 = new System.Data.DataSet();
            System.Data.DataSet ds3 = new System.Data.DataSet();
            System.Data.DataTable table = new System.Data.DataTable("PayPerCourse");
            table.Columns.Add("SubjectIDS", System.Type.GetType("System.Int32"));
            table.Columns.Add("CourseName", System.Type.GetType("System.String"));
            table.Columns.Add("SubjectName", System.Type.GetType("System.String"));
            table.Columns.Add("PaymentAmt", System.Type.GetType("System.Int32"));

            if (ddlBatch.SelectedIndex > 0)
            {
                ds1 = GetData.getInfo("Select * from Batch where nInstructorID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + " And nBatchID=" + System.Convert.ToInt32(ddlBatch.SelectedValue) + "", "CourseTrainer");
                for (int i = 0; i < ds1.Tables[0].Rows.Count; i++)
                {
                    int SubjectIDS = System.Convert.ToInt32(ds1.Tables[0].Rows[i][1].ToString());
                    ds2 = GetData.getInfo("Select Name,Course from SubjectCourse where CourseID=" + SubjectIDS + "", "SubjectCourse");
                    string Subject_Name = ds2.Tables[0].Rows[0][0].ToString();

                    ds3 = GetData.getInfo("Select Name,CourseID from course where CourseID=" + System.Convert.ToInt32(ds2.Tables[0].Rows[0][1].ToString()) + "", "course");
                    string Course_Name = ds3.Tables[0].Rows[0][0].ToString();
                    int Course_ID = System.Convert.ToInt32(ds3.Tables[0].Rows[0][1].ToString());

                    System.Data.DataRow row1;
                    row1 = table.NewRow();
                    row1[0] = SubjectIDS;
                    row1[1] = Course_Name;
                    row1[2] = Subject_Name;
                    row1[3] = 0;

                    table.Rows.Add(row1);
                }
                dgvCourseFees.DataSource = table;
                dgvCourseFees.Columns[0].Visible = false;
                dgvCourseFees.Columns[1].HeaderText = "Course";
                dgvCourseFees.Columns[2].HeaderText = "Subject";
                dgvCourseFees.Columns[3].HeaderText = "Payment Per Course";
            }
        }

        private void btnClose_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }
        private void btnAddRow_Click(object sender, System.EventArgs e)
        {
            dgvSalarySlab.Rows.Add();
            int i = dgvSalarySlab.RowCount - 1;
            dgvSalarySlab[0, i].Value = string.Empty;
            dgvSalarySlab[1, i].Value = string.Empty;
            dgvSalarySlab[2, i].Value = string.Empty;
            dgvSalarySlab[3, i].Value = string.Empty;
            dgvSalarySlab[4, i].Value = string.Empty;
            dgvSalarySlab[5, i].Value = string.Empty;
        }

        private void btnRemoveRow_Click(object sender, System.EventArgs e)
        {
            if (dgvSalarySlab.SelectedRows.Count > 0)
            {
                try
                {
                    dgvSalarySlab.Rows.RemoveAt(dgvSalarySlab.SelectedRows[0].Index);
                    if (salarySlabID != 0)
                    {
                        Result = dbsync.deleteQuery("Delete * from TrainerSalarySlab where tSalarySlabID=" + salarySlabID + "");
                        if (Result == 1)
                        {
                            VELLENO.Class.getSettings.Message_Success_Info("Salary slab of defined range deleted successfully.");
                            funFillSalarySlab_dgv();
                        }
                    }
                }
                catch (System.Exception)
                {
                    funFillSalarySlab_dgv();
                }
            }
        }

        private void dgvSalarySlab_CellContentClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
        }

        private void dgvSalarySlab_CellClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
            int rowInx = e.RowIndex;
            
            if (e.ColumnIndex == -1 && rowInx >= 0)
            {
                if (dgvSalarySlab.Rows[rowInx].Cells[0].Value.ToString().Length != 0)
                    salarySlabID = System.Convert.ToInt32(dgvSalarySlab.Rows[rowInx].Cells[0].Value);
            }
        }

        private void btnHourlyPaySave_Click_1(object sender, System.EventArgs e)
        {
            int failValue = 0;
            if (funRequiredField_Hourly())
            {
            }
            else
            {
                if (!(btnHourlyPaySave.Text == "Save" ? VELLENO.Class.getSettings.bIsAdd_UP : VELLENO.Class.getSettings.bIsEdit_UP))
                {
                    VELLENO.Class.getSettings.Message_UserPermission(btnHourlyPaySave.Text == "Save" ? "Add" : "Edit");
                    return;
                }
                failValue = dbsync.Myquery("Update TrainerDetails set SalaryType='Other' where TrainerID=" + System.Convert.ToInt32(ddlTrainerNameSal.SelectedValue) + "");
                if (failValue == 1)
                {
                    if (btnHourlyPaySave.Text == "Save")
                    {
                        if (!VELLENO.Class.getSettings.bIsAdd_UP)
                        {
                            VELLENO.Class.getSettings.Message_UserPermission("Add");
                            return;
                        }
                        object[] FldNames = new object[] { "TrainerID", "HourlyAmt", "BatchID" };
                        object[] FldValues = new object[3];
                        FldValues[0] = ddlTrainerNameSal.SelectedValue;
                        FldValues[1] = txtPerHourAmt.Text;
                        FldValues[2] = ddlBatch.SelectedValue;
                        failValue = dbsync.SaveData("HourlyPayment", FldNames, FldValues, 2);
                        if (failValue == 1)
                        {
                            VELLENO.Class.getSettings.Message_Success_Info("Staff 'Hourly salary' setup saved successfully.");
                            lblShowSalaryType.Visible = false;
                            funFillSalaryType();
                            if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
                            txtPerHourAmt.Text = "";
                            ddlBatch.SelectedIndex = 0;
                        }
                    }
                    else
                    {
                        if (!VELLENO.Class.getSettings.bIsEdit_UP)
                        {
                            VELLENO.Class.getSettings.Message_UserPermission("Edit");
                            return;
                        }
                        object[] FldNames = new object[] { "HourlyID", "TrainerID", "HourlyAmt", "BatchID" };
                        object[] FldValues = new object[4];
                        FldValues[0] = hourlyID;
                        FldValues[1] = ddlTrainerNameSal.SelectedValue;
                        FldValues[2] = txtPerHourAmt.Text;
                        FldValues[3] = ddlBatch.SelectedValue;
                        failValue = dbsync.UpdateTable("HourlyPayment", FldNames, FldValues, 2);
                        if (failValue == 1)
                        {
                            VELLENO.Class.getSettings.Message_Success_Info("Staff 'Hourly salary' setup updated successfully.");
                            lblShowSalaryType.Visible = false;
                            if (m_Isupdate) ddlTrainerNameSal.SelectedIndex = 0;
                            txtPerHourAmt.Text = "";
                            btnHourlyPaySave.Text = "Save";
                            ddlBatch.SelectedIndex = 0;
                        }
                    }
                }
            }
        }

        private void btnHourlyClear_Click_1(object sender, System.EventArgs e)
        {
            funClearHourly();
        }

        private void dgvSalarySlab_EditingControlShowing(object sender, System.Windows.Forms.DataGridViewEditingControlShowingEventArgs e)
        {
            e.Control.KeyPress -= new System.Windows.Forms.KeyPressEventHandler(Control_KeyPress);
            e.Control.KeyPress +=new System.Windows.Forms.KeyPressEventHandler(Control_KeyPress);
        }
        private void Control_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (!char.IsDigit(e.KeyChar) || e.KeyChar == '.')
            {
                if (e.KeyChar != 8)
                {
                    e.Handled = true;
                }
            }
        }

        private void dgvCourseFees_EditingControlShowing(object sender, System.Windows.Forms.DataGridViewEditingControlShowingEventArgs e)
        {
            e.Control.KeyPress += new System.Windows.Forms.KeyPressEventHandler(Control_KeyPress);
        }
        #endregion

        private void rdbFixedSalary_CheckedChanged(object sender, System.EventArgs e)
        {
            tcTrnSalaryCat.Visible = false;
            ddlBatch.Visible = false;
            lblBatch.Visible = false;
            grpbTrnFixedSal.Visible = true;
        }

        private void rdbOtherSalary_CheckedChanged(object sender, System.EventArgs e)
        {
            tcTrnSalaryCat.Visible = true;
            ddlBatch.Visible = true;
            lblBatch.Visible = true;
            grpbTrnFixedSal.Visible = false;
            lblShowSalaryType.Visible =false;

            if (rdbOtherSalary.Checked)
                funFillBatch_ddl();
            tcTrnSalaryCat.TabPages.Remove(FixedSalary);
        }
    }
}
