/*
 * Shows one staff member's payments between two dates as a report. On load, the date pickers get
 * the configured format and ddlStaffName is filled with a "Select" row followed by every trainer.
 * View checks the date order and the selection, stores them in fields, and runs a BackgroundWorker
 * behind a modal processing dialog. The worker loads the configuration and the matching payments
 * into repds and builds the report on a report form created beforehand. The completion handler
 * closes the dialog, then warns on an error or on no payments, or shows the form.
 */
using System;
using System.Linq;
using System.Data.SqlClient;

using System.Data;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class StaffWiseSalary : Form
    {
        public StaffWiseSalary()
        {
            InitializeComponent();
        }

        VELLENO.Class.Validation val = new Class.Validation();
        VELLENO.Class.clsGetData GetData = new Class.clsGetData();
        ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        DataSet repds = new DataSet();
        /// <summary>
        /// salaryPaid is set true at the start of each run and the worker clears it when no payment
        /// rows match; trainerID, fromDate and toDate are copies of the selections taken on the UI
        /// thread.
        /// </summary>
        Boolean salaryPaid = true; int trainerID = 0;
        DateTime fromDate = new DateTime();
        DateTime toDate = new DateTime();

        /// <summary>
        /// The placeholder row (0, "Select") comes first, so SelectedIndex 0 means no staff chosen.
        /// Each trainer follows, with TrainerID as the value and first and last name joined by a
        /// space as the text, ordered by first name.
        /// </summary>
        void SetInstructor()
        {
            DataTable dt = new DataTable("TrainerDetails");
            DataSet ds1 = new DataSet();
            DataSet ds2 = new DataSet();

            dt.Columns.Add("ID");
            dt.Columns.Add("Name");
            dt.Rows.Add(0, "Select");
            ds2.Tables.Add(dt);
            object[] objColValue = new object[3];
            object[] objColName = new object[3];
            object[] objColValue1 = new object[1];
            objColValue[0] = "TrainerID";
            objColValue[1] = "F_Name";
            objColValue[2] = "L_Name";             
            objColName[0] = "ID";
            objColName[1] = "Name";
            objColName[2] = "LName";
            ds1 = GetData.getInfo("Select TrainerID,F_Name,L_Name from TrainerDetails order by F_Name", "TrainerDetails");
            for (int i = 0; i < ds1.Tables[0].Rows.Count; i++)
            {
                ds2.Tables[0].Rows.Add(ds1.Tables[0].Rows[i].ItemArray[0], ds1.Tables[0].Rows[i].ItemArray[1] + " " + ds1.Tables[0].Rows[i].ItemArray[2]);
            }
            ddlStaffName.DataSource = ds2.Tables["TrainerDetails"];
            ddlStaffName.ValueMember = "ID";
            ddlStaffName.DisplayMember = "Name";
        }

        private void StaffWiseSlary_Load(object sender, EventArgs e)
        {
            // Both pickers use the date format from settings before the staff list is filled.
            dtFromDate.Format = DateTimePickerFormat.Custom;
            dtFromDate.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
            dtToDate.Format = DateTimePickerFormat.Custom;
            dtToDate.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;

            SetInstructor();
        }

        private void StaffWiseSalary_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        /// <summary>
        /// A future date is replaced with today after the warning; today and past dates are left as
        /// chosen.
        /// </summary>
        private void dtFromDate_Leave(object sender, EventArgs e)
        {
            if (dtFromDate.Value > System.DateTime.Today)
            {
                VELLENO.Class.getSettings.Message_Warning("From date not be future date.");
                dtFromDate.Value = System.DateTime.Today; return;
            }

        }

        private void dtToDate_Leave(object sender, EventArgs e)
        {
            if (dtToDate.Value > System.DateTime.Today)
            {
                VELLENO.Class.getSettings.Message_Warning("To date not be future date.");
                dtToDate.Value = System.DateTime.Today; return;
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        processing process;
        
        private void btnView_Click(object sender, EventArgs e)
        {
            process = new processing();
            // Only the date parts are compared, so the same day with a later From time passes; for
            // example, From 5 March 10:00 and To 5 March 09:00 is accepted.
            if (dtFromDate.Value.Date > dtToDate.Value.Date)
            {
                VELLENO.Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            }
            else if (ddlStaffName.SelectedIndex <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please select staff name.");
            }
            else
            {
                // Clears the previous run's tables and resets salaryPaid so an earlier empty
                // result can't carry over.
                repds.Tables.Clear(); salaryPaid = true;
                fromDate = dtFromDate.Value; toDate = dtToDate.Value;
                trainerID = Convert.ToInt32(ddlStaffName.SelectedValue);
                obj.studReceipt = new global::VELLENO.Reports.ReportsForm.frmStdRecipt();
                obj.studReceipt.MdiParent =this.MdiParent;
                
                worker = new System.ComponentModel.BackgroundWorker();
                worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
                // RunWorkerAsync comes first because ShowDialog blocks until
                // worker_RunWorkerCompleted closes the dialog.
                process.ShowDialog();
            }
        }

        System.ComponentModel.BackgroundWorker worker;
        private void worker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // The Configuration table is always the first table in repds, added before the
            // payments.
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());

            // Joins payments with their trainer and keeps those for trainerID whose PaymentDate
            // lies between the two dates, both ends included by BETWEEN. The dates lose their time
            // part and are formatted by get_set_Date_MMddyyyy inside # delimiters.
            ds = GetData.getInfo("Select StaffPaymentTable.PayID,StaffPaymentTable.TrainerID,StaffPaymentTable.PaymentDate," +
                "StaffPaymentTable.TotalAmount,StaffPaymentTable.TDS,StaffPaymentTable.NetPayment,TrainerDetails.F_Name,TrainerDetails.L_Name,TrainerDetails.RegistrationNo " +
                "from StaffPaymentTable inner join TrainerDetails on StaffPaymentTable.TrainerID=TrainerDetails.TrainerID " +
                "where StaffPaymentTable.PaymentDate between #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(fromDate.Date) + "# and #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(toDate.Date) + "# " +
                "and StaffPaymentTable.TrainerID=" + trainerID + "", "StaffPaymentTable");
            // The payment table is added even when empty; salaryPaid then tells the completion
            // handler to discard the report.
            if (ds.Tables[0].Rows.Count == 0) salaryPaid = false;
            repds.Tables.Add(ds.Tables[0].Copy());
            obj.studReceipt.paramNames = new object[2];
            obj.studReceipt.paramValues = new object[2];
            // The parameters take the picker values directly, time of day included.
            obj.studReceipt.paramNames[0] = "FromDate"; obj.studReceipt.paramValues[0] = dtFromDate.Value;
            obj.studReceipt.paramNames[1] = "ToDate"; obj.studReceipt.paramValues[1] = dtToDate.Value;
            
            Reports.RptReports.StaffWisePaymentDetails report = new global::VELLENO.Reports.RptReports.StaffWisePaymentDetails();
            
            // The Images table is bound to the logo from GetLogo.ImageTable separately from repds.
            report.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
            report.SetDataSource(repds);
            obj.studReceipt.crystalReport = report;
            
        }
        void worker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            process.Close();

            if (e.Error != null) { VELLENO.Class.getSettings.Message_Warning(e.Error.Message); return; }
            // With no payments, the prepared report form is disposed instead of shown.
            if (!salaryPaid) { VELLENO.Class.getSettings.Message_Warning("No salary paid in selected date range."); obj.studReceipt.Dispose(); return; }
            else obj.studReceipt.Show();

        }
    }
}
