/*
 * Shows one trainer's per-student monthly pay for one batch and saves it as a payment record. The
 * caller sets the public trainer, batch, name, month and year fields. Load copies them into the
 * labels and combo boxes, and selecting the year raises SelectedIndexChanged, which runs
 * funCalculateSal_PerStudPerMonth. That method lists the batch's students in the detail grid and
 * puts the count, the rate and their product in a one-row summary grid. Save writes that row with
 * the month and year under a new ID and passes the salary back through static fields on
 * frmTrainerSalary.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.RptReports;

namespace VELLENO.Forms
{
    public partial class TrainerPerStudPerMonthSalary : Form
    {
        #region DATA_MEMBERS
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// result keeps DataSync.SaveData's return, where only 1 counts as success; netFees keeps
        /// the saved salary for frmTrainerSalary.
        /// </summary>
        int result = 0;
        int netFees = 0;
        int month = 0;
        int year = 0;
        int daysInMonth = 0;
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        DataSync dbSync = new DataSync();
        clsID maxID = new clsID();
        /// <summary>
        /// These must be set before the form loads: trainerID and batchID filter every query, and
        /// monthNo becomes ddlMonth's index, where 0 is the placeholder and 1 is January.
        /// </summary>
        public int trainerID = 0;
        public string strTrainerName = "";
        public string strBatchName = "";
        public int batchID = 0;
        public int monthNo = 0;
        public int yearNo = 0;
        #endregion

        #region CONSTRUCTOR
        public TrainerPerStudPerMonthSalary()
        {
            InitializeComponent();
        }
        #endregion

        #region METHODS

        //Function calculate trainer sal per stud per month payment while opening screen
        private void funCalculateSal_PerStudPerMonth()
        {
            // studCount keeps running across every batch row found, and multiplied by the
            // trainer's rate it gives perStudPerMonthAmt.
            int batchCount = 0;
            int perStudPerMonthAmt = 0;
            int studCount = 0;
            DataTable dtbl = new DataTable();
            dtbl.Columns.Add("SrNo",Type.GetType("System.Int32"));
            dtbl.Columns.Add("BatchName", Type.GetType("System.String"));
            dtbl.Columns.Add("StudName", Type.GetType("System.String"));
            DataRow objRow;

            DataTable dtTrainerSal = new DataTable();
            dtTrainerSal.Columns.Add("TrainerID", Type.GetType("System.Int32"));
            dtTrainerSal.Columns.Add("BatchStudent", Type.GetType("System.Int32"));
            dtTrainerSal.Columns.Add("Amount", Type.GetType("System.Int32"));
            dtTrainerSal.Columns.Add("Salary", Type.GetType("System.Int32"));
            DataRow objRow1;

            DataSet dsBatch = new DataSet();
            DataSet dsBatchStud = new DataSet();
            DataSet dsFName_LName = new DataSet();
            DataSet dsPerStudentAmount = new DataSet();

            //getting trainer assign batches and their no of students
            dsBatch = GetData.getInfo("Select nBatchID,BatchName from Batch where nInstructorID=" + trainerID + " And nBatchID=" + batchID, "Batch");
            // With no batch row the warning is shown, but unlike the failures below the form stays
            // open with empty grids, so Save later refuses.
            if (dsBatch.Tables[0].Rows.Count > 0)
            {
                for (batchCount = 0; batchCount < dsBatch.Tables[0].Rows.Count; batchCount++)
                {
                    // Filters on batchID rather than the current dsBatch row, so each row in
                    // dsBatch reads the same student list.
                    dsBatchStud = GetData.getInfo("Select * from StudentBatch where nBatchID=" + batchID, "StudentBatch");
                    if (dsBatchStud.Tables[0].Rows.Count > 0)
                    {
                        for (int batchStudCount = 0; batchStudCount < dsBatchStud.Tables[0].Rows.Count; batchStudCount++)
                        {
                            studCount = studCount + 1;
                            objRow = dtbl.NewRow();
                            objRow[0] = batchStudCount + 1;
                            objRow[1] = dsBatch.Tables[0].Rows[batchCount][1].ToString();

                            // The first StudentBatch column is used as the student ID; a student
                            // with no registration record stops the calculation and closes the
                            // form.
                            dsFName_LName = GetData.getInfo("Select FName,LName from StudentReg where StudID=" + Convert.ToInt32(dsBatchStud.Tables[0].Rows[batchStudCount][0].ToString()), "StudentReg");
                            if (dsFName_LName.Tables[0].Rows.Count == 0)
                            {
                                getSettings.Message_Warning("No student available in batch.");
                                this.Close();
                                return;
                            }

                            objRow[2] = dsFName_LName.Tables[0].Rows[0][0].ToString() + " " + dsFName_LName.Tables[0].Rows[0][1].ToString();
                            dtbl.Rows.Add(objRow);
                        }
                    }
                    else
                    {
                        // Closing here means a batch without students can never reach Save.
                        getSettings.Message_Warning("There are no students available for this batch.");
                        this.Close();
                        return;
                    }
                }

                //Getting per student per month payment amount from staff salary setup
                dsPerStudentAmount = GetData.getInfo("Select * from PerStudentPerMonthPay where TrainerID=" + trainerID + " And BatchID=" + batchID, "PerStudentPerMonthPay");
                if (dsPerStudentAmount.Tables[0].Rows.Count == 0)
                {
                    getSettings.Message_Warning("Please enter per student per month amount in staff salary setup.");
                    this.Close();
                    return;
                }
                // Column 2 of the first matching pay row is the per-student rate; for example 12
                // students at 500 give 6000.
                perStudPerMonthAmt = studCount * Convert.ToInt32(dsPerStudentAmount.Tables[0].Rows[0][2].ToString());
                objRow1 = dtTrainerSal.NewRow();
                objRow1[0] = trainerID;
                objRow1[1] = studCount;
                objRow1[2] = dsPerStudentAmount.Tables[0].Rows[0][2].ToString();
                objRow1[3] = perStudPerMonthAmt;
                dtTrainerSal.Rows.Add(objRow1);

                dgvPerStudPerMonthSal.DataSource = dtTrainerSal;
                // Hides TrainerID; Save reads cells 1 to 3 as count, rate and salary and takes the
                // trainer from trainerID.
                dgvPerStudPerMonthSal.Columns[0].Visible = false;
                dgvPerStudPerMonthSal.Columns[1].HeaderText = "No. of students in Batch";

                dgvPerStudPerMonthSalDetl.DataSource = dtbl;
                dgvPerStudPerMonthSalDetl.Columns[0].HeaderText = "Sr.No.";
                dgvPerStudPerMonthSalDetl.Columns[1].Visible = false;
                dgvPerStudPerMonthSalDetl.Columns[2].HeaderText = "Student Name";
            }
            else
            {
                getSettings.Message_Warning("'"+trainerID+"' trainer does not take any batch.");
                return;
            }
        }
        #endregion

        #region EVENTS

        //Calculate data if user select year.
        private void ddlYear_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is the placeholder, so only a real year runs the calculation; ddlYear is
            // disabled, so this fires when Load sets its text.
            if (ddlYear.SelectedIndex > 0)
            {
                funCalculateSal_PerStudPerMonth();
            }
        }

        private void TrainerPerStudPerMonthSalary_Load(object sender, EventArgs e)
        {
            lblShowBatchName.Text = strBatchName;
            lblShowTrainerName.Text = strTrainerName;
            int selMonth = monthNo;
            // A yearNo of 0 means the current year; setting ddlYear.Text selects the matching item
            // from 2010 to 2030 and so starts the calculation, while a year outside that list
            // selects nothing and leaves the grids empty.
            if (yearNo == 0)
                yearNo = DateTime.Today.Year;
            string selYear = (yearNo).ToString();
            ddlMonth.SelectedIndex = selMonth;
            ddlYear.Text = selYear;

            dgvPerStudPerMonthSal.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
            dgvPerStudPerMonthSalDetl.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
        }

        //Close the form
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        //Save trainer payment data
        private void btnSave_Click(object sender, EventArgs e)
        {
            //Calln function to check validation for required fields
            if (funRequiredFields())
                return;
            // User-added rows are disabled, so zero rows means the calculation never filled the
            // grid.
            if (dgvPerStudPerMonthSal.Rows.Count == 0)
            {
                getSettings.Message_Warning("No salary data available to save.");
                return;
            }
            object[] sColName = new object[8];
            object[] sValue = new object[8];

            sColName[0] = "ID";
            sColName[1] = "TrainerID";
            sColName[2] = "PayBatchWiseID";
            sColName[3] = "BatchStudents";
            sColName[4] = "Months";
            sColName[5] = "Years";
            sColName[6] = "PerMonthAmount";
            sColName[7] = "NetPayment";

            int nMaxID = maxID.MaxID("PaymentTypeWise_PerStudPerMonth", "ID");
            sValue[0] = nMaxID;
            sValue[1] = trainerID;
            sValue[2] = 0;
            // Month is stored as its list index, so January is 1; the year is stored as the
            // selected text.
            sValue[4] = ddlMonth.SelectedIndex;
            sValue[5] = ddlYear.Text;

            // The summary grid holds one row, so the loop copies its count, rate and salary; with
            // more rows the last one would win.
            for (int i = 0; i < dgvPerStudPerMonthSal.Rows.Count; i++)
            {
                sValue[3] = dgvPerStudPerMonthSal.Rows[i].Cells[1].Value;
                sValue[6] = dgvPerStudPerMonthSal.Rows[i].Cells[2].Value;
                sValue[7] = dgvPerStudPerMonthSal.Rows[i].Cells[3].Value;
                netFees = Convert.ToInt32(dgvPerStudPerMonthSal.Rows[i].Cells[3].Value);
            }

            result = dbSync.SaveData("PaymentTypeWise_PerStudPerMonth", sColName, sValue, 7);
            // On success the salary and two delete flags go to frmTrainerSalary's static fields,
            // and DialogResult OK reports the save; any other result shows nothing here and keeps
            // the form open.
            if (result == 1)
            {
                getSettings.Message_Success_Info("Per Student Per Month Salary payment saved successfully.");
                frmTrainerSalary.netFees = netFees;
                DialogResult = DialogResult.OK;
                frmTrainerSalary.deleteTypeWiseSalary = true;
                frmTrainerSalary.bDeletePerStudent = true;
                this.Close();
            }
        }

        //Method for required validation
        private bool funRequiredFields()
        {
            // Returns true when a field is missing, so the caller stops on true; index 0 is the
            // placeholder and -1 means no selection.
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
            return false;
        }
        #endregion
    }
}
