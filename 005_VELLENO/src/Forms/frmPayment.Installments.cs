/*
 * Builds and drives the installment grid on the payment form. CreateInstallments throws away the
 * old rows in panel2 and lays out one row per installment: amount, tax, total, due date, pay
 * amount, pay date and receipt. For a saved payment the rows are filled from stored lists; for a
 * new payment the fee is split evenly. setinstallmentclick validates the student, subject and
 * count, loads any earlier discount, runs the matching SetInstallment routine and then rebuilds
 * the grid. The pay and date handlers find row controls by name and Tag, and share fields such as
 * source, respective, dest and txttaxsourse that CreateInstallments points at the payable row.
 */
using System;
using System.Data;
using System.Drawing;
using VELLENO.Data;
using VELLENO.Modules;
using VELLENO.Class;
using System.Windows.Forms;
using System.Management;
using VELLENO.UserComponents;
using VELLENO.Data.ReportClasses;
using VELLENO.Reports.ReportForms;
namespace VELLENO.Forms
{
    public partial class frmPayment : System.Windows.Forms.Form
    {
        #region"Methods"
        /// <summary>
        /// Rebuilds panel2 from scratch for the given count, so every earlier row control is
        /// discarded. New-case rows add their totals to totalpayableamount, so the caller zeroes it
        /// first (setinstallmentclick does). Along the way it points the shared fields at the
        /// editable pay row, sums taxforremainingamount, sets isLastInstallment and finally
        /// refreshes myControls.
        /// </summary>
        private void CreateInstallments(int installments)//Create installments to pay for remaining fees
        {
            // Filled again below only for a new payment; tb1_Leave treats a non-empty list as the
            // sign that the amounts still have to add up to the remaining amount.
            alTxtInst.Clear();
            // Restarted here because it is summed over the payable row and every row after it.
            taxforremainingamount = 0;
            bool isbeforetextbox = true;
            System.DateTime dtpstartdate = default(System.DateTime);

            // Seed for the due-date sequence; in the new case each row after the first advances
            // this value, so it holds the previous row's due date when the next row reads it.
            dtpstartdate = getSettings.dtStartDate;

            // Walks backwards because disposing a control removes it from panel2.Controls, which
            // would shift the indexes still to be visited. chkCheque and GrpCheq are kept alive
            // and added back after the new rows.
            for (int k = panel2.Controls.Count - 1; k >= 0; k--)
            {
                Control oldControl = panel2.Controls[k];
                if (oldControl == chkCheque || oldControl == GrpCheq)
                    continue;
                // These images come from Image.FromFile, which keeps the file open until the image
                // is disposed, so they are released before their box goes.
                PictureBox oldPb = oldControl as PictureBox;
                if (oldPb != null && oldPb.Image != null)
                    oldPb.Image.Dispose();
                oldControl.Dispose();
            }
            // This also takes chkCheque and GrpCheq off the panel; both are added back after the
            // loop.
            panel2.Controls.Clear();
            int j = 0;

            // Header row at y = 0. Each label's x matches its column below (amount 80, tax 190,
            // total 250, due date 310, pay 420, pay date 530, receipt 640), not the order the
            // labels are added in.
            System.Windows.Forms.Label lblHead1 = new System.Windows.Forms.Label();
            lblHead1.Location = new System.Drawing.Point(80, 0);
            lblHead1.Name = "lblInstallments";
            lblHead1.Size = new System.Drawing.Size(100, 20);
            lblHead1.Text = "Installments";
            panel2.Controls.Add(lblHead1);

            System.Windows.Forms.Label lblHead2 = new System.Windows.Forms.Label();
            lblHead2.Location = new System.Drawing.Point(190, 0);
            lblHead2.Name = "lblTax";
            lblHead2.Size = new System.Drawing.Size(50, 20);
            lblHead2.Text = "Tax";
            panel2.Controls.Add(lblHead2);


            System.Windows.Forms.Label lblHead3 = new System.Windows.Forms.Label();
            lblHead3.Location = new System.Drawing.Point(250, 0);
            lblHead3.Name = "lbltot";
            lblHead3.Size = new System.Drawing.Size(50, 20);
            lblHead3.Text = "Total";
            panel2.Controls.Add(lblHead3);

            System.Windows.Forms.Label lblHead4 = new System.Windows.Forms.Label();
            lblHead4.Location = new System.Drawing.Point(420, 0);
            lblHead4.Name = "lblpay";
            lblHead4.Size = new System.Drawing.Size(100, 20);
            lblHead4.Text = "Pay Amount";
            panel2.Controls.Add(lblHead4);

            System.Windows.Forms.Label lblHead5 = new System.Windows.Forms.Label();
            lblHead5.Location = new System.Drawing.Point(310, 0);
            lblHead5.Name = "lbldate";
            lblHead5.Size = new System.Drawing.Size(150, 20);
            lblHead5.Text = "Installment Date";
            panel2.Controls.Add(lblHead5);




            System.Windows.Forms.Label lblHead6 = new System.Windows.Forms.Label();
            lblHead6.Location = new System.Drawing.Point(530, 0);
            lblHead6.Name = "lblPayDate";
            lblHead6.Size = new System.Drawing.Size(75, 20);
            lblHead6.Text = "Pay Date";
            panel2.Controls.Add(lblHead6);
            System.Windows.Forms.Label lblHead7 = new System.Windows.Forms.Label();
            lblHead7.Location = new System.Drawing.Point(640, 0);
            lblHead7.Name = "lblReceipt";
            lblHead7.Size = new System.Drawing.Size(150, 20);
            lblHead7.Text = "P.Receipt";
            panel2.Controls.Add(lblHead7);
            bool isflag = false;

            // One row per installment at y = j * 25, so row 3 sits at 75 pixels. After the loop j
            // is installments + 1, which places the cheque controls under the last row.
            for (j = 1; j <= installments; j++)
            {
                //TEXTBOX INSTALLMENT AMOUNT
                ClsNumbers txtInst = new ClsNumbers();
                // The amount box and the pay box are both ClsNumbers; handlers tell them apart by
                // the "txtInst" and "txtPay" name prefixes.
                txtInst.Location = new System.Drawing.Point(80, j * 25);
                txtInst.Name = "txtInst" + j.ToString();
                txtInst.Tag = j;
                txtInst.Size = new System.Drawing.Size(100, 20);
                txtInst.TabIndex = j + 2;
                // Wired to TextChanged rather than Leave, so txtinst_Leave recomputes this row's
                // tax and total on every edit of the amount.
                txtInst.TextChanged += new EventHandler(txtinst_Leave);

                // Keeps txtinst_Leave from reacting while the amount is filled in here; it is
                // cleared before the box joins the panel.
                changebysystem = true;

                // pick the installment amount from corresponding variables in those cases where payment is already made.
                if (isallreadysave)
                {
                    // On a saved payment the discount button shows while money is still owed. With
                    // nothing left, the installment count and the set button are locked too.
                    if (remainingAmount != 0)
                        btnDiscount.Visible = true;
                    else
                    {
                        btnDiscount.Visible = false;
                        btnSetInstallment.Enabled = false;
                        txtNoOfInstallment.Enabled = false;
                    }
                    // The row numbered instno also gets amountLossByDivision added. "{0:0}" shows
                    // the stored value with no decimals, so 833.33 becomes "833".
                    if (j != instno)
                        txtInst.Text = String.Format("{0:0}", Convert.ToDouble(instAmount[j - 1]));
                    else
                        txtInst.Text = String.Format("{0:0}", (Convert.ToDouble(instAmount[j - 1]) + amountLossByDivision));

                    txtInst.Enabled = false;
                }
                else//populate amount equally in a new case.
                {
                    // New case: every row gets inst1, and row 1 also gets amountLossByDivision
                    // added, so a value of 2 on a share of 1000 makes row 1 show 1002.
                    if (j != 1)
                        txtInst.Text = System.Convert.ToInt32(inst1).ToString();
                    else
                        txtInst.Text = (System.Convert.ToInt32(inst1) + amountLossByDivision).ToString();

                    // Only new-case amount boxes are recorded; saved amounts are disabled and left
                    // out of the sum check in tb1_Leave.
                    alTxtInst.Add(txtInst);// Add the textbox in arraylist for future references
                }
                changebysystem = false;
                panel2.Controls.Add(txtInst);//put this control on panel

                //LABELS FOR INSTALLMENTS
                System.Windows.Forms.Label lblInst = new System.Windows.Forms.Label();
                lblInst.Location = new System.Drawing.Point(55, j * 25);
                lblInst.Name = "lbl" + j.ToString();
                lblInst.Size = new System.Drawing.Size(35, 20);
                lblInst.Text = j.ToString();
                panel2.Controls.Add(lblInst);//put this control on panel

                //TEXTBOX for TAX AMOUNT
                TextBox txttax = new TextBox();
                txttax.Location = new System.Drawing.Point(190, j * 25);
                txttax.Name = "txttax" + j.ToString();
                txttax.Size = new System.Drawing.Size(50, 20);
                txttax.Enabled = false;
                // pick the Tax amount from corresponding variables in those cases where payment is already made.
                if (isallreadysave && paidAmount[j - 1].ToString() != "0")
                    txttax.Text = taxpaidamount[j - 1].ToString();
                else//populate Tax amount as per the amount in txtInst in a case when payment is not yet done.
                {
                    if (String.IsNullOrEmpty(txtInstTax.Text.Trim()))
                        txtInstTax.Text = "0";
                    // Tax is added on top of the amount and rounded half up by Math.Floor(0.5 +
                    // x). At 18%, 1000 gives 180 and 333 gives floor(60.44) = 60.
                    txttax.Text = Math.Floor(0.5 + (System.Convert.ToDouble(txtInst.Text) * (Convert.ToDouble(txtInstTax.Text) / 100))).ToString();
                }
                panel2.Controls.Add(txttax);

                //TEXTBOX for TOTAL
                TextBox txtTot = new TextBox();
                txtTot.Location = new System.Drawing.Point(250, j * 25);
                txtTot.Name = "txttot" + j.ToString();
                txtTot.Size = new System.Drawing.Size(50, 20);
                txtTot.Enabled = false;
                // Both strings go through Convert.ToInt32, so amount and tax must be whole numbers
                // here.
                txtTot.Text = Convert.ToString(System.Convert.ToInt32(txtInst.Text) + System.Convert.ToInt32(txttax.Text));
                panel2.Controls.Add(txtTot);

                ClsNumbers txtPay = new ClsNumbers();
                txtPay.Location = new System.Drawing.Point(420, j * 25);
                txtPay.Name = "txtPay" + j.ToString();
                txtPay.Tag = j;
                // Leave validates and spreads the payment (tb1_Leave); TextChanged only records
                // which pay box was edited.
                txtPay.Leave += new EventHandler(tb1_Leave);
                txtPay.TextChanged += new System.EventHandler(tb1_TextChanged);

                txtPay.Size = new System.Drawing.Size(100, 20);
                // Six characters, so a typed payment cannot exceed 999999.
                txtPay.MaxLength = 6;
                // Pay boxes tab after the amount boxes: row 1's amount box is 3 and its pay box is
                // 8.
                txtPay.TabIndex = j + 2 + 5;
                // pick the paid amount from corresponding variables in those cases where payment is already made.
                if (paidAmount.Count >= j)
                    txtPay.Text = paidAmount[j - 1].ToString();
                else
                    txtPay.Text = "0";
                // Reassigned for every row, so after the loop source refers to the last row's pay
                // box.
                source = txtPay;
                // A pay box stays enabled only for the current installment. When installment IDs
                // are loaded it is matched by stored ID, otherwise by row number. Fees must not be
                // complete and something must still be owed. With no IDs and currentInstallment 2,
                // only row 2 is editable.
                if (installmentIDs.Count > 0)
                {
                    // installmentIDs is indexed by j - 1, so when it is non-empty it must hold an
                    // ID for every row.
                    if (Convert.ToInt16(installmentIDs[j - 1]) != Convert.ToInt32(currentInstallment) ||
                        feesCompleted || remainingAmount == 0)//disable payment control if installment date is not now.
                        txtPay.Enabled = false;

                }
                else
                {
                    if (j != Convert.ToInt32(currentInstallment) || feesCompleted ||
                        remainingAmount == 0)//disable payment control if installment date is not now.
                    {
                        txtPay.Enabled = false;
                    }
                }
                // An enabled row becomes the payable row. Its boxes go into the shared fields read
                // by tb1_Leave and txtinst_Leave, and currentpayableamount gets its amount plus
                // tax.
                if (txtPay.Enabled == true)
                {
                    chkCheque.Enabled = true;
                    // When the payable row is the final one, tb1_Leave requires the payment to
                    // clear the whole remaining amount plus tax.
                    if (j == installments)
                    {
                        isLastInstallment = true;
                    }
                    else
                        isLastInstallment = false;

                    // From here on isbeforetextbox is false, which decides the pictures drawn at
                    // the end of each row.
                    isbeforetextbox = false;//to draw the arrow before first enabled installment.
                    tbInstAmt = txtInst;
                    source = txtPay;
                    txttaxsourse = txttax;
                    currentpayableamount = Convert.ToInt32(txtInst.Text) + Convert.ToInt32(txttax.Text);
                    respective = txtInst;
                    isflag = true;
                    txtTotal = txtTot;
                }
                // isflag is never cleared in the loop, so the tax of the payable row and of every
                // later row is summed. With row 2 payable and taxes 180, 180 and 182 on rows 2 to
                // 4, the total is 542.
                if (isflag)
                {
                    taxforremainingamount += System.Convert.ToInt32(txttax.Text);
                }
                panel2.Controls.Add(txtPay);

                //DTP for Installments
                DateTimePicker dtp = new DateTimePicker();
                dtp.Format = DateTimePickerFormat.Custom;
                dtp.CustomFormat = getSettings.s_sDateFormat;
                dtp.Name = "dtp" + j.ToString();
                dtp.Location = new System.Drawing.Point(310, j * 25);
                dtp.Size = new System.Drawing.Size(100, 20);
                dtp.Tag = j;
                dtp.Leave += new EventHandler(dtp_Leave);

                // Saved due dates come from installmentDate and are locked. New ones start at the
                // configured start date and step forward row by row.
                if (isallreadysave)
                {

                    dtp.Value = System.Convert.ToDateTime(installmentDate[j - 1]);
                    dtp.Enabled = false;
                }
                else
                {
                    if (j == 1)
                        dtp.Value = dtpstartdate;
                    else
                    {
                        // installmentType 0 steps one month, 1 steps three months, and anything
                        // else steps InstallmentGap days. Each step starts from the previous row's
                        // date and AddMonths clamps to month end. So a 31 January start gives 28
                        // or 29 February, and the next row falls on that same day number in March.
                        if (getSettings.installmentType == 0)
                        {
                            dtpstartdate = dtpstartdate.AddMonths(1);
                        }
                        else if (getSettings.installmentType == 1)
                        {
                            dtpstartdate = dtpstartdate.AddMonths(3);
                        }
                        else
                        {
                            dtpstartdate = dtpstartdate.AddDays(getSettings.InstallmentGap);
                        }
                        dtp.Value = dtpstartdate;
                    }
                    // Only new-case rows add to totalpayableamount, which the caller zeroes before
                    // each rebuild.
                    totalpayableamount += System.Convert.ToInt32(txtTot.Text);
                }
                panel2.Controls.Add(dtp);

                //DTP for PAY DATE of all installments
                DateTimePicker dtpPayDate = new DateTimePicker();
                dtpPayDate.Format = DateTimePickerFormat.Custom;
                dtpPayDate.CustomFormat = getSettings.s_sDateFormat;
                dtpPayDate.Name = "dtpPay" + j.ToString();
                dtpPayDate.Location = new System.Drawing.Point(530, j * 25);
                dtpPayDate.Size = new System.Drawing.Size(100, 20);
                // Pay date pickers get Tag row + 100 and due date pickers get Tag row.
                // getInstallmentDates and getPaymentDates tell them apart by this offset. The
                // ranges stay apart because setinstallmentclick caps the count at 100.
                dtpPayDate.Tag = j + 100;
                dtpPayDate.TextChanged += new EventHandler(dtp1_TextChanged);
                dtpPayDate.Leave += new System.EventHandler(dtp1_Leave);
                clsAlphaNumTbx txtrecipet = new clsAlphaNumTbx();
                // The receipt box is prefilled only where provreceipt holds a value for this row.
                if (provreceipt.Count > 0 && j <= provreceipt.Count)
                    txtrecipet.Text = provreceipt[j - 1].ToString();

                // On a saved payment, a paid row shows its stored pay date and an unpaid row its
                // due date. The current payable row is then set to today and stays editable; the
                // other rows are locked along with their receipt boxes.
                if (isallreadysave)
                {
                    if (System.Convert.ToInt32(paidAmount[j - 1]) != 0)
                    {
                        dtpPayDate.Value = System.Convert.ToDateTime(Paydate[j - 1]);

                    }
                    else
                    {
                        dtpPayDate.Value = System.Convert.ToDateTime(installmentDate[j - 1]);
                    }

                    if (Convert.ToInt16(installmentIDs[j - 1]) != Convert.ToInt32(currentInstallment) ||
                       feesCompleted || remainingAmount == 0)//current installment date is not now.
                    {
                        dtpPayDate.Enabled = false;
                        txtrecipet.Enabled = false;
                    }
                    else
                    {
                        dtpPayDate.Value = System.DateTime.Now.Date;
                    }
                }
                else
                {
                    // New case: the pay date starts equal to this row's due date, which
                    // dtpstartdate holds at this point.
                    dtpPayDate.Value = dtpstartdate;
                }
                panel2.Controls.Add(dtpPayDate);

                txtrecipet.Location = new System.Drawing.Point(640, j * 25);
                txtrecipet.Name = "txtReceipt" + j.ToString();
                txtrecipet.Size = new System.Drawing.Size(70, 20);
                txtrecipet.Leave += new EventHandler(tbReciept_Leave);
                txtrecipet.MaxLength = 15;
                panel2.Controls.Add(txtrecipet);

                //PICTUREBOX
                PictureBox pb;
                // Rows before the payable row get the images.png marker and the payable row gets
                // the arrow and becomes paydate. Later rows get no picture. If no row is payable,
                // every row gets the marker.
                if (isbeforetextbox == true)
                {
                    pb = new PictureBox();
                    pb.Size = new System.Drawing.Size(20, 24);
                    imagepath = ControlClass.getImagesPath + "images.png";
                    pb.Image = System.Drawing.Image.FromFile(imagepath);
                    pb.Location = new System.Drawing.Point(30, j * 25);
                    pb.SizeMode = PictureBoxSizeMode.StretchImage;
                    panel2.Controls.Add(pb);
                }
                else if (txtPay.Enabled == true)
                {
                    pb = new PictureBox();
                    pb.Size = new System.Drawing.Size(24, 24);
                    imagepath = ControlClass.getImagesPath + "arrow.gif";
                    pb.Image = System.Drawing.Image.FromFile(imagepath);
                    pb.Location = new System.Drawing.Point(30, j * 25);
                    pb.SizeMode = PictureBoxSizeMode.StretchImage;
                    panel2.Controls.Add(pb);
                    paydate = dtpPayDate;
                }
                chkCheque.Visible = true;
            }
            // j is installments + 1 here. With 3 rows the last row sits at 75, the checkbox at 115
            // and the cheque group at 125.
            panel2.Controls.Add(chkCheque);
            chkCheque.Location = new System.Drawing.Point(30, 15 + j * 25);

            GrpCheq.Location = new System.Drawing.Point(30, 25 + j * 25);
            panel2.Controls.Add(GrpCheq);
            // Rebuilt so myControls matches the new panel. When two controls share a name, the
            // first one added is kept.
            myControls.Clear();

            foreach (Control anyControl in panel2.Controls)
            {

                if (!myControls.ContainsKey(anyControl.Name))
                    myControls.Add(anyControl.Name, anyControl);
            }

        }

        #endregion

        #region Installments
        //change payment no , date , receipt no. if mistake made during payment.
        private void Edit_Payment(Object sender, EventArgs e)
        {
            // The LinkLabel's Tag carries the payment ID handed to changePayment. ShowDialog is
            // modal, so the handler returns only after the dialog closes.
            LinkLabel eLink = (LinkLabel)sender;

            string payID = eLink.Tag.ToString();
            changePayment editpayment = new changePayment(payID);
            editpayment.ShowDialog();
        }

        private void dtp1_TextChanged(object sender, System.EventArgs e)
        {

        }

        private void dtp1_Leave(object sender, System.EventArgs e)
        {
            // Pay date check: if either helper flags the date as before the joining date or the
            // last installment date, it is replaced by DateTime.Now, which includes the time of
            // day.
            dtpPayDate = (DateTimePicker)sender;
            if (IsPriorJoiningDate(dtpPayDate.Value, "Pay"))
                dtpPayDate.Value = System.DateTime.Now;

            if (IsPriorLastInstallmentDate(dtpPayDate.Value, "Pay"))
                dtpPayDate.Value = System.DateTime.Now;
        }

        // Validates if installment date is prior to last installment date or joining date.
        private void dtp_Leave(object sender, System.EventArgs e)
        {
            // Same two checks for a due date picker. The second check passes "Pay" as its label,
            // as dtp1_Leave does.
            dtpInstDate = (DateTimePicker)sender;
            if (IsPriorJoiningDate(dtpInstDate.Value, "Installment"))
                dtpInstDate.Value = System.DateTime.Now;

            if (IsPriorLastInstallmentDate(dtpInstDate.Value, "Pay"))
                dtpInstDate.Value = System.DateTime.Now;
        }

        private void tb1_TextChanged(object sender, System.EventArgs e)
        {
            // Records the last edited pay box; tb1_Leave, txtinst_Leave and the date collectors
            // work from source.
            source = (TextBox)sender;
        }

        /// <summary>
        /// Validates a pay entry and spreads it over the installments. The amount is taken as
        /// tax-inclusive: the tax part is split off and this row's amount becomes the rest. Any
        /// shortfall moves onto the next installment, and an excess is recorded in Exceeded.
        /// </summary>
        private void tb1_Leave(object sender, System.EventArgs e)
        {
            source = (TextBox)sender;

            // An empty box counts as a zero payment.
            if (source.Text == "")
            {
                source.Text = "0";
            }

            // Amounts are whole numbers, so any decimal input is refused and reset to 0.
            if (source.Text.Contains("."))
            {
                getSettings.Message_Warning("Not a valid number.");
                source.Text = "0";
                return;
            }

            if (Convert.ToDouble(source.Text) != 0)
            {

                // A nonzero payment locks the fee type list until setinstallmentclick enables it
                // again.
                lstfeestypes.Enabled = false;
                lstfeestypes.Refresh();


                //Check if installment amount does not exceed remaining amount
                if (Convert.ToDouble(source.Text) > Convert.ToDouble(remainingAmount) + taxforremainingamount)
                {
                    getSettings.Message_Warning("Installment amount can not be greater than remaining amount.");

                    source.Text = "0";
                    source.Focus();
                    return;
                }

                // On the final installment a partial payment is refused. With 1000 remaining and
                // tax 180, only exactly 1180 passes. & evaluates both sides, which has no effect
                // here.
                if (isLastInstallment & Convert.ToDouble(source.Text) < Convert.ToDouble(remainingAmount) + taxforremainingamount)
                {
                    getSettings.Message_Warning("Pay amount should be equal to 'remaining amount + Tax'.\nIf your payment is less than remaining amount then it is recommended to add more installments.");
                    source.Text = "0";
                    source.Focus();
                    return;
                }
            }
            int taxamount = 0;
            // StudentPay keeps the raw tax-inclusive figure.
            StudentPay = Convert.ToInt32(source.Text);
            string pkname = source.Name;
            string currentcontrol;
            // Pay boxes carry their row number as Tag. Row 100, the highest count
            // setinstallmentclick allows, has no next row and skips the redistribution.
            int curcontrolno = Convert.ToInt32(source.Tag);
            if (curcontrolno != 100)
            {
                // Finds this row's amount box (respective) and the next row's amount, tax and
                // total boxes by name. The exact runtime type name is compared, so ClsNumbers and
                // plain TextBox controls are searched separately. Pay boxes also match ClsNumbers,
                // but their names never match "txtInst".
                foreach (Control anyControl in panel2.Controls)
                {
                    //if control is amount control , find source and destination control.
                    if (anyControl.GetType().ToString().Equals("VELLENO.UserComponents.ClsNumbers"))
                    {

                        currentcontrol = anyControl.Name;

                        if (currentcontrol == "txtInst" + curcontrolno.ToString())
                        {
                            respective = ((TextBox)anyControl);
                        }
                        if (currentcontrol == "txtInst" + Convert.ToString(curcontrolno + 1))
                        {
                            dest = (TextBox)anyControl;
                        }
                    }
                    else if (anyControl.GetType().ToString().Equals("System.Windows.Forms.TextBox"))
                    {
                        currentcontrol = anyControl.Name;
                        if (currentcontrol == "txttax" + Convert.ToString(curcontrolno + 1))
                        {
                            desttax = (TextBox)anyControl;
                        }
                        if (currentcontrol == "txttot" + Convert.ToString(curcontrolno + 1))
                        {
                            desttotal = (TextBox)anyControl;
                        }
                    }
                }

                int totalA;
                // Non-empty only for an unsaved payment. There the edited amounts must add up to
                // remainingAmount before a payment is accepted, so 1000 + 1000 + 900 against 3000
                // is refused.
                if (alTxtInst.Count > 0)
                {
                    totalA = 0;
                    foreach (TextBox txtbox in alTxtInst)
                    {
                        totalA = totalA + Convert.ToInt32(txtbox.Text);
                    }

                    if (totalA != remainingAmount)
                    {
                        getSettings.Message_Warning("Sum of all installments should match with course fees.");
                        source.Text = "0";
                        return;
                    }

                    // Once the sum matches, remainingAmount is reset to course fee plus other fees
                    // and shown.
                    remainingAmount = Convert.ToInt32(txtCourseFee.Text) + Convert.ToInt32(txtOtherFees.Text);

                    lblRemainingAmount.Text = remainingAmount.ToString();
                }

                if (String.IsNullOrEmpty(txtInstTax.Text.Trim()))
                    txtInstTax.Text = "0";
                // Calculate Tax Amount from Pay Amount
                taxamount = System.Convert.ToInt32(Math.Floor(0.5 + (Convert.ToDouble(source.Text) * (Convert.ToDouble(txtInstTax.Text) / (100 + Convert.ToDouble(txtInstTax.Text))))));
                // transferring excess to next if any
                if (source.Text != "0" && Convert.ToDouble(respective.Text) >= Convert.ToDouble(source.Text) - taxamount)
                {
                    // A later row exists only while the row number is below totalInstallments.
                    if (totalInstallments > curcontrolno)
                    {
                        // Underpayment: unless this is the last installment, the shortfall goes
                        // onto the next row, and this row's amount and tax are rewritten to what
                        // was paid. Example at 18%: installment 1000 paid with 590 gives tax 90
                        // and base 500. The next row grows by 500 and this row becomes 500 with
                        // tax 90.
                        if (currentpayableamount != Convert.ToDouble(source.Text))
                        {
                            if (!isLastInstallment)
                            {
                                dest.Text = Convert.ToString(Convert.ToDouble(dest.Text) + (Convert.ToDouble(respective.Text) - (Convert.ToDouble(source.Text) - taxamount)));
                            }
                            respective.Text = Convert.ToString(Convert.ToDouble(source.Text) - taxamount);
                            txttaxsourse.Text = taxamount.ToString();
                        }
                        else if (currentpayableamount == Convert.ToDouble(source.Text))
                        {
                            // An empty other-fees box is written back as "0". When the payment
                            // equals amount plus tax, the rows are rewritten only if other fees
                            // are above zero.
                            if (string.IsNullOrEmpty(txtOtherFees.Text.Trim()))
                                txtOtherFees.Text = "0";
                            if (Convert.ToDouble(txtOtherFees.Text) > 0)
                            {
                                if (!isLastInstallment)
                                {
                                    dest.Text = Convert.ToString(Convert.ToDouble(dest.Text) + (Convert.ToDouble(respective.Text) - (Convert.ToDouble(source.Text) - taxamount)));
                                }
                                respective.Text = Convert.ToString(Convert.ToDouble(source.Text) - taxamount);
                                txttaxsourse.Text = taxamount.ToString();
                            }
                        }
                        // carryAmount keeps the next row's amount after any carry. The pay box is
                        // then locked because this payment has been applied.
                        if (dest.Text != "")
                            carryAmount = Convert.ToDouble(dest.Text);
                        source.Enabled = false;
                        isNextInst = true;
                    }
                    else
                        isNextInst = false;


                }
                else if (source.Text != "0" && Convert.ToDouble(respective.Text) < Convert.ToDouble(source.Text) - taxamount)
                {
                    // Case 2, overpayment: the base part above the installment amount goes into
                    // Exceeded and this row's amount becomes the base part. The next row is not
                    // touched. At 18%, 1416 on a 1000 installment gives tax 216, base 1200 and
                    // Exceeded 200.
                    Exceeded = Convert.ToDouble(source.Text) - taxamount - Convert.ToDouble(respective.Text);
                    respective.Text = Convert.ToString(Convert.ToDouble(source.Text) - taxamount);
                    txttaxsourse.Text = taxamount.ToString();
                }
                else if (source.Text != "0")
                    isNextInst = true;

            }
            else
            {
                // Row 100 sets istenthinstallment instead of redistributing.
                istenthinstallment = true;
            }
        }

        /// <summary>
        /// Runs on every text change of an amount box (see CreateInstallments). It recomputes that
        /// row's tax with the add-on formula, where 1000 at 18% gives 180, and then its total.
        /// </summary>
        private void txtinst_Leave(object sender, System.EventArgs e)
        {
            // Set while CreateInstallments fills the boxes, so programmatic text is not
            // reprocessed.
            if (changebysystem)
                return;

            TextBox txtleaveInst = (TextBox)sender;

            if (txtleaveInst.Text.Trim() == "")
            {

                txtleaveInst.Text = "0";
            }

            if (txtleaveInst.Text.Contains("."))
            {
                getSettings.Message_Warning("Not a valid number.");
                txtleaveInst.Text = "0";
                return;
            }

            string controlname = "";
            // The box's Tag is its row number, which picks out that row's tax and total boxes by
            // name. It also repoints the shared txttaxsourse and txtTotal at them.
            string tag = txtleaveInst.Tag.ToString();
            foreach (Control anyControl in panel2.Controls)
            {
                if (anyControl.GetType().ToString().Equals("System.Windows.Forms.TextBox"))
                {

                    controlname = anyControl.Name;
                    if (controlname == "txttax" + tag)
                    {
                        txttaxsourse = (TextBox)anyControl;
                    }
                    if (controlname == "txttot" + tag)
                    {
                        txtTotal = (TextBox)anyControl;
                    }
                }
            }
            // Same half-up rounding as CreateInstallments: 333 at 18% gives 60.
            txttaxsourse.Text = Math.Floor(0.5 + (Convert.ToDouble(txtleaveInst.Text) * (Convert.ToDouble(txtInstTax.Text) / 100))).ToString();
            // While nothing has been paid, the total is rebuilt from base plus tax; once a
            // payment is entered, the paid figure is shown instead.
            if (Convert.ToDouble(source.Text) == 0)
            {
                txtTotal.Text = Convert.ToString(Convert.ToDouble(txtleaveInst.Text) + Convert.ToDouble(txttaxsourse.Text));
            }
            else
                txtTotal.Text = Convert.ToString(Convert.ToDouble(source.Text));
        }
        //used for selecting the total text in control....
        private void txtNoOfInstallment_Enter(object sender, EventArgs e)
        {
            // Selecting the whole count lets a newly typed number replace it.
            txtNoOfInstallment.SelectAll();
        }

        /// <summary>
        /// Gathers the due dates into installmentDates keyed by row number (Tag 1 to 100). It also
        /// takes paymentDate from the pay date picker tagged source row + 100. The collection is
        /// cleared first, and each row has one due date picker, so keys do not repeat.
        /// </summary>
        private void getInstallmentDates()
        {
            int instno = Convert.ToInt32(source.Tag);
            installmentDates.Clear();
            System.Windows.Forms.DateTimePicker dtp1 = new DateTimePicker();
            foreach (Control anyControl in panel2.Controls)
            {
                if (anyControl.GetType().ToString().Equals("System.Windows.Forms.DateTimePicker"))
                {
                    dtp1 = (DateTimePicker)anyControl;

                    if (Convert.ToInt32(dtp1.Tag) <= 100)
                        installmentDates.Add(dtp1.Tag, dtp1.Value);
                    else if (Convert.ToInt32(dtp1.Tag) == Convert.ToInt32(source.Tag) + 100)
                    {
                        paymentDate = dtp1.Value;
                    }
                }

            }

        }
        /// <summary>
        /// Same scan as getInstallmentDates, but it sets only paymentDate from the source row's pay
        /// date picker and leaves installmentDates as it was.
        /// </summary>
        private void getPaymentDates()
        {
            int instno = Convert.ToInt32(source.Tag);
            DateTimePicker dtp1 = new DateTimePicker();
            foreach (Control anyControl in panel2.Controls)
            {
                if (anyControl.GetType().ToString().Equals("System.Windows.Forms.DateTimePicker"))
                {
                    dtp1 = (DateTimePicker)anyControl;
                    if (Convert.ToInt32(dtp1.Tag) > 100)
                    {
                        if (Convert.ToInt32(dtp1.Tag) == Convert.ToInt32(source.Tag) + 100)
                        {
                            paymentDate = dtp1.Value;
                        }
                    }
                }

            }

        }
        /// <summary>
        /// After the grid is rebuilt on a saved payment, the discount button is hidden when the
        /// count was raised above the stored NoOfInst and shown otherwise; a non-numeric result
        /// leaves it unchanged. Once a saved payment is fully paid, remarks become read-only and
        /// the remark button is shown instead.
        /// </summary>
        private void btnSetInstallment_Click(object sender, System.EventArgs e)
        {

            setinstallmentclick();

            if (isallreadysave)
            {
                string installmentscreated = GetData.getInfo("SELECT NoOfInst FROM PaymentDetails WHERE PayId=" + m_PaymentID);

                if (val.IsNumeric(installmentscreated))
                    if (totalInstallments > Convert.ToInt16(installmentscreated))
                        btnDiscount.Visible = false;
                    else
                        btnDiscount.Visible = true;
            }
            btnEditSchd.Text = "Edit Schedule";

            if (this.remainingAmount == 0 & txtCourseFee.Text.Length > 0 & isallreadysave)
            {
                txtRemarks.Enabled = false;
                lblRemarks.Visible = false;
                btnRemark.Visible = true;
            }
            else
            {
                txtRemarks.Enabled = true;
                lblRemarks.Visible = true;
                btnRemark.Visible = false;
            }

        }

        /// <summary>
        /// A failed check shows a warning and stops. The checks are: a numeric tax rate, a selected
        /// student (index 0 is refused), a subject and a count from 1 to 100. The subject comes
        /// from the combo in rdbNo mode and from checked items otherwise. It then runs
        /// SetInstallment for a new payment or an update routine for a saved one, and rebuilds the
        /// grid unless SetInstallment returned true.
        /// </summary>
        private void setinstallmentclick()
        {
            bool isfalse = false;
            amountLossByDivision = 0;
            if (!(val.IsNumeric(txtInstTax.Text)))
            {
                getSettings.Message_Warning("Not valid value.");
                return;
            }
            if (ddlStudName.SelectedIndex > 0)
            {
                if (rdbNo.Checked)
                {
                    if (cmbCourseName.SelectedIndex == 0)
                    {
                        getSettings.Message_Warning("Please select the subject for which payment is given.");
                        return;
                    }
                }
                else
                {
                    if (lstCourses.CheckedItems.Count == 0)
                    {
                        getSettings.Message_Warning("Please select the subject for which payment is given.");
                        return;
                    }
                }
                // A count containing a dot is refused as not a whole number.
                if (!(txtNoOfInstallment.Text.Contains(".")))
                {
                    // & binds tighter than &&, so an empty box stops before either Convert.ToInt32
                    // runs. The 1 to 100 range keeps pay date tags (row + 100) clear of due date
                    // tags.
                    if (txtNoOfInstallment.Text != "" && Convert.ToInt32(txtNoOfInstallment.Text.TrimStart('.')) > 0 &
                        Convert.ToInt32(txtNoOfInstallment.Text.TrimStart('.')) <= 100)//just to get rid of negative numbers and value 0 in txtnoofinstallment
                    {

                        amountLossByDivision = 0;
                        feesCompleted = false;
                        txtRegNo1.Enabled = false;
                        txtCourseFee.Enabled = false;

                        btnSave.Enabled = true;
                        btnSave.Focus();
                        chkCheque.Visible = true;
                        totalInstallments = Convert.ToInt32(txtNoOfInstallment.Text);




                        // NoOfInst stored for this payment. In rdbNo mode on a saved payment,
                        // entering the same count again is refused.
                        string installmentscreated = GetData.getInfo("SELECT NoOfInst FROM PaymentDetails WHERE PayId=" + m_PaymentID); // Directly gives total of all courses payment installment 
                        if (val.IsNumeric(installmentscreated))
                        {
                            //If this module is in edit mode first check prevention from duplicate installment creation
                            if (isallreadysave && totalInstallments == Convert.ToInt16(installmentscreated) && rdbNo.Checked)
                            {
                                getSettings.Message_Warning("Installment Already Created..!");
                                return;
                            }
                        }

                        //get previous discount given for the student....
                        DataSet dsDiscount = new DataSet();

                        string strpayID = "";

                        if (rdbNo.Checked)
                            strpayID = " AND PayId=" + m_PaymentID;

                        // Sums discounts on unpaid installment rows with a nonzero amount for this
                        // student, limited to this payment in rdbNo mode. IIF(ISNULL(...)) turns
                        // the empty-sum NULL into 0, so Rows[0][0] converts.
                        dsDiscount = GetData.getInfo("SELECT IIF(ISNULL(SUM(Discount) ),0,SUM(Discount)) " +
                             "AS Discount FROM InstallmentDetails " +
                             " WHERE StudId=" + m_Studid + strpayID + " AND StudPay=0 AND InstallmentAmount<>0"
                             , "Discount");
                        iPrevDiscount = Convert.ToInt32(dsDiscount.Tables[0].Rows[0][0]);
                        // For a new payment a true result from SetInstallment skips the rebuild.
                        // For a saved payment a failed update returns at once, and in rdbNo mode
                        // courseChange runs first.
                        if (!isallreadysave)
                            isfalse = SetInstallment();
                        else
                        {
                            if (rdbNo.Checked)
                            {
                                if (!SetInstallmentUpdateForSingleCourse())
                                {
                                    courseChange();
                                    txtNoOfInstallment.Focus();
                                    return;
                                }
                            }
                            else
                            {
                                if (!SetInstallmentUpdate())
                                {
                                    txtNoOfInstallment.Focus();
                                    return;
                                }
                            }
                        }

                        if (isfalse == false)
                        {
                            // Zeroed because CreateInstallments adds each new-case row total to
                            // it.
                            totalpayableamount = 0;
                            CreateInstallments(Convert.ToInt32(txtNoOfInstallment.Text));

                            int tempTotal = totamt, tempRemAmt = remainingAmount;

                            totamt = tempTotal;
                            remainingAmount = tempRemAmt;

                            // Re-enables the fee type list that tb1_Leave locks after a nonzero
                            // payment.
                            lstfeestypes.Enabled = true;

                            txtRegNo1.Text = totamt.ToString();
                            lblRemainingAmount.Text = remainingAmount.ToString();
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Please enter number of installments between 1 to 100.");
                        txtNoOfInstallment.Text = "0";
                        txtNoOfInstallment.Focus();
                    }
                }
                else
                {
                    getSettings.Message_Warning("Not a valid number.");
                    txtNoOfInstallment.Focus();
                }
            }
            else
                getSettings.Message_Warning("Please select student.");
            // Runs after a rebuild and after the count, number or student warnings, but not after
            // any early return above.
            lstCourses.Enabled = false;
        }

        /// <summary>
        /// Unless bSubjectByClick is set, copies the "all" box onto every subject with a positive
        /// ID whose course is not level based. Level-based subjects are left as they are.
        /// boolforlistview takes the new state before each item changes, and each item costs one
        /// database query.
        /// </summary>
        private void chkAllCourse_CheckedChanged(object sender, System.EventArgs e)
        {
            if (!bSubjectByClick)
            {
                int curid;
                bool isLevel;
                foreach (ListViewItem Lvi in lstCourses.Items)
                {
                    curid = Convert.ToInt32(Lvi.Name);
                    if (curid > 0)
                    {
                        isLevel = Convert.ToBoolean(GetData.getInfo("SELECT a.IsCourseLevel FROM Course a INNER JOIN " +
                                                                        "SubjectCourse b ON a.CourseId=b.Course " +
                                                                        "WHERE b.CourseId=" + curid));
                        if (isLevel == false)
                        {
                            if (chkAllCourse.Checked == true)
                            {
                                boolforlistview = true;
                                Lvi.Checked = true;
                            }
                            else
                            {
                                boolforlistview = false;
                                Lvi.Checked = false;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Decides which subjects may be checked and keeps the fees in step. A check is undone when
        /// the subject's course level is unchecked in lstCourseLevel (unless ChangedBySystem).
        /// Subjects already in PaymentDetails and items tagged "L" are forced on. A user check adds
        /// a new subject's fee; an uncheck takes it off.
        /// </summary>
        private void lstCourses_ItemChecked(object sender, ItemCheckedEventArgs e)
        {


            DataSet ds = new DataSet();
            // Counts the student's installment rows with InstalmentNo not 0. A count of exactly 10
            // blocks adding subjects below.
            ds = GetData.getInfo("select count(*) from InstallmentDetails where StudID=" + StudentId + " and InstalmentNo<>0", "InstallmentDetails");

            createnewinstallments = false;

            // Rows[0] of this result is read below, so the subject must belong to a course.
            System.Data.DataSet dslevel = GetData.getInfo("SELECT c.IsCourseLevel,c.CourseId " +
                                                      "FROM Course c INNER JOIN SubjectCourse sc ON sc.Course=c.CourseId WHERE sc.CourseID=" + e.Item.Name, "Course");
            for (int i = 0; i < this.lstCourseLevel.Items.Count; i++)
            {
                if (!Convert.ToBoolean(lstCourseLevel.Items[i].Checked) & lstCourseLevel.Items[i].Name == dslevel.Tables[0].Rows[0]["CourseId"].ToString() & !ChangedBySystem)
                {
                    e.Item.Checked = false;
                    return;
                }

            }

            // A subject that already has a payment stays checked and cannot be removed here.
            System.Data.DataSet dspaymentcourses = GetData.getInfo("SELECT CourseId FROM PaymentDetails WHERE StudId=" + m_Studid, "Temp");
            for (int i = 0; i < dspaymentcourses.Tables[0].Rows.Count; i++)
            {
                if (Convert.ToInt32(dspaymentcourses.Tables[0].Rows[i]["CourseId"]) == Convert.ToInt32(e.Item.Name))
                {
                    e.Item.Checked = true;
                    return;
                }
            }

            if (e.Item.Tag.ToString() == "L")
            {
                e.Item.Checked = true;
                return;
            }

            // courseBeingPopulated skips this while the list is being filled.
            if (e.Item.Checked && !courseBeingPopulated)
            {

                isNewCourse = true;
                // The first time a subject is added, new installments are needed. On a saved
                // multi-subject payment, saving is blocked and the pay box made read-only until
                // the count is raised, unless the student has exactly 10 installments, in which
                // case the check is undone.
                if (!coursealreaddyadded.Contains(e.Item.Name.ToString()))
                {
                    createnewinstallments = true;
                    if (multicoursealreadysaved)
                    {
                        if (Convert.ToInt32((ds.Tables[0].Rows[0][0])) != 10)
                        {
                            getSettings.Message_Warning("You have added new subject for making payment.\nNow please increase the number of installments by 1 or more to adjust the fees of newly added course.");
                            btnSave.Enabled = false;
                            source.ReadOnly = true;
                            txtNoOfInstallment.SelectAll();
                            txtNoOfInstallment.Focus();

                            multicoursealreadysaved = true;
                        }
                        else
                        {
                            getSettings.Message_Warning("Can not add subject after completing 10 installments.");
                            btnSave.Enabled = false;
                            e.Item.Checked = false;

                        }
                    }

                    btnSetInstallment.Enabled = true;
                    txtNoOfInstallment.Enabled = true;
                }
                // courseadded remembers subjects checked in this session, and the uncheck branch
                // subtracts a fee only for those.
                if (!courseadded.Contains(e.Item))
                    courseadded.Add(e.Item);
                installmentupdating = true;
                newaddedcourse.Add(e.Item.Name.ToString());
                CourseIds = e.Item.Name.ToString();
                // A subject listed in paidCourseids is not new, so no fee is added for it.
                foreach (string paidornewcourse in paidCourseids)
                {
                    if (Convert.ToInt32(paidornewcourse) == Convert.ToInt32(CourseIds))
                    {
                        isNewCourse = false;
                        break;
                    }
                }
                if (isNewCourse)
                {
                    addNewCourseFee("+");
                }

            }

            if (!e.Item.Checked && !courseBeingPopulated)
            {
                // Lifts the lock placed when a subject was added to a saved multi-subject payment.
                // Saving is re-enabled unless the student has exactly 10 installments.
                if (multicoursealreadysaved)
                {
                    source.ReadOnly = false;
                    if (Convert.ToInt32((ds.Tables[0].Rows[0][0])) != 10)
                        btnSave.Enabled = true;
                }

                installmentupdating = false;
                newaddedcourse.Remove(e.Item.Name.ToString());
                CourseIds = e.Item.Name.ToString();
                foreach (string paidornewcourse in paidCourseids)
                {
                    if (Convert.ToInt32(paidornewcourse) == Convert.ToInt32(CourseIds))
                    {
                        isNewCourse = false;
                        break;
                    }
                }

                // The fee comes off only when the subject is not paid and was checked earlier in
                // this session.
                if (isNewCourse && courseadded.Contains(e.Item))
                {
                    addNewCourseFee("-");
                }
            }



        }
        private void rdbYes_CheckedChanged(object sender, EventArgs e)
        {
            // Runs the shared yes/no mode change, then sets rdbcheckedchengecompleted once it has
            // finished.
            rdbyesnochanged();
            rdbcheckedchengecompleted = true;



        }


        #endregion

    }

}
