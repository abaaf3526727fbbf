/*
 * Records a discount on a student's remaining fee, entered either as a whole amount or as a
 * percent of that remaining amount. The caller fills the static fields before showing the form,
 * and Load copies the name and remaining amount into labels. Apply validates the entry, works out
 * the discount and the new remaining amount, then takes one of three routes:
 * DiscountOnAllInstallmentT when the all-installments box is ticked, the DistributePayments form
 * for multi-subject students, or a direct PaymentDetails update followed by
 * changeinstalmentAmount. The form closes with DialogResult.OK only after a route reports success,
 * so the caller can tell a saved discount from a cancelled one.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    public partial class Discount : Form
    {
        #region Variables Declared
        /// <summary>
        /// These statics are shared by every instance and keep their values between openings, so
        /// the caller must set them each time before showing the form.
        /// </summary>
        public static string studentname = "";
        /// <summary>
        /// Apply overwrites this with the computed new remaining amount as soon as the entry passes
        /// validation, before any save step runs.
        /// </summary>
        public static string remainingamount = "";
        /// <summary>
        /// changeinstalmentAmount compares this as a number against installment IDs. When it is
        /// empty, no installment rows are changed there.
        /// </summary>
        public static string currInstalment = "";
        /// <summary>
        /// payid and studid go through Convert.ToInt32 in several branches, so a non-numeric or
        /// empty value throws FormatException at that point.
        /// </summary>
        public static string payid = "";
        public static string courseidsforpaymentdetails = "";
        public static string studid = "";
        public static bool ismultisubject = false;
        public static bool bIsCourseLevel = false;//if discount calling from CourseWise screen  then paramater is true.
        clsGetData GetData = new clsGetData();
        DataSync dbsync = new DataSync();
        cClass oClass = new cClass();
        /// <summary>
        /// Holds the row count returned by the last Myquery or UpdateTable call. The direct-update
        /// branches proceed only when it is 1.
        /// </summary>
        int result = 0;
        #endregion
        #region Constructor
        public Discount()
        {
            InitializeComponent();
        }
        #endregion

        /// <summary>
        /// From here on, lblRemainingAmount rather than the static field is the source for every
        /// calculation in Apply.
        /// </summary>
        private void Discount_Load(object sender, EventArgs e)
        {
            lblRemainingAmount.Text = remainingamount;
            lblStudent.Text = studentname;
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            if (txtDiscount.Text.Trim() != "")
            {
                #region Amount
                string str = txtDiscount.Text.Trim(); int val = 0;
                // int.TryParse rejects decimals such as "12.5", so those get the invalid-number
                // warning.
                bool b = int.TryParse(str, out val);
                if (b == true)
                {
                    // Zero and negative values are caught here, in any form the parser accepts.
                    if (val > 0)
                    {
                        // In Amount mode the discount may equal but not exceed the remaining
                        // amount. For example, remaining 5000 with discount 1200 gives
                        // remainingamount "3800", and discount 5000 gives "0".
                        if (rdbAmount.Checked == true)
                        {
                            if (!(Convert.ToInt32(txtDiscount.Text) > Convert.ToInt32(lblRemainingAmount.Text)))
                            {
                                remainingamount = Convert.ToString(Convert.ToInt32(lblRemainingAmount.Text) - Convert.ToInt32(txtDiscount.Text));
                                // Passes the new remaining amount and the entered discount, along
                                // with the multi-subject flag and the IDs.
                                if (chkAllInstallment.Checked)//apply discount on all instalment
                                {
                                    if (oClass.DiscountOnAllInstallmentT(Convert.ToInt32(remainingamount), Convert.ToInt32(txtDiscount.Text), ismultisubject, Convert.ToInt32(payid), Convert.ToInt32(studid), true))
                                    {
                                        getSettings.Message_Success_Info("Discount Given Successfully");
                                        // The dialog closes with OK only when DiscountOnAllInstallmentT
                                        // succeeded.
                                        this.DialogResult = DialogResult.OK;
                                        this.Close();
                                    }
                                }
                                else if (ismultisubject)
                                {
                                    // Multi-subject discounts go through DistributePayments with
                                    // job "Discount". When bIsCourseLevel is set, that form's Load
                                    // and Apply handlers are called directly without showing it.
                                    // Otherwise it is shown modally. In both cases its
                                    // DialogResult decides whether this form closes with OK.
                                    DistributePayments objdis = new DistributePayments();
                                    objdis.studid = Convert.ToInt32(studid);
                                    objdis.job = "Discount";
                                    objdis.currInstallment = currInstalment;
                                    objdis.sids = courseidsforpaymentdetails;
                                    objdis.paymentamount = Convert.ToInt32(txtDiscount.Text);
                                    objdis.totalremaining = Convert.ToInt32(lblRemainingAmount.Text);
                                    if (bIsCourseLevel) 
                                    {
                                        objdis.DistributePayments_Load(null, null);
                                        objdis.comButton1_Click(null, null);
                                    }
                                    else
                                        objdis.ShowDialog();
                                    if (DialogResult.OK == objdis.DialogResult)
                                    {
                                        this.DialogResult = DialogResult.OK;
                                        this.Close();
                                    }
                                }
                                else
                                {
                                    // Subtracts the entered amount from the stored RemainingAmount
                                    // in SQL. The installments are adjusted only when exactly one
                                    // row was updated. Otherwise the form stays open with no
                                    // message.
                                    result = dbsync.Myquery("update PaymentDetails set RemainingAmount = RemainingAmount - " + txtDiscount.Text + " where PayID = " + payid + "");
                                    if (result == 1)
                                    {
                                        changeinstalmentAmount(Convert.ToInt32(txtDiscount.Text));
                                        getSettings.Message_Success_Info("Discount given successfully.");
                                        this.DialogResult = DialogResult.OK;
                                        this.Close();
                                    }
                                }
                            }
                            else
                            {
                                getSettings.Message_Warning("Discount can not be greater than remaining amount.");
                                txtDiscount.Focus();
                            }
                        }
                        #endregion
                        #region Percent
                        // The two radio buttons share a container, so only one of the Amount and
                        // Percent blocks runs per click.
                        if (rdbPercent.Checked == true)
                        {
                            // Up to 100 percent is allowed. At 100, cal equals the remaining
                            // amount and remainingamount becomes "0".
                            if (!(Convert.ToInt32(txtDiscount.Text) > 100))
                            {
                                int cal = 0;
                                // Integer division truncates. For example, remaining 4999 at 15
                                // percent gives 74985 / 100 = 749, so remainingamount becomes
                                // "4250".
                                cal = (Convert.ToInt32(lblRemainingAmount.Text) * Convert.ToInt32(txtDiscount.Text)) / 100;
                                remainingamount = Convert.ToString(Convert.ToInt32(lblRemainingAmount.Text) - cal);
                                if (chkAllInstallment.Checked)//apply discount on all instalment
                                {
                                    if (oClass.DiscountOnAllInstallmentT(Convert.ToInt32(remainingamount), cal, ismultisubject, Convert.ToInt32(payid), Convert.ToInt32(studid), true))
                                    {
                                        getSettings.Message_Success_Info("Discount Given Successfully");
                                        this.DialogResult = DialogResult.OK;
                                        this.Close();
                                    }
                                }
                                else if (ismultisubject)
                                {
                                    DistributePayments objdis = new DistributePayments();
                                    objdis.studid = Convert.ToInt32(studid);
                                    objdis.job = "Discount";
                                    objdis.sids = courseidsforpaymentdetails;
                                    objdis.paymentamount = cal;
                                    objdis.currInstallment = currInstalment;
                                    objdis.totalremaining = Convert.ToInt32(lblRemainingAmount.Text);
                                    if (bIsCourseLevel)
                                    {
                                        objdis.DistributePayments_Load(null, null);
                                        objdis.comButton1_Click(null, null);
                                    }
                                    else
                                        objdis.ShowDialog();
                                    if (DialogResult.OK == objdis.DialogResult)
                                    {
                                        this.DialogResult = DialogResult.OK;
                                        this.Close();
                                    }

                                }
                                else
                                {
                                    // Unlike the Amount branch, this writes the absolute value
                                    // computed from the label rather than subtracting in SQL.
                                    result = dbsync.Myquery("update PaymentDetails set RemainingAmount = " + remainingamount + " where PayID = " + payid + "");
                                    if (result == 1)
                                    {
                                        changeinstalmentAmount(cal);
                                        getSettings.Message_Success_Info("Discount given successfully.");
                                        this.DialogResult = DialogResult.OK;
                                        this.Close();
                                    }
                                }
                            }
                            else
                            {
                                getSettings.Message_Warning("Discount percent can not be greater than 100.");
                                txtDiscount.Focus();
                            }
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Discount must be greater than zero.");
                        txtDiscount.Focus();
                    }
                }
                #endregion
                else
                    getSettings.Message_Warning("You entered invalid number.");
            }
            else
            {
                getSettings.Message_Warning("Please enter amount for discount.");
                txtDiscount.Focus();
            }
        }

        //Change in installment deatiles after deducting discount from remaining amount:
        private void changeinstalmentAmount(int paymentamount)
        {
            // org keeps the full discount, because paymentamount is used up as the loop walks the
            // installments.
            int org = paymentamount;
            object[] obj = new object[4];
            object[] obj1 = new object[3];
            object[] obj2 = new object[4];
            object[] value = new object[1]; object[] value1 = new object[1]; object[] opt = new object[1];
            DataSet ds = new DataSet();
            double d = 0;
            obj[0] = "InstID";
            obj[1] = "StudPay";
            obj[2] = "InstallmentAmount";
            obj[3] = "PayId";
            obj2[0] = "InstID";
            obj2[1] = "StudPay";
            obj2[2] = "InstallmentAmount";
            obj2[3] = "PayId";
            value[0] = "StudID";
            opt[0] = "=";
            value1[0] = studid;
            // Reads the student's installment rows. The loop below uses index 0 as InstID, 1 as
            // StudPay and 2 as InstallmentAmount, matching the column order in obj.
            ds = GetData.GetDataAsOutByCondition("InstallmentDetails", obj, obj2, 4, 0, value, value1, opt);
            DataSet dsCnt = new DataSet();
            int unpaidTotal = 0;
            bool unpaidTotalToRead = true;
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // A row is used only when StudPay is 0 and its InstID is at least currInstalment.
                // Rows are taken in the order the query returns them.
                if (currInstalment != "")
                    if (Convert.ToDouble(ds.Tables[0].Rows[i][1]) == 0 && Convert.ToDouble(ds.Tables[0].Rows[i][0]) >= Convert.ToInt32(currInstalment))
                    {
                        // The unpaid total is read once, using the PayId of the first qualifying
                        // row. ISNULL maps an empty sum to 0.
                        if (unpaidTotalToRead)
                        {
                            dsCnt = GetData.getInfo("SELECT IIF(ISNULL(SUM(InstallmentAmount)),0,SUM(InstallmentAmount)) FROM InstallmentDetails WHERE StudPay=0 AND PayId=" + Convert.ToInt32(ds.Tables[0].Rows[i]["PayId"]), "Temp");
                            unpaidTotal = Convert.ToInt32(dsCnt.Tables[0].Rows[0][0]);
                            unpaidTotalToRead = false;
                        }
                        d = Convert.ToDouble(ds.Tables[0].Rows[i][2]);
                        // A fully covered installment is set to amount 0 with currentInstallment
                        // 0. Its Discount gets d added only when the whole unpaid total equals the
                        // discount; otherwise it gets 0.
                        if (paymentamount >= d)
                        {
                            paymentamount -= Convert.ToInt32(d);
                            object[] obj5 = new object[4];
                            object[] obj6 = new object[4];
                            obj5[0] = "InstID";
                            obj5[1] = "InstallmentAmount";
                            obj5[2] = "currentInstallment";
                            obj5[3] = "Discount=Discount + ";

                            obj6[0] = ds.Tables[0].Rows[i][0];
                            obj6[1] = 0;
                            obj6[2] = 0;
                            if (unpaidTotal == org)
                                obj6[3] = d;
                            else
                                obj6[3] = 0;
                            result = 0;
                            result = dbsync.UpdateTable("InstallmentDetails", obj5, obj6, 3);
                        }
                        else
                        {
                            // The installment where the discount runs out keeps the uncovered
                            // remainder, becomes currentInstallment 1 and receives the full
                            // discount org, and then the loop stops. For example, a discount of
                            // 3000 against two unpaid installments of 2000 each: the first becomes
                            // 0, and the second becomes 1000 with Discount raised by 3000.
                            d -= paymentamount;
                            object[] obj5 = new object[4];
                            object[] obj6 = new object[4];
                            obj5[0] = "InstID";
                            obj5[1] = "InstallmentAmount";
                            obj5[2] = "currentInstallment";
                            obj5[3] = "Discount=Discount + ";

                            obj6[0] = ds.Tables[0].Rows[i][0];
                            obj6[1] = d;
                            obj6[2] = 1;
                            obj6[3] = org;
                            result = 0;
                            result = dbsync.UpdateTable("InstallmentDetails", obj5, obj6, 3);
                            break;
                        }
                    }
            }
        }

        //Radio button Amount selected:
        private void rdbAmount_CheckedChanged(object sender, EventArgs e)
        {
            // CheckedChanged fires on both buttons when the selection switches, and only the newly
            // checked one acts. Clearing the box keeps a value typed in one mode from being
            // applied in the other.
            if (rdbAmount.Checked == true)
            {
                lblpercentsign.Visible = false;
                txtDiscount.Clear();
            }
        }

        //Radio button Percent Selected:
        private void rdbPercent_CheckedChanged(object sender, EventArgs e)
        {
            // Shows the percent sign next to the box while Percent mode is active.
            if (rdbPercent.Checked == true)
            {
                lblpercentsign.Visible = true;
                txtDiscount.Clear();
            }
        }

        //calncel button
        private void comButton2_Click(object sender, EventArgs e)
        {
            // Closing a modal form without setting DialogResult leaves it as Cancel, so the caller
            // sees no discount.
            this.Close();
        }
        /// <summary>
        /// Takes no input and returns false.
        /// </summary>
        private bool DiscountOnAllInstallmentF()
        {
            return false;
        }
    }
}
