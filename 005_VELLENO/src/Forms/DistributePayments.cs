/*
 * Splits one amount (a payment, a discount or a corrected payment, chosen by job) across a
 * student's subjects, shows the split in an editable grid and writes it to the database. The
 * caller sets the public fields (job, paymentType, studid, sids, paymentamount, totalremaining and
 * the installment and cheque values) before the form is shown. The Load handler reads those
 * fields, queries each subject's remaining or monthly fee, and fills the grid with a proportional
 * split whose last row absorbs rounding. The Save handler checks the grid totals against
 * totalremaining and paymentamount, then inserts SubjectWisePaymentDistrinbution rows and updates
 * PaymentDetails and InstallmentDetails according to job. In Discount mode a checkbox column sits
 * at index 0, so every other column shifts right by one, and the cell-click handler re-splits the
 * discount over the ticked rows.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using VELLENO.Class;
using System.Collections;
namespace VELLENO.Forms
{
    public class DistributePayments : Form
    {

        /// <summary>
        /// Date written into InstallmentDetails.PayDate by a ChangePayment save; Payment and
        /// Discount saves refuse any date after today.
        /// </summary>
        public DateTime paymentdate;
        private ArrayList arrSubID = new ArrayList();
        /// <summary>
        /// Course IDs taken from sids after the trailing comma is trimmed; used to find requested
        /// subjects that the first query did not return.
        /// </summary>
        private string[] subjectids;
        /// <summary>
        /// Provisional receipt text; when non-empty, the ChangePayment update also writes it,
        /// passed through SqlText.
        /// </summary>
        public string provReceipt = "";
        /// <summary>
        /// Cheque details, written only when bycheque is true in a ChangePayment save.
        /// </summary>
        public string chequeno, bankname, bankaddress;
        /// <summary>
        /// When true, Load runs the Save handler at once with the computed split and closes the
        /// form, so no one edits the grid.
        /// </summary>
        public bool zeroDiscount = false; 
        /// <summary>
        /// Set after the first row of a Discount save has walked the installments, so later rows
        /// don't spread the discount over them a second time.
        /// </summary>
        bool installmentChangedforDiscount = false;
        /// <summary>
        /// Same guard for the installment walk in a ChangePayment save.
        /// </summary>
        bool installmentChangedforPayment = false;
        /// <summary>
        /// Installment number as text. Discount touches only unpaid installments whose InstID is at
        /// least this value. A ChangePayment with a "-" difference reads other fees for the
        /// installment one below it, treating empty as 0.
        /// </summary>
        public string currInstallment = "";
        /// <summary>
        /// New installment and tax amounts stored on the edited installment by a ChangePayment
        /// save.
        /// </summary>
        public int instamt = 0, taxamt = 0;
        /// <summary>
        /// Other fees found for the previous installment during a ChangePayment; added to
        /// paymentamount before the difference is spread.
        /// </summary>
        private int OtherFees = 0;
        public int otherfees = 0;
        /// <summary>
        /// Makes the fee column editable; a Payment save then overwrites PaymentDetails.Fees with
        /// the edited value and recomputes RemainingAmount from it.
        /// </summary>
        public bool isTotalFeesChanged = false;
        #region Variables
        /// <summary>
        /// Selects the mode: Payment, Discount or ChangePayment. Any other value leaves the titles
        /// blank, and Save writes nothing but still closes with OK once the totals match.
        /// </summary>
        public string job = "";
        /// <summary>
        /// All reads in this form go through GetData and all writes through dbsync; a write whose
        /// result is not 1 is reported as a failed save.
        /// </summary>
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        VELLENO.Class.DataSync dbsync = new VELLENO.Class.DataSync();
        /// <summary>
        /// Reused by Load for several queries. After the merge, its first table holds one row per
        /// subject, with ID, name and amount in columns 0 to 2.
        /// </summary>
        DataSet ds = new DataSet();
        /// <summary>
        /// Comma-separated course IDs placed directly inside SQL IN lists; a trailing comma is
        /// allowed.
        /// </summary>
        public string sids = "";
        /// <summary>
        /// Student whose PaymentDetails, InstallmentDetails and other fees are read and updated.
        /// </summary>
        public Int32 studid = 0;
        /// <summary>
        /// to show total amount which is remaining to pay 
        /// </summary>
        public Int32 totalremaining = 0;
        /// <summary>
        /// to show total payment to divide in subjectwise 
        /// </summary>
        public Int32 paymentamount = 0;

        /// <summary>
        /// Chooses which ChangePayment update runs: with cheque details and ByCheque=1, or with
        /// ByCheque=0.
        /// </summary>
        public bool bycheque = false;
        /// <summary>
        /// "Monthly" switches Load to monthly fees and Save to the insert-only path; any other
        /// value works from PaymentDetails remaining amounts.
        /// </summary>
        public string paymentType = "";
        /// <summary>
        /// Installment ID used only by the Monthly insert path; the other jobs use istallmentid.
        /// </summary>
        public int installmentID = 0;
        #endregion
        /// <summary>
        /// Scratch value for one subject's share, reused by Load and the cell-click handler.
        /// </summary>
        private int subInstallments = 0;
        private int originalsubjectfees = 0; 

        /// <summary>
        /// Installment being distributed or corrected. A ChangePayment save may move it forward
        /// while walking later installments, which is why Save copies it first.
        /// </summary>
        public Int32 istallmentid = 0;
        /// <summary>
        /// Header text for the amount column, set per job in Load.
        /// </summary>
        string amounttype = "";
        public DistributePayments() {
            InitializeComponent();
        }

        /// <summary>
        /// Builds the grid from the caller's fields, so job, sids, studid, paymentamount and
        /// totalremaining must be set before the form loads.
        /// </summary>
        public void DistributePayments_Load(object sender, EventArgs e) {


            Int32 i = 0;

            // Each case sets the title and the column header; ChangePayment also loads what was
            // already distributed for this installment.
            switch (job) {
                case "Payment":
                    this.Text = "Subject Wise Payment Distribution";
                    amounttype = "Pay Amount";
                    msg = "Please enter payment for subject";
                    ds = GetData.getInfo("select sum(Amount) from StudentsOtherFees where StudID=" + studid, "StudentsOtherFees");
                    break;
                case "Discount":
                    this.Text = "Subject Wise Discount Distribution";
                    amounttype = "Discount";
                    msg = "Please enter discount for subject";
                    break;
                case "ChangePayment":
                    paymentbeforeupdate = 0;
                    ds = GetData.getInfo("select SubjectID, PaidAmount,RemainingAmount from SubjectWisePaymentDistrinbution where InstID=" + istallmentid, "SubjectWisePaymentDistrinbution");
                    // Sums the old per-subject paid amounts into paymentbeforeupdate and keeps
                    // them by subject ID; a repeated subject ID keeps only its first row and is
                    // counted once.
                    for (i = 0; i < ds.Tables[0].Rows.Count; i++) {
                        if (!htSubWisePaid.Contains(ds.Tables[0].Rows[i][0].ToString())) {
                            paymentbeforeupdate += Convert.ToInt32(ds.Tables[0].Rows[i][1]);
                            htSubWisePaid.Add(ds.Tables[0].Rows[i][0].ToString(), ds.Tables[0].Rows[i][1].ToString());
                        }
                    }

                    // paymentdifference comes from the caller; zero counts as "+". The sign
                    // decides which installment walk Save performs.
                    if (paymentdifference < 0)
                        paymentdifferencesign = "-";
                    else
                        paymentdifferencesign = "+";
                    amounttype = "Changed Payment";
                    msg = "Please enter payment for subject";
                    break;
            }


            DataSet ds1 = new DataSet();
            lblProcessingAmount.Text = paymentamount.ToString();
            lblAmountType.Text = job;
            // Adds back what this installment had already paid, so the total matches the
            // per-subject values (remaining plus old paid) built below. E.g. 2000 remaining and
            // 500 previously paid gives 2500; for other jobs paymentbeforeupdate stays 0 unless
            // the caller sets it.
            totalremaining += paymentbeforeupdate;
            lblRemainingAmount.Text = totalremaining.ToString();
            // Grid source with four columns: hidden course ID, name, fee amount, and the amount to
            // apply.
            DataTable dtSubjectCourse = new DataTable("SubjectCourse");
            dtSubjectCourse.Columns.Add("CourseID");
            dtSubjectCourse.Columns.Add("Name");
            dtSubjectCourse.Columns.Add("Fees");
            dtSubjectCourse.Columns.Add("PayAmount");
            int cac = 0;


            // get subjects list based on subject course 

            if (this.paymentType != "Monthly") {
                // Returns only subjects with a PaymentDetails row for this student, excluding
                // payment modes 2 and 3, together with their remaining amount.
                ds = GetData.getInfo("select SubjectCourse.CourseID,SubjectCourse.Name,PaymentDetails.RemainingAmount from SubjectCourse inner join PaymentDetails on SubjectCourse.CourseID = PaymentDetails.CourseID  where SubjectCourse.CourseID IN(" + sids + ") and PaymentDetails.StudID=" + studid + " and PaymentDetails.PaymentMode<>2 and PaymentDetails.PaymentMode<>3", "SubjectCourse");
                comButton2.Visible = true;
                comButton1.Text = "Save";
                label1.Text = "Total Remaining Amount :";
            }
            else {
                // Monthly mode uses each subject's monthly fee and hides Cancel, so the form can
                // only be applied.
                ds = GetData.getInfo("select SubjectCourse.CourseID,SubjectCourse.Name,SubjectCourse.MonthlyFees from SubjectCourse where SubjectCourse.CourseID IN(" + sids + ")", "SubjectCourse");
                comButton2.Visible = false;
                comButton1.Text = "Apply";
                comButton1.Location = new System.Drawing.Point(225, 225);
                label1.Text = "Subject Fees :";
            }

            // this for adding values in array list to compare 

            for (int kl = 0; kl < ds.Tables[0].Rows.Count; kl++) {
                arsids.Add(ds.Tables[0].Rows[kl][0].ToString());
            }
            subjectids = sids.TrimEnd(',').Split(',');
            for (i = 0; i < subjectids.Length; i++) {
                if (!this.arsids1.Contains(subjectids[i].ToString()))
                    arsids1.Add(subjectids[i].ToString());
            }
            foreach (string str in arsids) {
                if (arsids1.Contains(str)) {
                    arsids1.Remove(str);
                }
            }
            // strsub starts with "0" so the IN list is never empty; if it is still "0" after the
            // loop, no subject was missed and no extra query runs.
            string strsub = "0";
            foreach (string str in arsids1) {
                strsub += "," + str;
            }
            if (strsub != "0") {
                if (this.paymentType != "Monthly")
                    ds1 = GetData.getInfo("select CourseID,Name,Fees from SubjectCourse where CourseID IN(" + strsub + ")", "SubjectCourse");
                else
                    ds1 = GetData.getInfo("select CourseID,Name,MonthlyFees from SubjectCourse where CourseID IN(" + strsub + ")", "SubjectCourse");
                // Adds the missed subjects, with their full fee or monthly fee, to the same table.
                ds.Merge(ds1);
            }

            if (ds.Tables[0].Rows.Count > 0) {
                for (i = 0; i < ds.Tables[0].Rows.Count; i++) {
                    int fees = 0;
                    // A blank amount counts as 0.
                    if (!string.IsNullOrEmpty(ds.Tables[0].Rows[i][2].ToString()))
                        fees = Convert.ToInt32(ds.Tables[0].Rows[i][2]);
                    originalsubjectfees += fees;
                }
                // With nothing remaining there is no basis for a proportional split, so each
                // subject gets an equal integer share and the division remainder is left out. E.g.
                // 1000 over 3 subjects gives 333 each, 999 in all.
                if (totalremaining == 0) {
                    subInstallments = paymentamount / ds.Tables[0].Rows.Count;
                }
                for (i = 0; i < ds.Tables[0].Rows.Count; i++) {
                    DataRow dr = dtSubjectCourse.NewRow();
                    dr[0] = ds.Tables[0].Rows[i][0];
                    dr[1] = ds.Tables[0].Rows[i][1];
                    dr[2] = 0;
                    // Otherwise each share is paymentamount times the subject's amount divided by
                    // totalremaining, computed in 64-bit so the product can't overflow.
                    if (totalremaining != 0) {
                        long fees = 0;
                        long paidamt = 0;
                        if (!string.IsNullOrEmpty(ds.Tables[0].Rows[i][2].ToString()))
                            fees = Convert.ToInt64(ds.Tables[0].Rows[i][2]);
                        // A subject missing from htSubWisePaid yields null, which converts to 0,
                        // so the row shows only its remaining amount.
                        if (!string.IsNullOrEmpty(ds.Tables[0].Rows[i][0].ToString()))
                            paidamt = Convert.ToInt64(this.htSubWisePaid[ds.Tables[0].Rows[i][0].ToString()]);
                        dr[2] = fees + paidamt;
                        long tmpdt = 0;
                        // For ChangePayment the weight includes what the subject had already paid,
                        // matching the totalremaining that was raised by paymentbeforeupdate.
                        if (job == "ChangePayment") {
                            tmpdt = Convert.ToInt64(paymentamount) * (fees + paidamt);
                            subInstallments = Convert.ToInt32(tmpdt / Convert.ToInt64(totalremaining));
                        }
                        else {
                            tmpdt = Convert.ToInt64(paymentamount) * fees;
                            subInstallments = Convert.ToInt32(tmpdt / Convert.ToInt64(totalremaining));
                        }
                        // Every row but the last takes its truncated share, and the last takes
                        // whatever is left so the column adds up exactly to paymentamount. E.g.
                        // 1000 split over remainders 1000 and 2000 (total 3000): 333, then 1000 -
                        // 333 = 667.
                        if (i != ds.Tables[0].Rows.Count - 1) {
                            dr[3] = subInstallments;
                            cac += subInstallments;
                        }
                        else {
                            dr[3] = paymentamount - cac;
                        }

                    }
                    else
                        dr[3] = subInstallments;

                    dtSubjectCourse.Rows.Add(dr);
                }
            }
            grdSubject.DataSource = dtSubjectCourse;
            // Column 0 is the course ID, which Save needs but the user does not.
            grdSubject.Columns[0].Visible = false;
            grdSubject.Columns[1].ReadOnly = true;
            // The fee column stays editable only when isTotalFeesChanged is set.
            if(isTotalFeesChanged==false)
						grdSubject.Columns[2].ReadOnly = true;
            if (this.paymentType != "Monthly")
                grdSubject.Columns[2].HeaderText = "Fees Remaining";
            else
                grdSubject.Columns[2].HeaderText = "Subject Fees";
            grdSubject.Columns[3].HeaderText = amounttype;
            grdSubject.RowHeadersVisible = false;
            // Discount mode puts a ticked Include checkbox in front. From here on the ID, name,
            // fee and discount sit in columns 1 to 4, which is why Save offsets its indexes by
            // flag.
            if (job == "Discount") {
                DataGridViewCheckBoxColumn dgv1 = new DataGridViewCheckBoxColumn();
                dgv1.HeaderText = "Include";
                grdSubject.Columns.Insert(0, dgv1);
                foreach (DataGridViewRow dgvr in grdSubject.Rows) {
                    dgvr.Cells[0].Value = true;
                }
            }

            // Saves the computed split immediately and closes without user input.
            if (zeroDiscount) {
                comButton1_Click(sender, e);
                this.Close();
            }
        }

        /// <summary>
        /// Difference between the corrected and the earlier payment, set by the caller for
        /// ChangePayment. Its sign picks the installment walk, and a negative value is made
        /// positive before that walk.
        /// </summary>
        public int paymentdifference = 0;
        string paymentdifferencesign = "";

        /// <summary>
        /// Payment stored in InstallmentDetails.StudPay by a ChangePayment save.
        /// </summary>
        public int currentpayment = 0;
        #region Save_Click
        /// <summary>
        /// Warning shown when a row's amount cell is blank; set per job in Load.
        /// </summary>
        string msg = "";
        /// <summary>
        /// Validates the grid and writes it. On success it closes with OK; otherwise it returns
        /// early with a warning. Monthly mode first takes its own insert path.
        /// </summary>
        public void comButton1_Click(object sender, EventArgs e) {
            int a = 0;
            int totdis = 0;

            // Monthly path: reads columns 3 and 4 (fee and discount behind the Include column) and
            // requires the discounts to add up to the processed amount. It then inserts one row
            // per subject with paid = fee - discount and remaining 0.
            if (this.paymentType == "Monthly") {
                for (int ksa = 0; ksa < grdSubject.Rows.Count; ksa++) {
                    totdis += Convert.ToInt32(grdSubject.Rows[ksa].Cells[4].Value);
                }
                if (totdis != Convert.ToInt32(lblProcessingAmount.Text)) {
                    VELLENO.Class.getSettings.Message_Warning("Discount amount does not match subjectwise total discount.");
                    return;
                }
                for (int ksa = 0; ksa < grdSubject.Rows.Count; ksa++) {
                    a = dbsync.Myquery("Insert into SubjectWisePaymentDistrinbution(InstID,SubjectID,RemainingAmount,PaidAmount,Discount) values(" + installmentID + "," + Convert.ToInt32(grdSubject.Rows[ksa].Cells[1].Value) + "," + 0 + "," + ((Convert.ToInt32(grdSubject.Rows[ksa].Cells[3].Value) - Convert.ToInt32(grdSubject.Rows[ksa].Cells[4].Value))) + "," + Convert.ToInt32(grdSubject.Rows[ksa].Cells[4].Value) + ")");
                }

                // Only the last insert's result is tested; if it is not 1, execution carries on
                // into the general path below.
                if (a == 1) {
                    this.Close();
                    DialogResult = DialogResult.OK;
                    return;
                }
            }

            int flag = 0;


            int counter = 0;

            // flag is 1 in Discount mode, skipping the Include column. At least one row must be
            // ticked; a ticked cell converts to 1.
            if (this.job == "Discount") {
                flag = 1;
                foreach (DataGridViewRow dgvr in grdSubject.Rows) {
                    if (Convert.ToInt32(dgvr.Cells[0].Value) == 1) {
                        counter++;
                    }
                }
                if (counter == 0) {
                    VELLENO.Class.getSettings.Message_Warning("Please select at least one subject.");
                    return;
                }
            }
            int totRem = 0, totPay = 0;
            int cc = 0;
            DataSet ds = new DataSet();


            int ccount = 0;

            // Sums amounts and fees over rows with a non-blank amount. A blank amount shows a
            // warning but does not stop the loop, so the totals checks below decide.
            foreach (DataGridViewRow dgvr in grdSubject.Rows) {
                if (dgvr.Cells[3 + flag].Value.ToString().Trim() != "") {
                    totPay += Convert.ToInt32(dgvr.Cells[3 + flag].Value);
                    totRem += Convert.ToInt32(dgvr.Cells[2 + flag].Value);
                }
                else {
                    VELLENO.Class.getSettings.Message_Warning(msg);
                }
            }
            // Both totals must match exactly, fees against totalremaining and amounts against
            // paymentamount; otherwise a warning is shown and nothing is written.
            if (totalremaining == totRem) {
                if (paymentamount == totPay) {

                    foreach (DataGridViewRow dgvr in grdSubject.Rows) {
                        // For Payment and Discount, no subject may receive more than its fee
                        // column and the payment date can't be in the future; ChangePayment skips
                        // both checks.
                        if (this.job != "ChangePayment") {
                            if (Convert.ToInt32(dgvr.Cells[2 + flag].Value) < Convert.ToInt32(dgvr.Cells[3 + flag].Value)) {
                                VELLENO.Class.getSettings.Message_Warning("Payment can not be greater than remaining amount.");
                                return;
                            }
                            if (paymentdate.Date > DateTime.Now.Date) {
                                VELLENO.Class.getSettings.Message_Warning("Payment date can not be greater than todays date.");
                                return;
                            }
                        }
                        
                    }
                    // Copied before the loop because the ChangePayment branch can advance
                    // istallmentid, while every new distribution row must still use the original
                    // installment.
                    int istal = istallmentid;
                    foreach (DataGridViewRow dgvr in grdSubject.Rows) {
                        if (this.job == "Payment") {
                            // Positional values: installment, subject, fee cell, paid amount and a
                            // zero discount.
                            a = dbsync.Myquery("insert into SubjectWisePaymentDistrinbution values(" + istallmentid + "," + Convert.ToInt32(dgvr.Cells[0].Value) + "," + Convert.ToInt32(dgvr.Cells[2].Value) + "," + Convert.ToInt32(dgvr.Cells[3].Value) + "," + 0 + ")");
                            // With edited fees, PaymentDetails gets the new fee and a remaining of
                            // fee minus this payment, e.g. fee 4000 and payment 1500 leaves 2500.
                            // Otherwise the payment is subtracted from the stored remaining.
                            if (isTotalFeesChanged) {
                                cc = Convert.ToInt32(dgvr.Cells[2].Value) - Convert.ToInt32(dgvr.Cells[3].Value);
                                a = dbsync.Myquery("update PaymentDetails set Fees=" + Convert.ToInt32(dgvr.Cells[2].Value) + ", RemainingAmount=" + cc + " where StudID= " + studid + " and CourseID=" + Convert.ToInt32(dgvr.Cells[0].Value));
                            }
                            else
                                a = dbsync.Myquery("update PaymentDetails set RemainingAmount=RemainingAmount-" + Convert.ToInt32(dgvr.Cells[3].Value) + " where StudID= " + studid + " and CourseID=" + Convert.ToInt32(dgvr.Cells[0].Value));
                            // Only the result of the PaymentDetails update decides the error
                            // message.
                            if (a == 1) {
                            }
                            else {
                                VELLENO.Class.getSettings.Message_Error("Could not save the details, Please try again.");
                            }

                        }
                        else if (this.job == "Discount") {
                            // Subtracts the discount from each subject's remaining amount;
                            // unticked rows carry 0 after the cell-click re-split.
                            a = dbsync.Myquery("update PaymentDetails set RemainingAmount=RemainingAmount-" + Convert.ToInt32(dgvr.Cells[3 + flag].Value) + " where StudID= " + studid + " and CourseID=" + Convert.ToInt32(dgvr.Cells[0 + flag].Value));
                            if (a == 1) {
                                if (installmentChangedforDiscount == false) {
                                    string[] columnames1 = { "InstID", "StudPay", "InstallmentAmount", "PayId" };
                                    string[] columnames = { "InstID", "StudPay", "InstallmentAmount", "PayId" };
                                    string[] conditions = { "StudID" };
                                    string[] equals = { "=" };
                                    Object[] values = { studid };
                                    DataSet dsrem = new DataSet();
                                    double instalment = 0;
                                    // Reads the student's installments as InstID, StudPay,
                                    // InstallmentAmount and PayId; the walk below uses indexes 0
                                    // to 2 and the PayId name.
                                    dsrem = GetData.GetDataAsOutByCondition("InstallmentDetails", columnames1, columnames, 4, 0, conditions, values, equals);
                                   
                                    DataSet dsrem1 = new DataSet();
                                    Int32 PayId = 0;
                                    bool FlagCheck = true;
                                    // Walks unpaid installments (StudPay 0) from currInstallment
                                    // onward and takes the discount off them in turn; nothing is
                                    // walked when currInstallment is empty.
                                    for (int i = 0; i < dsrem.Tables[0].Rows.Count; i++) {
                                        if (currInstallment != "")
                                            if (Convert.ToDouble(dsrem.Tables[0].Rows[i][1]) == 0 && Convert.ToDouble(dsrem.Tables[0].Rows[i][0]) >= Convert.ToInt32(currInstallment)) {
                                                // On the first matching row, the total unpaid
                                                // installment amount for its PayId is read once into
                                                // PayId and later compared with the whole discount.
                                                if (FlagCheck) {
                                                    dsrem1 = GetData.getInfo("SELECT IIF(ISNULL(SUM(InstallmentAmount)),0,SUM(InstallmentAmount)) FROM InstallmentDetails WHERE StudPay=0 AND PayId=" + Convert.ToInt32(dsrem.Tables[0].Rows[i]["PayId"]), "Temp");
                                                    PayId = Convert.ToInt32(dsrem1.Tables[0].Rows[0][0]);
                                                    FlagCheck = false;
                                                }

                                                instalment = Convert.ToDouble(dsrem.Tables[0].Rows[i][2]);
                                                // An installment no larger than the discount left is
                                                // cleared, and the walk goes on. E.g. a discount of
                                                // 500 over unpaid installments of 300 and 400: the
                                                // first is set to 0, leaving 200; the second becomes
                                                // 200, is marked current, and the walk stops.
                                                if (paymentamount >= instalment) {
                                                    // paymentamount is consumed here, while
                                                    // lblProcessingAmount still holds the original
                                                    // amount.
                                                    paymentamount -= Convert.ToInt32(instalment);
                                                    string[] columnames2 = { "InstID", "InstallmentAmount", "currentInstallment","Discount=Discount + " };
                                                    Object[] values1 = { dsrem.Tables[0].Rows[i][0], 0, 0,0 };
                                                    // The full discount is added to the cleared
                                                    // installment's Discount only when it equals the
                                                    // unpaid total; otherwise 0 is added.
                                                    if (PayId == Convert.ToInt32(lblProcessingAmount.Text))
                                                        values1[3] = Convert.ToInt32(lblProcessingAmount.Text);
                                                    else
                                                        values1[3] = 0;
                                                    a = dbsync.UpdateTable("InstallmentDetails", columnames2, values1, 3);
                                                }
                                                else {
                                                    // The discount left is smaller, so this installment
                                                    // is reduced by it, marked current and given the
                                                    // full discount, ending the walk.
                                                    instalment = instalment - paymentamount;
                                                    //update  Installmentdetails
                                                    string[] columnames2 = { "InstID", "InstallmentAmount", "currentInstallment", "Discount=Discount + " };

                                                    Object[] values1 = { dsrem.Tables[0].Rows[i][0], instalment, 1, Convert.ToInt32(lblProcessingAmount.Text) };
                                                    a = dbsync.UpdateTable("InstallmentDetails", columnames2, values1, 3);

                                                    break;
                                                }
                                            }
                                    }
                                    installmentChangedforDiscount = true;
                                }
                            }
                            else {
                                VELLENO.Class.getSettings.Message_Error("Could not save the details, Please try again.");
                            }

                        }
                        else if (this.job == "ChangePayment") {

                            string[] columnames1 = { "InstID", "StudPay", "InstallmentAmount" };
                            string[] columnames = { "InstID", "StudPay", "InstallmentAmount" };
                            string[] conditions = { "StudID" };
                            string[] equals = { "=" };
                            Object[] values = { studid };
                            DataSet dsrem = new DataSet();
                            double instalment = 0;
                            // Reads the student's installments as InstID, StudPay and
                            // InstallmentAmount for the walks below.
                            dsrem = GetData.GetDataAsOutByCondition("InstallmentDetails", columnames1, columnames, 3, 0, conditions, values, equals);
                            // On the first row only, drops this installment's old distribution and
                            // rewrites the installment with the new payment, amounts, date and
                            // payment method.
                            if (ccount == 0) {
                                a = dbsync.Myquery("delete from SubjectWisePaymentDistrinbution where InstID=" + istallmentid);

                                if (bycheque == false) {
                                    if (provReceipt != "") {
                                        // The date is written as a #-delimited MM/dd/yyyy literal,
                                        // and text values pass through SqlText.
                                        a = dbsync.Myquery("update InstallmentDetails set StudPay = " + currentpayment + ", InstallmentAmount=" + instamt + ", taxAmount=" + taxamt + ", PayDate=#" + getSettings.get_set_Date_MMddyyyy(paymentdate.Date) + "#,ByCheque=0,provReceipt='" + SqlText(provReceipt) + "' where InstID=" + istallmentid);
                                    }
                                    else {
                                        a = dbsync.Myquery("update InstallmentDetails set StudPay = " + currentpayment + ", InstallmentAmount=" + instamt + ", taxAmount=" + taxamt + ", PayDate=#" + getSettings.get_set_Date_MMddyyyy(paymentdate.Date) + "#,ByCheque=0 where InstID=" + istallmentid);
                                    }
                                }
                                else {
                                    if (provReceipt != "") {
                                        a = dbsync.Myquery("update InstallmentDetails set StudPay = " + currentpayment + ", InstallmentAmount=" + instamt + ", taxAmount=" + taxamt + ", PayDate=#" + getSettings.get_set_Date_MMddyyyy(paymentdate.Date) + "#, ByCheque=1, ChequeNo='" + SqlText(chequeno) + "',BankName='" + SqlText(bankname) + "', BankAddress='" + SqlText(bankaddress) + "',provReceipt='" + SqlText(provReceipt) + "' where InstID=" + istallmentid);
                                    }
                                    else {
                                        a = dbsync.Myquery("update InstallmentDetails set StudPay = " + currentpayment + ", InstallmentAmount=" + instamt + ", taxAmount=" + taxamt + ", PayDate=#" + getSettings.get_set_Date_MMddyyyy(paymentdate.Date) + "#, ByCheque=1, ChequeNo='" + SqlText(chequeno) + "',BankName='" + SqlText(bankname) + "', BankAddress='" + SqlText(bankaddress) + "' where InstID=" + istallmentid);
                                    }
                                }
                            }
                            ccount++;
                            // Each row then gets a fresh distribution row under the original
                            // installment (istal).
                            a = dbsync.Myquery("insert into SubjectWisePaymentDistrinbution values(" + istal + "," + Convert.ToInt32(dgvr.Cells[0].Value) + "," + Convert.ToInt32(dgvr.Cells[2].Value) + "," + Convert.ToInt32(dgvr.Cells[3].Value) + ",0)");
                            // Either way the subject's remaining becomes its fee cell minus its
                            // new amount. The "+" walk runs once per save.
                            if (paymentdifferencesign == "+") {
                                a = dbsync.Myquery("update PaymentDetails set RemainingAmount=" + (Convert.ToInt32(dgvr.Cells[2].Value.ToString()) - Convert.ToInt32(dgvr.Cells[3].Value.ToString())) + " where StudID= " + studid + " and CourseID=" + Convert.ToInt32(dgvr.Cells[0].Value));
                                if (installmentChangedforPayment == false) {
                                    // Finds the installment currently flagged, clears the flag on
                                    // all of the student's installments, then adds the difference
                                    // to that installment and flags it again, e.g. 1200 + 300 =
                                    // 1500. If its amount is 0, only istallmentid moves to it and
                                    // no installment stays flagged.
                                    DataSet InstId = GetData.getInfo("SELECT InstId FROM InstallmentDetails WHERE StudId="+studid+" AND CurrentInstallment=true", "InstDetails");
                                    Int32 InstID = 0;
                                    if (InstId.Tables[0].Rows.Count > 0)
                                        InstID = Convert.ToInt32(InstId.Tables[0].Rows[0][0]);
                                    a = dbsync.Myquery("Update InstallmentDetails set currentInstallment=0 where studID="+studid);
                                    for (int i = 0; i < dsrem.Tables[0].Rows.Count; i++) {
                                        if (Convert.ToInt32(dsrem.Tables[0].Rows[i][0].ToString()) == InstID) {
                                            if (Convert.ToDouble(dsrem.Tables[0].Rows[i][2]) == 0) {
                                                this.istallmentid = InstID;
                                            }
                                            else {

                                                instalment = Convert.ToDouble(dsrem.Tables[0].Rows[i][2]);
                                                instalment = instalment + paymentdifference;
                                                //update  Installmentdetails
                                                string[] columnames3 = { "InstID", "InstallmentAmount", "currentInstallment" };

                                                Object[] values2 = { dsrem.Tables[0].Rows[i][0], instalment, 1 };
                                                a = dbsync.UpdateTable("InstallmentDetails", columnames3, values2, 2);
                                                break;
                                            }
                                        }
                                    }
                                    installmentChangedforPayment = true;
                                }
                            }
                            else {
                                // "-" case: the same remaining update, then the difference, made
                                // positive, is taken off the following installments.
                                a = dbsync.Myquery("update PaymentDetails set RemainingAmount=" + (Convert.ToInt32(dgvr.Cells[2].Value.ToString()) - Convert.ToInt32(dgvr.Cells[3].Value)) + " where StudID= " + studid + " and CourseID=" + Convert.ToInt32(dgvr.Cells[0].Value));

                                if (installmentChangedforPayment == false) {

                                    int install = 0;
                                    // An empty currInstallment counts as 0, giving install = -1.
                                    if (string.IsNullOrEmpty(this.currInstallment))
                                        currInstallment = "0";
                                    install = Convert.ToInt32(this.currInstallment) - 1;                                    
                                    OtherFees = 0;
                                    
                                    DataSet TempDs = new DataSet();
                                    // Other fees of the installment before currInstallment are
                                    // added to paymentamount before the walk.
                                    TempDs = GetData.getInfo("Select Amount from StudentsOtherFees where IstallmentID=" + install + " and StudID=" + studid, "StudentOtherFees");
                                    if (TempDs.Tables[0].Rows.Count > 0)
                                        OtherFees = Convert.ToInt32(TempDs.Tables[0].Rows[0][0].ToString());
                                     paymentamount = paymentamount + OtherFees;
                                    paymentdifference = Math.Abs(paymentdifference);

                                    // Looks for the installment right after istallmentid. A
                                    // zero-amount one moves the target on, so later rows can match
                                    // the next ID. A covered installment is cleared and also taken
                                    // off paymentamount; the first one not covered is reduced by
                                    // what is left, marked current, and ends the walk. E.g. a
                                    // difference of 700 over 500 then 400 gives 0, then 200.
                                    for (int i = 0; i < dsrem.Tables[0].Rows.Count; i++) {
                                        if (Convert.ToInt32(dsrem.Tables[0].Rows[i][0].ToString()) == this.istallmentid + 1) {
                                            if (Convert.ToDouble(dsrem.Tables[0].Rows[i][2]) == 0) {
                                                this.istallmentid++;
                                                continue;
                                            }
                                            instalment = Convert.ToDouble(dsrem.Tables[0].Rows[i][2]);
                                            if (paymentdifference >= instalment) {
                                                paymentdifference -= Convert.ToInt32(instalment);
                                                string[] columnames2 = { "InstID", "InstallmentAmount" };
                                                Object[] values1 = { dsrem.Tables[0].Rows[i][0], 0 };
                                                paymentamount -= Convert.ToInt32(instalment);
                                                a = dbsync.UpdateTable("InstallmentDetails", columnames2, values1, 1);
                                                istallmentid++;
                                            }
                                            else {
                                                instalment = instalment - paymentdifference;
                                                //update  Installmentdetails
                                                string[] columnames2 = { "InstID", "InstallmentAmount", "currentInstallment" };
                                                Object[] values1 = { dsrem.Tables[0].Rows[i][0], instalment, 1 };
                                                a = dbsync.UpdateTable("InstallmentDetails", columnames2, values1, 2);
                                                break;
                                            }
                                        }
                                    }
                                    installmentChangedforPayment = true;
                                }
                            }

                            // Only the last write's result for this row is checked.
                            if (a == 1) {
                            }
                            else {
                                VELLENO.Class.getSettings.Message_Error("Could not save the details, Please try again.");
                            }
                        }
                    }
                    // Reached once all rows are processed; failures reported above don't change
                    // the OK result.
                    this.DialogResult = DialogResult.OK;

                    this.Close();
                }
                else {
                    if (job == "Discount")
                        VELLENO.Class.getSettings.Message_Warning("Discount amount should match with sum of all subjects discount.");
                    else
                        VELLENO.Class.getSettings.Message_Warning("Payment amount should match with sum of all subjects payment.");

                    return;
                }
            }
            else {
                VELLENO.Class.getSettings.Message_Warning("Total remaining should match with sum of all subjects remaining.");
                return;
            }

        }
        #endregion
        #region Cancel_Click
        /// <summary>
        /// Closes with Cancel and writes nothing.
        /// </summary>
        private void comButton2_Click(object sender, EventArgs e) {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }
        #endregion

        /// <summary>
        /// Prepares text for a single-quoted SQL literal: null becomes empty and each quote is
        /// doubled, e.g. it's becomes it''s.
        /// </summary>
        private static string SqlText(string value) {
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// IDs returned by the subject query in Load.
        /// </summary>
        ArrayList arsids = new ArrayList();
        /// <summary>
        /// Distinct requested IDs; after Load removes arsids from it, only the subjects the first
        /// query missed remain.
        /// </summary>
        ArrayList arsids1 = new ArrayList();
        /// <summary>
        /// Sum of the paid amounts previously distributed for this installment; loaded in
        /// ChangePayment mode and added to totalremaining.
        /// </summary>
        public int paymentbeforeupdate = 0;
        /// <summary>
        /// Subject ID mapped to the previously paid amount (as text) for the installment being
        /// changed.
        /// </summary>
        Hashtable htSubWisePaid = new Hashtable();
        /// <summary>
        /// Handles clicks on the Include checkbox, which exists only in Discount mode at column 0.
        /// It toggles the box by hand, locks or unlocks that row's discount cell, and re-splits the
        /// discount over the ticked rows.
        /// </summary>
        private void grdSubject_CellContentClick(object sender, DataGridViewCellEventArgs e) {
            int remAmount = 0;
            int lstrowindex = 0;
            if (e.ColumnIndex == 0) {
                DataGridViewCheckBoxCell chkCell = new DataGridViewCheckBoxCell();
                chkCell = (DataGridViewCheckBoxCell)grdSubject.Rows[grdSubject.CurrentRow.Index].Cells[0];
                if (Convert.ToInt32(chkCell.Value) == 0) {
                    chkCell.Value = true;
                    grdSubject.Rows[grdSubject.CurrentRow.Index].Cells[4].ReadOnly = false;
                }
                else {
                    chkCell.Value = false;
                    grdSubject.Rows[grdSubject.CurrentRow.Index].Cells[4].ReadOnly = true;

                }
                // remAmount is the fee total of the unticked rows, so totalremaining - remAmount
                // is the fee base of the ticked ones.
                foreach (DataGridViewRow dgvr in grdSubject.Rows) {
                    if (Convert.ToInt32(dgvr.Cells[0].Value) == 0) {
                        remAmount += Convert.ToInt32(dgvr.Cells[3].Value);
                    }
                }
                int dummy = 0;
                // Each ticked row gets discount times fee divided by that base, and unticked rows
                // get 0. E.g. a discount of 300 over fees 1000, 2000 and 3000 with the third
                // unticked: base 3000, shares 100 and 200.
                foreach (DataGridViewRow dgvr in grdSubject.Rows) {
                    if (Convert.ToInt32(dgvr.Cells[0].Value) == 1) {
                        lstrowindex = dgvr.Index;
                        subInstallments = Convert.ToInt32(Convert.ToInt64(paymentamount) * Convert.ToInt32(dgvr.Cells[3].Value) / (totalremaining - remAmount));
                        dummy += subInstallments;
                        dgvr.Cells[4].Value = subInstallments;
                    }
                    else
                        dgvr.Cells[4].Value = 0;
                }
                // The rounding leftover goes to the last ticked row so the column again totals
                // paymentamount; with none ticked, dummy stays 0 and nothing changes.
                if (dummy != 0 && dummy != this.paymentamount) {
                    grdSubject.Rows[lstrowindex].Cells[4].Value = Convert.ToInt32(grdSubject.Rows[lstrowindex].Cells[4].Value) + (this.paymentamount - dummy);
                }

            }
        }

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblRemainingAmount;
        /// <summary>
        /// Subject grid; its column layout depends on job, as set up in Load.
        /// </summary>
        private System.Windows.Forms.DataGridView grdSubject;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.Label lblAmountType;
        private System.Windows.Forms.Label lblProcessingAmount;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.Panel panel1;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Releases the designer's component container along with the form.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: places the controls inside a bordered panel and wires the handlers,
        /// including Load, which reads the caller's fields when the form is shown.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.lblRemainingAmount = new System.Windows.Forms.Label();
            this.grdSubject = new System.Windows.Forms.DataGridView();
            this.lblAmountType = new System.Windows.Forms.Label();
            this.lblProcessingAmount = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.grdSubject)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(47, 10);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(129, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "Total Remaining Amount :";
            // 
            // lblRemainingAmount
            // 
            this.lblRemainingAmount.AutoSize = true;
            this.lblRemainingAmount.Location = new System.Drawing.Point(182, 10);
            this.lblRemainingAmount.Name = "lblRemainingAmount";
            this.lblRemainingAmount.Size = new System.Drawing.Size(0, 13);
            this.lblRemainingAmount.TabIndex = 2;
            // 
            // grdSubject
            // 
            this.grdSubject.AllowUserToAddRows = false;
            this.grdSubject.AllowUserToDeleteRows = false;
            this.grdSubject.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdSubject.Location = new System.Drawing.Point(14, 55);
            this.grdSubject.Name = "grdSubject";
            this.grdSubject.Size = new System.Drawing.Size(451, 151);
            this.grdSubject.TabIndex = 3;
            this.grdSubject.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdSubject_CellContentClick);
            // 
            // lblAmountType
            // 
            this.lblAmountType.AutoSize = true;
            this.lblAmountType.Location = new System.Drawing.Point(47, 29);
            this.lblAmountType.Name = "lblAmountType";
            this.lblAmountType.Size = new System.Drawing.Size(0, 13);
            this.lblAmountType.TabIndex = 5;
            // 
            // lblProcessingAmount
            // 
            this.lblProcessingAmount.AutoSize = true;
            this.lblProcessingAmount.Location = new System.Drawing.Point(181, 29);
            this.lblProcessingAmount.Name = "lblProcessingAmount";
            this.lblProcessingAmount.Size = new System.Drawing.Size(0, 13);
            this.lblProcessingAmount.TabIndex = 6;
            // 
            // panel1
            // 
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.label1);
            this.panel1.Controls.Add(this.comButton2);
            this.panel1.Controls.Add(this.lblRemainingAmount);
            this.panel1.Controls.Add(this.lblProcessingAmount);
            this.panel1.Controls.Add(this.grdSubject);
            this.panel1.Controls.Add(this.lblAmountType);
            this.panel1.Controls.Add(this.comButton1);
            this.panel1.Location = new System.Drawing.Point(1, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(507, 255);
            this.panel1.TabIndex = 8;
            // 
            // comButton2
            // 
            this.comButton2.Location = new System.Drawing.Point(233, 217);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(56, 23);
            this.comButton2.TabIndex = 7;
            this.comButton2.Text = "Cancel";
            this.comButton2.UseVisualStyleBackColor = true;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(172, 217);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(55, 23);
            this.comButton1.TabIndex = 4;
            this.comButton1.Text = "Save";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // DistributePayments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(511, 260);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "DistributePayments";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Subject Wise Distribution";
            this.Load += new System.EventHandler(this.DistributePayments_Load);
            ((System.ComponentModel.ISupportInitialize)(this.grdSubject)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
