/*
 * Builds one of two date-range reports on a background thread, either an SMS log joined with
 * student names or per-source enquiry counts. cmdShow_Click resets the shared state, creates a
 * fresh report viewer, checks the range, attaches one pair of worker handlers chosen by
 * bIsFromEnquirySource, then starts the worker and shows a modal processing dialog. The DoWork
 * handler fills repds, sets a found flag and attaches the report to the viewer. The completed
 * handler closes the dialog and either shows the viewer or warns. The date pickers' change
 * handlers pull any date after today back to today.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;



namespace VELLENO.Forms
{
    public partial class frmrptSMSLog : Form
    {
        Class.Validation val = new Class.Validation();
        Class.clsGetData GetData = new Class.clsGetData();

        /// <summary>
        /// obj.studReceipt holds the report viewer; cmdShow_Click replaces it on every click.
        /// </summary>
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Scratch dataset that is reassigned after each query, so tables kept for the report are
        /// copied out of it first.
        /// </summary>
        DataSet ds = new DataSet();

        /// <summary>
        /// Starts at "0" so the IN list below is never empty; rows with StudID 5 and 9 give
        /// "0,5,9".
        /// </summary>
        string studIds = "0";

        string statusids = "0";
        string callerids = "";

        /// <summary>
        /// The DoWork handlers set these flags and the matching completed handlers read them.
        /// </summary>
        bool smsfound = false;
        bool bEnquirySource = false;

        processing process;

        /// <summary>
        /// restrictDt is the date being checked, and strRestrictDt names its picker: "todate" means
        /// it came from the From picker.
        /// </summary>
        DateTime restrictDt;
        String strRestrictDt = "";

        /// <summary>
        /// True makes cmdShow_Click attach the enquiry source handlers, and false attaches the SMS
        /// log handlers.
        /// </summary>
        public bool bIsFromEnquirySource = false;
        

        public frmrptSMSLog()
        {
            InitializeComponent();
        }
        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            // A DataTable can belong to only one DataSet, so the configuration table is copied
            // into repds.
            repds.Tables.Add(ds.Tables[0].Copy());

            ds = new DataSet();

            // Dates go in as MMddyyyy literals between # delimiters, and DateValue drops the time
            // so the whole To day matches; newest messages come first.
            this.ds = this.GetData.getInfo("SELECT SmsId,StudID,ContactNo,Sms,SmsdateTime,SmsType, SmsMode FROM SmsLog WHERE DateValue(SmsDateTime) between #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# AND #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryTo.Value.Date) + "# ORDER BY SmsdateTime DESC", "SmsLog");
            // Appends every StudID, including repeats, which the IN clause tolerates.
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                this.studIds = this.studIds + "," + ds.Tables[0].Rows[i]["StudID"].ToString();
            }

            

            // With no rows, repds keeps only the configuration table and no report is built.
            if (ds.Tables[0].Rows.Count == 0)
            {
                smsfound = false;
            }
            else
            {
                smsfound = true;
                repds.Tables.Add(ds.Tables[0].Copy());

                ds = GetData.getInfo("select StudID, FName, MName, LName,Contact from StudentReg where StudID in (" + studIds + ")", "StudentReg");
                repds.Tables.Add(ds.Tables[0].Copy());

                obj.studReceipt.paramNames = new object[1];
                obj.studReceipt.paramValues = new object[1];

                obj.studReceipt.paramNames[0] = "fromtodate";
                // The single report parameter shows both dates as day, abbreviated month and
                // four-digit year.
                obj.studReceipt.paramValues[0] = " From : " + dtEnquiryFrom.Value.ToString("dd-MMM-yyyy") + "  To : " + dtEnquiryTo.Value.ToString("dd-MMM-yyyy");



                VELLENO.Reports.RptReports.rptSmsLog rpt = new Reports.RptReports.rptSmsLog();
                // The report's Images table gets the logo separately, and repds fills its other
                // tables.
                rpt.Database.Tables["Images"].SetDataSource(Class.GetLogo.ImageTable());
                rpt.SetDataSource(repds);
                obj.studReceipt.crystalReport = rpt; 
            }


        }

        void worker_DoWork_EnquirySource(object sender, DoWorkEventArgs e)
        {
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());

            ds = new DataSet();

            // This fragment is used in both the outer query and the correlated subquery, so both
            // counts cover the same JoinDate range.
            String searchRange = "AND JoinDate BETWEEN #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# AND #" +
                                 Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryTo.Value.Date) + "# ";

            // Groups by HearFrom, skipping null, empty and 'select' values. A source with 4
            // students in range, 3 of them with Reg=1, gives Counts 4 and RegCounts 3.
            String strQuery = "SELECT HearFrom AS EnquirySource,Count(HearFrom) AS Counts, "+
                              "(SELECT Count(a.HearFrom) FROM  StudentReg a WHERE (a.HearFrom=StudentReg.HearFrom AND a.Reg=1 "+ searchRange +")) AS RegCounts FROM StudentReg WHERE HearFrom IS NOT NULL AND HearFrom <>'select' AND HearFrom <>'' "+
                              searchRange+" GROUP BY HearFrom ORDER BY HearFrom";

            ds = this.GetData.getInfo(strQuery, "EnquirySource");

            if (ds.Tables[0].Rows.Count == 0)
            {
                bEnquirySource = false;
            }
            else
            {
                bEnquirySource = true; 
                repds.Tables.Add(ds.Tables[0].Copy());

                obj.studReceipt.paramNames = new object[1];
                obj.studReceipt.paramValues = new object[1];

                obj.studReceipt.paramNames[0] = "fromtodate";
                obj.studReceipt.paramValues[0] = " From : " + dtEnquiryFrom.Value.ToString("dd-MMM-yyyy") + "  To : " + dtEnquiryTo.Value.ToString("dd-MMM-yyyy");

                VELLENO.Reports.RptReports.rptEnquirySource rpt = new Reports.RptReports.rptEnquirySource();

                rpt.Database.Tables["Images"].SetDataSource(Class.GetLogo.ImageTable());

                rpt.SetDataSource(repds);

                obj.studReceipt.crystalReport = rpt; 
            }


        }

        /// <summary>
        /// Closing process ends the ShowDialog call in cmdShow_Click. An exception thrown in DoWork
        /// arrives here as e.Error.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();

            if (e.Error != null)
            {
                Class.getSettings.Message_Warning(e.Error.Message);
            }
            else if (!smsfound)
            {
                Class.getSettings.Message_Warning("No Sms details found for given criteria.");
                // The unused viewer is disposed because the next click creates a new one.
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }

        void worker_RunWorkerCompleted_EnquirySource(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();

            if (e.Error != null)
            {
                Class.getSettings.Message_Warning(e.Error.Message);
            }
            else if (!bEnquirySource)
            {
                Class.getSettings.Message_Warning("No Enquiry Source found for given criteria.");
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }

        void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        void cmdShow_Click(object sender, EventArgs e)
        {
            process = new processing();
            // Reset before each run so values from the last run are not carried into the next
            // queries.
            studIds = "0";
            statusids = "0";
            callerids = "";

            repds = new DataSet();
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;

            // Compares dates only, so equal days are allowed.
            if (dtEnquiryFrom.Value.Date > dtEnquiryTo.Value.Date)
            {
                Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            }
            else
            {

            // A new worker on each click keeps the handlers from piling up on one instance.
            worker = new System.ComponentModel.BackgroundWorker();
            if (bIsFromEnquirySource)
            {
                worker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.worker_DoWork_EnquirySource);
                worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.worker_RunWorkerCompleted_EnquirySource);
            }
            else
            {
                worker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.worker_DoWork);
                worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.worker_RunWorkerCompleted);
            }
            worker.RunWorkerAsync();
            // The worker starts first because ShowDialog blocks until the completed handler closes
            // the dialog.
            process.ShowDialog();
        
            }
        }

        void frmrptSmsLog_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        void frmrptSmsLog_Load(object sender, EventArgs e)
        {
            dtEnquiryFrom.Format = DateTimePickerFormat.Custom;
            // Replaces the Short format set in the designer with the application's date format.
            dtEnquiryFrom.CustomFormat = Class.getSettings.s_sDateFormat;

            dtEnquiryTo.Format = DateTimePickerFormat.Custom;
            dtEnquiryTo.CustomFormat = Class.getSettings.s_sDateFormat;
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
        /// When restrictDt is after today, the picker it came from is reset to today and focused.
        /// That reset raises ValueChanged again, but today is not after today, so it stops after
        /// one pass.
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
