/*
 * Builds an attendance report for one batch on one date and opens it in a report viewer form. The
 * View handler checks the batch and status choices, copies the batch, date and sort choices into
 * fields, then starts a background worker while a modal processing dialog blocks the form. The
 * completion handler closes that dialog and either shows the report or warns and disposes the
 * viewer. The normal worker joins configuration, the batch's students, the date's attendance
 * record and a derived present/absent table into one data set for a Crystal report; the
 * blank-sheet worker, picked by bBlankSheet, only lists the batch's students. Changing the batch
 * or date refreshes a label with the latest attendance date.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class BatchWiseAttendance : Form
    {
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Scratch data set, overwritten by each query in the normal worker.
        /// </summary>
        DataSet ds = new DataSet();
        /// <summary>
        /// Collects the tables the report is bound to; cleared on every View so tables from an
        /// earlier run are not added twice.
        /// </summary>
        DataSet repds = new DataSet();
        /// <summary>
        /// Reset to "0" on every View, so the IN list built from it is never empty even when the
        /// batch has no students.
        /// </summary>
        string studIds = "0";
        string batch = "";
        string batchid = "";
        string strStatus = "";
        /// <summary>
        /// Set by the normal worker and read by the completion handler to pick which warning, if
        /// any, to show.
        /// </summary>
        bool attendancetaken = false;
        bool noStudent = false;
        /// <summary>
        /// Public flag set by the caller before View; it picks the blank-sheet worker and skips
        /// both attendance checks on completion.
        /// </summary>
        public bool bBlankSheet = false;
        DateTime attendanceDate;
        int attendanceid;
        processing process;
        BackgroundWorker worker;

        /// <summary>
        /// At most one of these two holds the sort field; both go to the report as parameters.
        /// </summary>
        private string pAscSortField = "";
        private string pDesSortField = "";  

        public BatchWiseAttendance()
        {
            InitializeComponent();
        }

        private void viewAttendance_Click(object sender, EventArgs e)
        {
            // A new viewer each click, parented to this form's MDI parent so it opens inside the
            // same main window.
            process = new processing();
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            studIds = "0";
            attendanceid = 0;
            ds = new DataSet();
            // Index 0 is treated as no batch chosen.
            if (cmbBatch.SelectedIndex > 0)
            {
                if (chkActive.Checked == false && chkInactive.Checked == false && chkArchive.Checked == false)
                {
                    VELLENO.Class.getSettings.Message_Warning("Select at least one of the option for report generation.");
                }
                else
                {
                    batch = cmbBatch.Text;
                    attendanceDate = dtAttendance.Value;
                    batchid = Convert.ToInt32(cmbBatch.SelectedValue).ToString();
                    repds.Tables.Clear();
                    // Both are cleared first, so with rdbAsc checked and "Reg_No" chosen the
                    // result is Asc "Reg_No", Des ""; with no sort field chosen both stay empty.
                    this.pAscSortField = this.pDesSortField = "";

                    if (cboSortBy.SelectedIndex >= 0)
                    {
                        if (this.rdbAsc.Checked)
                            this.pAscSortField = cboSortBy.Text;
                        else
                            this.pDesSortField = cboSortBy.Text;
                    }

                    // A new worker each click, so handlers never pile up on an earlier worker.
                    worker = new BackgroundWorker();
                    if (bBlankSheet)
                        worker.DoWork += new DoWorkEventHandler(worker_DoWork_Blank);
                    else
                        worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    worker.RunWorkerAsync();
                    // Blocks here until the completion handler closes the dialog; the dialog is
                    // then disposed.
                    process.ShowDialog();   
                    process.Dispose();
                }
            }
            else
            {
                VELLENO.Class.getSettings.Message_Warning("Please select batch.");
                cmbBatch.Focus();
            }
        }

        /// <summary>
        /// Adds tables to repds in this order: Configuration, AttendanceTransaction, StudentReg,
        /// then the derived Presenty table.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("SELECT nStudentID FROM StudentBatch WHERE nBatchID=" + batchid + " AND (nStatus=0 OR nStatus IS NULL)", "StudentBatch");
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // Separates ids with commas, leaving none after the last id.
                if (i < ds.Tables[0].Rows.Count - 1)
                    studIds = studIds + ds.Tables[0].Rows[i][0].ToString() + ",";
                else
                    studIds += ds.Tables[0].Rows[i][0].ToString();
            }
            // The date goes in as an MM/dd/yyyy literal between # marks, matching the date syntax
            // the queries here use.
            string s = "select AttendanceID from AttendanceMaster where BatchId=" + batchid + " and AttendanceDate = #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtAttendance.Value.Date) +"#";
            ds = GetData.getInfo(s, "AttendanceMaster");
            // Only the first matching AttendanceMaster row is used.
            if (ds.Tables[0].Rows.Count > 0)
            {
                attendancetaken = true;
                attendanceid = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                s = "AttendanceID";
                object[] objNames = { s, attendanceid, "StudentID" };
                ds = GetData.GetDataAsOut1("AttendanceTransaction", objNames, 2);
                object[] fields = { "AttendanceID", "StudentID" };
                object[] columns = { "AttendanceID", "StudentID" };
                object[] conditionValue = { "AttendanceID" };
                object[] value = { attendanceid };
                object[] condition = { "=" };
                ds = GetData.GetDataAsOutByCondition("AttendanceTransaction", fields, columns, 2, 0, conditionValue, value, condition);
                repds.Tables.Add(ds.Tables[0].Copy());
                // Status codes match the iif in the next query: 1 Active, 2 Inactive, 3 Archive.
                // Active plus Inactive gives "1,2,", trimmed to "1,2"; View ensures at least one
                // box is checked.
                strStatus = "";
                if (chkActive.Checked)
                {
                    strStatus = 1 +",";
                }                
                if (chkInactive.Checked)
                {
                    strStatus = strStatus + 2 + ",";
                }
                if (chkArchive.Checked)
                {
                    strStatus = strStatus + 3;
                }

                // For active students the iif compares the attendance date with itself, so they
                // always pass; inactive or archived students pass only if StatusDate is on or
                // after the attendance date. For attendance on 10 March, an inactive student with
                // StatusDate 5 March is left out and one with 15 March is kept.
                ds = GetData.getInfo("Select StudID as StudID,FName as FName,LName as LName,Contact as Contact,RegistrationNumber as RegistrationNumber,iif(StudStatus=1,'Active',iif(StudStatus=2,'Inactive','Archive')) as StudStatus From StudentReg where StudID IN (" + studIds + ") AND StudStatus IN (" + strStatus.TrimEnd(',') + ")AND iif(StudStatus=" + 1 + ",#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(Convert.ToDateTime(attendanceDate.ToString("d"))) + "#,StatusDate)>=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(Convert.ToDateTime(attendanceDate.ToString("d"))) + "#", "StudentReg");

                if (ds.Tables[0].Rows.Count < 1)
                {
                    noStudent = true;
                }
                else
                {
                    noStudent = false;
                    repds.Tables.Add(ds.Tables[0].Copy());

                    //for presenty
                    DataTable pre = new DataTable("Presenty");
                    // Each student starts as Absent and becomes Present if any
                    // AttendanceTransaction row's second column (StudentID) equals the StudID;
                    // every student is checked against every transaction row.
                    pre.Columns.Add("StudID", typeof(System.Int32));
                    pre.Columns.Add("Status", typeof(System.String));
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                        {
                            DataRow dr = pre.NewRow();
                            dr["StudID"] = ds.Tables[0].Rows[i][0].ToString();
                            dr["Status"] = "Absent";
                            for (int j = 0; j < repds.Tables["AttendanceTransaction"].Rows.Count; j++)
                            {
                                if (ds.Tables[0].Rows.Count > 0)
                                    if (ds.Tables[0].Rows[i][0].ToString() == repds.Tables["AttendanceTransaction"].Rows[j][1].ToString())
                                    {
                                        dr["Status"] = "Present";
                                    }
                            }
                            pre.Rows.Add(dr);
                        }
                    }

                    repds.Tables.Add(pre);

                    // Names and values are paired by index, four of each.
                    obj.studReceipt.paramNames = new object[4];
                    obj.studReceipt.paramValues = new object[4];
                    obj.studReceipt.paramNames[0] = "date";
                    obj.studReceipt.paramNames[1] = "batch";
                    obj.studReceipt.paramNames[2] = "AscSortField";
                    obj.studReceipt.paramNames[3] = "DesSortField";

                    obj.studReceipt.paramValues[0] = dtAttendance.Value;
                    obj.studReceipt.paramValues[1] = batch;
                    obj.studReceipt.paramValues[2] = this.pAscSortField;
                    obj.studReceipt.paramValues[3] = this.pDesSortField;

                    VELLENO.Reports.RptReports.StudentAttendance attendance = new VELLENO.Reports.RptReports.StudentAttendance();
                    // The Images subtable gets the logo before the main data set is bound.
                    attendance.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
                    attendance.SetDataSource(repds);
                    obj.studReceipt.crystalReport = attendance;
                }
            }
            else
            {
                attendancetaken = false;
            }
        }

        /// <summary>
        /// Works on local data sets, so the ds and repds fields keep their values; the student
        /// table is named OutstandingSummary and the batch parameter is "batchname", not "batch".
        /// </summary>
        private void worker_DoWork_Blank(object sender, DoWorkEventArgs e)
        {
            DataSet ds = new DataSet();
            DataSet repds = new DataSet();
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Takes only students with nStatus 0 in the batch, ordered by registration number and
            // then by name.
            ds = GetData.getInfo("SELECT (sr.FName &' '& sr.MName&' '&sr.LName) AS Name,sr.RegistrationNumber AS RegNo FROM StudentReg sr INNER JOIN StudentBatch sb ON sb.nStudentId=sr.StudId WHERE sb.nStatus=0 AND nBatchId=" + batchid + " ORDER BY sr.RegistrationNumber,sr.FName,sr.MName,sr.LName", "OutstandingSummary");
            repds.Tables.Add(ds.Tables[0].Copy());
            obj.studReceipt.paramNames = new object[4];
            obj.studReceipt.paramValues = new object[4];
            obj.studReceipt.paramNames[0] = "date";
            obj.studReceipt.paramNames[1] = "batchname";
            obj.studReceipt.paramNames[2] = "AscSortField";
            obj.studReceipt.paramNames[3] = "DesSortField";
            obj.studReceipt.paramValues[0] = dtAttendance.Value;
            obj.studReceipt.paramValues[1] = batch;
            obj.studReceipt.paramValues[2] = this.pAscSortField;
            obj.studReceipt.paramValues[3] = this.pDesSortField;
            VELLENO.Reports.RptReports.rptBlankAttendanceSheet blank = new VELLENO.Reports.RptReports.rptBlankAttendanceSheet();
            blank.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
            blank.SetDataSource(repds);
            obj.studReceipt.crystalReport = blank;
        }

        /// <summary>
        /// Runs on the UI thread once DoWork ends; the dialog is closed first so any warning is not
        /// hidden behind it.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            // e.Error carries an exception thrown in DoWork; the viewer is then left unshown.
            if (e.Error != null)
            {
                VELLENO.Class.getSettings.Message_Warning(e.Error.Message);
                return;
            }
            // Blank sheets skip both checks because the blank worker sets neither flag.
            if (!bBlankSheet)
            {
                if (!attendancetaken)
                {
                    VELLENO.Class.getSettings.Message_Warning("No Attendance Taken For the Selected Batch on the Date Entered");
                    obj.studReceipt.Dispose();
                    return;
                }

                if (noStudent)
                {
                    VELLENO.Class.getSettings.Message_Warning("There are no students found matching the specified criteria.");
                    obj.studReceipt.Dispose();
                    return;
                }
            }
            obj.studReceipt.Show();
        }

        private void BatchWiseAttendance_Load(object sender, EventArgs e)
        {
            dtAttendance.Format = DateTimePickerFormat.Custom;
            dtAttendance.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
            // The true argument and the index-0 check in View and getLastAttendanceDate go
            // together.
            GetData.Fillcombo(cmbBatch, "Batch", "BatchName", "nBatchID", true, "BatchName");

            // Fills the label once at load, before the user changes anything.
            getLastAttendanceDate();
        }

        /// <summary>
        /// Finds the latest attendance date on or before the picker's date, for the chosen batch or
        /// for all batches when none is chosen. The AttendanceId&lt;&gt;0 clause lets every
        /// optional filter start with AND.
        /// </summary>
        private void getLastAttendanceDate()
        {
            string s = "";
            string f = " AND AttendanceDate <= #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtAttendance.Value.Date) + "# ";
            if (cmbBatch.SelectedIndex>0 )                
                f = f + " AND BatchId=" + Convert.ToInt32(cmbBatch.SelectedValue);
            s = "SELECT MAX( AttendanceDate) FROM AttendanceMaster WHERE AttendanceId<>0 " + f;

            DataSet ds = GetData.getInfo(s, "Attendance");
            DateTime dt = new DateTime();

            // MAX over no rows gives a null, which turns into an empty string here and clears the
            // label.
            if (string.IsNullOrEmpty(ds.Tables[0].Rows[0][0].ToString()) == false)
            {
                dt = Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
                // Uses a fixed dd/MM/yyyy format, not the date format set on the picker.
                lblShowLastAttDate.Text = "Last Attendance Taken :" + dt.ToString("dd/MM/yyyy");
            }
            else
                lblShowLastAttDate.Text = "";
        }

        private void BatchWiseAttendance_Resize(object sender, EventArgs e)
        {
            // Resizing is handed to the shared Validation helper.
            val.SetFrmSize(this);
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void cmbBatch_SelectedIndexChanged(object sender, EventArgs e)
        {
            getLastAttendanceDate();
        }

        private void dtAttendance_ValueChanged(object sender, EventArgs e)
        {
            getLastAttendanceDate();
        }
    }
}
