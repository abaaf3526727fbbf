/*
 * Lets a user edit one stored installment: its tax-inclusive pay amount, the tax and net
 * installment derived from it, date, provisional receipt number and cheque details. Load reads the
 * InstallmentDetails row for instid, fills the fields, works out a whole-number tax percentage and
 * notes whether this is the plan's last installment. Changing the pay amount or the tax rate
 * re-splits the gross amount into tax and installment. Save validates, then either hands the
 * change to a DistributePayments form when ismultiSubject is set, or updates InstallmentDetails
 * and PaymentDetails directly, moving the difference onto the remaining amount and the current
 * installment. Callers pass the installment id to the constructor and set studid and
 * ismultiSubject before showing; success closes with DialogResult.Yes.
 */
using System;
using System.Data;
using System.Globalization;
using VELLENO.Class;
using System.Windows.Forms;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    public partial class changePayment : Form
    {
        public string studid = "";
        /// <summary>
        /// Tax portion from the most recent recalculation of the pay amount.
        /// </summary>
        int temptax = 0;
        /// <summary>
        /// Installment key, set only by the one-argument constructor and spliced unquoted into
        /// every query that filters by installment.
        /// </summary>
        string instid = "";
        DataSync dbsync = new DataSync();
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        /// <summary>
        /// InstallmentAmount as loaded; it is the baseline that every later difference is measured
        /// against.
        /// </summary>
        int paymentbeforeupdate = 0;
        /// <summary>
        /// Old minus new installment amount, so a positive value means the installment was reduced;
        /// loaded 1000 and edited to 800 gives 200.
        /// </summary>
        int valueDifference = 0;
        string payid = "";
        int remainingamount = 0;
        int OtherFees = 0;
        /// <summary>
        /// Set by the caller; true sends Save through DistributePayments instead of the direct
        /// table updates.
        /// </summary>
        public bool ismultiSubject = false;
        /// <summary>
        /// Whole-number tax rate derived in Load from the stored tax and installment amounts.
        /// </summary>
        int iPercent = 0;   // Tax In Percent
        /// <summary>
        /// True when this installment's number equals NoOfInst on its payment record; Save then
        /// forbids raising the amount.
        /// </summary>
        bool bIsLastInstallment = false;

        public changePayment()
        {
            InitializeComponent();
        }

        public changePayment(string installmentid)
        {
            InitializeComponent();
            instid = installmentid;
        }

        /// <summary>
        /// Runs in order: date format, load the row, fill fields, detect last installment, then
        /// derive the rate, whose text change triggers a recalculation.
        /// </summary>
        private void changePayment_Load(object sender, EventArgs e)
        {
            dtpaymentdate.Format = DateTimePickerFormat.Custom;
            dtpaymentdate.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
            DataSet ds = new DataSet();
            Boolean blnbycheque = false;
            ds = GetData.getInfo("select InstID,PayID,StudPay,InstallmentAmount,PayDate,taxAmount,provReceipt,ByCheque,ChequeNo,BankName,BankAddress,InstalmentNo from InstallmentDetails where InstID = " + instid, "InstallmentDetails");
            if (ds.Tables[0].Rows.Count > 0)
            {
                txtpayamount.Text = ds.Tables[0].Rows[0]["StudPay"].ToString();
                // Converted straight from the row, so a null InstallmentAmount would throw here.
                paymentbeforeupdate = Convert.ToInt32(ds.Tables[0].Rows[0]["InstallmentAmount"]);
                // Written after the pay amount because setting txtpayamount fires its TextChanged
                // handler, which fills these boxes using the still-empty rate box as 0%; the
                // stored values overwrite that result.
                txtinstallmentamount.Text = paymentbeforeupdate.ToString();
                txttax.Text = ds.Tables[0].Rows[0]["taxAmount"].ToString();
                dtpaymentdate.Value = Convert.ToDateTime(ds.Tables[0].Rows[0]["PayDate"]);
                txtProvReceiptNo.Text = ds.Tables[0].Rows[0]["provReceipt"].ToString();
                payid = ds.Tables[0].Rows[0]["PayID"].ToString();
                blnbycheque = Convert.ToBoolean(ds.Tables[0].Rows[0]["ByCheque"]);
                if (blnbycheque)
                {
                    // Setting Checked raises chkCheque_CheckedChanged, which shows the cheque
                    // group box.
                    chkCheque.Checked = true;
                    txtCheckno.Text = ds.Tables[0].Rows[0]["ChequeNo"].ToString();
                    txtBankName.Text = ds.Tables[0].Rows[0]["BankName"].ToString();
                    txtBankAddress.Text = ds.Tables[0].Rows[0]["BankAddress"].ToString();
                }

                // Checking whether this is the last installment
                string sNoOfInst = GetData.getInfo("SELECT NoOfInst FROM PaymentDetails WHERE PayId=" + payid);
                // Both sides go through Convert.ToInt16, so installment counts beyond its range
                // would throw.
                if ((Convert.ToInt16(sNoOfInst) == Convert.ToInt16(ds.Tables[0].Rows[0]["InstalmentNo"])))
                    bIsLastInstallment = true;
                else
                    bIsLastInstallment = false;
                
            }

            // Calculating the tax percentage
            if (String.IsNullOrEmpty(txttax.Text)) txttax.Text = "0";
            // Empty boxes become "0" so the conversions below do not throw when no row was found.
            if (String.IsNullOrEmpty(txtinstallmentamount.Text)) txtinstallmentamount.Text = "0";
            // The rate is derived only when both amounts are positive; otherwise iPercent keeps 0.
            if ((Convert.ToDouble(txttax.Text) > 0) & (Convert.ToInt32(txtinstallmentamount.Text) > 0))
                iPercent = Convert.ToInt32(Math.Floor(0.5 + (((Convert.ToDouble(txttax.Text)) / (Convert.ToDouble(txtinstallmentamount.Text))) * 100)));
            // If this changes the text, txtMonthlyTaxRate_TextChanged recomputes tax and
            // installment from the pay amount with the rounded rate, which can differ slightly
            // from the stored figures.
            txtMonthlyTaxRate.Text = iPercent.ToString();
        }

        /// <summary>
        /// Checks run before any write; a failed check shows a warning, focuses the field and
        /// leaves the form open.
        /// </summary>
        private void btnsave_Click(System.Object sender, System.EventArgs e)
        {

            if (txtpayamount.Text.Trim() == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter the payment amount.");
                txtpayamount.Focus();
                return;
            }
            if (chkCheque.Checked)
            {
                // chequeDetails returns true when a cheque field is invalid, so true here means
                // stop.
                if (chequeDetails())
                    return;
            }

            if (ismultiSubject == true)
            {                
                    // On the last installment the amount may only stay equal or drop, since
                    // nothing later could absorb an increase.
                    if ((bIsLastInstallment) && (Convert.ToInt32(txtinstallmentamount.Text) > paymentbeforeupdate))
                    {
                        VELLENO.Class.getSettings.Message_Warning("Installment Amount Not More Than " + paymentbeforeupdate + " In Last Installment,\nPlease Adjust Pay Amount.");
                        txtpayamount.Focus();
                    }
                    else
                    {

                        valueDifference = paymentbeforeupdate - Convert.ToInt32(txtinstallmentamount.Text);
                        DistributePayments obj = new DistributePayments();
                        // Builds a comma-separated CourseID list, trailing comma included, from
                        // the student's payment records with PaymentMode 0.
                        DataSet ds = GetData.getInfo("select CourseID from PaymentDetails where StudID = " + studid + " AND PaymentMode=0", "PaymentDetails");
                        if (ds.Tables[0].Rows.Count > 0)
                        {
                            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                            {
                                obj.sids = obj.sids + ds.Tables[0].Rows[i][0] + ",";
                            }
                        }
                        // Total still owed across all the student's payment records, not only this
                        // one.
                        DataSet ds1 = GetData.getInfo("select sum(RemainingAmount) from PaymentDetails where StudID = " + studid, "PaymentDetails");
                        if (ds1.Tables[0].Rows.Count > 0)
                        {
                            remainingamount = Convert.ToInt32(ds1.Tables[0].Rows[0][0]);
                            obj.totalremaining = remainingamount;
                        }
                        // The size of the change must fit within the total remaining; a remaining
                        // of zero skips the check. Remaining 300 with a difference of -400 is
                        // rejected.
                        if ((System.Math.Abs(valueDifference)) > remainingamount && (remainingamount != 0))
                        {
                            VELLENO.Class.getSettings.Message_Warning("Payment amount can not be greater than ramaining amount.");
                            txtpayamount.Focus();
                        }
                        else
                        {
                            // The student's flagged current installment receives the difference;
                            // without one, this installment is used.
                            DataSet dsCurrInst = GetData.getInfo("select InstID from InstallmentDetails where StudID=" + studid + " and currentInstallment=true", "InstallmentDetails");
                            if (dsCurrInst.Tables[0].Rows.Count > 0)
                                obj.currInstallment = dsCurrInst.Tables[0].Rows[0][0].ToString();
                            else
                                obj.currInstallment = instid;
                            obj.paymentdifference = valueDifference;

                            obj.studid = Convert.ToInt32(studid);
                            obj.instamt = Convert.ToInt32(txtinstallmentamount.Text);
                            obj.taxamt = Convert.ToInt32(txttax.Text);
                            obj.job = "ChangePayment";
                            if (chkCheque.Checked)
                            {
                                obj.bycheque  = true;
                                obj.chequeno = txtCheckno.Text;
                                obj.bankname  = txtBankName.Text;
                                obj.bankaddress  = txtBankAddress.Text;
                            }
                            obj.paymentdate = dtpaymentdate.Value;
                            OtherFees = 0;
                            // Other fees booked against this installment are subtracted so only
                            // the tuition part is distributed: 1000 with 150 in fees passes 850.
                            DataSet dsOthFees = GetData.getInfo("Select Amount from StudentsOtherFees where IstallmentID=" + instid + " and StudID=" + studid, "StudentOtherFees");
                            if (dsOthFees.Tables[0].Rows.Count > 0)
                                OtherFees = Convert.ToInt32(dsOthFees.Tables[0].Rows[0][0].ToString());
                            obj.paymentamount = Convert.ToInt32(txtinstallmentamount.Text) - OtherFees;
                            obj.currentpayment = Convert.ToInt32(txtpayamount.Text);
                            obj.istallmentid = Convert.ToInt32(instid);
                            obj.provReceipt = txtProvReceiptNo.Text;

                            // Calculating Course Level Payment
                            DataSet dsIsCourseLevel = GetData.getInfo("SELECT c.IsCourseLevel FROM (PaymentDetails pd INNER JOIN SubjectCourse sc ON pd.CourseID =sc.CourseID) INNER JOIN Course c ON sc.Course = c.CourseID WHERE c.IsCourseLevel=-1 AND pd.StudId=" + studid, "Temp");
                            bool blnIsCoursePayment = false;
                            if (dsIsCourseLevel.Tables[0].Rows.Count > 0)
                                blnIsCoursePayment = Convert.ToBoolean(dsIsCourseLevel.Tables[0].Rows[0]["IsCourseLevel"]);
                            // Course-level payments run the distribution form's load and button
                            // handlers directly without showing it; otherwise the user works
                            // through it modally.
                            if (blnIsCoursePayment)
                            {
                                obj.DistributePayments_Load(null, null);
                                obj.comButton1_Click(null, null);
                            }
                            else
                                obj.ShowDialog();

                            // Success depends only on the DialogResult the distribution form ended
                            // with.
                            if (DialogResult.OK == obj.DialogResult)
                            {
                                VELLENO.Class.getSettings.Message_Success_Info("Payment updated successfully.");
                                this.DialogResult = DialogResult.Yes;
                                this.Close();
                            }
                        }
                        // Reached after either outcome of the remaining-amount check, so the
                        // distribution form is released every time.
                        obj.Dispose();
                    }
            }
            else
            {
            // Column names and values pair up by index; this path stores ByCheque as 0.
            Object[] columns = new Object[7];
            Object[] columnsValues = new Object[7];
            columns[0] = "InstID";
            columns[1] = "StudPay";
            columns[2] = "InstallmentAmount";
            columns[3] = "taxAmount";
            columns[4] = "PayDate";
            columns[5] = "provReceipt";
            columns[6] = "ByCheque";

            columnsValues[0] = instid;
            columnsValues[1] = txtpayamount.Text;
            columnsValues[2] = txtinstallmentamount.Text;
            columnsValues[3] = txttax.Text;
            columnsValues[4] = VELLENO.Class.getSettings.getDate_en_us(dtpaymentdate.Value).Date;
            columnsValues[5] = txtProvReceiptNo.Text;
            columnsValues[6] = 0;

            int flag = 0;
            valueDifference = paymentbeforeupdate - Convert.ToInt32(txtinstallmentamount.Text);

            // Remaining amount of this installment's own payment record only.
            DataSet ds = GetData.getInfo("select RemainingAmount from PaymentDetails where PayID = " + payid, "PaymentDetails");
            if (ds.Tables[0].Rows.Count > 0)
            {
                remainingamount = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                // Rejects growth when nothing remains, or when the new amount exceeds what was
                // left plus the old amount: remaining 200, old 1000, new 1300 fails because 1200
                // is less than 1300.
                if ((remainingamount ==0 && System.Math.Sign(valueDifference) < 0) || (remainingamount+paymentbeforeupdate < Convert.ToInt32(txtinstallmentamount.Text)))
                {
                    VELLENO.Class.getSettings.Message_Warning("Payment amount can not be greater than ramaining amount.");
                    txtpayamount.Focus();
                    return;
                }
                // Numbers are formatted with the invariant culture so the SQL gets a '.' decimal
                // separator, the date goes between # delimiters, and single quotes in text are
                // doubled.
                if (chkCheque.Checked)
                    flag = dbsync.Myquery("update InstallmentDetails set StudPay = " + Convert.ToDouble(txtpayamount.Text.Trim()).ToString(CultureInfo.InvariantCulture) + ", InstallmentAmount=" + Convert.ToInt32(txtinstallmentamount.Text).ToString(CultureInfo.InvariantCulture) + ", taxAmount=" + Convert.ToDouble(txttax.Text).ToString(CultureInfo.InvariantCulture) + ", PayDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtpaymentdate.Value.Date) + "#,provReceipt='" + txtProvReceiptNo.Text.Replace("'", "''") + "', ByCheque=1, ChequeNo='" + txtCheckno.Text.Trim().Replace("'", "''") + "',BankName='" + txtBankName.Text.Trim().Replace("'", "''") + "', BankAddress='" + txtBankAddress.Text.Trim().Replace("'", "''") + "' where InstID=" + instid);
                else
                    flag = dbsync.UpdateTable("InstallmentDetails", columns, columnsValues, 6);

                // Reducing the installment by 200 raises the remaining amount by 200; an increase
                // lowers it.
                remainingamount = remainingamount + valueDifference;
                // flag now holds only this update's result, which gates both blocks below.
                flag = dbsync.Myquery("update PaymentDetails set RemainingAmount = " + remainingamount + " where PayID = " + payid);
                if (flag == 1)
                {
                    //SWPD
                    DataSet dsIToChange = GetData.getInfo("SELECT a.InstId,a.StudPay,b.CourseId,IIF(ISNULL(a.TaxAmount),0,a.TaxAmount) AS TaxAmount FROM InstallmentDetails a INNER JOIN PaymentDetails b ON a.PayId=b.PayId WHERE a.PayId=" + payid, "InstDetails");
                    for (int p = 0; p < dsIToChange.Tables[0].Rows.Count; p++)
                    {
                        int InstallId = Convert.ToInt32(dsIToChange.Tables[0].Rows[p]["InstId"]);
                        int CourseId = Convert.ToInt32(dsIToChange.Tables[0].Rows[p]["CourseId"]);
                        int StudPay = Convert.ToInt32(dsIToChange.Tables[0].Rows[p]["StudPay"]);
                        int TaxAmount = Convert.ToInt32(dsIToChange.Tables[0].Rows[p]["TaxAmount"]);
                        DataSet dsIExists = GetData.getInfo("SELECT InstId FROM SubjectWisePaymentDistrinbution WHERE InstId=" + InstallId + " AND SubjectId=" + CourseId, "SWPD");
                        if (dsIExists.Tables[0].Rows.Count > 0)
                        {
                            dbsync.Myquery("UPDATE SubjectWisePaymentDistrinbution SET PaidAmount=" + (StudPay - TaxAmount) + " WHERE InstId=" + InstallId + " AND SubjectId=" + CourseId);
                        }
                    }
                }
                // Tests the original remaining amount from ds, not the adjusted one: the current
                // installment absorbs the difference only if something was still owed before this
                // edit.
                if (flag == 1)
                {
                    if (Convert.ToInt32(ds.Tables[0].Rows[0][0]) != 0)
                        flag = dbsync.Myquery("update InstallmentDetails set InstallmentAmount = InstallmentAmount +" + valueDifference + " where PayID = " + payid + " and currentInstallment=true");
                    VELLENO.Class.getSettings.Message_Success_Info("Payment updated successfully.");
                    this.DialogResult = DialogResult.Yes;
                    this.Close();
                }
            }
          }
        }

        /// <summary>
        /// Backs tax out of a tax-inclusive amount: tax = round(pay × r / (100 + r)). Pay 1180 at
        /// 18% gives 1180 × 18 / 118 = 180 tax and 1000 installment.
        /// </summary>
        private void txtpayamount_TextChanged_1(object sender, EventArgs e)
        {
            //temptax is The Amount Of Administration Fees That Should Go In tax.
            if (txtpayamount.Text != "")
            {
                // Writing "0" here raises the rate box's TextChanged, which runs the same
                // recalculation before this one finishes.
                if (String.IsNullOrEmpty(txtMonthlyTaxRate.Text)) txtMonthlyTaxRate.Text = "0";
                temptax = Convert.ToInt32(Math.Floor(0.5 + (Convert.ToDouble(txtpayamount.Text) * (Convert.ToDouble(txtMonthlyTaxRate.Text) / (100 + Convert.ToDouble(txtMonthlyTaxRate.Text))))));
                txtinstallmentamount.Text = Convert.ToString(Convert.ToDouble(txtpayamount.Text) - temptax);
                txttax.Text = temptax.ToString();
            }
            else
            {
                // An empty pay amount zeroes both derived boxes.
                txttax.Text = txtinstallmentamount.Text = "0";
            }
        }

        private void btncancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// The cheque group is shown only while the box is ticked; its field values stay when
        /// hidden.
        /// </summary>
        private void chkCheque_CheckedChanged(object sender, EventArgs e)
        {
            if (chkCheque.Checked)
                gbChequeDetails.Visible = true;
            else
                gbChequeDetails.Visible = false;
        }

        // To Check Cheque Details
        private Boolean chequeDetails()
        {
            Boolean status = false;
            if (txtCheckno.Text.Trim() == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter valid cheque number.");
                status = true;
                txtCheckno.Focus();
                return true;
            }

            int iChequeNo;
            // A valid number must parse as an int, be non-zero and be exactly six characters long.
            if (!int.TryParse(txtCheckno.Text, out iChequeNo) || iChequeNo == 0 | !(txtCheckno.Text.Length == 6))
            {
                VELLENO.Class.getSettings.Message_Warning("Invalid cheque no.");
                txtCheckno.Focus();
                return true;
            }
            
            if (txtCheckno.Text.Trim().Contains("."))
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter the valid cheque number.");
                status = true;
                txtCheckno.Focus();
                return true;
            }

            if (txtBankName.Text.Trim() == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter the bank name.");
                status = true;
                txtBankName.Focus();
                return true;
            }

            return status;
        }

        /// <summary>
        /// Validates the rate, then repeats the same tax split as txtpayamount_TextChanged_1 with
        /// the current rate.
        /// </summary>
        private void btnSetMonthlyTaxRate_Click(object sender, EventArgs e)
        {
            Double d = 0.0;
            if (txtMonthlyTaxRate.Text.Trim() == "")
                d = 0.0;
            else
                d = Convert.ToDouble(txtMonthlyTaxRate.Text.Trim());

            if (txtMonthlyTaxRate.Text.Trim() != "")
            {
                // A rate of exactly 100 is allowed; only larger values are rejected.
                if (Convert.ToDouble(txtMonthlyTaxRate.Text.Trim()) > 100)
                {
                    VELLENO.Class.getSettings.Message_Warning("Tax cannot be greater than 100%");
                    txtMonthlyTaxRate.Focus();
                    // Restoring the stored default changes the text, which re-enters this method
                    // through TextChanged.
                    txtMonthlyTaxRate.Text = getSettings.stax;
                    return;
                }

            }

            if (txtpayamount.Text.Trim() != "")
            {
                //temptax is The Amount Of Administration Fees That Should Go In tax.
                if (String.IsNullOrEmpty(txtMonthlyTaxRate.Text)) txtMonthlyTaxRate.Text = "0";
                temptax = Convert.ToInt32(Math.Floor(0.5 + (Convert.ToDouble(txtpayamount.Text) * (Convert.ToDouble(txtMonthlyTaxRate.Text) / (100 + Convert.ToDouble(txtMonthlyTaxRate.Text))))));
                txtinstallmentamount.Text = Convert.ToString(Convert.ToDouble(txtpayamount.Text) - temptax);
                txttax.Text = temptax.ToString();
            }
        }

        /// <summary>
        /// Every keystroke in the rate box runs the same validation and recalculation as the Set
        /// button.
        /// </summary>
        private void txtMonthlyTaxRate_TextChanged(object sender, EventArgs e)
        {
            btnSetMonthlyTaxRate_Click(sender, e);
        }
    }
}
