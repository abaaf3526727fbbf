/*
 * Lets the user pick a from/to date range and shows a trainer attendance report for it. On load it
 * shows the latest recorded attendance date. View checks the range, then runs the queries on a
 * BackgroundWorker while a modal processing dialog blocks the form. worker_DoWork fills repds with
 * configuration, attendance rows and the names of the trainers those rows reference, builds the
 * report and hands it to a receipt form held in obj. worker_RunWorkerCompleted closes the dialog
 * and either shows that form or disposes it, and leaving either date picker pulls a future date
 * back to today.
 */
namespace VELLENO.Forms
{
    using System;
    using System.Configuration;
    using System.ComponentModel;
    using System.Data;
    using System.Linq;
    using System.Windows.Forms;

    using VELLENO.Class;
    using System.Data.OleDb;
    using VELLENO.Reports.ReportsForm;
    using VELLENO.Reports.RptReports;
    using VELLENO.UserComponents;
    using VELLENO.Forms;
    using CrystalDecisions;
    using CrystalDecisions.CrystalReports;
    using CrystalDecisions.Windows.Forms;
    public partial class DateWiseStaffAttRpt : Form
    {
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        DataSet repds = new DataSet();
        /// <summary>
        /// The worker sets this when at least one attendance row falls in the range; the completed
        /// handler then uses it to choose between showing the report and a warning.
        /// </summary>
        bool attendancetaken = false;
        string trainerID = "0";
        private BackgroundWorker worker;
        private processing process;
        /// <summary>
        /// restrictDt holds the date just left, and strRestrictDt records which picker it came
        /// from: "todate" for the from picker, empty for the to picker.
        /// </summary>
        DateTime restrictDt;
        string strRestrictDt = "";
        public DateWiseStaffAttRpt()
        {
            InitializeComponent();
        }

        private void DateWiseStaffAttRpt_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void DateWiseStaffAttRpt_Load(object sender, EventArgs e)
        {
            dtFromDate.Format = DateTimePickerFormat.Custom;
            dtFromDate.CustomFormat = getSettings.s_sDateFormat;
            dtToDate.Format = DateTimePickerFormat.Custom;
            dtToDate.CustomFormat = getSettings.s_sDateFormat;
            // Max without grouping returns one row even when the table is empty; its null value
            // turns into "" through ToString, which hides both labels.
            ds = GetData.getInfo("Select Max(AttendanceDate) from TrainerAttendanceMaster", "TrainerAttendanceMaster");
            if (ds.Tables[0].Rows.Count > 0)
            {
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                {
                    lblLastAttTaken.Visible = true;
                    DateTime s = Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
                    lblShowLastAttDate.Text = s.ToString(getSettings.s_sDateFormat);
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

        private void btnView_Click(object sender, EventArgs e)
        {
            process = new processing();
          // Only a from date later than the to date is rejected, so a single-day range with equal
          // dates is allowed.
          if (dtFromDate.Value.Date > dtToDate.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            }
            else
            {
            // repds is reused across clicks, so its tables are cleared before the worker adds new
            // ones.
            repds.Tables.Clear();

            // The receipt form is created on the UI thread, so the worker only sets its properties
            // and the completed handler can show or dispose it.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            worker = new BackgroundWorker();
            worker.DoWork += new DoWorkEventHandler(worker_DoWork);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            worker.RunWorkerAsync();
            // ShowDialog blocks here until worker_RunWorkerCompleted closes the dialog, so Dispose
            // runs only after the worker has finished.
            process.ShowDialog();
            process.Dispose();
            }
        }
       
        /// <summary>
        /// Tables are added to repds in this order: Configuration, StaffAttendance, TrainerDetails.
        /// The logo goes into the report's Images table separately.
        /// </summary>
        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            trainerID = "0";
            attendancetaken = false;
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Dates are sent month-day-year inside # delimiters, the date literal form of this SQL
            // dialect, and between includes both end dates.
            ds = GetData.getInfo("Select TrainerAttendanceTransaction.TrainerID,TrainerAttendanceTransaction.Duration,iif(TrainerAttendanceTransaction.Present=true,'Present','Absent') as Present,TrainerAttendanceMaster.AttendanceDate from TrainerAttendanceTransaction inner join TrainerAttendanceMaster on TrainerAttendanceMaster.TAttendanceID=TrainerAttendanceTransaction.TAttendanceID where TrainerAttendanceMaster.AttendanceDate between #"
            + getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date) + "#", "StaffAttendance");
            if (ds.Tables[0].Rows.Count > 0)
                attendancetaken = true;
            repds.Tables.Add(ds.Tables[0].Copy());
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // The list starts from "0" so the IN clause is never empty. IDs 4 and 7 give
                // "04,7,", which is trimmed to "04,7"; with no rows the query becomes IN (0).
                trainerID = trainerID + ds.Tables[0].Rows[i][0].ToString() + ",";
            }
            ds = GetData.getInfo("Select TrainerID,F_Name,L_Name from TrainerDetails where TrainerID IN (" + trainerID.TrimEnd(',') + ")", "TrainerDetails");
            repds.Tables.Add(ds.Tables[0].Copy());
            /////Start Report Data
            DateWiseStaffAttendanceRpt report = new DateWiseStaffAttendanceRpt();
            report.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            // Parameter names and values are paired by index, so both arrays must keep the same
            // order.
            obj.studReceipt.paramNames = new object[2];
            obj.studReceipt.paramValues = new object[2];
            obj.studReceipt.paramNames[0] = "FromDate";
            obj.studReceipt.paramValues[0] = dtFromDate.Value;
            obj.studReceipt.paramNames[1] = "ToDate";
            obj.studReceipt.paramValues[1] = dtToDate.Value;
            report.SetDataSource(repds);
            obj.studReceipt.crystalReport = report;
            //End Report Data
        }
        /// <summary>
        /// An exception thrown in DoWork arrives in e.Error. In that case, and when no attendance
        /// rows matched, the prepared form is disposed instead of shown.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            if (e.Error != null)
            {
                obj.studReceipt.Dispose();
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!attendancetaken)
            {
                obj.studReceipt.Dispose();
                getSettings.Message_Warning("No Attendance Taken on the Date Range Entered");
            }

            else
                obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Checks the from date against today when focus leaves that picker.
        /// </summary>
        private void dtFromDate_Leave(object sender, EventArgs e)
        {
            restrictDt = dtFromDate.Value.Date;
            strRestrictDt = "todate";
            funRestrDt();
        }

        private void dtToDate_Leave(object sender, EventArgs e)
        {
            restrictDt = dtToDate.Value.Date;
            strRestrictDt = "";
            funRestrDt();
        }

        /// <summary>
        /// Only future dates are changed; today and past dates pass. The from picker is reset and
        /// refocused when strRestrictDt is "todate", and the to picker otherwise.
        /// </summary>
        public void funRestrDt()
        {
            if (restrictDt > DateTime.Now.Date)
            {
                if (strRestrictDt == "todate")
                {
                    dtFromDate.Value = DateTime.Now.Date;
                    getSettings.Message_Warning("From date cannot be future date.");
                    dtFromDate.Focus();
                }
                else
                {
                    dtToDate.Value = DateTime.Now.Date;
                    getSettings.Message_Warning("To date cannot be future date.");
                    dtToDate.Focus();
                }
            }
        }
    }
}
