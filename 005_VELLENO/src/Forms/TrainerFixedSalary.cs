/*
 * Lets a user work out and record one month's fixed-salary payout for a staff member. The caller
 * fills the public fields (trainerID, strTrainerName, strBatchName, monthNo, yearNo, isUpdate,
 * iPayId) before showing the form. On load, choosing the year loads the salary setup, builds the
 * deduction grid and computes the net total. GetDeduction produces the deduction table and the
 * rounded totalDeduction that btnCalculate_Click subtracts, and FlipDataSet turns that table
 * sideways for the grid, whose third column btnSave_Click reads back. Saving inserts a row or
 * hands an update query to frmTrainerSalary through its static fields, and Print builds report
 * data on a background worker behind a progress dialog.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using System.ComponentModel;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;

namespace VELLENO.Forms
{
    public class TrainerFixedSalary : Form
    {
        int month = 0, year = 0, daysInMonth = 0;
        private GroupBox grpbFixedSalary;
        private UserComponents.ComButton btnSave;
        private UserComponents.ComButton btnNetPayCalc;
        private Label lblShowNetTotal;
        private Label lblNetTotal;
        private UserComponents.ComButton btnCalculate;
        private UserComponents.ComButton btnCancel;
        private UserComponents.ComButton btnPrint;
        private Label lblAbsent;
        private Label lblAdvSalary;
        private TextBox txtNetPayble;
        private TextBox txtPaybleAmt;
        private DataGridView dgvDeduction;
        private Label lblReceivedRupees;
        private Label lblDeduction;
        private Label lblPaybleAmt;
        private ObjectClass obj = new ObjectClass();
        private DataSet ds = new DataSet();
        private DataSet repds = new DataSet();
        /// <summary>
        /// Outcome of the save; 1 means success and is the only value that closes the form.
        /// </summary>
        int Result = 0;
        int ptID = 0;
        private ComboBox ddlYear;
        private Label lblYear;
        private ComboBox ddlMonth;
        private Label lblMonth;
        private UserComponents.ClsNumbers txtAdvSalary;
        private UserComponents.ClsNumbers txtAbsent;
        private Validation val = new Validation();
        private Label lblTrainerName;
        /// <summary>
        /// Rounded sum of the deductions worked out from basic salary. GetDeduction resets and
        /// recomputes it, so the net total is only right after a deduction pass has run.
        /// </summary>
        int totalDeduction = 0;
        /// <summary>
        /// Key used in every query on this form; the caller must set it before Load runs.
        /// </summary>
        public int trainerID = 0;
        public string strTrainerName = "";
        private Label lblShowTrainerName;
        public string strBatchName = "";
        private Label lblBatchName;
        private Label lblshowBatchName;
        private clsGetData GetData = new clsGetData();
        private DataSync dbSync = new DataSync();
        clsID maxID = new clsID();
        /// <summary>
        /// Record key written as TrainerSalID. A new save takes the next key, while an update keeps
        /// the key read in set_UpdateData.
        /// </summary>
        private int trainerSalID = 0;
        /// <summary>
        /// Index into ddlMonth, where 0 is the "Select" entry and 1 to 12 are the months.
        /// </summary>
        public int monthNo = 0;
        public int yearNo = 0;
        private TextBox txtSplAllowance;
        private TextBox txtConveyance;
        private TextBox txtCCA;
        private TextBox txtHRA;
        private Label lblSplAllowance;
        private Label lblConveyance;
        private Label lblCCA;
        private Label lblHRA;
        private TextBox txtBasicSalary;
        private Label lblBasicSalary;
        public int batchID = 0;
        /// <summary>
        /// When true, Load reads back a stored payout and Save builds an update query instead of
        /// inserting.
        /// </summary>
        public bool isUpdate = false;
        /// <summary>
        /// Payout id looked up in set_UpdateData; if no row matches it, the PayId=0 row is used.
        /// </summary>
        public int iPayId = 0;
        private processing process;
        private BackgroundWorker worker;
        private IContainer components = null;

        public TrainerFixedSalary()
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            this.grpbFixedSalary = new GroupBox();
            this.txtSplAllowance = new TextBox();
            this.txtConveyance = new TextBox();
            this.txtCCA = new TextBox();
            this.txtHRA = new TextBox();
            this.lblSplAllowance = new Label();
            this.lblConveyance = new Label();
            this.lblCCA = new Label();
            this.lblHRA = new Label();
            this.txtBasicSalary = new TextBox();
            this.lblBasicSalary = new Label();
            this.txtAbsent = new UserComponents.ClsNumbers(this.components);
            this.txtAdvSalary = new UserComponents.ClsNumbers(this.components);
            this.btnSave = new UserComponents.ComButton(this.components);
            this.btnNetPayCalc = new UserComponents.ComButton(this.components);
            this.lblShowNetTotal = new Label();
            this.lblNetTotal = new Label();
            this.btnCalculate = new UserComponents.ComButton(this.components);
            this.btnCancel = new UserComponents.ComButton(this.components);
            this.btnPrint = new UserComponents.ComButton(this.components);
            this.lblAbsent = new Label();
            this.lblAdvSalary = new Label();
            this.txtNetPayble = new TextBox();
            this.txtPaybleAmt = new TextBox();
            this.dgvDeduction = new DataGridView();
            this.lblReceivedRupees = new Label();
            this.lblDeduction = new Label();
            this.lblPaybleAmt = new Label();
            this.ddlYear = new ComboBox();
            this.lblYear = new Label();
            this.ddlMonth = new ComboBox();
            this.lblMonth = new Label();
            this.lblTrainerName = new Label();
            this.lblShowTrainerName = new Label();
            this.lblBatchName = new Label();
            this.lblshowBatchName = new Label();
            this.grpbFixedSalary.SuspendLayout();
            ((ISupportInitialize)(this.dgvDeduction)).BeginInit();
            this.SuspendLayout();
            // 
            // grpbFixedSalary
            // 
            this.grpbFixedSalary.Controls.Add(this.txtSplAllowance);
            this.grpbFixedSalary.Controls.Add(this.txtConveyance);
            this.grpbFixedSalary.Controls.Add(this.txtCCA);
            this.grpbFixedSalary.Controls.Add(this.txtHRA);
            this.grpbFixedSalary.Controls.Add(this.lblSplAllowance);
            this.grpbFixedSalary.Controls.Add(this.lblConveyance);
            this.grpbFixedSalary.Controls.Add(this.lblCCA);
            this.grpbFixedSalary.Controls.Add(this.lblHRA);
            this.grpbFixedSalary.Controls.Add(this.txtBasicSalary);
            this.grpbFixedSalary.Controls.Add(this.lblBasicSalary);
            this.grpbFixedSalary.Controls.Add(this.txtAbsent);
            this.grpbFixedSalary.Controls.Add(this.txtAdvSalary);
            this.grpbFixedSalary.Controls.Add(this.btnSave);
            this.grpbFixedSalary.Controls.Add(this.btnNetPayCalc);
            this.grpbFixedSalary.Controls.Add(this.lblShowNetTotal);
            this.grpbFixedSalary.Controls.Add(this.lblNetTotal);
            this.grpbFixedSalary.Controls.Add(this.btnCalculate);
            this.grpbFixedSalary.Controls.Add(this.btnCancel);
            this.grpbFixedSalary.Controls.Add(this.btnPrint);
            this.grpbFixedSalary.Controls.Add(this.lblAbsent);
            this.grpbFixedSalary.Controls.Add(this.lblAdvSalary);
            this.grpbFixedSalary.Controls.Add(this.txtNetPayble);
            this.grpbFixedSalary.Controls.Add(this.txtPaybleAmt);
            this.grpbFixedSalary.Controls.Add(this.dgvDeduction);
            this.grpbFixedSalary.Controls.Add(this.lblReceivedRupees);
            this.grpbFixedSalary.Controls.Add(this.lblDeduction);
            this.grpbFixedSalary.Controls.Add(this.lblPaybleAmt);
            this.grpbFixedSalary.Location = new Point(12, 76);
            this.grpbFixedSalary.Name = "grpbFixedSalary";
            this.grpbFixedSalary.Size = new Size(476, 345);
            this.grpbFixedSalary.TabIndex = 44;
            this.grpbFixedSalary.TabStop = false;
            this.grpbFixedSalary.Text = "Fixed Salary";
            // 
            // txtSplAllowance
            // 
            this.txtSplAllowance.Enabled = false;
            this.txtSplAllowance.Location = new Point(120, 109);
            this.txtSplAllowance.Name = "txtSplAllowance";
            this.txtSplAllowance.Size = new Size(73, 20);
            this.txtSplAllowance.TabIndex = 110;
            // 
            // txtConveyance
            // 
            this.txtConveyance.Enabled = false;
            this.txtConveyance.Location = new Point(120, 86);
            this.txtConveyance.Name = "txtConveyance";
            this.txtConveyance.Size = new Size(73, 20);
            this.txtConveyance.TabIndex = 109;
            // 
            // txtCCA
            // 
            this.txtCCA.Enabled = false;
            this.txtCCA.Location = new Point(120, 63);
            this.txtCCA.Name = "txtCCA";
            this.txtCCA.Size = new Size(73, 20);
            this.txtCCA.TabIndex = 108;
            // 
            // txtHRA
            // 
            this.txtHRA.Enabled = false;
            this.txtHRA.Location = new Point(120, 40);
            this.txtHRA.Name = "txtHRA";
            this.txtHRA.Size = new Size(73, 20);
            this.txtHRA.TabIndex = 107;
            // 
            // lblSplAllowance
            // 
            this.lblSplAllowance.AutoSize = true;
            this.lblSplAllowance.Location = new Point(14, 112);
            this.lblSplAllowance.Name = "lblSplAllowance";
            this.lblSplAllowance.Size = new Size(100, 13);
            this.lblSplAllowance.TabIndex = 106;
            this.lblSplAllowance.Text = "Special Allowance :";
            // 
            // lblConveyance
            // 
            this.lblConveyance.AutoSize = true;
            this.lblConveyance.Location = new Point(14, 89);
            this.lblConveyance.Name = "lblConveyance";
            this.lblConveyance.Size = new Size(73, 13);
            this.lblConveyance.TabIndex = 105;
            this.lblConveyance.Text = "Conveyance :";
            // 
            // lblCCA
            // 
            this.lblCCA.AutoSize = true;
            this.lblCCA.Location = new Point(14, 66);
            this.lblCCA.Name = "lblCCA";
            this.lblCCA.Size = new Size(37, 13);
            this.lblCCA.TabIndex = 104;
            this.lblCCA.Text = "C.C.A.";
            // 
            // lblHRA
            // 
            this.lblHRA.AutoSize = true;
            this.lblHRA.Location = new Point(13, 43);
            this.lblHRA.Name = "lblHRA";
            this.lblHRA.Size = new Size(45, 13);
            this.lblHRA.TabIndex = 103;
            this.lblHRA.Text = "H.R.A. :";
            // 
            // txtBasicSalary
            // 
            this.txtBasicSalary.Enabled = false;
            this.txtBasicSalary.Location = new Point(120, 16);
            this.txtBasicSalary.Name = "txtBasicSalary";
            this.txtBasicSalary.Size = new Size(73, 20);
            this.txtBasicSalary.TabIndex = 102;
            // 
            // lblBasicSalary
            // 
            this.lblBasicSalary.AutoSize = true;
            this.lblBasicSalary.Location = new Point(13, 19);
            this.lblBasicSalary.Name = "lblBasicSalary";
            this.lblBasicSalary.Size = new Size(71, 13);
            this.lblBasicSalary.TabIndex = 101;
            this.lblBasicSalary.Text = "Basic Salary :";
            // 
            // txtAbsent
            // 
            this.txtAbsent.Location = new Point(388, 68);
            this.txtAbsent.Name = "txtAbsent";
            this.txtAbsent.Size = new Size(73, 20);
            this.txtAbsent.TabIndex = 66;
            this.txtAbsent.KeyPress += new KeyPressEventHandler(this.txtAbsent_KeyPress);
            // 
            // txtAdvSalary
            // 
            this.txtAdvSalary.Location = new Point(388, 42);
            this.txtAdvSalary.Name = "txtAdvSalary";
            this.txtAdvSalary.Size = new Size(73, 20);
            this.txtAdvSalary.TabIndex = 65;
            this.txtAdvSalary.KeyPress += new KeyPressEventHandler(this.txtAdvSalary_KeyPress);
            // 
            // btnSave
            // 
            this.btnSave.Location = new Point(64, 305);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new Size(75, 23);
            this.btnSave.TabIndex = 64;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new EventHandler(this.btnSave_Click);
            // 
            // btnNetPayCalc
            // 
            this.btnNetPayCalc.Location = new Point(261, 306);
            this.btnNetPayCalc.Name = "btnNetPayCalc";
            this.btnNetPayCalc.Size = new Size(75, 23);
            this.btnNetPayCalc.TabIndex = 63;
            this.btnNetPayCalc.Text = "Calculate";
            this.btnNetPayCalc.UseVisualStyleBackColor = true;
            this.btnNetPayCalc.Visible = false;
            // 
            // lblShowNetTotal
            // 
            this.lblShowNetTotal.AutoSize = true;
            this.lblShowNetTotal.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lblShowNetTotal.Location = new Point(213, 278);
            this.lblShowNetTotal.Name = "lblShowNetTotal";
            this.lblShowNetTotal.Size = new Size(0, 13);
            this.lblShowNetTotal.TabIndex = 62;
            // 
            // lblNetTotal
            // 
            this.lblNetTotal.AutoSize = true;
            this.lblNetTotal.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lblNetTotal.Location = new Point(143, 276);
            this.lblNetTotal.Name = "lblNetTotal";
            this.lblNetTotal.Size = new Size(57, 13);
            this.lblNetTotal.TabIndex = 58;
            this.lblNetTotal.Text = "Net Total :";
            // 
            // btnCalculate
            // 
            this.btnCalculate.Location = new Point(262, 273);
            this.btnCalculate.Name = "btnCalculate";
            this.btnCalculate.Size = new Size(75, 23);
            this.btnCalculate.TabIndex = 57;
            this.btnCalculate.Text = "Calculate";
            this.btnCalculate.UseVisualStyleBackColor = true;
            this.btnCalculate.Click += new EventHandler(this.btnCalculate_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new Point(179, 306);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 23);
            this.btnCancel.TabIndex = 56;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.Location = new Point(123, 305);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new Size(75, 23);
            this.btnPrint.TabIndex = 55;
            this.btnPrint.Text = "Print";
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Visible = false;
            this.btnPrint.Click += new EventHandler(this.btnPrint_Click);
            // 
            // lblAbsent
            // 
            this.lblAbsent.AutoSize = true;
            this.lblAbsent.Location = new Point(208, 71);
            this.lblAbsent.Name = "lblAbsent";
            this.lblAbsent.Size = new Size(141, 13);
            this.lblAbsent.TabIndex = 53;
            this.lblAbsent.Text = "Deduction for being absent :";
            // 
            // lblAdvSalary
            // 
            this.lblAdvSalary.AutoSize = true;
            this.lblAdvSalary.Location = new Point(208, 45);
            this.lblAdvSalary.Name = "lblAdvSalary";
            this.lblAdvSalary.Size = new Size(174, 13);
            this.lblAdvSalary.TabIndex = 51;
            this.lblAdvSalary.Text = "Deduction against advance salary :";
            // 
            // txtNetPayble
            // 
            this.txtNetPayble.Location = new Point(179, 309);
            this.txtNetPayble.Name = "txtNetPayble";
            this.txtNetPayble.Size = new Size(63, 20);
            this.txtNetPayble.TabIndex = 50;
            this.txtNetPayble.Visible = false;
            // 
            // txtPaybleAmt
            // 
            this.txtPaybleAmt.Enabled = false;
            this.txtPaybleAmt.Location = new Point(388, 16);
            this.txtPaybleAmt.Name = "txtPaybleAmt";
            this.txtPaybleAmt.Size = new Size(73, 20);
            this.txtPaybleAmt.TabIndex = 48;
            // 
            // dgvDeduction
            // 
            this.dgvDeduction.AllowUserToAddRows = false;
            this.dgvDeduction.AllowUserToDeleteRows = false;
            this.dgvDeduction.AllowUserToResizeColumns = false;
            this.dgvDeduction.AllowUserToResizeRows = false;
            this.dgvDeduction.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvDeduction.BackgroundColor = Color.White;
            dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = Color.Lavender;
            dataGridViewCellStyle1.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = Color.Purple;
            dataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = DataGridViewTriState.False;
            this.dgvDeduction.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvDeduction.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvDeduction.ColumnHeadersVisible = false;
            this.dgvDeduction.EnableHeadersVisualStyles = false;
            this.dgvDeduction.Location = new Point(12, 150);
            this.dgvDeduction.Name = "dgvDeduction";
            this.dgvDeduction.ReadOnly = true;
            this.dgvDeduction.RowHeadersVisible = false;
            dataGridViewCellStyle2.ForeColor = Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = Color.Black;
            this.dgvDeduction.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvDeduction.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgvDeduction.Size = new Size(324, 117);
            this.dgvDeduction.TabIndex = 47;
            // 
            // lblReceivedRupees
            // 
            this.lblReceivedRupees.AutoSize = true;
            this.lblReceivedRupees.Location = new Point(13, 306);
            this.lblReceivedRupees.Name = "lblReceivedRupees";
            this.lblReceivedRupees.Size = new Size(65, 13);
            this.lblReceivedRupees.TabIndex = 46;
            this.lblReceivedRupees.Text = "Net Payble :";
            this.lblReceivedRupees.Visible = false;
            // 
            // lblDeduction
            // 
            this.lblDeduction.AutoSize = true;
            this.lblDeduction.Location = new Point(14, 134);
            this.lblDeduction.Name = "lblDeduction";
            this.lblDeduction.Size = new Size(62, 13);
            this.lblDeduction.TabIndex = 44;
            this.lblDeduction.Text = "Deduction :";
            // 
            // lblPaybleAmt
            // 
            this.lblPaybleAmt.AutoSize = true;
            this.lblPaybleAmt.Location = new Point(208, 19);
            this.lblPaybleAmt.Name = "lblPaybleAmt";
            this.lblPaybleAmt.Size = new Size(84, 13);
            this.lblPaybleAmt.TabIndex = 43;
            this.lblPaybleAmt.Text = "Payble Amount :";
            // 
            // ddlYear
            // 
            this.ddlYear.DropDownStyle = ComboBoxStyle.Simple;
            this.ddlYear.Enabled = false;
            this.ddlYear.FormattingEnabled = true;
            this.ddlYear.Items.AddRange(new object[] {
            "Select",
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
            "2020",
            "2021",
            "2022",
            "2023",
            "2024",
            "2025",
            "2026",
            "2027",
            "2028",
            "2029",
            "2030"});
            this.ddlYear.Location = new Point(248, 47);
            this.ddlYear.Name = "ddlYear";
            this.ddlYear.Size = new Size(71, 21);
            this.ddlYear.TabIndex = 48;
            this.ddlYear.SelectedIndexChanged += new EventHandler(this.ddlYear_SelectedIndexChanged);
            // 
            // lblYear
            // 
            this.lblYear.AutoSize = true;
            this.lblYear.Location = new Point(210, 51);
            this.lblYear.Name = "lblYear";
            this.lblYear.Size = new Size(35, 13);
            this.lblYear.TabIndex = 47;
            this.lblYear.Text = "Year :";
            // 
            // ddlMonth
            // 
            this.ddlMonth.DropDownStyle = ComboBoxStyle.Simple;
            this.ddlMonth.Enabled = false;
            this.ddlMonth.FormattingEnabled = true;
            this.ddlMonth.Items.AddRange(new object[] {
            "Select",
            "January",
            "February",
            "March",
            "April",
            "May",
            "June",
            "July",
            "August",
            "September",
            "October",
            "November",
            "December"});
            this.ddlMonth.Location = new Point(113, 47);
            this.ddlMonth.Name = "ddlMonth";
            this.ddlMonth.Size = new Size(91, 21);
            this.ddlMonth.TabIndex = 46;
            // 
            // lblMonth
            // 
            this.lblMonth.AutoSize = true;
            this.lblMonth.Location = new Point(64, 50);
            this.lblMonth.Name = "lblMonth";
            this.lblMonth.Size = new Size(43, 13);
            this.lblMonth.TabIndex = 45;
            this.lblMonth.Text = "Month :";
            // 
            // lblTrainerName
            // 
            this.lblTrainerName.AutoSize = true;
            this.lblTrainerName.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lblTrainerName.Location = new Point(15, 14);
            this.lblTrainerName.Name = "lblTrainerName";
            this.lblTrainerName.Size = new Size(66, 13);
            this.lblTrainerName.TabIndex = 49;
            this.lblTrainerName.Text = "Staff Name :";
            // 
            // lblShowTrainerName
            // 
            this.lblShowTrainerName.AutoSize = true;
            this.lblShowTrainerName.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblShowTrainerName.Location = new Point(95, 15);
            this.lblShowTrainerName.Name = "lblShowTrainerName";
            this.lblShowTrainerName.Size = new Size(0, 13);
            this.lblShowTrainerName.TabIndex = 50;
            // 
            // lblBatchName
            // 
            this.lblBatchName.AutoSize = true;
            this.lblBatchName.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lblBatchName.Location = new Point(401, 15);
            this.lblBatchName.Name = "lblBatchName";
            this.lblBatchName.Size = new Size(72, 13);
            this.lblBatchName.TabIndex = 51;
            this.lblBatchName.Text = "Batch Name :";
            this.lblBatchName.Visible = false;
            // 
            // lblshowBatchName
            // 
            this.lblshowBatchName.AutoSize = true;
            this.lblshowBatchName.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblshowBatchName.Location = new Point(480, 16);
            this.lblshowBatchName.Name = "lblshowBatchName";
            this.lblshowBatchName.Size = new Size(0, 13);
            this.lblshowBatchName.TabIndex = 52;
            this.lblshowBatchName.Visible = false;
            // 
            // TrainerFixedSalary
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            this.ClientSize = new Size(500, 432);
            this.Controls.Add(this.lblshowBatchName);
            this.Controls.Add(this.lblBatchName);
            this.Controls.Add(this.lblShowTrainerName);
            this.Controls.Add(this.lblTrainerName);
            this.Controls.Add(this.ddlYear);
            this.Controls.Add(this.lblYear);
            this.Controls.Add(this.ddlMonth);
            this.Controls.Add(this.lblMonth);
            this.Controls.Add(this.grpbFixedSalary);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.Name = "TrainerFixedSalary";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Staff Fixed Salary";
            this.Load += new EventHandler(this.TrainerFixedSalary_Load);
            this.grpbFixedSalary.ResumeLayout(false);
            this.grpbFixedSalary.PerformLayout();
            ((ISupportInitialize)(this.dgvDeduction)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Builds a two-row deduction table from the trainer's basic salary. Row one holds the
        /// configured rates and row two the amounts. The table stays empty when no basic salary
        /// exists or no professional-tax band covers it.
        /// </summary>
        private DataTable GetDeduction()
        {
            // Reset first so an empty result leaves no deduction from an earlier trainer or run.
            totalDeduction = 0;
            string isProfessionalValue = "";
            DataSet ds = new DataSet();
            DataSet dspt = new DataSet();
            DataSet dsConfig = new DataSet();
            //
            // Create new DataTable.
            //
            DataTable table = new DataTable();
            // Column order matters: after FlipDataSet these become grid rows 0 to 4, and
            // btnSave_Click reads rows 0 to 3 by position.
            table.Columns.Add("P.T.", typeof(int));            
            table.Columns.Add("P.F.", typeof(string));
            table.Columns.Add("E.S.I.C.", typeof(string));
            table.Columns.Add("OtherDeduction", typeof(int));
            table.Columns.Add("Total", typeof(int));

            ds = GetData.getInfo("Select basicsalary from TrainerFixedSalary where trainerid=" + trainerID, "TrainerFixedSalary");
            if (ds.Tables[0].Rows.Count > 0)
            {
                // Finds the professional-tax band whose StartAmount to EndAmount range includes
                // the basic salary, bounds included.
                dspt = GetData.getInfo("Select ptID,PTPerMonth from ProfessionalTax where EndAmount>=" +
                Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()) + " and StartAmount<=" +
                Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()) + "", "ProfessionalTax");
                if (dspt.Tables[0].Rows.Count > 0)
                {
                    ptID = Convert.ToInt32(dspt.Tables[0].Rows[0][0].ToString());
                    // Two passes: the first writes the rate row, the second the amount row. Both
                    // carry the same monthly professional-tax amount in column 0.
                    for (int i = 0; i < 2; i++)
                    {
                        DataRow row;
                        row = table.NewRow();
                        row[0] = dspt.Tables[0].Rows[0][1].ToString();
                        dsConfig = GetData.getInfo("Select IIF(ISNULL(PF),0,PF) AS PF ,IIF(ISNULL(ESIC),0,ESIC) AS ESIC, IIF(ISNULL(MobileExpenses),0,MobileExpenses) AS MobileExpenses from Configuration", "Configuration");
                        // The flag is empty only on the first pass, so it picks the rate row. The
                        // Configuration query runs again on each pass.
                        if (isProfessionalValue == "")
                        {
                            isProfessionalValue = "multiple";
                            // The rates are stored as text with a percent sign, and the Total cell
                            // of this row stays empty.
                            row[1] = dsConfig.Tables[0].Rows[i][0].ToString() + "%";
                            row[2] = dsConfig.Tables[0].Rows[i][1].ToString() + "%";
                            row[3] = dsConfig.Tables[0].Rows[i][2].ToString();
                        }
                        else
                        {
                            // The PF and ESIC amounts are percentages of basic salary. With basic
                            // 10000, PF 12 and ESIC 1.75 this gives 1200 and 175.
                            row[1] = Convert.ToDouble(dsConfig.Tables[0].Rows[0][0].ToString()) * Convert.ToDouble(ds.Tables[0].Rows[0][0].ToString()) / 100;
                            row[2] = Convert.ToDouble(dsConfig.Tables[0].Rows[0][1].ToString()) * Convert.ToDouble(ds.Tables[0].Rows[0][0].ToString()) / 100;
                            row[3] = dsConfig.Tables[0].Rows[0][2].ToString();
                            row[4] = (Convert.ToDouble(row[0]) + Convert.ToDouble(row[1]) + Convert.ToDouble(row[2]) + Convert.ToDouble(row[3]));

                            double intTotalDed = Convert.ToDouble(row[4]);
                            // Rounds half up, so 1875.5 becomes 1876. Continuing the example with
                            // PT 200 and mobile 300, the total is 200+1200+175+300 = 1875.
                            totalDeduction = Convert.ToInt32(Math.Floor(0.5 + intTotalDed));
                        }

                        table.Rows.Add(row);
                    }
                }
            }
            // No band found: the table comes back empty and funCalculateFixedSal treats that as
            // missing professional-tax data.
            return table;
        }
       
        /// <summary>
        /// Transposes each table so that source columns become rows. For a 5-column, 2-row table
        /// the result has 5 rows and 3 columns: name, rate, amount.
        /// </summary>
        public DataSet FlipDataSet(DataSet my_DataSet)
        {
            DataSet myFlipDataset = new DataSet();
            foreach (DataTable source in my_DataSet.Tables)
            {
                DataTable dt = new DataTable(); // for the new Flipped table.


                //Column names 
                for (int counter = 0; counter <= source.Rows.Count; counter++)
                {
                    // Adds one column more than there are source rows; column "0" holds the
                    // original column name.
                    dt.Columns.Add(Convert.ToString(counter));
                }

                //Loop through the columns 
                for (int columns = 0; columns < source.Columns.Count; columns++)
                {
                    DataRow dr = dt.NewRow();
                    // The first cell of each new row is the source column's name, for example
                    // "P.F.".
                    dr[0] = source.Columns[columns].ToString();

                    //Now loop through the rows and fill with the data
                    for (int rows = 1; rows <= source.Rows.Count; rows++)
                    {
                        // Source row r goes to column r+1, because column 0 already holds the
                        // name.
                        dr[rows] = source.Rows[rows - 1][columns];
                    }
                    dt.Rows.Add(dr);
                }

                myFlipDataset.Tables.Add(dt);

            }
            return myFlipDataset;
        }

        /// <summary>
        /// Computes net total = payable − (advance + absent deduction + totalDeduction). Example:
        /// 15000 − (1000 + 500 + 1875) = 11625. It does nothing if funValFixedSal reports a
        /// problem.
        /// </summary>
        private void btnCalculate_Click(object sender, EventArgs e)
        {
            if (funValFixedSal())
            {
                return;
            }
            // Convert.ToInt32 needs whole numbers here, which is why the key handlers block '.'.
            lblShowNetTotal.Text = Convert.ToString(Convert.ToInt32(txtPaybleAmt.Text) - (Convert.ToInt32(txtAdvSalary.Text) + Convert.ToInt32(txtAbsent.Text) + totalDeduction));
        }

        /// <summary>
        /// Writes the payout once month, year and net total are present. The deduction amounts come
        /// from the grid's amount column.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            if (funRequiredFields())
            {
                return;
            }
            String operations = "saved";
            // Column names paired by position with the values in the array below.
            Object[] obj = { "TrainerSalID", "TrainerID", "Months", "Years", "PaybleAmt", "AdvSalary", "AbsentDed", "PT", "PF", "ESIC", "MobileExp", "NetTotal" };
            Object[] val = new Object[12];
            // Only a new record draws the next key; an update reuses trainerSalID.
            if (!isUpdate) trainerSalID = maxID.MaxID("PaymentTypeWise_Fixed", "TrainerSalID");
            val[0] = trainerSalID;
            val[1] = trainerID;
            // The month is stored as its list index, 1 to 12.
            val[2] = ddlMonth.SelectedIndex;
            val[3] = ddlYear.Text;
            val[4] = txtPaybleAmt.Text.TrimEnd();
            val[5] = txtAdvSalary.Text.TrimEnd();
            val[6] = txtAbsent.Text.TrimEnd();
            // Cells[2] is the amount column made by FlipDataSet. Rows 0 to 3 are P.T., P.F.,
            // E.S.I.C. and OtherDeduction; the Total row is not saved.
            val[7] = dgvDeduction.Rows[0].Cells[2].Value;
            val[8] = dgvDeduction.Rows[1].Cells[2].Value;
            val[9] = dgvDeduction.Rows[2].Cells[2].Value;
            val[10] = dgvDeduction.Rows[3].Cells[2].Value;
            val[11] = lblShowNetTotal.Text.TrimEnd();
           
            string UpdateQuery = "";

            if (isUpdate)
            {
                // In update mode nothing is written here. The query text and flag go to
                // frmTrainerSalary, and Result is forced to 1 so the form closes.
                UpdateQuery = dbSync.UpdateTable_Query("PaymentTypeWise_Fixed", obj, val, 11);
                operations = "updated";
                Result = 1;
                frmTrainerSalary.sQueryFromDetails = UpdateQuery;
                frmTrainerSalary.bIsDetailsUpdate = true;

            }
            else
                Result = dbSync.SaveData("PaymentTypeWise_Fixed", obj, val, 11);
            // On success, the net total, salary id and flags are passed back through
            // frmTrainerSalary's static fields before DialogResult closes the dialog.
            if (Result == 1)
            {

                getSettings.Message_Success_Info("Staff fixed salary information " + operations + " successfully.");

                frmTrainerSalary.netFees = Convert.ToInt32(lblShowNetTotal.Text);
                DialogResult = DialogResult.OK;
                frmTrainerSalary.deleteTypeWiseSalary = true;
                frmTrainerSalary.setFixedSalary = true;
                frmTrainerSalary.bDeleteFixed = true;
                frmTrainerSalary.iTrainerSalId = trainerSalID;
                Close();
            }
        }

        /// <summary>
        /// The worker gathers the report data while the modal progress dialog blocks this form. The
        /// completion handler closes that dialog.
        /// </summary>
        private void btnPrint_Click(object sender, EventArgs e)
        {
            process = new processing();
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;

            ds = new DataSet();
            repds.Tables.Clear();
            worker = new BackgroundWorker();

            worker.DoWork += new DoWorkEventHandler(worker_DoWork);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            worker.RunWorkerAsync();
            process.ShowDialog();
        }

        /// <summary>
        /// Runs on the worker thread and adds the tables to repds in a fixed order before binding
        /// the salary-slip report.
        /// </summary>
        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("Select trainerID,F_Name,L_Name,City,EmployeeNo from TrainerDetails where trainerid=" + trainerID + "", "TrainerDetails");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("Select * from TrainerSalarySetup where trainerID=" + trainerID + "", "TrainerSalarySetup");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("select * from TrainerSalary where trainerid=" + trainerID, "TrainerSalary");
            repds.Tables.Add(ds.Tables[0].Copy());
            // ds now holds the TrainerSalary result, so column 7 of its first row picks the tax
            // band. With no row, the exception reaches RunWorkerCompleted as e.Error.
            ds = GetData.getInfo("Select PTPerMonth from ProfessionalTax where ptID=" + ds.Tables[0].Rows[0][7].ToString() + "", "ProfessionalTax");
            repds.Tables.Add(ds.Tables[0].Copy());
            TrainerSalarySlip ts = new TrainerSalarySlip();
            ts.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            ts.SetDataSource(repds);
            obj.studReceipt.crystalReport = ts;
        }

        /// <summary>
        /// Closes the progress dialog first, then either shows the error as a warning or opens the
        /// report form.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            obj.studReceipt.Show();
        }

        /// <summary>
        /// Seeds the inputs, then selects month and year. Selecting the year fires
        /// ddlYear_SelectedIndexChanged, which loads the salary and calculates.
        /// </summary>
        private void TrainerFixedSalary_Load(object sender, EventArgs e)
        {
            this.txtAbsent.Text = "0";
            this.txtAdvSalary.Text = "0";
            lblshowBatchName.Text = strBatchName;
            lblShowTrainerName.Text = strTrainerName;
            int no = monthNo;
            // A zero year falls back to the current year. A year outside 2010 to 2030 matches no
            // list item, so nothing is loaded.
            if (yearNo == 0)
                yearNo = DateTime.Today.Year;
            string yearNo2 = yearNo.ToString();
            ddlMonth.SelectedIndex = no;
            // The advance and absent fields must already be "0" here, because the handler this
            // fires calls btnCalculate_Click, which stops on empty text.
            ddlYear.Text = yearNo2;
            this.txtAbsent.Text = "0";
            this.txtAdvSalary.Text = "0";
          
            // Runs after the year handler, so the payable amount and deductions are already loaded
            // when the stored values are applied.
            if (isUpdate)
            {
                set_UpdateData();
            }
        }

        /// <summary>
        /// Loads the trainer's salary setup, binds the transposed deduction table to the grid and
        /// fills the read-only salary fields by column position.
        /// </summary>
        private void funCalculateFixedSal()
        {
            string isValue = "" , getDed="";
            int getTotal= 0,getAmounts=0 ;
            DataSet dsFixed = new DataSet();
            DataTable dtTable = new DataTable();
            DataSet dsDedDS = new DataSet();
            dsFixed = GetData.getInfo("Select * from TrainerFixedSalary where trainerID=" + trainerID + "", "TrainerFixedSalary");
            if (dsFixed.Tables[0].Rows.Count > 0)
            {
                // This call also refreshes totalDeduction, which the calculation that follows
                // depends on.
                dtTable = GetDeduction();
                if (dtTable.Rows.Count > 0)
                {
                    dsDedDS.Tables.Add(dtTable);
                    DataSet dsSales = FlipDataSet(dsDedDS);
                    dgvDeduction.DataSource = dsSales.Tables[0].DefaultView;
                    // Column 7 of the setup row is the payable amount; columns 2 to 6 fill basic,
                    // HRA, CCA, conveyance and special allowance.
                    txtPaybleAmt.Text = dsFixed.Tables[0].Rows[0][7].ToString();
                    this.txtBasicSalary.Text = dsFixed.Tables[0].Rows[0][2].ToString();
                    this.txtHRA.Text = dsFixed.Tables[0].Rows[0][3].ToString();
                    this.txtCCA.Text = dsFixed.Tables[0].Rows[0][4].ToString();
                    this.txtConveyance.Text = dsFixed.Tables[0].Rows[0][5].ToString();
                    this.txtSplAllowance.Text = dsFixed.Tables[0].Rows[0][6].ToString();
                    btnCalculate.Enabled = true;
                }
                else
                {
                    // With no matching professional-tax band the form closes, because the
                    // deductions could not be worked out.
                    getSettings.Message_Warning("Please set a value for professional tax.");
                    btnCalculate.Enabled = false;
                    this.Close();
                }
            }
            else
            {
                getSettings.Message_Warning("Please setup the salary for this trainer.");

            }
        }
        private void btnNetPayCalc_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Returns true when saving must stop: no month, no year, or no net total calculated yet.
        /// </summary>
        private bool funRequiredFields()
        {
            if (ddlMonth.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select month.");
                return true;

            }
            if (ddlYear.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select year.");
                return true;
            }
            if (lblShowNetTotal.Text == "")
            {
                getSettings.Message_Warning("Please calculate net total.");
                return true;
            }
            return false;
        }

        private void ddlYear_SelectedIndexChanged(object sender, EventArgs e)
        {
            DataSet ds = new DataSet();

            // Index 0 is "Select", so only a real year triggers loading and calculation.
            if (ddlYear.SelectedIndex > 0)
            {
                funCalculateFixedSal();
                btnCalculate_Click(sender, e);
            }


        }

        /// <summary>
        /// Maps the text "1" to "12" in column 2 to the same month index; any other value leaves
        /// the selection unchanged.
        /// </summary>
        private void funSelectMonth(DataSet ds)
        {
            if (ds.Tables[0].Rows[0][2].ToString() == "1")
            {
                ddlMonth.SelectedIndex = 1;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "2")
            {
                ddlMonth.SelectedIndex = 2;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "3")
            {
                ddlMonth.SelectedIndex = 3;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "4")
            {
                ddlMonth.SelectedIndex = 4;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "5")
            {
                ddlMonth.SelectedIndex = 5;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "6")
            {

                ddlMonth.SelectedIndex = 6;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "7")
            {

                ddlMonth.SelectedIndex = 7;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "8")
            {

                ddlMonth.SelectedIndex = 8;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "9")
            {

                ddlMonth.SelectedIndex = 9;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "10")
            {

                ddlMonth.SelectedIndex = 10;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "11")
            {

                ddlMonth.SelectedIndex = 11;
            }
            else if (ds.Tables[0].Rows[0][2].ToString() == "12")
            {

                ddlMonth.SelectedIndex = 12;
            }
        }

        /// <summary>
        /// Swallows the decimal point so the value stays a whole number for Convert.ToInt32.
        /// </summary>
        private void txtAdvSalary_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '.')
            {

                e.Handled = true;
            }
        }

        private void txtAbsent_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '.')
            {

                e.Handled = true;
            }
        }

        /// <summary>
        /// Returns true to block the calculation. An empty field blocks without a message, and an
        /// advance or absent deduction larger than the payable amount warns and moves focus to that
        /// field.
        /// </summary>
        private bool funValFixedSal()
        {
            if (txtPaybleAmt.Text == "")
            {
                return true;
            }
            if(txtAdvSalary.Text == "")
            {
                return true;
            }
            if (txtAbsent.Text == "")
            {
                return true;
            }
            if (Convert.ToInt32(txtAdvSalary.Text) > Convert.ToInt32(txtPaybleAmt.Text))
            {
                getSettings.Message_Warning("Advance salary cannot greater than payable amount.");
                txtAdvSalary.Focus();
                return true;
            }
            if (Convert.ToInt32(txtAbsent.Text) > Convert.ToInt32(txtPaybleAmt.Text))
            {
                getSettings.Message_Warning("Advance salary cannot greater than payable amount.");
                txtAbsent.Focus();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Fills the form from a stored payout so it can be edited, then recalculates the net
        /// total.
        /// </summary>
        private void set_UpdateData()
        {
            string query;
            DataSet ds;
            int iMonth;
            string iYear;
            
            query = "SELECT * FROM PaymentTypewise_Fixed WHERE PayId=" + iPayId +" AND TrainerId=" + trainerID;
            ds = GetData.getInfo(query, "PaymentTypewise_Fixed");
            // No row for this PayId: tries the row stored with PayId 0 for the same trainer.
            if (ds.Tables[0].Rows.Count == 0)
            {
                query = "SELECT * FROM PaymentTypewise_Fixed WHERE PayId=0 AND TrainerId=" + trainerID;
                ds = GetData.getInfo(query, "PaymentTypewise_Fixed");
            }
            if (ds.Tables[0].Rows.Count > 0)
            {
                btnSave.Text = "Update";
                txtAbsent.Text = ds.Tables[0].Rows[0]["AbsentDed"].ToString();
                txtAdvSalary.Text = ds.Tables[0].Rows[0]["AdvSalary"].ToString();
                lblshowBatchName.Text = strBatchName;
                lblShowTrainerName.Text = strTrainerName;
                iMonth = Convert.ToInt32(ds.Tables[0].Rows[0]["Months"]);
                iYear = ds.Tables[0].Rows[0]["Years"].ToString();
                // Keeping the stored id makes Save target the same record.
                trainerSalID = Convert.ToInt32(ds.Tables[0].Rows[0]["TrainerSalId"]);
                // Passes null sender and args because the handler uses neither. It recomputes the
                // net total with the loaded deductions.
                btnCalculate_Click(null, null);
            }
        }
    }
}
