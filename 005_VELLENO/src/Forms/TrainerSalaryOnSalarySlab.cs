/*
 * Computes a trainer's pay for one batch and month using a salary slab, and lets the user save it.
 * The pay is the number of students in the batch times the per-student amount of the slab whose
 * StartNo..EndNo range holds that count. The caller sets the public fields before showing the
 * form, and Load copies them into the labels and the read-only month and year boxes. The two
 * SelectedIndexChanged handlers run funCalculateSal_Slab only when both boxes hold a real choice,
 * not "Select". Save writes the figure to PaymentTypeWise_SalarySlab and passes the net amount and
 * flags back through static members of frmTrainerSalary.
 */
using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class TrainerSalaryOnSalarySlab : Form
    {
        #region declaration
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        VELLENO.Class.DataSync dbSync = new VELLENO.Class.DataSync();
        VELLENO.Class.clsID maxID = new VELLENO.Class.clsID();

        /// <summary>
        /// Inputs the caller must set before Show, since Load reads them once to fill the labels
        /// and pick the month and year.
        /// </summary>
        public int trainerID = 0;
        public int batchID = 0;
        public string strTrainerName = "";
        public string strBatchName = "";
        public int monthNo = 0;
        public int yearNo = 0;

        /// <summary>
        /// Set only when the batch has no students, so ddlYear_SelectedIndexChanged also closes the
        /// form after the calculation returns.
        /// </summary>
        private bool noAttendanceTaken = false;
        private int netSalary = 0;//assign to netFees in frmTrainerSalary
        private int result = 0;
        /// <summary>
        /// Comma-separated list of the first column of each StudentBatch row, used in the IN clause
        /// of the installment query after the trailing comma is trimmed.
        /// </summary>
        private string studID = "";
        private int students = 0;
        private int month = 0;
        private int year = 0;
        private int daysInMonth = 0;
        private DateTime startDate;
        private DateTime endDate;
        #endregion

        public TrainerSalaryOnSalarySlab()
        {
            InitializeComponent();
        }

        #region procedure
        private void TrainerSalaryOnSalarySlab_Load(object sender, EventArgs e)
        {
            lblShowBatchName.Text = strBatchName;
            lblShowTrainerName.Text = strTrainerName;

            int month = monthNo;
            // A zero year falls back to the current year; only 2010 to 2030 exist as items in
            // ddlYear.
            if (yearNo == 0) yearNo = DateTime.Today.Year;
            string year = yearNo.ToString();
            // Index 0 is "Select", so a monthNo of 0 leaves no month chosen. Setting the index
            // raises ddlMonth_SelectedIndexChanged, which calculates only if a year is already
            // selected.
            ddlMonth.SelectedIndex = month;
            ddlYear.Text = year;
            dgvCalcDetl.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
            dgvSalaryCalculation.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
        }
        //for drop down
        private void ddlYear_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 of either box is "Select", so a calculation needs both boxes past it.
            if (ddlYear.SelectedIndex > 0 && ddlMonth.SelectedIndex > 0)
            {
                month = Convert.ToInt32(ddlMonth.SelectedIndex.ToString());
                year = Convert.ToInt32(ddlYear.Text);
                daysInMonth = DateTime.DaysInMonth(year, month);

                funCalculateSal_Slab();
                if (noAttendanceTaken == true)
                {
                    this.Close();
                }
                else
                {
                }
            }
           
        }
        //calculation
        private void funCalculateSal_Slab()
        {
            // Spans the whole month: February 2024 gives the 1st to the 29th, because daysInMonth
            // came from DateTime.DaysInMonth.
            DateTime startdt = new DateTime(year, month, 1);
            DateTime enddt = new DateTime(year, month, daysInMonth);

            DataSet DsInfo = new DataSet();
            DataSet dsStudent = new DataSet();
            DataSet dsSalSlab = new DataSet();
            DataSet dsInstallDet = new DataSet();
            DataSet dsStudInfo = new DataSet();

            // Each returned row is one student in the batch, and its row count drives both the
            // slab lookup and the salary.
            dsStudent = GetData.getInfo("Select * from StudentBatch where nBatchID=" + batchID + "", "StudentBatch");
            // An empty batch warns, flags noAttendanceTaken and closes without filling either
            // grid.
            if (dsStudent.Tables[0].Rows.Count == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("No student available in particular batch.");
                noAttendanceTaken = true;
                this.Close();
            }
            else
            {
                for (int each = 0; each < dsStudent.Tables[0].Rows.Count; each++)
                {
                    studID = studID + dsStudent.Tables[0].Rows[each][0].ToString() + ",";
                }
                students = dsStudent.Tables[0].Rows.Count;
                // Access-style SQL: IIF(ISNULL()) turns a null AmtPerStud into 0, and the BETWEEN
                // picks the slab whose range holds the student count.
                dsSalSlab = GetData.getInfo("select IIF(ISNULL(AmtPerStud),0,AmtPerStud) AS AmtPerStud from TrainerSalarySlab where BatchIDS=" + batchID + " And " + students + "  between StartNo and EndNo", "TrainerSalarySlab");
                dsInstallDet = GetData.getInfo("Select studID,StudPay from InstallmentDetails where StudID in (" + studID.TrimEnd(',') + ") And PayDate Between #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(startdt.Date) + "# And #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(enddt.Date) + "#", "InstallmentDetails");
                DataTable dtCalc = new DataTable("SalaryCalculation");
                dtCalc.Columns.Add("StudFeesPaid", System.Type.GetType("System.Int32"));
                dtCalc.Columns.Add("SlabAmount", System.Type.GetType("System.Int32"));
                dtCalc.Columns.Add("Salary", System.Type.GetType("System.Int32"));

                DataRow dtrCalc;
                dtrCalc = dtCalc.NewRow();
                dtrCalc[0] = dsStudent.Tables[0].Rows.Count;
                // With no slab covering the count, the form warns and closes, and the return stops
                // row 0 of the empty slab table from being read below.
                if (dsSalSlab.Tables[0].Rows.Count > 0)
                    dtrCalc[1] = dsSalSlab.Tables[0].Rows[0][0].ToString();
                else
                {
                    VELLENO.Class.getSettings.Message_Warning("Students Are Minimum Or Maximum Than Given Range For Salary Slab");
                    this.Close();
                    return;
                }
                // Salary equals student count times slab amount: 12 students at a slab of 500
                // gives 6000. The third column keeps its header "Salary".
                dtrCalc[2] = dsStudent.Tables[0].Rows.Count * Convert.ToInt32(dsSalSlab.Tables[0].Rows[0][0].ToString());
                dtCalc.Rows.Add(dtrCalc);
                dgvSalaryCalculation.DataSource = dtCalc;
                dgvSalaryCalculation.Columns[0].HeaderText = "No. of student(s) in batch";
                dgvSalaryCalculation.Columns[1].HeaderText = "Slab Amount";

                DataTable dtCalcDetl;
                dtCalcDetl = new DataTable("CalculationDetails");
                dtCalcDetl.Columns.Add("SrNo", System.Type.GetType("System.Int32"));
                dtCalcDetl.Columns.Add("StudName", System.Type.GetType("System.String"));

                for (int each = 0; each < dsStudent.Tables[0].Rows.Count; each++)
                {
                    dtrCalc = dtCalcDetl.NewRow();
                    dtrCalc[0] = each + 1;
                    // One query per student fetches FName and LName, joined with a space from the
                    // first returned row.
                    dsStudInfo = GetData.getInfo("Select FName,LName from StudentReg where StudID=" + Convert.ToInt32(dsStudent.Tables[0].Rows[each][0].ToString()) + "", "StudentReg");
                    dtrCalc[1] = dsStudInfo.Tables[0].Rows[0][0].ToString() + " " + dsStudInfo.Tables[0].Rows[0][1].ToString();

                    dtCalcDetl.Rows.Add(dtrCalc);
                }
                dgvCalcDetl.DataSource = dtCalcDetl;
                dgvCalcDetl.Columns[0].HeaderText = "Sr. No.";
                dgvCalcDetl.Columns[1].HeaderText = "Student Name";
            } 
        }
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            object[] saveFld = new object[8];
            object[] saveData = new object[8];

            saveFld[0] = "ID";
            saveFld[1] = "TrainerID";
            saveFld[2] = "PayBatchWiseID";
            saveFld[3] = "NoOfStud";
            saveFld[4] = "Months";
            saveFld[5] = "Years";
            saveFld[6] = "SlabAmount";
            saveFld[7] = "NetAmount";

            // The value from maxID.MaxID for this table and column is stored as the new row's ID.
            int maxId = maxID.MaxID("PaymentTypeWise_SalarySlab", "ID");
            saveData[0] = maxId;
            saveData[1] = trainerID;
            // PayBatchWiseID is always saved as 0 here.
            saveData[2] = 0;            
            saveData[4] = ddlMonth.SelectedIndex;
            saveData[5] = ddlYear.Text;
            // The grid holds the single row built by funCalculateSal_Slab. If no calculation ran,
            // the grid is empty and slots 3, 6 and 7 stay null.
            for (int each = 0; each < dgvSalaryCalculation.Rows.Count; each++)
            {
                saveData[3] = dgvSalaryCalculation.Rows[each].Cells[0].Value;
                saveData[6] = dgvSalaryCalculation.Rows[each].Cells[1].Value;
                saveData[7] = dgvSalaryCalculation.Rows[each].Cells[2].Value;
                netSalary = Convert.ToInt32(dgvSalaryCalculation.Rows[each].Cells[2].Value);
            }
            result = dbSync.SaveData("PaymentTypeWise_SalarySlab", saveFld, saveData, 7);
            // Only a result of 1 counts as saved. Any other value leaves the form open with no
            // message.
            if (result == 1)
            {
                VELLENO.Class.getSettings.Message_Success_Info("Staff salary on salary slab saved successfully");
                // Hands the salary and the delete flags to frmTrainerSalary through static
                // members, and sets DialogResult OK before closing so the caller can tell a save
                // from a cancel.
                frmTrainerSalary.netFees = netSalary;
                DialogResult = DialogResult.OK;
                frmTrainerSalary.deleteTypeWiseSalary = true;
                frmTrainerSalary.bDeleteNoOfStudent = true;
                Close();
            }
        }

        #endregion

        private void ddlMonth_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same guard as the year handler, but without the close on noAttendanceTaken;
            // funCalculateSal_Slab closes the form itself in that case.
            if (ddlMonth.SelectedIndex > 0)
            {
                if (ddlYear.SelectedIndex > 0)
                {
                    month = Convert.ToInt32(ddlMonth.SelectedIndex.ToString());
                    year = Convert.ToInt32(ddlYear.Text);
                    daysInMonth = DateTime.DaysInMonth(year, month);

                    funCalculateSal_Slab();
                }
            }
        }
        
    }
}
