/*
 * Works out and records one month's fixed-plus-commission payment for a trainer and batch. The
 * caller sets the public fields before showing the form. Load fills the month and year combos from
 * monthNo and yearNo and calculates, and each later change of either combo calculates again.
 * funCalculateSalary reads the setup row, sums the batch's fee payments for the month and shows a
 * one-row grid. btnSave reads that grid by column position and writes it to
 * PaymentTypeWise_FixedPlusComm.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Salary of a staff member paid as a fixed amount plus a share of the fees: the fixed part
    /// (basic, HRA, CCA, conveyance, special allowance) and the percentage of fees set up in
    /// FixedSalPlusComm, the share taken of what the students of the batch paid in the month.
    /// The payment goes to PaymentTypeWise_FixedPlusComm, and frmTrainerSalary learns of it
    /// through its static fields, as with the other salary forms.
    /// </summary>
    public partial class TrainerFixedPlusCommissionSalary : Form
    {
        clsGetData GetData = new clsGetData();
        DataSync dbSync = new DataSync();
        clsID maxID = new clsID();
        /// <summary>
        /// Holds the net payment from the latest calculation; it is handed to
        /// frmTrainerSalary.netFees after a successful save.
        /// </summary>
        int netFees = 0;

        /// <summary>Set by the caller before the form is shown.</summary>
        public int trainerID = 0;
        /// <summary>
        /// The two names are shown as labels at Load. batchID also selects the setup row and the
        /// students whose payments count.
        /// </summary>
        public string strTrainerName = "";
        public string strBatchName = "";
        public int batchID = 0;
        /// <summary>monthNo becomes the month combo index, so 1 is January.</summary>
        public int monthNo = 0;
        /// <summary>
        /// If left at 0, it becomes the current year at Load.
        /// </summary>
        public int yearNo = 0;

        public TrainerFixedPlusCommissionSalary()
        {
            InitializeComponent();
        }

        private void TrainerFixedPlusCommissionSalary_Load(object sender, EventArgs e)
        {
            lblShowTrainerName.Text = strTrainerName;
            lblShowBatchName.Text = strBatchName;
            ddlMonth.Items.AddRange(new object[] { "Select", "January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December" });
            ddlYear.Items.Add("Select");
            for (int y = DateTime.Today.Year - 10; y <= DateTime.Today.Year + 1; y++)
                ddlYear.Items.Add(y.ToString());
            // If yearNo lies outside the offered range of ten years back to one year ahead,
            // setting the year text matches no item. The year combo then stays at index -1 and no
            // salary is calculated.
            if (yearNo == 0)
                yearNo = DateTime.Today.Year;
            // Setting the combos can fire the change handler; funCalculateSalary is called once
            // more at the end so the grid is filled even if the handler did not calculate.
            ddlMonth.SelectedIndex = monthNo;
            ddlYear.Text = yearNo.ToString();
            funCalculateSalary();
        }

        private void ddlMonthYear_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Calculates only when both combos hold a real month and year and the form is visible.
            if (ddlMonth.SelectedIndex > 0 && ddlYear.SelectedIndex > 0 && Visible)
                funCalculateSalary();
        }

        /// <summary>Fixed part plus the percentage of the fees the batch's students paid in the month.</summary>
        private void funCalculateSalary()
        {
            // The grid is cleared first so an earlier month's result does not stay on screen when
            // the selection is incomplete or the setup row is missing.
            dgvSalary.DataSource = null;
            if (ddlMonth.SelectedIndex <= 0 || ddlYear.SelectedIndex <= 0)
                return;
            // Uses only the first setup row found for this trainer and batch.
            DataSet ds = GetData.getInfo("SELECT * FROM FixedSalPlusComm WHERE TrainerID=? AND BatchID=?", "FixedSalPlusComm", trainerID, batchID);
            if (ds.Tables[0].Rows.Count == 0)
            {
                getSettings.Message_Warning("Please set up the fixed plus commission salary of this staff member in staff salary setup.");
                return;
            }
            DataRow dr = ds.Tables[0].Rows[0];
            // Each part goes through Amount, so a null or non-numeric part counts as 0. For
            // example, 10000 + 2000 + 500 + 800 + 700 gives a fixed part of 14000.
            int fixedAmount = Amount(dr["basicSalary"]) + Amount(dr["HRA"]) + Amount(dr["CCA"]) + Amount(dr["Conveyance"]) + Amount(dr["splAllowance"]);
            // A null percentage gives no commission.
            double percent = dr["PerOfStudFee"] == DBNull.Value ? 0 : Convert.ToDouble(dr["PerOfStudFee"]);
            // The month runs from its first to its last day, both included through BETWEEN;
            // February of a leap year runs from the 1st to the 29th.
            DateTime from = new DateTime(Convert.ToInt32(ddlYear.Text), ddlMonth.SelectedIndex, 1);
            DateTime to = from.AddMonths(1).AddDays(-1);
            // Counts payments from every student linked to the batch in StudentBatch, whatever the
            // link's nStatus. An empty result is taken as 0.
            string collected = GetData.getInfo("SELECT SUM(id.StudPay) FROM InstallmentDetails id WHERE id.StudID IN (SELECT nStudentID FROM StudentBatch WHERE nBatchID=?" +
                ") AND id.PayDate BETWEEN ? AND ?", new object[] { batchID, from, to });
            int fees = collected == "" ? 0 : Convert.ToInt32(Convert.ToDouble(collected));
            // Worked case: 45250 collected at 12.5 percent gives 5656.25, which rounds to 5656;
            // with a 14000 fixed part, the net payment is 19656.
            int commission = Convert.ToInt32(Math.Round(fees * percent / 100));
            netFees = fixedAmount + commission;
            DataTable dt = new DataTable();
            // btnSave reads these columns by position (0, 1, 3 and 4), so their order must stay as
            // built here.
            dt.Columns.Add("Fixed Salary", typeof(int));
            dt.Columns.Add("Fees Collected", typeof(int));
            dt.Columns.Add("Commission %", typeof(double));
            dt.Columns.Add("Commission", typeof(int));
            dt.Columns.Add("Net Payment", typeof(int));
            dt.Rows.Add(fixedAmount, fees, percent, commission, netFees);
            dgvSalary.DataSource = dt;
        }

        private static int Amount(object o)
        {
            double d;
            // Convert.ToString turns null and DBNull into an empty string, which fails to parse
            // and yields 0. A parsed value is rounded to the nearest integer with halves going to
            // even, so 2.5 becomes 2.
            return double.TryParse(Convert.ToString(o), out d) ? Convert.ToInt32(d) : 0;
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            if (ddlMonth.SelectedIndex <= 0 || ddlYear.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select month and year.");
                return;
            }
            if (dgvSalary.Rows.Count == 0)
            {
                getSettings.Message_Warning("There is no salary to save.");
                return;
            }
            // Saves the values the grid shows rather than running a fresh calculation.
            DataGridViewRow row = dgvSalary.Rows[0];
            // names and values pair up by position, ten each. PayBatchWiseID is always 0, Months
            // is the month number taken from the combo index, and Years is the year text.
            object[] names = { "ID", "TrainerID", "PayBatchWiseID", "BatchID", "Months", "Years", "FixedAmount", "FeesCollected", "Commission", "NetPayment" };
            object[] values = { maxID.MaxID("PaymentTypeWise_FixedPlusComm", "ID"), trainerID, 0, batchID, ddlMonth.SelectedIndex, ddlYear.Text,
                row.Cells[0].Value, row.Cells[1].Value, row.Cells[3].Value, row.Cells[4].Value };
            // Only a result of 1 counts as saved. On any other result the form stays open and
            // frmTrainerSalary's static fields are left as they were.
            if (dbSync.SaveData("PaymentTypeWise_FixedPlusComm", names, values, 9) == 1)
            {
                getSettings.Message_Success_Info("Fixed plus commission salary payment saved successfully.");
                frmTrainerSalary.netFees = netFees;
                // On a modal form, setting DialogResult ends the dialog only after this handler
                // returns, so the flags below are set before the caller resumes.
                DialogResult = DialogResult.OK;
                frmTrainerSalary.deleteTypeWiseSalary = true;
                frmTrainerSalary.bDeleteFixedCommission = true;
                Close();
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private Label label1;
        private Label label2;
        private Label label3;
        private Label lblShowTrainerName;
        private Label lblShowBatchName;
        private ClsComboBox ddlMonth;
        private ClsComboBox ddlYear;
        private ClsGridControl dgvSalary;
        private ComButton btnSave;
        private ComButton btnCancel;
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// ddlMonth and ddlYear share one SelectedIndexChanged handler, and the form is a fixed
        /// tool window centred on the screen.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lblShowTrainerName = new System.Windows.Forms.Label();
            this.lblShowBatchName = new System.Windows.Forms.Label();
            this.ddlMonth = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.ddlYear = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.dgvSalary = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalary)).BeginInit();
            this.SuspendLayout();
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Size = new System.Drawing.Size(80, 13);
            this.label1.Text = "Staff Name :";
            this.lblShowTrainerName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.lblShowTrainerName.Location = new System.Drawing.Point(95, 15);
            this.lblShowTrainerName.Size = new System.Drawing.Size(200, 13);
            this.label2.Location = new System.Drawing.Point(12, 38);
            this.label2.Size = new System.Drawing.Size(80, 13);
            this.label2.Text = "Batch :";
            this.lblShowBatchName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.lblShowBatchName.Location = new System.Drawing.Point(95, 38);
            this.lblShowBatchName.Size = new System.Drawing.Size(200, 13);
            this.label3.Location = new System.Drawing.Point(12, 64);
            this.label3.Size = new System.Drawing.Size(80, 13);
            this.label3.Text = "Month/Year :";
            this.ddlMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ddlMonth.Location = new System.Drawing.Point(95, 61);
            this.ddlMonth.Size = new System.Drawing.Size(110, 21);
            this.ddlMonth.SelectedIndexChanged += new System.EventHandler(this.ddlMonthYear_SelectedIndexChanged);
            this.ddlYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ddlYear.Location = new System.Drawing.Point(210, 61);
            this.ddlYear.Size = new System.Drawing.Size(80, 21);
            this.ddlYear.SelectedIndexChanged += new System.EventHandler(this.ddlMonthYear_SelectedIndexChanged);
            this.dgvSalary.Location = new System.Drawing.Point(12, 95);
            this.dgvSalary.ReadOnly = true;
            this.dgvSalary.Size = new System.Drawing.Size(520, 80);
            this.btnSave.Location = new System.Drawing.Point(376, 185);
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            this.btnCancel.Location = new System.Drawing.Point(457, 185);
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(545, 220);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.lblShowTrainerName, this.label2, this.lblShowBatchName, this.label3,
                this.ddlMonth, this.ddlYear, this.dgvSalary, this.btnSave, this.btnCancel });
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "TrainerFixedPlusCommissionSalary";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Fixed Salary Plus Commission";
            this.Load += new System.EventHandler(this.TrainerFixedPlusCommissionSalary_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvSalary)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
