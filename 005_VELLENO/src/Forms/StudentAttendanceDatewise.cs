/*
 * Builds one student's attendance report over a date range within a batch. Load fills the batch
 * list and shows the latest attendance date. Picking a batch, or changing the status checkboxes,
 * refills the student list. View checks the input and copies the selections into fields, then
 * starts a background worker. The worker queries the batch's attendance sessions, finds the ones
 * this student attended, builds a Present/Absent table and attaches the report to obj.studReceipt.
 * The completion handler closes the wait dialog and then either shows or disposes that report
 * form.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
    public partial class StudentAttendanceDatewise : Form
    {
        /// <summary>
        /// A new worker is created and wired on each View click, so handlers never pile up on one
        /// instance.
        /// </summary>
        private BackgroundWorker worker;
        /// <summary>
        /// Shown modally after RunWorkerAsync, so the click handler blocks here until
        /// worker_RunWorkerCompleted closes it.
        /// </summary>
        processing process;
        public StudentAttendanceDatewise()
        {
            InitializeComponent();
        }
              
        /// <summary>
        /// Switches both pickers to the configured date format, fills the batch combo, then looks
        /// up the date of the highest AttendanceID to show as the last attendance taken.
        /// </summary>
        private void StudentAttendanceDatewise_Load(object sender, EventArgs e)
        {
            dtToDate.CustomFormat = getSettings.s_sDateFormat;
            dtToDate.Format = DateTimePickerFormat.Custom;
            dtFromDate.CustomFormat = getSettings.s_sDateFormat;
            dtFromDate.Format = DateTimePickerFormat.Custom;
            GetData.Fillcombo(cmbBatch1, "Batch", "BatchName", "nBatchID", true, "BatchName");
            DataSet ds = new DataSet();
            ds = GetData.getInfo("Select Max(AttendanceID) from AttendanceMaster", "AttendanceMaster");
            // Max over an empty table yields DBNull, whose ToString is empty; in that case both
            // last-date labels are hidden instead of parsing a date.
            if (ds.Tables[0].Rows[0][0].ToString() != "")
            {
                ds = GetData.getInfo("Select AttendanceDate from AttendanceMaster where AttendanceID="
                + Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()), "AttendanceMaster");
                DateTime dt = Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
                lblShowLastAttDate.Text = dt.ToString(getSettings.s_sDateFormat);
            }
            else
            {
                lblShowLastAttDate.Visible = false;
                lblLastAttTaken.Visible = false;
            }
        }
        private void StudentAttendanceDatewise_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }
        private void comButton1_Click(object sender, EventArgs e)
        {
            attIDs.Clear();
            attendedIDs.Clear();
            // Only the date parts are compared, so time-of-day on the pickers never triggers this
            // warning.
            if (dtFromDate.Value.Date > dtToDate.Value.Date)
            {
                VELLENO.Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            }
            else if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
            {
                VELLENO.Class.getSettings.Message_Warning("Please Select at least one option for report generation");
            }
            else
            {
                studentname = cmbStudent.Text;
                // The 'as' cast gives null when nothing is selected or the value is not a string,
                // and that is handled the same as "0".
                studentid = cmbStudent.SelectedValue as string;
                if (string.IsNullOrEmpty(studentid) | studentid == "0")
                {
                    studentid = "0";
                    studentname = "";
                    VELLENO.Class.getSettings.Message_Warning("Please Select Student Name");
                    cmbStudent.Focus();
                }
                else
                {
                    batchname = cmbBatch1.Text;
                    batchid = cmbBatch1.SelectedValue.ToString();
                    // Order matters here: the report form must exist before the worker sets its
                    // parameters, and both handlers are attached before RunWorkerAsync.
                    process = new processing();
                    obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                    obj.studReceipt.MdiParent = this.MdiParent;
                    worker = new BackgroundWorker();
                    worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    worker.RunWorkerAsync();
                    process.ShowDialog();
                }
            }
        }
        /// <summary>
        /// These are captured on the UI thread in the View click and read by worker_DoWork.
        /// </summary>
        private string studentname, studentid, batchname, batchid;
        private VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        private Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        private ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        DataSet repds = new DataSet();
        string strStatus = "";
        /// <summary>
        /// Set true at the start of each run and false when the range has no sessions; the
        /// completion handler uses it to choose between showing and disposing the report form.
        /// </summary>
        bool attendancetaken = false;
        DateTime restrictDt;
        /// <summary>
        /// Maps each session's AttendanceID (as a string) to the value in the third column of its
        /// AttendanceMaster row, which later becomes the report date.
        /// </summary>
        Hashtable attIDs = new Hashtable();
        /// <summary>
        /// Session IDs, as strings, for which the selected student has an AttendanceTransaction
        /// row.
        /// </summary>
        ArrayList attendedIDs = new ArrayList();
        string strRestrictDt = "";
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Clearing first keeps a repeated View from adding a second copy of the Configuration
            // table.
            repds.Tables.Clear();
            attendancetaken = true;
            string fetchIDs = "0";
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Restricts sessions to the chosen batch and the inclusive date range, using
            // #-delimited date literals, ordered by date.
            string q = "select * from AttendanceMaster where BatchId = " + batchid +
                "and AttendanceDate between #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date) +
                "# AND #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date) + "# order by AttendanceDate";
            ds = GetData.getInfo(q, "AttendanceMaster");
            if (!(ds.Tables[0].Rows.Count > 0))
            {
                attendancetaken = false;
            }
            else
            {
                // Joins the session IDs with commas, with no comma after the last one, for the IN
                // condition below, and records each ID and date in attIDs.
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    if (i < ds.Tables[0].Rows.Count - 1)
                        fetchIDs += ds.Tables[0].Rows[i][0].ToString() + ",";
                    else
                        fetchIDs += ds.Tables[0].Rows[i][0].ToString();
                    attIDs.Add(ds.Tables[0].Rows[i][0].ToString(), ds.Tables[0].Rows[i][2].ToString());
                }
                // Parallel arrays describe two conditions on AttendanceTransaction: AttendanceID
                // IN the joined list, and StudentID = the selected student.
                object[] fields = new object[2];
                object[] parm = new object[2];
                object[] con = new object[2];
                object[] equals = new object[2];
                object[] to = new object[2];
                fields[0] = "AttendanceID";
                parm[0] = "AttendanceID";
                fields[1] = "StudentID";
                parm[1] = "StudentID";
                con[0] = "AttendanceID";
                con[1] = "StudentID";
                equals[0] = fetchIDs;
                equals[1] = studentid;
                to[0] = "IN";
                to[1] = "=";
                ds = GetData.GetDataAsOutByCondition("AttendanceTransaction", fields, parm, 2, 1, con, equals, to);
                // The first column of each returned row is taken as a session the student
                // attended.
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    attendedIDs.Add(ds.Tables[0].Rows[i][0].ToString());
                }
                if (attIDs.Count == 0)
                {
                    VELLENO.Class.getSettings.Message_Warning("There are No Records To Show");
                }
                else
                {
                    // One row per session in range: its ID, its date, and Present or Absent.
                    DataTable dt = new DataTable("studentpresenty");
                    dt.Columns.Add("AttendanceID", typeof(int));
                    dt.Columns.Add("PDate", typeof(DateTime));
                    dt.Columns.Add("Status", typeof(string));
                    // Hashtable enumeration does not follow insertion order, so rows are added in
                    // no particular date order.
                    foreach (string item in attIDs.Keys)
                    {
                        DataRow dr = dt.NewRow();
                        dr["AttendanceID"] = Convert.ToInt32(item);
                        dr["PDate"] = attIDs[item].ToString();
                        // Matches by string value. For example, session key "15" is Present only
                        // if the transaction query returned "15".
                        if (attendedIDs.Contains(item))
                            dr["Status"] = "Present";
                        else
                            dr["Status"] = "Absent";
                        dt.Rows.Add(dr);
                    }
                    repds.Tables.Add(dt);
                    // Report parameters are paired by index: 0 sname, 1 batch, 2 fromdate, 3
                    // todate. The values below are assigned out of order but to matching slots.
                    obj.studReceipt.paramNames = new object[4];
                    obj.studReceipt.paramValues = new object[4];
                    obj.studReceipt.paramNames[0] = "sname";
                    obj.studReceipt.paramNames[1] = "batch";
                    obj.studReceipt.paramNames[2] = "fromdate";
                    obj.studReceipt.paramNames[3] = "todate";
                    obj.studReceipt.paramValues[2] = dtFromDate.Value;
                    obj.studReceipt.paramValues[3] = dtToDate.Value;
                    obj.studReceipt.paramValues[1] = batchname;
                    obj.studReceipt.paramValues[0] = studentname;
                    VELLENO.Reports.RptReports.studentAttendanceDatewise repdoc = new VELLENO.Reports.RptReports.studentAttendanceDatewise();
                    // The Images table gets its data separately from GetLogo. The rest of the
                    // report reads repds, which holds Configuration and studentpresenty.
                    repdoc.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
                    repdoc.SetDataSource(repds);
                    obj.studReceipt.crystalReport = repdoc;
                }
            }
        }
        /// <summary>
        /// Runs back on the UI thread. Closing the dialog first lets process.ShowDialog in the
        /// click handler return.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            if (e.Error != null)
            {
                VELLENO.Class.getSettings.Message_Warning(e.Error.Message);
            }
            else if (!attendancetaken)
            {
                VELLENO.Class.getSettings.Message_Warning("No attendance taken for the selected Student on the date range entered.");
                obj.studReceipt.Dispose();
            }
            else
            obj.studReceipt.Show();
        }
        private void comButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Acts only when SelectedIndex is above 0. It reads the batch's student IDs, and when
        /// there are any it rebuilds strStatus from the checkboxes and refills the student combo.
        /// </summary>
        private void cmbBatch1_SelectedIndexChanged(object sender, EventArgs e)
        {
            int BatchID;
            DataSet DS = new DataSet();
            DataSet DSStudentID = new DataSet();
            DataSet DSUnderFeeItem = new DataSet();
            if (cmbBatch1.SelectedIndex > 0)
            {
                BatchID = Convert.ToInt32(cmbBatch1.SelectedValue);
                object[] param = new object[3];
                param[0] = "nBatchID";
                param[1] = BatchID;
                param[2] = "nStudentID";
                DS = GetData.GetDataAsOut1("StudentBatch", param, 2);
                string Ids = "";
                for (int i = 0; i < DS.Tables[0].Rows.Count; i++)
                {
                    Ids = Ids + DS.Tables[0].Rows[i][0].ToString() + ",";
                }
                if (Ids != "")
                {
                    int index = Ids.LastIndexOf(",");
                    Ids = Ids.Remove(index, 1);
                    object[] edPrm = new object[1];
                    object[] edFltr = new object[1];
                    object[] edCnd = new object[1];

                    edPrm[0] = "StudID";
                    edFltr[0] = Ids;
                    edCnd[0] = "IN";

                    // Status codes are joined from the checked boxes. For example, Active and
                    // Archive give "1,3", while Active and Inactive alone give "1,2,", whose
                    // trailing comma is trimmed before use.
                    strStatus = "";
                    if (chkActive.Checked)
                        strStatus = 1 + ",";
                    if (chkInactive.Checked)
                        strStatus = strStatus + 2 + ",";
                    if (chkArchive.Checked)
                        strStatus = strStatus + 3;
                    fillStudCom_AccChk();
                }
            }
        }
        /// <summary>
        /// Repopulates cmbStudent with students of the selected batch whose StudStatus is among the
        /// checked status codes. If no box is checked it warns and leaves the list as it was.
        /// </summary>
        private void fillStudCom_AccChk()
        {
            int BatchID;
            DataSet DS = new DataSet();
            DataSet DSStudentID = new DataSet();
            DataSet DSUnderFeeItem = new DataSet();
            if (cmbBatch1.SelectedIndex > 0)
            {
                if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
                {
                    VELLENO.Class.getSettings.Message_Warning("Please select at least one option for report generation.");
                }
                else
                {
                    BatchID = Convert.ToInt32(cmbBatch1.SelectedValue);
                    object[] param = new object[3];
                    param[0] = "nBatchID";
                    param[1] = BatchID;
                    param[2] = "nStudentID";
                    DS = GetData.GetDataAsOut1("StudentBatch", param, 2);
                    string Ids = "";
                    for (int i = 0; i < DS.Tables[0].Rows.Count; i++)
                    {
                        Ids = Ids + DS.Tables[0].Rows[i][0].ToString() + ",";
                    }
                    if (Ids != "")
                    {
                        // Drops the final separator, so "4,7," becomes "4,7".
                        int index = Ids.LastIndexOf(",");
                        Ids = Ids.Remove(index, 1);
                        
                        
                        object[] edPrm1 = new object[2];
                        object[] edFltr1 = new object[2];
                        object[] edCnd1 = new object[2];
                        edPrm1[0] = "StudID";
                        edPrm1[1] = "StudStatus";
                        edFltr1[0] = Ids;
                        edFltr1[1] = strStatus.TrimEnd(',');
                        
                        edCnd1[0] = "IN";
                        edCnd1[1] = "IN";
                        // Shows each student as first, middle and last name joined by spaces. The
                        // combo value is StudID and the list is sorted by FName.
                        GetData.Fillcombo(this.cmbStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", edPrm1, edFltr1, edCnd1, 1, true, "FName");
                    }
                }
            }
        }

        /// <summary>
        /// Marks the from-date picker as the one to reset if its new date is in the future.
        /// </summary>
        private void dtFromDate_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dtFromDate.Value.Date;
            strRestrictDt = "todate";
            funRestrDt();
        }

        private void dtToDate_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dtToDate.Value.Date;
            strRestrictDt = "";
            funRestrDt();
        }
        /// <summary>
        /// Pulls whichever picker just changed back to today when it holds a future date. That
        /// assignment raises ValueChanged again, but today is not later than today, so it stops
        /// there.
        /// </summary>
        public void funRestrDt()
        {
            if (restrictDt > DateTime.Now.Date)
            {
                if (strRestrictDt == "todate")
                {
                    dtFromDate.Value = DateTime.Now.Date;
                    dtFromDate.Focus();
                }
                else
                {
                    dtToDate.Value = DateTime.Now.Date;
                    dtToDate.Focus();
                }
            }
        }

        /// <summary>
        /// Selects the first student entry the combo reports as matching the typed text. When
        /// nothing matches, the current selection stays.
        /// </summary>
        private void txtIncSearch_TextChanged(object sender, EventArgs e)
        {
            int index = cmbStudent.FindString(txtIncSearch.Text);
            if (index >= 0)
            {
                cmbStudent.SelectedIndex = index;
            }
        }

        /// <summary>
        /// Each status checkbox rebuilds strStatus the same way and refills the student list, which
        /// does nothing unless a batch is selected.
        /// </summary>
        private void chkActive_CheckedChanged(object sender, EventArgs e)
        {
            strStatus = "";
            if (chkActive.Checked)
                strStatus = 1 + ",";
            if (chkInactive.Checked)
                strStatus = strStatus + 2 + ",";
            if (chkArchive.Checked)
                strStatus = strStatus + 3;
            fillStudCom_AccChk();
        }

        private void chkInactive_CheckedChanged(object sender, EventArgs e)
        {
            strStatus = "";
            if (chkActive.Checked)
                strStatus = 1 + ",";
            if (chkInactive.Checked)
                strStatus = strStatus + 2 + ",";
            if (chkArchive.Checked)
                strStatus = strStatus + 3;
            fillStudCom_AccChk();
        }

        private void chkArchive_CheckedChanged(object sender, EventArgs e)
        {
            strStatus = "";
            if (chkActive.Checked)
                strStatus = 1 + ",";
            if (chkInactive.Checked)
                strStatus = strStatus + 2 + ",";
            if (chkArchive.Checked)
                strStatus = strStatus + 3;
            fillStudCom_AccChk();
        }
    }
}
