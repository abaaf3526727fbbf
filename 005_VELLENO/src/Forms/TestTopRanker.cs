/*
 * Builds a top-N ranking report for one test in one batch. Load fills the batch combo, and
 * choosing a batch refills the test combo. View validates the choices and the rank count, copies
 * them into fields, then runs worker_DoWork on a BackgroundWorker while a modal processing dialog
 * blocks the form. The worker recomputes and writes each student's Rank for that test, then
 * gathers the top rows plus batch, student, test and configuration data into one DataSet and binds
 * it to a TopRankTestResultsNew report on the receipt form. worker_RunWorkerCompleted closes the
 * dialog and then shows either that form or the error message.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using CrystalDecisions.Shared;
using VELLENO.UserComponents;
using VELLENO.Reports.RptReports;
using VELLENO.Class;
using VELLENO;
using CrystalDecisions.CrystalReports.Engine;

namespace VELLENO.Forms
{
    public partial class TestTopRanker : Form
    {
        #region Private Variables

        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        /// <summary>
        /// Created anew on each View click. Its studReceipt form is built on the UI thread before
        /// the worker starts, and the worker only assigns its report.
        /// </summary>
        ObjectClass obj;
        /// <summary>
        /// Stays false until Load has filled ddlBatch, so a SelectedIndexChanged raised during that
        /// fill does not query tests.
        /// </summary>
        private bool batchPopulated = false;
        /// <summary>
        /// These five strings are the worker's only inputs from the form. btnShow_Click copies them
        /// from the controls before RunWorkerAsync because DoWork runs off the UI thread and must
        /// not read controls.
        /// </summary>
        string batchid = "";
        string testid = "";
        string batchname = "";
        string testname = "";
        string rankno = "";
        /// <summary>
        /// worker and process are replaced on each View click and are used by both worker
        /// callbacks.
        /// </summary>
        private BackgroundWorker worker;
        private processing process;
        #endregion

        public TestTopRanker()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Checks batch, then test, then rank, and stops at the first failure with a warning. The
        /// report work starts only when all three checks pass.
        /// </summary>
        private void btnShow_Click(object sender, EventArgs e)
        {
            // SelectedIndex 0 is rejected as well as -1, so the first combo entry never counts as
            // a selection.
            if (ddlBatch.SelectedIndex > 0)
            {
                if (ddlTest.SelectedIndex > 0)
                {
                    // Only an empty box and the exact text "0" are rejected here. The numeric
                    // conversion happens later inside the worker, and a failure there reaches
                    // worker_RunWorkerCompleted as e.Error.
                    if (txtRankNo.Text == "")
                    {
                        getSettings.Message_Warning("Please enter rank.");
                    }
                    else if (txtRankNo.Text == "0")
                    {
                        getSettings.Message_Warning("Please enter valid no.");
                    }
                    else
                    {
                        obj = new ObjectClass();
                        process = new processing();
                        obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                        obj.studReceipt.MdiParent = this.MdiParent;
                        // Convert.ToInt32 throws if SelectedValue is not numeric. The resulting
                        // string is what the worker splices into its query text.
                        batchid = Convert.ToInt32(ddlBatch.SelectedValue).ToString();
                        testid = Convert.ToInt32(ddlTest.SelectedValue).ToString();
                        batchname = ddlBatch.Text;
                        testname = ddlTest.Text;
                        rankno = txtRankNo.Text;
                        worker = new BackgroundWorker();

                        worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                        worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                        // The worker must start before ShowDialog. ShowDialog blocks here until
                        // worker_RunWorkerCompleted closes the dialog, and that handler runs on
                        // the UI thread through the modal message loop.
                        worker.RunWorkerAsync();
                        process.ShowDialog();
                    }
                }
                else
                    getSettings.Message_Warning("Select Test.");
            }
            else
                getSettings.Message_Warning("Select Batch.");

        }
        /// <summary>
        /// Runs on a thread-pool thread. Rows come back highest mark first. Each positive mark that
        /// differs from the previous one gets the next rank, and equal marks share a rank, so marks
        /// 90, 90, 85 become ranks 1, 1, 2. Marks of zero or less get rank 0. Ranks are written
        /// back to TestResults before the top rows are read, so the report query sees the new
        /// values.
        /// </summary>
        private void worker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {

            System.Collections.Hashtable hshValues = new System.Collections.Hashtable();
            DataSet dsDetails = new DataSet();
            DataSet dsOutTable = new DataSet();
            DataTable dt = new DataTable("StudTestRank");
            dt.Columns.Add("Rank", System.Type.GetType("System.String"));
            dt.Columns.Add("StudID", System.Type.GetType("System.Int32"));
            DataRow dr;
            
            object[] outtable = new object[6];
            object[] output = new object[6];
            object[] condColumnName = new object[2];
            object[] testresultcondition = new object[2];
            object[] condition={"=","="};
            //Test results Table outpur field name----------------------------------------
            outtable[0] = "StudID";
            outtable[1] = "IIf([studabsent]=True,'Absent',[MarksObtained]) ";
            outtable[2] = "TestID";
            outtable[3] = "BatchID";
            outtable[4] = "TestDate";
            outtable[5] = "StudAbsent";
            //Test results Table output field name----------------------------------------
            output[0] = "StudID";            output[1] = "MarksObtained";            output[2] = "TestID";            output[3] = "BatchID";
            output[4] = "TestDate";            output[5] = "StudAbsent";
            //-------------------------------------------------------------------------------
            condColumnName[0] = "BatchID"; condColumnName[1] = "TestID";
            testresultcondition[0] = batchid; testresultcondition[1] = testid;
            string str="0";
            int rank = 0;
            float marksobtained = 0;
            //-------------------------------------------------------------------------------
            dsDetails = GetData.getInfo("Select StudID as StudID,MarksObtained  as MarksObtained,TestID as TestID,BatchID as BatchID,TestDate as TestDate,StudAbsent as StudAbsent From [TestResults] where BatchID = " + batchid + " AND TestID =" + testid + " and studabsent=false order by marksobtained desc", "TestResults");
            for (int i = 0; i < dsDetails.Tables[0].Rows.Count; i++)
            {
                // Column 0 is StudID, column 1 is MarksObtained and column 5 is StudAbsent,
                // following the select list above.
                if (Convert.ToDouble(dsDetails.Tables[0].Rows[i][1].ToString()) > 0)
                {
                    // marksobtained holds the last mark that opened a new rank. It starts at 0, so
                    // the first positive mark always opens rank 1.
                    if (marksobtained == Convert.ToSingle(dsDetails.Tables[0].Rows[i][1].ToString()))
                    {
                        // Hashtable.Add throws ArgumentException if a StudID occurs twice in the
                        // result, and that exception ends the whole worker.
                        hshValues.Add(dsDetails.Tables[0].Rows[i][0].ToString(), rank);
                    }
                    else
                    {
                        rank++;
                        hshValues.Add(dsDetails.Tables[0].Rows[i][0].ToString(), rank);
                        marksobtained = Convert.ToSingle(dsDetails.Tables[0].Rows[i][1].ToString());
                    }
                }
                else if(Convert.ToBoolean(dsDetails.Tables[0].Rows[i][5].ToString()))
                {
                    hshValues.Add(dsDetails.Tables[0].Rows[i][0].ToString(), "Absent");     
                }
                else
                {
                    // Non-positive marks map to rank 0, which the top-N query below excludes with
                    // Rank <> 0.
                    hshValues.Add(dsDetails.Tables[0].Rows[i][0].ToString(), 0);
                }
            }
            foreach (DictionaryEntry de in hshValues)
            {
                // Issues one UPDATE per student, keyed by studid and testid. Hashtable enumeration
                // order is unspecified, but each update touches only its own student's row.
                dsDetails = GetData.getInfo("Update testresults set rank=" + de.Value + " where studid=" + de.Key + " and testid=" + testid + "", "testresults");
            }

            // Convert.ToInt32(rankno) throws on non-numeric text, which surfaces as e.Error. TOP
            // limits the result to the requested count of ranked rows, highest marks first.
            dsDetails = GetData.getInfo("Select top " + Convert.ToInt32(rankno) + "  StudID as StudID,IIf([studabsent]=True,'Absent',[MarksObtained])  as MarksObtained,TestID as TestID,BatchID as BatchID,TestDate as TestDate,StudAbsent as StudAbsent, Rank as Rank From [TestResults] where BatchID = " + batchid + " AND TestID =" + testid + " And Rank <>0 order by MarksObtained desc", "TestResults");
            // Joins the fetched StudIDs with commas, leaving no comma after the last one, and
            // appends them to str for the IN filter on StudentReg below.
            for (int i = 0; i < dsDetails.Tables[0].Rows.Count; i++)
            {
                if (i < dsDetails.Tables[0].Rows.Count - 1)
                    str += dsDetails.Tables[0].Rows[i][0].ToString() + ",";
                else
                    str += dsDetails.Tables[0].Rows[i][0].ToString();
            }
            //add details from  Test Results table using reports distinct
            dsOutTable.Tables.Add(dsDetails.Tables[0].Copy());
            //-------------------------------------------------------------------------------
            //add details from Batch table using reports distinct
            object[] bOuttable = new object[1];
            object[] bOutput = new object[1];
            object[] bCondColumnName = new object[1];
            object[] bCondition = new object[1];
            object[] batchOutput = new object[1];
            //Batch Table outpur field name-------------------------------------
            bOuttable[0] = "BatchName";
            bOutput[0] = "BatchName";
            bCondColumnName[0] = "nBatchID";
            batchOutput[0] = batchid;
            bCondition[0] = "=";
            // Reads BatchName from Batch, matched on nBatchID with the "=" operator against the
            // selected batch id.
            dsDetails = GetData.GetDataAsOutByCondition("Batch", bOuttable, bOutput, 1, 0, bCondColumnName, batchOutput, bCondition);
            // Copy() is required because a DataTable that already belongs to one DataSet cannot be
            // added to another.
            dsOutTable.Tables.Add(dsDetails.Tables[0].Copy());
            //-------------------------------------------------------------------------------
            object[] sOuttable = new object[3];
            object[] sOutput = new object[3];
            object[] sCondColumnName = new object[1];
            object[] studCondition = new object[1];
            object[] sCondition = new object[1];

            //student Table outpur field name--------------------------------------------
            sOuttable[0] = "FName"; sOutput[0] = "FName"; sOuttable[1] = "LName"; sOutput[1] = "LName"; sOuttable[2] = "StudID"; sOutput[2] = "StudID";
            // Uses the IN operator with the list built above, so only names of the top-ranked
            // students are fetched.
            sCondColumnName[0] = "StudID"; studCondition[0] = str; sCondition[0] = "IN";
            dsDetails = GetData.GetDataAsOutByCondition("StudentReg", sOuttable, sOutput, 3, 0, sCondColumnName, studCondition, sCondition);
            dsOutTable.Tables.Add(dsDetails.Tables[0].Copy());
            //-------------------------------------------------------------------------------
            object[] tOuttable = new object[3];
            object[] tOutput = new object[3];
            object[] tCondColumnName = new object[1];
            object[] testCondition = new object[1];
            object[] tCondition = new object[1];

            //Tests Table outpur field name-------------------------------------
            tOuttable[0] = "TestID"; tOutput[0] = "TestID";             tOuttable[1] = "TestName";            tOutput[1] = "TestName";
            tOuttable[2] = "MaximumMarks"; tOutput[2] = "MaximumMarks";
            tCondColumnName[0] = "TestID"; testCondition[0] = testid; tCondition[0] = "=";
            // Adds the test's name and maximum marks for the chosen TestID.
            dsDetails = GetData.GetDataAsOutByCondition("Tests", tOuttable, tOutput, 3, 0, tCondColumnName, testCondition, tCondition);
            dsOutTable.Tables.Add(dsDetails.Tables[0].Copy());
            //-------------------------------------------------------------------------------
            TopRankTestResultsNew objrpt = new TopRankTestResultsNew();
            // The report's Images table gets its data separately from GetLogo.ImageTable(), not
            // from dsOutTable.
            objrpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            dsDetails = GetData.GetDataAsOut("Configuration");
            dsOutTable.Tables.Add(dsDetails.Tables[0].Copy());
            
            // Binds the combined DataSet to the report. It holds the TestResults, Batch,
            // StudentReg, Tests and Configuration copies.
            objrpt.SetDataSource(dsOutTable);
            // The report is only assigned here. The receipt form is shown on the UI thread in
            // worker_RunWorkerCompleted.
            obj.studReceipt.crystalReport = objrpt;

        }
        /// <summary>
        /// Raised on the UI thread after DoWork ends, whether it finished normally or threw.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Closing the dialog first ends the ShowDialog call in btnShow_Click, so the form
            // becomes usable again even when an error is reported.
            process.Close();
            // Any exception from DoWork, such as a query, conversion or duplicate-key failure,
            // arrives here and is shown as a warning instead of the report.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            obj.studReceipt.Show();
        }
        private void comButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Refills ddlTest with the tests whose BatchID equals the selected batch. Does nothing
        /// until Load has finished filling ddlBatch.
        /// </summary>
        private void ddlBatch_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (batchPopulated)
            {
                int batchID = Convert.ToInt32(ddlBatch.SelectedValue);
                object[] condColumnName = new object[1];
                object[] condition = new object[1];
                object[] conCondition = new object[1];
                condColumnName[0] = "BatchID";
                condition[0] = batchID;
                conCondition[0] = "=";
                GetData.Fillcombo(this.ddlTest, "Tests", "TestName", "TestID", condColumnName, condition, conCondition, 0, true, "TestName");
            }
        }

        private void TestTopRanker_Load(object sender, EventArgs e)
        {
            dtTestDate.Format = DateTimePickerFormat.Custom;
            dtTestDate.CustomFormat = getSettings.s_sDateFormat;
            // The date picker uses the application's configured date format and cannot go past
            // today.
            dtTestDate.MaxDate = DateTime.Now.Date;
            GetData.Fillcombo(this.ddlBatch, "Batch", "BatchName", "nBatchID", true, "BatchName");
            // Set only after the fill, so only later batch changes load tests.
            batchPopulated = true;
        }

        private void TestTopRanker_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }
    }
}
