/*
 * Builds a monthly attendance report for one batch. The View click checks that a batch, month and
 * year are chosen, copies them into fields, and starts a BackgroundWorker while a modal processing
 * dialog blocks the form. The worker reads the batch's active students, the batch row and its
 * trainer into repds. It then picks a report layout by the month's day count and hands it to a
 * report form created beforehand. The completion handler closes the dialog and either shows that
 * form or disposes it; repds, studentfound and obj.studReceipt carry state between these steps, so
 * each run resets them first.
 */
using System;

using System.Data;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class MonthlyAttendanceSheetRollNoWise : Form
    {
        public MonthlyAttendanceSheetRollNoWise()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Month name and year text are taken from the combo boxes on the UI thread; the worker
        /// reads these fields to pick the day count and fill the report parameters.
        /// </summary>
        string month = "";
        string year = "";
        /// <summary>
        /// Set true by the worker only when the batch has at least one matching student; the
        /// completion handler uses it to choose between showing and disposing the report form.
        /// </summary>
        Boolean studentfound = false;


        VELLENO.Class.Validation val = new Class.Validation();
        VELLENO.Class.clsGetData GetData = new Class.clsGetData();
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// ds is a scratch result overwritten by each query, while repds collects copies of the
        /// tables the report binds to.
        /// </summary>
        DataSet ds = new DataSet();
        DataSet repds = new DataSet();

        int numberOfStudents = 0;

        private void MonthlyAttendanceSheetRollNoWise_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void MonthlyAttendanceSheetRollNoWise_Load(object sender, EventArgs e)
        {
            GetData.Fillcombo(ddlBatch, "Batch", "BatchName", "nBatchID", true, "BatchName");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// Captured before the worker starts; batchid feeds every batch query in the worker.
        /// </summary>
        string batchname = ""; string batchid = "";
        /// <summary>
        /// Modal wait dialog shown while the worker runs and closed by worker_RunWorkerCompleted.
        /// </summary>
        processing process;
        private void btnView_Click(object sender, EventArgs e)
        {
            // Index 0 counts as no batch chosen, so only a later entry passes; month and year are
            // checked with < 0 because their lists have no placeholder item.
            if (ddlBatch.SelectedIndex > 0)
            {
                if (ddlMonth.SelectedIndex < 0)
                {
                    VELLENO.Class.getSettings.Message_Warning("Please select Month.");
                    ddlMonth.Focus();
                }
                else if (ddlYear.SelectedIndex < 0)
                {
                    VELLENO.Class.getSettings.Message_Warning("Please select Year.");
                    ddlYear.Focus();
                }
                else
                {
                    month = ddlMonth.Text;
                    year = ddlYear.Text;
                    batchid = ddlBatch.SelectedValue.ToString();
                    batchname = ddlBatch.Text;
                    // Clearing drops the tables of a previous run so this run binds only the
                    // tables it fetches.
                    repds.Tables.Clear();
                    process = new processing();
                    // The report form is created here on the UI thread, before the worker starts,
                    // so the worker only fills its parameters and report and the completion
                    // handler decides whether to show it.
                    obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                    obj.studReceipt.MdiParent = this.MdiParent;

                    worker = new System.ComponentModel.BackgroundWorker();
                    worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    // The worker must be started before ShowDialog, since ShowDialog blocks this
                    // handler until worker_RunWorkerCompleted closes the dialog.
                    worker.RunWorkerAsync();
                    process.ShowDialog();
                }
            }
            else
            {
                VELLENO.Class.getSettings.Message_Warning("Please select batch.");
                ddlBatch.Focus();
            }
        }

        System.ComponentModel.BackgroundWorker worker;

        private void worker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // Reset so that an earlier successful run can't leave it true when this batch has no
            // students.
            studentfound = false;
            string sStd = "0";
            object[] objColName = { "nStudentID" }; object[] objColName1 = { "nStudentID" }; object[] objColName2 = { "nBatchID" };
            object[] objColValue2 = { batchid }; object[] objOpr = { "=" };

            // Reads the batch's members whose nStatus is 0 or null, with the batch ID converted to
            // an int before it goes into the SQL text.
            ds = GetData.getInfo("SELECT nStudentId FROM StudentBatch WHERE nBatchId=" + Convert.ToInt32(batchid) + " AND (nStatus=0 OR nStatus IS NULL)", "studentbatch");
            // Appends each student ID to sStd, which starts as "0", putting a comma after every ID
            // except the last; with no rows sStd stays "0".
            for (int k = 0; k < ds.Tables[0].Rows.Count; k++) { if (k < ds.Tables[0].Rows.Count - 1) sStd = sStd + ds.Tables[0].Rows[k][0].ToString() + ","; else sStd = sStd + ds.Tables[0].Rows[k][0].ToString(); }

            object[] objColName3 = { "StudID", "FName", "LName", "Contact", "RegistrationNumber" };
            object[] objColValue3 = { "StudID", "FName", "LName", "Contact", "RegistrationNumber" };
            object[] objColName4 = { "StudID", "StudStatus" };
            object[] objColVal4 = { sStd, 1 };
            object[] objOp = { "IN", "IN" };
            string order = "order by RegistrationNumber";
            // Reads the listed StudentReg columns for students whose StudID is in sStd and whose
            // StudStatus is 1, sorted by RegistrationNumber; this becomes the first table in
            // repds.
            ds = GetData.GetDataAsOutByCondition("StudentReg", objColName3, objColValue3, 5, 1, objColName4, objColVal4, objOp, order);
            if (ds.Tables[0].Rows.Count > 0)
            {
                studentfound = true;
                numberOfStudents = ds.Tables[0].Rows.Count;
                // Copy is needed because a DataTable can belong to only one DataSet, and ds is
                // replaced by the next query.
                repds.Tables.Add(ds.Tables[0].Copy());
                ///////GET BATCH TIME
                object[] objBatchColname = { "nBatchID", "nInstructorID", "sBatchTime", "BatchName" };
                object[] objBatchValue = { "nBatchID", "nInstructorID", "sBatchTime", "BatchName" };
                object[] objColName6 = { "nBatchID" }; object[] objColValue6 = { batchid }; object[] objOpr6 = { "=" };
                ds = GetData.GetDataAsOutByCondition("Batch", objBatchColname, objBatchValue, 4, 0, objColName6, objColValue6, objOpr6);
                // The batch row becomes the second table in repds, added even when it is empty.
                repds.Tables.Add(ds.Tables[0].Copy());
                ///////GET TRAINER ID
                string TrainerID = "";
                if (ds.Tables[0].Rows.Count > 0)
                {
                    // Column 1 is nInstructorID, following the column order in objBatchColname;
                    // with no batch row TrainerID stays empty.
                    TrainerID = ds.Tables[0].Rows[0][1].ToString();
                }
                ///////GET INSTRUCTOR NAME
                object[] objinstColname = { "TrainerID", "F_Name", "L_Name" };
                object[] objinstValue = { "TrainerID", "F_Name", "L_Name" };
                object[] objColName7 = { "TrainerID" }; object[] objColValue7 = { TrainerID }; object[] objOpr7 = { "=" };
                ds = GetData.GetDataAsOutByCondition("TrainerDetails", objinstColname, objinstValue, 3, 0, objColName7, objColValue7, objOpr7);
                // The trainer name becomes the third table, so repds holds students, batch and
                // trainer in that order.
                repds.Tables.Add(ds.Tables[0].Copy());
                int monthNumber = 0;
                // Turns the month name back into 1 to 12; the names match the ddlMonth items
                // exactly, so a month picked from the list always hits a case.
                switch (month)
                {
                    case "January": monthNumber = 1; break;
                    case "February": monthNumber = 2; break;
                    case "March": monthNumber = 3; break;
                    case "April": monthNumber = 4; break;
                    case "May": monthNumber = 5; break;
                    case "June": monthNumber = 6; break;
                    case "July": monthNumber = 7; break;
                    case "August": monthNumber = 8; break;
                    case "September": monthNumber = 9; break;
                    case "October": monthNumber = 10; break;
                    case "November": monthNumber = 11; break;
                    case "December": monthNumber = 12; break;
                }
                // The day count selects the layout: February 2024 gives 29, February 2023 gives
                // 28, April gives 30 and May gives 31.
                int numberOfDays = System.DateTime.DaysInMonth(Convert.ToInt16(year), monthNumber);
                obj.studReceipt.paramNames = new object[2];
                obj.studReceipt.paramValues = new object[2];
                obj.studReceipt.paramNames[0] = "month";
                obj.studReceipt.paramNames[1] = "year";
                obj.studReceipt.paramValues[0] = month;
                obj.studReceipt.paramValues[1] = year;
                // DaysInMonth only returns 28 to 31, so exactly one case runs; each builds the
                // report class for that day count, binds repds and assigns it to the report form.
                switch (numberOfDays)
                {
                    case 31:
                        Reports.RptReports.AttendanceSheetRollNoWise report = new global::VELLENO.Reports.RptReports.AttendanceSheetRollNoWise();

                        report.SetDataSource(repds);
                        obj.studReceipt.crystalReport = report;

                        break;
                    case 30:
                        Reports.RptReports.AttendanceSheet30DaysRollNoWise report1 = new global::VELLENO.Reports.RptReports.AttendanceSheet30DaysRollNoWise();

                        report1.SetDataSource(repds);
                        obj.studReceipt.crystalReport = report1;

                        break;
                    case 29:
                        Reports.RptReports.AttendanceSheet29DaysRollNoWise report2 = new global::VELLENO.Reports.RptReports.AttendanceSheet29DaysRollNoWise();

                        report2.SetDataSource(repds);
                        obj.studReceipt.crystalReport = report2;

                        break;
                    case 28:
                        Reports.RptReports.AttendanceSheet28DaysRollNoWise report3 = new global::VELLENO.Reports.RptReports.AttendanceSheet28DaysRollNoWise();

                        report3.SetDataSource(repds);
                        obj.studReceipt.crystalReport = report3;

                        break;


                }
            }
        }
        /// <summary>
        /// Closes the wait dialog and then reports a failure of the background work, warns that
        /// the batch has no active students, or shows the report form.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            // Closing the dialog first ends the modal wait in btnView_Click before any message box
            // appears.
            process.Close();

            if (e.Error != null)
            {
                VELLENO.Class.getSettings.Message_Warning(e.Error.Message);
            }
            else if (!studentfound)
            {
                VELLENO.Class.getSettings.Message_Warning("No student in selected batch.");
                // The report form created in btnView_Click is released because there is nothing to
                // show.
                obj.studReceipt.Dispose();
            }
            else obj.studReceipt.Show();
            
        }
    }
}
