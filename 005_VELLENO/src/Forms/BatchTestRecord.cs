/*
 * Builds and opens a test-results report for one batch, filtered by student status and sorted by
 * name or registration number. The View click checks the input, copies the batch, sort choice and
 * viewer form into fields, then starts a BackgroundWorker and blocks behind a modal processing
 * dialog. The worker queries configuration, test results, students and tests into one DataSet,
 * binds it to one of two report classes, and sets the flags testtaken and noStudent. The
 * completion handler closes the dialog and, from those flags, either warns and disposes the viewer
 * or shows it.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Reports;
using VELLENO.Reports.RptReports;
using VELLENO.Reports.ReportsForm;
using VELLENO.Class;
using System.ComponentModel;

namespace VELLENO.Forms
{
    public partial class BatchTestRecord : Form
    {
        /// <summary>
        /// Data-access helper used both for filling the batch list and for every query in the
        /// worker.
        /// </summary>
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Set by worker_DoWork and read by worker_RunWorkerCompleted to decide whether the viewer
        /// is shown.
        /// </summary>
        bool testtaken = false;
        private string batch = "";
        private string batchid = "";
        private string strStatus = "";
        /// <summary>
        /// Only written when test results exist, so it is read only after testtaken is true.
        /// </summary>
        private bool noStudent = false;
        private processing process;
        BackgroundWorker worker;
        /// <summary>
        /// Captured on the UI thread before the worker starts; "Reg_No" selects the by-registration
        /// report, any other text the default one.
        /// </summary>
        private string sSortField = "";
        /// <summary>
        /// Date of the earliest test of the batch, because results are ordered by TestDate and the
        /// first row is taken.
        /// </summary>
        DateTime TestDate;

        public BatchTestRecord()
        {
            InitializeComponent();
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            // Index 0 is not accepted as a batch; only a later entry starts a report.
            if (clsComboBox1.SelectedIndex > 0)
            {
                batch = clsComboBox1.Text;
                batchid = clsComboBox1.SelectedValue.ToString();
                // The viewer is created here so the worker can attach parameters and a report to
                // it; it is shown or disposed in the completion handler.
                obj.studReceipt = new frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                // The status list built in the worker needs at least one checked status.
                if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
                {
                    getSettings.Message_Warning("Please select at least one option for report generation.");
                    return;
                }
                sSortField = cboSortBy.Text.Trim();
                worker = new BackgroundWorker();
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);

                // The worker starts before the modal dialog opens; ShowDialog blocks here until
                // worker_RunWorkerCompleted closes process.
                worker.RunWorkerAsync();
                process = new processing();
                GlobalClass.showProcess = true;
                process.ShowDialog();
            }

            else getSettings.Message_Warning("Please select batch.");
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            // RptDs collects tables in order: configuration, test results, students, tests; all
            // are added as copies because ds is reused for each query.
            DataSet ds = new DataSet();
            DataSet RptDs = new DataSet();
            ds = GetData.GetDataAsOut("Configuration");
            RptDs.Tables.Add(ds.Tables[0].Copy());

            int nBatchId;
            int.TryParse(batchid, out nBatchId);
            // A result flagged studabsent yields 'Absent' instead of the marks; rows are ordered
            // by date so row 0 holds the earliest test.
            ds = GetData.getInfo("Select TestID as TestID,StudID as StudID,IIf([studabsent]=True,'Absent',[MarksObtained]) as MarksObtained,TestDate as TestDate  From [TestResults] where BatchID = " + nBatchId + " order by TestDate", "TestResults");
            if (ds.Tables[0].Rows.Count > 0)
            {
                testtaken = true;
                TestDate = Convert.ToDateTime(ds.Tables[0].Rows[0][3].ToString());
                RptDs.Tables.Add(ds.Tables[0].Copy());
                // Both lists start as "0" and the first id is appended straight onto it, e.g. test
                // ids 5 and 7 give "05,7"; a student id repeats once per result row.
                string TestId = "0";
                string StudId = "0";
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    if (i < ds.Tables[0].Rows.Count - 1)
                    {
                        TestId = TestId + ds.Tables[0].Rows[i][0].ToString() + ",";
                        StudId = StudId + ds.Tables[0].Rows[i][1].ToString() + ",";
                    }
                    else
                    {
                        TestId += ds.Tables[0].Rows[i][0].ToString();
                        StudId += ds.Tables[0].Rows[i][1].ToString();
                    }
                }
                // Status codes 1, 2 and 3 are joined with commas, e.g. Active and Inactive give
                // "1,2," and TrimEnd makes it "1,2".
                strStatus = "";
                if (chkActive.Checked)
                {
                    strStatus = 1 + ",";
                }
                if (chkInactive.Checked)
                {
                    strStatus = strStatus + 2 + ",";
                }
                if (chkArchive.Checked)
                {
                    strStatus = strStatus + 3;
                }
                strStatus = strStatus.TrimEnd(',');
                // For status 1 the iif returns the test date itself, so active students always
                // pass the date test; other students pass only when StatusDate is on or after the
                // earliest test's date, with the time part removed.
                ds = GetData.getInfo("Select StudID as StudID,FName as FName,LName as LName,Contact as Contact,RegistrationNumber as RegistrationNumber,iif(StudStatus=1,'Active',iif(StudStatus=2,'Inactive','Archive')) as StudStatus From StudentReg where StudID IN (" + StudId + ") AND StudStatus IN (" + strStatus + ")AND iif(StudStatus=1,#" + getSettings.get_set_Date_MMddyyyy(Convert.ToDateTime(TestDate.ToString("d"))) + "#,StatusDate)>=#" + getSettings.get_set_Date_MMddyyyy(Convert.ToDateTime(TestDate.ToString("d"))) + "#", "StudentReg");
                if (ds.Tables[0].Rows.Count < 1)
                {
                    noStudent = true;
                }
                else
                {
                    noStudent = false;
                    RptDs.Tables.Add(ds.Tables[0].Copy());
                    object[] outfield2 = new object[2]; 
                    object[] infield2 = new object[2]; 
                    object[] condField2 = new object[1]; 
                    object[] CondFieldValues2 = new object[1]; 
                    object[] Operator2 = new object[1];
                    outfield2[0] = "TestID"; 
                    infield2[0] = "TestID"; 
                    outfield2[1] = "TestName";
                    infield2[1] = "TestName";
                    condField2[0] = "TestID";
                    CondFieldValues2[0] = TestId; 
                    Operator2[0] = "IN";
                    // Reads TestID and TestName from Tests for the ids collected above, using an
                    // IN condition.
                    ds = GetData.GetDataAsOutByCondition("Tests", outfield2, infield2, 2, 0, condField2, CondFieldValues2, Operator2);
                    RptDs.Tables.Add(ds.Tables[0].Copy());
                    obj.studReceipt.paramNames = new object[1];
                    obj.studReceipt.paramValues = new object[1];
                    obj.studReceipt.paramNames[0] = "batch";
                    obj.studReceipt.paramValues[0] = batch;

                    Reports.RptReports.BatchTestRecord_ByRegNo crystalReport1 = new Reports.RptReports.BatchTestRecord_ByRegNo();
                    Reports.RptReports.BatchTestRecord crystalReport = new Reports.RptReports.BatchTestRecord();
                    // Both report objects are created but only the chosen one gets the logo table,
                    // the data and the place on the viewer.
                    if (sSortField == "Reg_No")
                    {
                        crystalReport1.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                        crystalReport1.SetDataSource(RptDs);
                        obj.studReceipt.crystalReport = crystalReport1;
                    }
                    else
                    {
                        crystalReport.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                        crystalReport.SetDataSource(RptDs);
                        obj.studReceipt.crystalReport = crystalReport;
                    }
                    GlobalClass.showProcess = false;
                }
            }
            else
            {
                testtaken = false;
            }
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Runs on the UI thread; closing process first ends the ShowDialog call in
            // comButton2_Click.
            process.Close();
            // An exception from the worker is only shown as a warning, and the viewer is neither
            // shown nor disposed.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            if (!testtaken)
            {
                getSettings.Message_Warning("No Test Taken For the Selected Batch.");
                obj.studReceipt.Dispose();
                return;
            }
            if (noStudent)
            {
                getSettings.Message_Warning("No Student Found For Selected Status For The Selected Batch.");
                obj.studReceipt.Dispose();
                return;
            }
            obj.studReceipt.Show();
            
        }

        private void BatchTestRecord_Load(object sender, EventArgs e)
        {
            // Fills the batch list from the Batch table with BatchName as text and nBatchID as the
            // value read in comButton2_Click.
            GetData.Fillcombo(this.clsComboBox1, "Batch", "BatchName", "nBatchID", true, "BatchName");
            process = new processing();
        }

        private void BatchTestRecord_Resize(object sender, EventArgs e)
        {
            // Re-applies the form's layout through the shared Validation helper on every resize.
            val.SetFrmSize(this);
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
