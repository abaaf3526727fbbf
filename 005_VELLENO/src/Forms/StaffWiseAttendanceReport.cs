/*
 * Lets the user pick a staff member and a date range, then builds an attendance report for them on
 * a background worker while a modal processing dialog is shown. Load fills the staff combo behind
 * a "Select" placeholder row and shows the latest attendance date on record. View validates the
 * input, resets the shared fields, creates a fresh report window and starts the worker. The worker
 * fills repds and the window's report and parameters, and the completion handler then shows or
 * releases that window. The date pickers' change handlers pull any future date back to today.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    public partial class StaffWiseAttendanceReport : Form
    {
        private Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Scratch set reused by each query, both in Load and in the worker; every call replaces
        /// it.
        /// </summary>
        private DataSet ds = new DataSet();
        /// <summary>
        /// Tables handed to the report, in order: Configuration first, then StaffAttendance.
        /// </summary>
        DataSet repds = new DataSet();
        /// <summary>
        /// "todate" marks a change from the From picker; any other value means the To picker.
        /// </summary>
        string strRestrictDt = "";
        /// <summary>
        /// Set by the worker when the range has rows, read by the completion handler.
        /// </summary>
        bool attendancetaken = false;
        /// <summary>
        /// Taken from the combo before the worker starts, then used in its query and as the
        /// TrainerName parameter.
        /// </summary>
        int trainerID = 0;
        string TrainerName = "";

        public StaffWiseAttendanceReport()
        {
            InitializeComponent();
        }

        private void StaffAttendanceReport_Load(object sender, EventArgs e)
        {
            dtFromDate.Format = DateTimePickerFormat.Custom;
            dtFromDate.CustomFormat = getSettings.s_sDateFormat;

            dtToDate.Format = DateTimePickerFormat.Custom;
            dtToDate.CustomFormat = getSettings.s_sDateFormat;
            
            SetInstructor();
            
            // An aggregate returns one row even on an empty table, with a database null whose text
            // is empty, so that case reaches the inner else and hides both labels.
            ds = GetData.getInfo("Select Max(AttendanceDate) from TrainerAttendanceMaster", "TrainerAttendanceMaster");
            if (ds.Tables[0].Rows.Count > 0)
            {
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                {
                    lblLastAttTaken.Visible = true;
                    // Parsed with the current culture, then shown in the configured date format.
                    DateTime lastatt = Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
                    lblShowLastAttDate.Text = lastatt.ToString(getSettings.s_sDateFormat);
                }
                else
                {
                    lblLastAttTaken.Visible = false;
                    lblShowLastAttDate.Visible = false;
                }
            }
            else
            {
                lblLastAttTaken.Visible = true;
                lblShowLastAttDate.Visible = false;
            }
        }

        private void StaffAttendanceReport_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            process = new processing();
            

            // Only the date parts are compared, so the pickers' time of day has no effect.
            if (dtFromDate.Value.Date > dtToDate.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            }
            else if (ddlTrainerName.SelectedIndex == 0)
            {
                getSettings.Message_Warning("Please select trainer.");
            }
            else
            {
                trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                TrainerName = ddlTrainerName.Text;
                // Cleared so that a repeated View does not pile more tables on top of an earlier
                // run's.
                repds.Tables.Clear();
                attendancetaken = false;
                obj.studReceipt = new frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                worker = new BackgroundWorker();
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
                // Started before ShowDialog because ShowDialog does not return until the
                // completion handler closes the dialog.
                process.ShowDialog();
            }
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());

            // The dates go into # delimiters as text from get_set_Date_MMddyyyy, and between
            // includes both ends. iif turns the Present flag into the text 'Present' or 'Absent'.
            ds = GetData.getInfo("Select TrainerAttendanceTransaction.TrainerID,TrainerAttendanceTransaction.Duration,iif(TrainerAttendanceTransaction.Present=true,'Present','Absent') as Present,TrainerAttendanceMaster.AttendanceDate from TrainerAttendanceTransaction inner join TrainerAttendanceMaster on TrainerAttendanceMaster.TAttendanceID=TrainerAttendanceTransaction.TAttendanceID where TrainerAttendanceMaster.AttendanceDate between #" + getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date) + "# and TrainerAttendanceTransaction.TrainerID=" + trainerID, "StaffAttendance");
            if (ds.Tables[0].Rows.Count > 0) attendancetaken = true;
            // Copied because a DataTable can belong to only one DataSet at a time.
            repds.Tables.Add(ds.Tables[0].Copy());
            VELLENO.Reports.RptReports.StaffWiseAttendanceReport objrpt = new VELLENO.Reports.RptReports.StaffWiseAttendanceReport();
            // The Images table is fed separately from GetLogo, not through repds.
            objrpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            // Parallel arrays: name i pairs with value i.
            obj.studReceipt.paramNames = new object[3];
            obj.studReceipt.paramValues = new object[3];
            obj.studReceipt.paramNames[0] = "FromDate";
            obj.studReceipt.paramValues[0] = dtFromDate.Value;
            obj.studReceipt.paramNames[1] = "ToDate";
            obj.studReceipt.paramValues[1] = dtToDate.Value;
            obj.studReceipt.paramNames[2] = "TrainerName";
            obj.studReceipt.paramValues[2] = TrainerName;
            objrpt.SetDataSource(repds);
            obj.studReceipt.crystalReport = objrpt;
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Closing the dialog lets ShowDialog in btnView_Click return.
            process.Close();
            // A failed run or no rows in the range means the report window is released unshown.
            if (e.Error != null)
            {
                DisposeReportWindow();
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!attendancetaken)
            {
                DisposeReportWindow();
                getSettings.Message_Warning("No Attendance Taken For the Selected Staff on the Date Range Entered");
            }
            else 
                obj.studReceipt.Show();
        }

        private void DisposeReportWindow()
        {
            // If the worker failed before assigning crystalReport, it is null, the cast yields
            // null and only the window is disposed.
            IDisposable rpt = obj.studReceipt.crystalReport as IDisposable;
            if (rpt != null) rpt.Dispose();
            obj.studReceipt.Dispose();
        }

        /// <summary>
        /// When the date just picked is after today, resets the picker that changed to today and
        /// focuses it. For example, From set to tomorrow gives "todate", so dtFromDate becomes
        /// today. That raises ValueChanged again with today, which passes the check and ends there.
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

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// The date-only value of whichever picker changed last.
        /// </summary>
        DateTime restrictDt;

        /// <summary>
        /// Builds the combo source: row (0, "Select") first, then each trainer as ID plus "F_Name
        /// L_Name", ordered by first name. ID becomes SelectedValue, which btnView_Click reads.
        /// </summary>
        private void SetInstructor()
        {
            DataTable dt = new DataTable("TrainerDetails");
            DataSet adptrainerDetails = new DataSet();
            DataSet ds1 = new DataSet();
            dt.Columns.Add("ID");
            dt.Columns.Add("Name");
            dt.Rows.Add(0, "Select");
            ds1.Tables.Add(dt);
            object[] colValues = new object[3];
            object[] destCol = new object[3];
            object[] col = new object[1];
            colValues[0] = "TrainerID";
            colValues[1] = "F_Name";
            colValues[2] = "L_Name";
            destCol[0] = "ID";
            destCol[1] = "Name";
            destCol[2] = "LName";
            adptrainerDetails = GetData.getInfo("Select TrainerID,F_Name,L_Name from TrainerDetails order by F_Name", "TrainerDetails");
            for (int i = 0; i < adptrainerDetails.Tables[0].Rows.Count; i++)
            {
                // A null last name converts to empty text, leaving just the first name and a
                // trailing space.
                ds1.Tables[0].Rows.Add((adptrainerDetails.Tables[0].Rows[i].ItemArray[0]), (adptrainerDetails.Tables[0].Rows[i].ItemArray[1]) + " " + (adptrainerDetails.Tables[0].Rows[i].ItemArray[2]));
            }
            ddlTrainerName.DataSource = ds1.Tables["TrainerDetails"];
            ddlTrainerName.ValueMember = "ID";
            ddlTrainerName.DisplayMember = "Name";
        }
    }
}
