/*
 * Shows a salary slip for one trainer and one calendar month. Load resets the month and year
 * combos and fills the staff combo behind a leading "Select" row. View requires all three choices,
 * turns the month index and year text into the first and last days of that month, and runs the
 * queries on a BackgroundWorker behind a modal processing dialog. worker_DoWork collects
 * configuration, the trainer's payments in that month, the batch payment type of the first payment
 * and the trainer's name into repds. It builds the report and gives it to the receipt form in obj,
 * which worker_RunWorkerCompleted shows or disposes.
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
    public partial class StaffMonthlySalarySlip : Form
    {
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        private BackgroundWorker worker;
        private processing process;
        ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        DataSet repds = new DataSet();
        /// <summary>
        /// Set true only when DoWork reaches its end; if any query step throws first, it stays
        /// false.
        /// </summary>
        bool attendancetaken = false;
        public StaffMonthlySalarySlip()
        {
            InitializeComponent();
        }
        int trainerID=0;
        string TrainerName = "";
        private void StaffMonthlySalarySlip_Load(object sender, EventArgs e)
        {
            ddlMonth.SelectedIndex = 0;
            ddlYear.SelectedIndex = 0;
            SetInstructor();
        }
        int month = 0, year = 0, days = 0;
        DateTime dtStartDate =new DateTime(), dtEndDate = new DateTime();
        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
        private void StaffMonthlySalarySlip_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }
        /// <summary>
        /// Builds an ID/Name table whose row 0 is (0, "Select"), so SelectedIndex 0 means no
        /// choice. Names are first and last name joined by a space, ordered by first name.
        /// </summary>
        private void SetInstructor()
        {
            DataTable dt = new DataTable("TrainerDetails");
           
            ds = new DataSet();
            dt.Columns.Add("ID");
            dt.Columns.Add("Name");
            dt.Rows.Add(0, "Select");
            DataSet ds1 = new DataSet();
            ds1.Tables.Add(dt);
            ds = GetData.getInfo("Select TrainerID,F_Name,L_Name from TrainerDetails order by F_Name", "TrainerDetails");
            for (int j = 0; j < ds.Tables[0].Rows.Count; j++)
            {
                ds1.Tables[0].Rows.Add(ds.Tables[0].Rows[j].ItemArray[0], ds.Tables[0].Rows[j].ItemArray[1] + " " + ds.Tables[0].Rows[j].ItemArray[2]);
            }
            ddlStaffName.DataSource = ds1.Tables["TrainerDetails"];
            ddlStaffName.ValueMember = "ID";
            ddlStaffName.DisplayMember = "Name";
        }
        private void btnView_Click(object sender, EventArgs e)
        {
            // Each check reports only the first missing choice, and every combo treats index 0 as
            // its "Select" placeholder.
            if (ddlStaffName.SelectedIndex == 0)
            {
                getSettings.Message_Warning("Please select staff name.");
            }
            else if (ddlMonth.SelectedIndex == 0)
            {
                getSettings.Message_Warning("Please select month.");
            }
            else if (ddlYear.SelectedIndex == 0)
            {
                getSettings.Message_Warning("Please select year.");
            }
            else
            {
                trainerID = Convert.ToInt32(ddlStaffName.SelectedValue);
                TrainerName = ddlStaffName.Text;
                // The month number equals the index because item 0 is "Select", so index 3 is
                // March. DaysInMonth handles leap years, so February ends on the 28th or the 29th.
                month = Convert.ToInt32(ddlMonth.SelectedIndex);
                // The year is parsed from the combo text, not derived from its index.
                year = Convert.ToInt32(ddlYear.Text);
                dtStartDate = new DateTime(year, month, 1);
                days = DateTime.DaysInMonth(year, month);
                dtEndDate = new DateTime(year, month, days); 
                // repds is reused across clicks, so old tables are cleared before the worker adds
                // new ones.
                repds.Tables.Clear();

                obj.studReceipt = new frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                process = new processing();
                worker = new BackgroundWorker();
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
                // ShowDialog blocks until the completed handler closes the dialog, so Dispose runs
                // after the worker finishes.
                process.ShowDialog();
                process.Dispose();
            }
        }
        /// <summary>
        /// Tables are added to repds in this order: Configuration, StaffPaymentTable,
        /// PaymentBatchWise, TrainerDetails.
        /// </summary>
        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            attendancetaken = false;
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());

            ds = GetData.getInfo("Select StaffPaymentTable.PayID,StaffPaymentTable.PaymentDate,StaffPaymentTable.TotalAmount,"
              + "StaffPaymentTable.TDS,StaffPaymentTable.NetPayment,StaffPaymentTable.Cheque,StaffPaymentTable.ChequeNo,StaffPaymentTable.BankName,"
              + "StaffPaymentTable.BankAddress,StaffPaymentTable.ChequeDate,PaymentBatchWise.PaymentType from StaffPaymentTable inner join"
              + " PaymentBatchWise on StaffPaymentTable.PayID=PaymentBatchWise.PayID where StaffPaymentTable.PaymentDate between #"
              + getSettings.get_set_Date_MMddyyyy(dtStartDate.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dtEndDate.Date) + "# and StaffPaymentTable.TrainerID=" + trainerID + "", "StaffPaymentTable");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Uses the PayID of the first payment row found. Rows[0] throws when the month has no
            // payments, which ends DoWork before attendancetaken is set.
            ds = GetData.getInfo("Select PayID,PaymentType from PaymentBatchWise where PayID=" + Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()) + "","PaymentBatchWise");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("Select trainerID,F_Name,L_Name from TrainerDetails where trainerID=" + trainerID + "", "TrainerDetails");
            repds.Tables.Add(ds.Tables[0].Copy());
            attendancetaken = true;

            /////Start Report Data
            VELLENO.Reports.RptReports.StaffMonthlySalarySlip report = new VELLENO.Reports.RptReports.StaffMonthlySalarySlip();
            // The logo is bound to the report's Images table separately from repds.
            report.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            obj.studReceipt.paramNames = new object[2];
            obj.studReceipt.paramValues = new object[2];
            // StartDate and EndDate are midnight values of the month's first and last days.
            obj.studReceipt.paramNames[0] = "StartDate";
            obj.studReceipt.paramValues[0] = dtStartDate;
            obj.studReceipt.paramNames[1] = "EndDate";
            obj.studReceipt.paramValues[1] = dtEndDate;
            report.SetDataSource(repds);
            obj.studReceipt.crystalReport = report;
            //End Report Data
        }
        /// <summary>
        /// e.Error is not checked here, so any DoWork exception leads to the warning and disposal
        /// because attendancetaken is still false.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            if (!attendancetaken)
            {
                getSettings.Message_Warning("No Attendance Taken For the Selected Batch on the Date Range Entered");
                obj.studReceipt.Dispose();
            }

            else
                obj.studReceipt.Show();
        }

    }
}
