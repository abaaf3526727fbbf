/*
 * Builds a subject-wise followup report from a course, a subject, a date range and a
 * productive/unproductive/all status choice. Load fills the course combo, and choosing a course
 * refills the subject combo with a "Select" row at index 0. cmdShow_Click checks the choices,
 * copies the course and subject into fields, starts a BackgroundWorker and shows a modal
 * processing dialog. worker_DoWork runs the queries into repds and attaches the report and its
 * parameters to obj.studReceipt. worker_RunWorkerCompleted closes the dialog and either shows or
 * disposes the report window, depending on the followingfound flag set during the work.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using VELLENO.Reports.RptReports;
using VELLENO.Class;
using VELLENO.UserComponents;


namespace VELLENO.Forms
{
    public partial class SubjectwiseEnquiryFollowup : Form
    {
        /// <summary>
        /// Receives copies of the query results in this order: Configuration, FollowupDetails,
        /// StudentReg, Users, FollowupStatus; it becomes the report's data source.
        /// </summary>
        private DataSet repds;
        private BackgroundWorker worker;

        private Validation val = new Validation();
        private clsGetData GetData = new clsGetData();
        private ObjectClass obj = new ObjectClass();

        /// <summary>
        /// Scratch result that worker_DoWork reassigns for each query in turn.
        /// </summary>
        DataSet ds = new DataSet();
        processing process;

        /// <summary>
        /// Set true when DoWork starts and cleared when no followup rows match; the completion
        /// handler reads it to choose between a warning and showing the report.
        /// </summary>
        bool followingfound = false;
        string subjectname = "";
        string subjectid = "";
        string coursename = "";

        /// <summary>
        /// The date just picked and the picker it came from: "todate" marks dtEnquiryFrom, and an
        /// empty string marks dtEnquiryTo.
        /// </summary>
        DateTime restrictDt;
        string strRestrictDt = "";

        public SubjectwiseEnquiryFollowup()
        {
            InitializeComponent();
        }

        private void SubjectwiseEnquiryFollowup_Load(object sender, EventArgs e)
        {
            dtEnquiryFrom.Format = DateTimePickerFormat.Custom;
            dtEnquiryTo.Format = DateTimePickerFormat.Custom;
            dtEnquiryFrom.CustomFormat = getSettings.s_sDateFormat;
            dtEnquiryTo.CustomFormat = getSettings.s_sDateFormat;
            GetData.Fillcombo(this.cmbCourse, "Course", "Name", "CourseID", true, "Name");
        }

        private void cmbCourse_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 counts as no selection, so choosing it leaves the subject list unchanged.
            if (cmbCourse.SelectedIndex > 0)
            {
                // CourseID from SubjectCourse is the subject's id, and the Course column filters
                // by the selected course value.
                DataSet dscombo = GetData.getInfo("select CourseID, Name from SubjectCourse where CourseID>0 and Course=" + cmbCourse.SelectedValue, "Course");

                System.Data.DataTable DT = new System.Data.DataTable("SubjectCourse");
                System.Data.DataSet DS = new DataSet();

                DT.Columns.Add(new DataColumn("CourseID"));
                DT.Columns.Add(new DataColumn("Name"));

                // The placeholder row with id 0 keeps index 0 free, so cmdShow_Click's
                // SelectedIndex <= 0 check means no subject is chosen.
                DT.Rows.Add(0, "Select");

                DS.Tables.Add(DT);

                for (int i = 0; i <= dscombo.Tables[0].Rows.Count - 1; i++)
                {
                    // Copies only the first two columns (id, name) of each row.
                    DS.Tables[0].Rows.Add(new [] {dscombo.Tables[0].Rows[i].ItemArray[0], dscombo.Tables[0].Rows[i].ItemArray[1]});
                }

                cmbSubject.ValueMember = "CourseID";
                cmbSubject.DisplayMember = "Name";
                cmbSubject.DataSource = DS.Tables[0];
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void cmdShow_Click(object sender, EventArgs e)
        {
            // A new report window is created on every click, before the checks run; it is shown
            // only after a successful worker run.
            process = new processing();
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = MdiParent;
            if (cmbCourse.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select course.");
                cmbCourse.Focus();
            }
            else if (cmbSubject.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select subject.");
                cmbSubject.Focus();
            }
            else if (dtEnquiryFrom.Value.Date > dtEnquiryTo.Value.Date)
            {
                VELLENO.Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            }
            else
            {
                // These copies are what worker_DoWork uses for the course and subject; the dates
                // and radio buttons are still read from the controls there.
                subjectname = cmbSubject.Text;
                subjectid = cmbSubject.SelectedValue.ToString();
                coursename = cmbCourse.Text;
                worker = new BackgroundWorker();

                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();

                // Blocks until worker_RunWorkerCompleted closes the dialog; the worker has already
                // started by this point.
                process.ShowDialog();
            }
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            followingfound = true;
            // The ID lists start with "0" so their IN clauses are never empty; with no matching
            // students the list is just "0".
            string studentids = "0";
            string followupids = "0";
            string callids = "";
            repds = new DataSet();
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("select StudID from StudentEnquirySubject where CourseID = " + subjectid, "StudentEnquirySubject");
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // Each ID is appended after a comma, so the list reads, for example, "0,12,15";
                // the leading zero is kept as a separate entry.
                studentids = studentids + "," + ds.Tables[0].Rows[i][0].ToString();
            }
            // Resetting to an empty DataSet means that when All is checked, Tables.Count is 0, the
            // status loop is skipped and followupids stays "0".
            ds = new DataSet();
            if (rdbProductive.Checked)
            {
                ds = GetData.getInfo("select ID from FollowupStatus where Productive = true", "FollowupStatus");
            }
            else if (rdbunproductive.Checked)
            {
                ds = GetData.getInfo("select ID from FollowupStatus where Productive = false", "FollowupStatus");
            }
            if (ds.Tables.Count > 0)
            {
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    followupids = followupids + "," + ds.Tables[0].Rows[i][0].ToString();
                }
            }
            // DateValue drops the time of CallDate, and each date is formatted month-first inside
            // # delimiters; the All branch leaves out the Status filter.
            if (rdbAll.Checked)
                ds = GetData.getInfo("select CallID,StudID,CallDate,Remarks,CalledBy,Status from FollowupDetails where DateValue(CallDate) between #" + getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dtEnquiryTo.Value.Date) + "# and StudID in (" + studentids + ")", "FollowupDetails");
            else
                ds = GetData.getInfo("select CallID,StudID,CallDate,Remarks,CalledBy,Status from FollowupDetails where DateValue(CallDate) between #" + getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dtEnquiryTo.Value.Date) + "# and Status in (" + followupids + ")  and StudID in (" + studentids + ")", "FollowupDetails");
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // Collects the CalledBy column (index 4) into the user-ID list used for the Users
                // query below; it is comma-separated and has no leading zero.
                callids = callids + (i > 0 ? "," : "") + ds.Tables[0].Rows[i][4].ToString();
            }
            // Returning here skips building the report, and it also keeps the Users query from
            // running with an empty callids list.
            if (ds.Tables[0].Rows.Count == 0)
            {
                followingfound = false;
                return;
            }
            repds.Tables.Add(ds.Tables[0].Copy());
            
            // Loads every enquiry student of the subject, including those without calls in the
            // range.
            ds = GetData.getInfo("select StudID, FName, LName,Contact from StudentReg where StudID in (" + studentids + ")", "StudentReg");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("select UserID,UserName from Users where UserID in (" + callids + ")", "Users");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Filtered runs load only the chosen statuses, while All loads every status row.
            if (!rdbAll.Checked)
                ds = GetData.getInfo("select ID, Status, Productive from FollowupStatus where ID in (" + followupids + ")", "FollowupStatus");
            else
                ds = GetData.getInfo("select ID, Status, Productive from FollowupStatus", "FollowupStatus");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Names and values are matched by index, so entry 0 pairs "todate" with the To date,
            // and so on.
            obj.studReceipt.paramNames = new object[4];
            obj.studReceipt.paramValues = new object[4];
            obj.studReceipt.paramNames[0] = "todate";
            obj.studReceipt.paramNames[1] = "FromDate";
            obj.studReceipt.paramNames[2] = "course";
            obj.studReceipt.paramNames[3] = "subject";
            obj.studReceipt.paramValues[0] = dtEnquiryTo.Value;
            obj.studReceipt.paramValues[1] = dtEnquiryFrom.Value;
            obj.studReceipt.paramValues[2] = coursename;
            obj.studReceipt.paramValues[3] = subjectname;
            

            SubjectwiseFollowup report = new SubjectwiseFollowup();

            //add images of the logo to the rpt file
            report.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            
            report.SetDataSource(repds);
            obj.studReceipt.crystalReport = report;
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Closing the dialog returns control from ShowDialog in cmdShow_Click.
            process.Close();
            // An exception thrown in DoWork arrives here; its message is shown and the report
            // window is neither shown nor disposed.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            if (!followingfound)
            {
                getSettings.Message_Warning("No followup details found for given criteria.");
                obj.studReceipt.Dispose();
                return;
            }
            obj.studReceipt.Show();
        }

        /// <summary>
        /// Resizing is passed to Validation.SetFrmSize.
        /// </summary>
        private void SubjectwiseEnquiryFollowup_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void dtEnquiryFrom_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dtEnquiryFrom.Value.Date;
            strRestrictDt = "todate";
            funRestrDt();
        }

        private void dtEnquiryTo_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dtEnquiryTo.Value.Date;
            strRestrictDt = "";
            funRestrDt();
        }

        /// <summary>
        /// If the picked date is after today, resets the picker that raised the change to today and
        /// focuses it. For example, setting From to two days ahead puts From back to today. That
        /// assignment raises ValueChanged again with today's date, which fails the check, so the
        /// calls stop there.
        /// </summary>
        public void funRestrDt()
        {
            if (restrictDt > DateTime.Now.Date)
            {
                if (strRestrictDt == "todate")
                {
                    dtEnquiryFrom.Value = DateTime.Now.Date;
                    dtEnquiryFrom.Focus();
                }
                else
                {
                    dtEnquiryTo.Value = DateTime.Now.Date;
                    dtEnquiryTo.Focus();
                }
            }
        }
    }
}
