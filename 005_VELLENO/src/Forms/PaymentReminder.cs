/*
 * Lists unpaid installments due on one day, starting with the current date, and lets the user step
 * a day back or forward, return to today, and print the grid. The selected day is kept in the
 * hidden dtpDate; each navigation button moves it and then calls getPaymentDueDetails, which
 * requeries and rebinds the grid and heading.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
    public partial class PaymentReminder : Form
    {
        private DataSet ds = new DataSet();
        clsGetData GetData = new clsGetData();
        cPrintGrid oPrint = null;

        public PaymentReminder(DataSet ds1)
        {
            ds = ds1;
            InitializeComponent();
        }

        private void PaymentReminder_Load(object sender, EventArgs e)
        {
            getPaymentDueDetails();
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Rows need StudPay=0 and a positive InstallmentAmount on exactly the selected date; the
        /// name is first, middle and last name joined by spaces, so grid column 0 is the name and
        /// column 2 the amount.
        /// </summary>
        private void getPaymentDueDetails()
        {
            string Qcond = "SELECT sr.FName &\" \"&sr.MName &\" \"& sr.LName, sr.Contact, id.InstallmentAmount FROM InstallmentDetails id inner join StudentReg sr on sr.StudID=id.StudID WHERE InstallmentDate= #" + getSettings.get_set_Date_MMddyyyy(dtpDate.Value.Date) + "#  AND StudPay=0 and InstallmentAmount>0";
            DataSet ds2 = new DataSet();
            ds2 = GetData.getInfo(Qcond, "PaymentReminder");
            grdPaymentReminder.DataSource = ds2.Tables[0];
            grdPaymentReminder.Columns[0].HeaderText = "Student Name";
            grdPaymentReminder.Columns[2].HeaderText = "Due";

            // Any other day shows as day and month, e.g. 5 March gives "05 March's Due Payments".
            if (dtpDate.Value.Date == System.DateTime.Now.Date)
                lblHeading.Text = "Today's Due Payments";
            else lblHeading.Text = dtpDate.Value.Date.ToString("dd MMMM")+ "'s Due Payments";
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            // Date is taken first so the time of day is dropped before shifting by one day.
            dtpDate.Value = dtpDate.Value.Date.AddDays(-1);
            getPaymentDueDetails();
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            dtpDate.Value = dtpDate.Value.Date.AddDays(+1);
            getPaymentDueDetails();
        }

        private void btnToday_Click(object sender, EventArgs e)
        {
            dtpDate.Value = System.DateTime.Now.Date;
            getPaymentDueDetails();
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            // Printing is skipped when the selected day has no due rows.
            if (grdPaymentReminder.Rows.Count > 0)
            {
                oPrint = new cPrintGrid();
                oPrint.Print_Click(sender, e, "DuePayment_Reminder", this.grdPaymentReminder, dtpDate.Value.Date.ToString("dd MMMM") + "'s  Due Payments Reminder");
            }  
        }

    }
}
