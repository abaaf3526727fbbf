/*
 * Produces a caller-wise followup report. View checks the caller and date range, then starts a
 * BackgroundWorker while a modal processing dialog holds the UI. The worker gathers the
 * configuration, that caller's followups in the range (optionally filtered to productive or
 * unproductive statuses), the students in those followups and the status lookup into repds, then
 * binds them to a Crystal report on a receipt viewer. The completion handler closes the dialog and
 * either shows or disposes that viewer. The date pickers are pulled back to today when moved into
 * the future.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using VELLENO.UserComponents;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;

namespace VELLENO.Forms
{
    public partial class CallerwiseFollowup : Form
    {
        private Class.Validation val = new Class.Validation();
        private Class.clsGetData GetData = new Class.clsGetData();
        private ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        string callerid = "";
        string callername = "";
        /// <summary>
        /// Set by worker_DoWork and read by worker_RunWorkerCompleted to choose between showing the
        /// report and the no-data warning.
        /// </summary>
        bool followupfound = false;
        /// <summary>
        /// Starts as "0" so the IN (...) clause stays valid when no IDs are appended; students 12
        /// and 15 give "0,12,15".
        /// </summary>
        string studIds = "0";
        /// <summary>
        /// Same "0"-prefixed list as studIds, holding the FollowupStatus IDs used for the
        /// productive or unproductive filter.
        /// </summary>
        string statusids = "0";
        string callerids = "";
        /// <summary>
        /// The From picker sets this to "todate" and the To picker sets it empty, so funRestrDt
        /// knows which picker to reset.
        /// </summary>
        string strRestrictDt = "";

        public CallerwiseFollowup()
        {
            InitializeComponent();
        }

        private void CallerwiseFollowup_Load(object sender, EventArgs e)
        {
            dtEnquiryFrom.Format = DateTimePickerFormat.Custom;
            dtEnquiryTo.Format = DateTimePickerFormat.Custom;
            dtEnquiryFrom.CustomFormat = (Class.getSettings.s_sDateFormat);
            dtEnquiryTo.CustomFormat = (Class.getSettings.s_sDateFormat);
            // The caller combo shows UserName and carries UserID as its value; cmdShow_Click
            // treats index 0 as no caller chosen.
            GetData.Fillcombo(cmbCaller, "Users", "UserName", "UserID", true, "UserName");
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void cmdShow_Click(object sender, EventArgs e)
        {
            // The ID lists are reset on every run because worker_DoWork only appends to them.
            studIds = "0";
            statusids = "0";
            callerids = "";
            callerid = cmbCaller.SelectedValue.ToString();
            callername = cmbCaller.Text;

            // A new processing dialog, report DataSet and receipt viewer are made on each click.
            // The viewer takes this form's MDI parent so it opens in the same MDI window.
            process = new processing();
            repds = new DataSet();
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            if (cmbCaller.SelectedIndex <= 0)
            {
                Class.getSettings.Message_Warning("Please select caller.");
                cmbCaller.Focus();
            }
            else if (dtEnquiryFrom.Value.Date > dtEnquiryTo.Value.Date)
                Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            else
            {
                worker = new System.ComponentModel.BackgroundWorker();

                worker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.worker_DoWork);
                worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.worker_RunWorkerCompleted);
                // ShowDialog blocks this handler until worker_RunWorkerCompleted closes the
                // dialog.
                worker.RunWorkerAsync();
                process.ShowDialog();
            }
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Configuration becomes the first table in repds; it is copied so ds can be reused for
            // the next query.
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = new DataSet();
            // With Productive or Unproductive chosen, statusids becomes "0" plus the matching IDs.
            // With All, ds is still the new empty DataSet, Tables.Count is 0, and statusids stays
            // "0".
            if (rdbProductive.Checked == true)
            {
                ds = GetData.getInfo("select ID from FollowupStatus where Productive = true", "FollowupStatus");
            }
            else if (rdbunproductive.Checked == true)
            {
                ds = GetData.getInfo("select ID from FollowupStatus where Productive = false", "FollowupStatus");
            }
            if (ds.Tables.Count > 0)
            {
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    statusids = statusids + "," + ds.Tables[0].Rows[i][0].ToString();
                }
            }
            if (rdbAll.Checked == true)
            {
                // DateValue drops the time part of CallDate, and BETWEEN includes both end dates,
                // which are passed as # date literals.
                ds = GetData.getInfo("select CallID,StudID,CallDate,Remarks,CalledBy,Status from FollowupDetails where DateValue(CallDate) between #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# and #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryTo.Value.Date) + "# and CalledBy = " + callerid, "FollowupDetails");
            }
            else
            {
                // Only followups whose Status is in statusids are kept; with the list "0,3,5",
                // only statuses 3 and 5 can match.
                ds = GetData.getInfo("select CallID,StudID,CallDate,Remarks,CalledBy,Status from FollowupDetails where DateValue(CallDate) between #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# and #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryTo.Value.Date) + "# and Status in (" + statusids + ")  and CalledBy=" + callerid, "FollowupDetails");
            }
            // Column 1 is StudID and column 4 is CalledBy, in the order of the select above.
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                studIds = studIds + "," + ds.Tables[0].Rows[i][1].ToString();
                callerids = callerids + ds.Tables[0].Rows[i][4].ToString() + ",";
            }
            if (ds.Tables[0].Rows.Count == 0)
                followupfound = false;
            else
            {
                // repds ends up holding Configuration, FollowupDetails, StudentReg and
                // FollowupStatus in that order, and the report is bound to this set.
                followupfound = true;
                repds.Tables.Add(ds.Tables[0].Copy());
                ds = GetData.getInfo("select StudID, FName, LName,Contact from StudentReg where StudID in (" + studIds + ")", "StudentReg");
                repds.Tables.Add(ds.Tables[0].Copy());
                // A status filter loads only the statuses in statusids, while All loads every
                // status because its followups may carry any of them.
                if (!rdbAll.Checked)
                    ds = GetData.getInfo("select ID, Status, Productive from FollowupStatus where ID in (" + statusids + ")", "FollowupStatus");
                else
                    ds = GetData.getInfo("select ID, Status, Productive from FollowupStatus", "FollowupStatus");

                repds.Tables.Add(ds.Tables[0].Copy());

                // Names and values are matched by index: todate, FromDate and caller.
                obj.studReceipt.paramNames = new object[3];
                obj.studReceipt.paramValues = new object[3];

                obj.studReceipt.paramNames[0] = "todate";
                obj.studReceipt.paramNames[1] = "FromDate";
                obj.studReceipt.paramNames[2] = "caller";
                obj.studReceipt.paramValues[0] = dtEnquiryTo.Value;
                obj.studReceipt.paramValues[1] = dtEnquiryFrom.Value;
                obj.studReceipt.paramValues[2] = callername;
                {
                    VELLENO.Reports.RptReports.CallerwiseFollowup rpt = new VELLENO.Reports.RptReports.CallerwiseFollowup();
                    // The Images table gets the logo table on its own before SetDataSource binds
                    // repds to the remaining tables.
                    rpt.Database.Tables["Images"].SetDataSource(Class.GetLogo.ImageTable());
                    rpt.SetDataSource(repds);
                    obj.studReceipt.crystalReport = rpt;
                }
            }
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Closing the dialog first ends the ShowDialog call in cmdShow_Click. A worker error
            // is reported ahead of the empty-result check.
            process.Close();
            if (e.Error != null)
                VELLENO.Class.getSettings.Message_Warning("Unable to load followup details: " + e.Error.Message);
            else if (!followupfound)
            {
                VELLENO.Class.getSettings.Message_Warning("No followup details found for given criteria.");
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }

        private void CallerwiseFollowup_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void rdbunproductive_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void rdbProductive_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void rdbAll_CheckedChanged(object sender, EventArgs e)
        {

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
        /// Blocks future dates. If today is the 10th and From is set to the 12th, From goes back to
        /// the 10th and takes focus. Setting Value raises ValueChanged again, which then finds
        /// today not greater than today and stops.
        /// </summary>
        public void funRestrDt()
        {
            if (restrictDt > DateTime.Now.Date)
            {
                if (strRestrictDt == "todate") { dtEnquiryFrom.Value = DateTime.Now.Date; dtEnquiryFrom.Focus(); }
                else { dtEnquiryTo.Value = DateTime.Now.Date; dtEnquiryTo.Focus(); }
            }
        }
    }
}
