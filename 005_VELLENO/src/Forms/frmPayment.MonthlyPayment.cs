/*
 * Handles the monthly-fee and optional-fee tabs of the payment form. It checks input, recomputes
 * discount, tax and totals, and records monthly payments. Amounts pass between handlers through
 * the text boxes: the discount and tax-rate buttons rewrite txtSubjectFees, txtMonthlyTax and
 * txtTotalMonthlyPay, and the save handler reads them back. A monthly save inserts or increments
 * one PaymentDetails row per checked course, then inserts a single InstallmentDetails row, passes
 * the discount to a DistributePayments form, advances the receipt counter in Configuration and
 * refills the lists. Optional fees build up in the shared sFees field as items are checked, and
 * Ctrl+S is tracked in the ctrlS flag between the key-down and key-press handlers.
 */
using VELLENO.Class;
using System;
using System.Data;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
namespace VELLENO.Forms
{
    public partial class frmPayment : System.Windows.Forms.Form
    {
        #region FUNCTION

        #region CODE TO SAVE MONTHLY PAYMENT
        /// <summary>
        /// The save runs only with add permission and while the button reads "Save". If a cheque is
        /// chosen, its details are checked first, and the discount must not exceed the value in
        /// txtTotMonthlySubFees. Both the course-level writes and the installment write must
        /// succeed before the success message, receipt-counter update and form reset take place.
        /// </summary>
        private void btnSaveMonthlyPay_Click(object sender, System.EventArgs e)
        {
            // bIsAdd_UP is a static permission flag; when it is false the user is told why and
            // nothing is written.
            if (getSettings.bIsAdd_UP == false)
            {
                getSettings.Message_UserPermission("Add");
            }
            else
            {
                getSettings obj_getSettings = new getSettings();
                bool flag = false;
                // The button caption doubles as the mode switch; any caption other than "Save"
                // makes the click do nothing.
                if (this.btnSaveMonthlyPay.Text == "Save")
                {
                    // MonthlyChequeDetails returns true when the cheque entry is invalid, so true
                    // here aborts the save.
                    if (this.chkChequeMonthlyPay.Checked == true)
                        if (MonthlyChequeDetails())
                            return;
                    // Both boxes must hold whole-number text at this point; Convert.ToInt32 throws
                    // a FormatException on empty or non-integer text.
                    if (Convert.ToInt32(this.txtMonthlyDiscount.Text) > Convert.ToInt32(this.txtTotMonthlySubFees.Text))
                    {
                        getSettings.Message_Warning("Discount amount can not greater than payment amount.");
                    }
                    else
                    {
                        DataSet ds = new DataSet();
                        CourseIds = "0";
                        string receiptnumber = "";
                        double subfees = 0.0;
                        System.Collections.ArrayList selectedcourseids = new ArrayList();
                        // Each list item's Name holds a CourseID, as set when
                        // PopListViewMonthlyPay builds the items.
                        foreach (System.Windows.Forms.ListViewItem itemRow in this.lstSubjectsMonthlyPay.CheckedItems)
                        {
                            selectedcourseids.Add(itemRow.Name.ToString());
                            CourseIds = CourseIds + itemRow.Name.ToString() + ",";
                        }
                        foreach (string courseid in selectedcourseids)
                        {
                            DataSet dscourse = new DataSet();
                            int fees = 0;
                            GetPaymentID();
                            // fees is the course's per-month fee, stored on a new row or added
                            // onto the running Fees total of an existing row.
                            ds = this.GetData.getInfo("Select MonthlyFees from SubjectCourse where CourseID =" + courseid, "SubjectCourse");
                            fees = Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString());
                            // Whether the student already has a PaymentDetails row for this course
                            // decides between inserting a new row and incrementing the existing
                            // one.
                            dscourse = GetData.getInfo("Select * from paymentDetails where studID=" + m_Studid + " and courseID=" + courseid, "PaymentDetails");
                            if (dscourse.Tables[0].Rows.Count == 0)
                            {
                                // pdet and pdetvalues are parallel arrays: the column name at each
                                // index is written with the value at the same index.
                                string[] pdet = new string[11];
                                object[] pdetvalues = new object[11];
                                pdet[0] = "PayID";
                                pdet[1] = "StudID";
                                pdet[2] = "CourseID";
                                pdet[3] = "Fees";
                                pdet[4] = "TaxAmount";
                                pdet[5] = "CourseFee";
                                pdet[6] = "NoOfInst";
                                pdet[7] = "RemainingAmount";
                                pdet[8] = "BatchID";
                                pdet[9] = "MultipleCourseIds";
                                pdet[10] = "PaymentMode";
                                // m_PaymentID is a field; the InstallmentDetails row written below
                                // takes it as its PayID.
                                m_PaymentID = maxID.MaxID("PaymentDetails", "PayID");
                                pdetvalues[0] = m_PaymentID;
                                pdetvalues[1] = m_Studid;
                                pdetvalues[2] = courseid;
                                pdetvalues[3] = fees;
                                pdetvalues[4] = 0;
                                // CourseFee takes the subject fee after any discount. The same
                                // value is used for every checked course.
                                pdetvalues[5] = Convert.ToInt32(txtSubjectFees.Text.Trim());
                                pdetvalues[6] = 1;
                                pdetvalues[7] = 0;
                                // courseids collects the batch ids returned for this course, with
                                // commas between all but the last. It becomes the operand of the
                                // IN condition on StudentBatch below.
                                string courseids = "0";
                                string[] cols = new string[3];
                                cols[0] = "nCourseID";
                                cols[1] = courseid;
                                cols[2] = "nBatchID";
                                ds = this.GetData.GetDataAsOut1("Batch", cols, 2);
                                for (int j = 0; j < ds.Tables[0].Rows.Count; j++)
                                {
                                    if (j < ds.Tables[0].Rows.Count - 1)
                                        courseids = courseids + ds.Tables[0].Rows[j][0].ToString() + ",";
                                    else
                                        courseids += ds.Tables[0].Rows[j][0].ToString();
                                }
                                string[] getcols = new string[1];
                                string[] getdata = new string[1];
                                // whereColumns, wherevalues and oppcond are parallel: nBatchID IN
                                // courseids, and nStudentID = m_Studid.
                                string[] whereColumns = new string[2];
                                object[] wherevalues = new object[2];
                                string[] oppcond = new string[2];
                                getcols[0] = "nBatchID";
                                getdata[0] = "nBatchID";
                                whereColumns[0] = "nBatchID";
                                wherevalues[0] = courseids;
                                whereColumns[1] = "nStudentID";
                                wherevalues[1] = m_Studid;
                                oppcond[0] = "IN";
                                oppcond[1] = "=";
                                ds = this.GetData.GetDataAsOutByCondition("StudentBatch", getcols, getdata, 1, 1, whereColumns, wherevalues, oppcond);
                                // BatchID is the student's first matching batch for this course,
                                // or 0 when the student is in none of them.
                                if (ds.Tables[0].Rows.Count > 0)
                                    pdetvalues[8] = ds.Tables[0].Rows[0][0].ToString();
                                else
                                    pdetvalues[8] = 0;
                                pdetvalues[9] = 0;
                                pdetvalues[10] = 2;
                                // flag is overwritten on every pass, so the installment step
                                // depends on the result for the last course processed.
                                flag = dbsync.SaveData("PaymentDetails", pdet, pdetvalues, 10) == 1;
                            }
                            else
                            {
                                string commandtext = "";
                                // For an existing row, the monthly fee and the subject fee are
                                // added onto the stored totals instead of replacing them.
                                commandtext = "UPDATE PaymentDetails SET Fees=Fees+" + fees + ",";
                                commandtext = commandtext + " CourseFee=" + "CourseFee+" + Convert.ToInt32(this.txtSubjectFees.Text.Trim());
                                commandtext = commandtext + " WHERE StudId=" + m_Studid + " AND CourseId=" + courseid;
                                flag = dbsync.Myquery(commandtext) == 1;
                            }
                        }
                        if (flag == true)
                        {
                            // instfields and instvalues are parallel arrays. ChequeDate sits in
                            // the last slot, the only one filled just for cheques, and the final
                            // SaveData argument differs between the two branches by exactly that
                            // slot.
                            string[] instfields = new string[19];
                            object[] instvalues = new object[19];
                            instfields[0] = "InstID";
                            instfields[1] = "PayID";
                            instfields[2] = "StudID";
                            instfields[3] = "StudPay";
                            instfields[4] = "InstallmentAmount";
                            instfields[5] = "InstalmentNo";
                            instfields[6] = "ByCheque";
                            instfields[7] = "ChequeNo";
                            instfields[8] = "BankName";
                            instfields[9] = "BankAddress";
                            instfields[10] = "currentInstallment";
                            instfields[11] = "InstallmentDate";
                            instfields[12] = "taxAmount";
                            instfields[13] = "taxpercent";
                            instfields[14] = "PayDate";
                            instfields[15] = "ReceiptNo";
                            instfields[16] = "Discount";
                            instfields[18] = "ChequeDate";
                            instfields[17] = "ProvReceipt";
                            // The new InstID is also kept as text in installmentIdForReceipt for
                            // the receipt printed later.
                            instPayid = maxID.MaxID("InstallmentDetails", "InstID");
                            installmentIdForReceipt = instPayid.ToString();

                            instvalues[0] = instPayid;
                            instvalues[1] = m_PaymentID;
                            instvalues[2] = m_Studid;
                            // StudPay is the total including tax, while InstallmentAmount is the
                            // subject fee after discount.
                            instvalues[3] = Convert.ToInt32(this.txtTotalMonthlyPay.Text);
                            instvalues[4] = txtSubjectFees.Text;
                            instvalues[5] = 0;
                            if (this.chkChequeMonthlyPay.Checked == true)
                            {
                                instvalues[6] = 1;
                                instvalues[7] = this.txtMonthlyPayCheqNo.Text.Trim();
                                instvalues[8] = this.txtMonthlyPayBankName.Text.Trim();
                                instvalues[9] = this.txtMonthlyPayBranchName.Text.Trim();
                                // The cheque date is set only for cheque payments. For cash
                                // payments slot 18 stays null, and the shorter SaveData call is
                                // used.
                                instvalues[18] = getSettings.getDate_en_us(dtMonthlyChequeDate.Value).Date;
                            }
                            else
                            {
                                instvalues[6] = 0;
                                instvalues[7] = "";
                                instvalues[8] = "";
                                instvalues[9] = "";
                            }
                            instvalues[10] = 0;
                            // The same date, normalised by getDate_en_us and cut to midnight, is
                            // stored as both InstallmentDate and PayDate.
                            DateTime payDate = getSettings.getDate_en_us(dtMonthlyPayDate.Value).Date;
                            instvalues[11] = payDate.Date;
                            instvalues[12] = this.txtMonthlyTax.Text;
                            instvalues[13] = getSettings.stax;
                            instvalues[14] = payDate.Date;
                            // The receipt number used here is the one whose counter is advanced in
                            // Configuration once the whole save succeeds.
                            receiptnumber = getSettings.getReceiptNo();
                            instvalues[15] = receiptnumber;
                            instvalues[16] = Convert.ToInt32(this.txtMonthlyDiscount.Text);
                            instvalues[17] = this.txtProvReceipt.Text.Trim();
                            if (this.chkChequeMonthlyPay.Checked == true)
                                flag = dbsync.SaveData("InstallmentDetails", instfields, instvalues, 18) == 1;
                            else
                                flag = dbsync.SaveData("InstallmentDetails", instfields, instvalues, 17) == 1;

                            if (flag == true)
                            {
                                // Holds every checked course id followed by a comma; courses 4 and
                                // 7 give "4,7,".
                                courseidsforpaymentdetails = "";
                                foreach (System.Windows.Forms.ListViewItem itemRow in this.lstSubjectsMonthlyPay.CheckedItems)
                                {
                                    courseidsforpaymentdetails = courseidsforpaymentdetails + itemRow.Name.ToString() + ",";
                                }
                                DistributePayments dpayments = new DistributePayments();
                                dpayments.studid = m_Studid;
                                dpayments.job = "Discount";
                                dpayments.currInstallment = "1";
                                dpayments.installmentID = instPayid;
                                dpayments.sids = courseidsforpaymentdetails;
                                dpayments.paymentamount = Convert.ToInt32(txtMonthlyDiscount.Text);
                                // totalremaining restores the fee before discount. For example, a
                                // fee of 1000 with a discount of 100 leaves txtSubjectFees at 900,
                                // and 900 + 100 gives 1000.
                                dpayments.totalremaining = Convert.ToInt32(txtSubjectFees.Text) + Convert.ToInt32(txtMonthlyDiscount.Text);
                                dpayments.paymentType = "Monthly";

                                // An empty or "0" discount marks zeroDiscount, which decides
                                // whether the distribution step runs its button handler.
                                if (this.txtMonthlyDiscount.Text == "" || this.txtMonthlyDiscount.Text == "0")
                                    dpayments.zeroDiscount = true;
                                else
                                    dpayments.zeroDiscount = false;
                                // For course-level payments the distribution form is never shown.
                                // Its load handler runs directly, followed by its button handler
                                // when there is a discount. Otherwise the user works through it as
                                // a modal dialog.
                                if (rdbCourseLevel_M.Checked == true)
                                {
                                    dpayments.DistributePayments_Load(null, null);
                                    if (!dpayments.zeroDiscount)
                                        dpayments.comButton1_Click(null, null);
                                }
                                else
                                    dpayments.ShowDialog();

                                // The receipt button is enabled only when the distribution form
                                // ends with OK, but the save button is disabled in every case once
                                // the installment has been saved.
                                if (DialogResult.OK == dpayments.DialogResult)
                                {
                                    this.btnMonthlyReceipt.Enabled = true;
                                }
                                btnSaveMonthlyPay.Enabled = false;
                            }

                        }
                        // flag is true here only if the course rows and the installment row were
                        // both saved, because a failed installment save resets it to false.
                        if (flag == true)
                        {
                            int tempFlag = 0;
                            getSettings.Message_Success_Info("Student monthly payment saved successfully.");
                            getSettings objSettings = new getSettings();
                            object[] fields = new object[2];
                            object[] values = new object[2];
                            fields[0] = "1";
                            values[0] = "1";
                            fields[1] = "CurrentReceiptNo";
                            // The stored counter becomes one more than the cached
                            // currentReceiptNo.
                            values[1] = getSettings.currentReceiptNo + 1;
                            tempFlag = dbsync.UpdateTable("Configuration", fields, values, 1);
                            btnMonthlyReceipt.Enabled = true;
                            // The form is cleared first, and then both course lists are rebuilt
                            // for the same student.
                            funClearMonthlyPayemt();
                            PopListViewMonthlyPay_CL(m_Studid);
                            PopListViewMonthlyPay(m_Studid);
                        }
                    }
                }
            }
        }
        #endregion

        #region MONTHLY PAYMENT CHECK
        /// <summary>
        /// Returns true when the monthly cheque entry is invalid, so callers stop on true. The
        /// number must be non-empty, parse as a non-zero integer and be exactly six characters
        /// long. The bank name must also be filled in; the branch name is not checked. For example,
        /// "012345" passes, "12345" fails on length and "000000" fails on zero.
        /// </summary>
        private bool MonthlyChequeDetails()
        {
            bool ret = false;
            if (txtMonthlyPayCheqNo.Text.Trim() == "")
            {
                getSettings.Message_Warning("Please enter the cheque number.");
                ret = true;
                return true;
            }
            else
            {
                // Text that is not a whole number is refused here with the zero and length tests.
                int iChequeNo;
                // The length test uses the untrimmed text, whereas the empty test above trims it,
                // so surrounding spaces count toward the six characters.
                if (!int.TryParse(txtMonthlyPayCheqNo.Text, out iChequeNo) || (iChequeNo == 0) | (!(txtMonthlyPayCheqNo.Text.Length == 6)))
                {
                    getSettings.Message_Warning("Invalid cheque no.");
                    ret = true;
                    this.txtMonthlyPayCheqNo.Focus();
                }
                else
                {
                    // Reached only after the text has parsed as a whole number, so the dot check
                    // does not catch decimal input.
                    if (txtMonthlyPayCheqNo.Text.Trim().Contains(".") == true)
                    {
                        getSettings.Message_Warning("Please enter the valid chque number.");
                        ret = true;
                        this.txtMonthlyPayCheqNo.Focus();
                    }
                    else
                    {
                        // The bank name is checked only once the cheque number has passed, so one
                        // call shows at most one warning.
                        if (txtMonthlyPayBankName.Text.Trim() == "")
                        {
                            getSettings.Message_Warning("Please enter the bank name.");
                            ret = true;
                            this.txtMonthlyPayBankName.Focus();
                        }
                    }
                }
                return ret;
            }
        }

        /// <summary>
        /// Applies the same cheque rules to the other-fee fields and also returns true on failure.
        /// Unlike the monthly version, an invalid number returns at once instead of passing through
        /// ret.
        /// </summary>
        private bool OtherFeeChequeDetails()
        {
            bool ret = false;
            if (txtOthFChequeNo.Text.Trim() == "")
            {
                getSettings.Message_Warning("Please enter the cheque number.");
                ret = true;
                return true;
            }
            else
            {
                int iChequeNo;
                if (!int.TryParse(txtOthFChequeNo.Text, out iChequeNo) || (iChequeNo == 0) | (!(txtOthFChequeNo.Text.Length == 6)))
                {
                    getSettings.Message_Warning("Invalid cheque no.");
                    this.txtOthFChequeNo.Focus();
                    return true;
                }
                else
                {
                    if (txtOthFChequeNo.Text.Trim().Contains(".") == true)
                    {
                        getSettings.Message_Warning("Please enter the valid chque number.");
                        ret = true;
                        this.txtOthFChequeNo.Focus();
                    }
                    else
                    {
                        if (txtOthFBankName.Text.Trim() == "")
                        {
                            getSettings.Message_Warning("Please enter the bank name.");
                            ret = true;
                            this.txtOthFBankName.Focus();
                        }
                    }
                    return ret;
                }
            }
        }
        #endregion

        #region CODE TO POPULATE LIST VIEW FOR MONTHLLY PAYMENT
        /// <summary>
        /// Lists the student's subjects that have a monthly fee greater than 0. When subject level
        /// is selected, the list is limited to courses that are not course-level. Both lists are
        /// cleared first, and popMonthlyPayLst picks which one gets the items: false fills
        /// lstCourses and true fills lstSubjectsMonthlyPay.
        /// </summary>
        private void PopListViewMonthlyPay(int sid)
        {
            // At most 50 multi-course ids fit, one slot per row from the PaymentDetails query
            // below.
            paidCourseids = new string[50];

            courseBeingPopulated = true;
            lstCourses.Items.Clear();

            lstSubjectsMonthlyPay.Items.Clear();
            System.Windows.Forms.ListViewItem itemRow;
            DataSet dsSubject = new DataSet();
            DataSet dsSubjects = new DataSet();
            string coursetype = "";
            if (rdbSubjectLevel_M.Checked == true)
                coursetype = " AND c.IsCourseLevel=0 ";
            dsSubject = GetData.getInfo("SELECT sc.Name, sc.CourseID, sc.Course, c.IsCourseLevel FROM (SubjectCourse sc INNER JOIN Course c ON sc.Course = c.CourseID) INNER JOIN StudentSubject ss ON sc.CourseID = ss.CourseID WHERE sc.MonthlyFees>0 AND ss.StudId=" + sid + coursetype, "StudentSubject");

            // Active multi-course payments set multicoursealreadysaved. When there are any, their
            // course ids are appended to the existing CourseIds instead of resetting it to "0".
            dsSubjects = GetData.getInfo("select CourseID from PaymentDetails where StudID=" + m_Studid + " and MultipleCourseIds = true and Active = 1", "PaymentDetails");
            if (dsSubjects.Tables[0].Rows.Count > 0)
            {
                multicoursealreadysaved = true;
                for (int i = 0; i < dsSubjects.Tables[0].Rows.Count; i++)
                {
                    paidCourseids[i] = dsSubjects.Tables[0].Rows[i][0].ToString();
                    this.CourseIds = this.CourseIds + dsSubjects.Tables[0].Rows[i][0].ToString() + ",";
                }
            }
            else
            {
                multicoursealreadysaved = false;
                this.CourseIds = "0";
            }
            DataSet dset = new DataSet();
            int count = 0;
            if (dsSubject.Tables.Count != 0)
            {
                while (count < dsSubject.Tables[0].Rows.Count)
                {
                    // Column 2 of each subject row is sc.Course. The course name is looked up
                    // separately so the item reads as the subject name followed by the course name
                    // in brackets.
                    dset = GetData.getInfo("Select Name from Course where CourseID=" + Convert.ToInt32(dsSubject.Tables[0].Rows[count][2].ToString()), "Course");

                    boolforlistview = false;


                    itemRow = new System.Windows.Forms.ListViewItem();
                    // The CourseID is kept in Name, which the save handler reads back from the
                    // checked items.
                    itemRow.Name = dsSubject.Tables[0].Rows[count][1].ToString();
                    itemRow.Text = dsSubject.Tables[0].Rows[count][0].ToString() + " (" + dset.Tables[0].Rows[0][0].ToString() + " )";

                    // Course-level subjects are shown in CornflowerBlue so the user can tell them
                    // apart from subject-level ones.
                    if (Convert.ToBoolean(dsSubject.Tables[0].Rows[count]["IsCourseLevel"]))
                        itemRow.ForeColor = System.Drawing.Color.CornflowerBlue;

                    foreach (string str in paidCourseids)
                    {
                        if (Convert.ToInt16(str) == Convert.ToInt16(itemRow.Name))
                        {
                            itemRow.Tag = "F";
                        }
                        else
                        {
                            itemRow.Tag = "F";
                        }
                    }

                    // Each row goes to exactly one of the two lists, depending on
                    // popMonthlyPayLst.
                    if (popMonthlyPayLst == false)
                        lstCourses.Items.Add(itemRow);
                    else
                        lstSubjectsMonthlyPay.Items.Add(itemRow);
                    count++;
                }
            }
            this.pop1 = true;
            // boolforlistview is false while items are being added and is set back to true only
            // after filling ends.
            boolforlistview = true;
        }
        #endregion

        #region CHEQUE DETAILS
        /// <summary>
        /// The cheque detail group is shown only while the cheque box is ticked. Saving reads those
        /// fields only in that state.
        /// </summary>
        private void chkChequeMonthlyPay_CheckedChanged(object sender, System.EventArgs e)
        {
            if (this.chkChequeMonthlyPay.Checked == true)
            {
                this.grpbChequeDetMonthlyPay.Visible = true;
            }
            else
            {
                this.grpbChequeDetMonthlyPay.Visible = false;
            }
        }
        #endregion

        #region BUTTON CODE FOR MONTHLY PAYMENT

        #region DISCOUNT AMOUNT VALIDATION
        /// <summary>
        /// Toggles between Apply and Reset, and does nothing while txtSetMonthlyDisc reads "0".
        /// Apply takes the discount off txtSubjectFees, then recomputes tax as Math.Floor(0.5 + fee
        /// × rate / 100), which rounds halves up, and sets total = fee + tax. For example, fee
        /// 1000, discount 100 and rate 18 give fee 900, tax Math.Floor(162.5) = 162 and total 1062.
        /// Reset adds the discount back and recomputes the same way.
        /// </summary>
        private void btnSetMonthlyDisc_Click(object sender, System.EventArgs e)
        {
            double discAmt = 0;
            double subAmt = 0;
            double subAmtMinusDiscAmt;

            // The two discount-mode radio handlers set this box to "0", so after a mode switch
            // Apply does nothing until a value is entered.
            if (txtSetMonthlyDisc.Text != "0")
            {
                if (btnSetMonthlyDisc.Text == "Apply")
                {
                    if (!val.IsNumeric(this.txtSetMonthlyDisc.Text.Trim()))
                    {
                        getSettings.Message_Warning("Not Valid No.");
                        txtSetMonthlyDisc.Focus();
                        return;
                    }

                    if (this.rdbDiscAmt.Checked)
                    {
                        // In amount mode the discount must be a whole number. A dot is refused
                        // here because Convert.ToInt32 below needs integer text.
                        if (this.txtSetMonthlyDisc.Text.Trim().Contains(".") == true)
                        {
                            getSettings.Message_Warning("Not Valid No.");
                            this.txtSetMonthlyDisc.Focus();
                            return;
                        }
                    }

                    if (this.rdbDiscAmt.Checked)
                    {
                        if (Convert.ToInt32(this.txtSubjectFees.Text.Trim()) < Convert.ToInt32(this.txtSetMonthlyDisc.Text))
                        {
                            getSettings.Message_Warning("Discount Amount cannot be greater than the Subject Fees.");
                            this.txtSetMonthlyDisc.Focus();
                            return;
                        }
                    }
                    if (this.rdbDiscAmt.Checked)
                    {
                        this.txtMonthlyDiscount.Text = this.txtSetMonthlyDisc.Text;
                        subAmtMinusDiscAmt = Convert.ToInt32(txtSubjectFees.Text) - Convert.ToInt32(txtMonthlyDiscount.Text);
                        this.txtSubjectFees.Text = subAmtMinusDiscAmt.ToString();
                        this.txtMonthlyTax.Text = Convert.ToString(Math.Floor(0.5 + (Convert.ToDouble(this.txtSubjectFees.Text) * (Convert.ToDouble(this.txtMonthlyTaxRate.Text) / 100))));
                        totalMonthlyPayment = Convert.ToInt32(this.txtSubjectFees.Text) + Convert.ToInt32(this.txtMonthlyTax.Text);
                        this.txtTotalMonthlyPay.Text = totalMonthlyPayment.ToString();
                        this.btnSetMonthlyDisc.Text = "Reset";
                        this.txtSetMonthlyDisc.Enabled = false;
                    }
                    else
                    {
                        if (Convert.ToDouble(this.txtSetMonthlyDisc.Text.Trim()) > 100)
                        {
                            getSettings.Message_Warning("Discount percentage cannot be greater than 100%.");
                            txtSetMonthlyDisc.Text = "";
                            this.txtSetMonthlyDisc.Focus();
                            return;
                        }
                        // monthlySubjectFees keeps the fee before discount so that Reset can
                        // recompute the percentage amount from the same base.
                        monthlySubjectFees = Convert.ToInt32(this.txtSubjectFees.Text);
                        subAmt = Convert.ToDouble(this.txtSubjectFees.Text);
                        discAmt = (subAmt * Convert.ToDouble(this.txtSetMonthlyDisc.Text) / 100);
                        // Convert.ToInt32 on a double rounds halves to even. For example, 10% of
                        // 925 is 92.5, which is shown as a discount of 92, and 925 − 92.5 = 832.5
                        // becomes a fee of 832.
                        this.txtMonthlyDiscount.Text = Convert.ToInt32(discAmt).ToString();
                        subAmtMinusDiscAmt = Convert.ToDouble(this.txtSubjectFees.Text) - discAmt;
                        this.txtSubjectFees.Text = Convert.ToInt32(subAmtMinusDiscAmt).ToString();
                        this.txtMonthlyTax.Text = Convert.ToString(Math.Floor(0.5 + (Convert.ToDouble(this.txtSubjectFees.Text) * (Convert.ToDouble(this.txtMonthlyTaxRate.Text) / 100))));
                        totalMonthlyPayment = Convert.ToInt32(this.txtSubjectFees.Text) + Convert.ToInt32(this.txtMonthlyTax.Text);
                        this.txtTotalMonthlyPay.Text = totalMonthlyPayment.ToString();
                        this.btnSetMonthlyDisc.Text = "Reset";
                        this.txtSetMonthlyDisc.Enabled = false;
                    }
                    // While a discount is applied, the other mode's radio is disabled so the mode
                    // cannot change before Reset. Reset re-enables both.
                    if (rdbDiscAmt.Checked)
                    {
                        rdbDiscPerc.Enabled = false;
                        rdbDiscAmt.Enabled = true;
                    }
                    else
                    {
                        rdbDiscAmt.Enabled = false;
                        rdbDiscPerc.Enabled = true;
                    }
                }
                else
                {
                    // Amount reset adds the stored discount back onto the current fee, undoing the
                    // subtraction made by Apply.
                    if (rdbDiscAmt.Checked)
                    {
                        subAmtMinusDiscAmt = Convert.ToInt32(txtSubjectFees.Text) + Convert.ToInt32(this.txtMonthlyDiscount.Text);
                        this.txtSubjectFees.Text = subAmtMinusDiscAmt.ToString();
                        this.txtMonthlyTax.Text = Convert.ToString(Math.Floor(0.5 + (Convert.ToDouble(this.txtSubjectFees.Text) * (Convert.ToDouble(this.txtMonthlyTaxRate.Text) / 100))));
                        totalMonthlyPayment = Convert.ToInt32(this.txtSubjectFees.Text) + Convert.ToInt32(this.txtMonthlyTax.Text);
                        this.txtTotalMonthlyPay.Text = totalMonthlyPayment.ToString();
                        this.txtMonthlyDiscount.Text = "0";
                        this.txtSetMonthlyDisc.Text = "0";
                        this.btnSetMonthlyDisc.Text = "Apply";
                        this.txtSetMonthlyDisc.Enabled = true;
                    }
                    else
                    {
                        // Percentage reset recomputes the discount from monthlySubjectFees and the
                        // unchanged percentage text, then adds it back onto the fee.
                        subAmt = Convert.ToDouble(monthlySubjectFees);
                        discAmt = (subAmt * Convert.ToDouble(this.txtSetMonthlyDisc.Text) / 100);
                        subAmtMinusDiscAmt = Convert.ToDouble(this.txtSubjectFees.Text) + discAmt;
                        this.txtSubjectFees.Text = Convert.ToInt32(subAmtMinusDiscAmt).ToString();
                        this.txtMonthlyTax.Text = Convert.ToString(Math.Floor(0.5 + (Convert.ToDouble(this.txtSubjectFees.Text) * (Convert.ToDouble(this.txtMonthlyTaxRate.Text) / 100))));
                        totalMonthlyPayment = Convert.ToInt32(this.txtSubjectFees.Text) + Convert.ToInt32(this.txtMonthlyTax.Text);
                        this.txtTotalMonthlyPay.Text = totalMonthlyPayment.ToString();
                        this.txtMonthlyDiscount.Text = "0";
                        this.txtSetMonthlyDisc.Text = "0";
                        this.btnSetMonthlyDisc.Text = "Apply";
                        this.txtSetMonthlyDisc.Enabled = true;
                    }
                    rdbDiscPerc.Enabled = true;
                    rdbDiscAmt.Enabled = true;
                }
            }
        }
        #endregion

        #region Monthly Date Changed
        /// <summary>
        /// Future pay dates are pulled back to the current moment, so a payment can't be dated
        /// ahead.
        /// </summary>
        private void dtMonthlyPayDate_ValueChanged(object sender, System.EventArgs e)
        {
            if (dtMonthlyPayDate.Value > DateTime.Now)
            {
                dtMonthlyPayDate.Value = DateTime.Now;
            }
        }
        #endregion

        #region Amount Validation
        private void txtMonthlyDiscount_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
        }
        #endregion

        #region Set Tax Rate
        /// <summary>
        /// An empty rate counts as 0. A rate above 100 restores the default rate from
        /// getSettings.stax and stops. Otherwise tax and total are recomputed from the current
        /// subject fee; for example, fee 900 at 12.5% gives Math.Floor(0.5 + 112.5) = 113 and a
        /// total of 1013.
        /// </summary>
        private void btnSetMonthlyTaxRate_Click(object sender, System.EventArgs e)
        {
            double temp;
            if (txtMonthlyTaxRate.Text.Trim() == "")
                temp = 0;
            else
                temp = Convert.ToDouble(txtMonthlyTaxRate.Text.Trim());

            if (this.txtMonthlyTaxRate.Text.Trim() != "")
            {
                if (Convert.ToDouble(this.txtMonthlyTaxRate.Text.Trim()) > 100)
                {
                    getSettings.Message_Warning("Tax cannot be greater than 100%");
                    this.txtMonthlyTaxRate.Focus();
                    this.txtMonthlyTaxRate.Text = getSettings.stax;
                    return;
                }
            }
            int total = 0;
            txtMonthlyTax.Text = Convert.ToString(Math.Floor(0.5 + (Convert.ToDouble(this.txtSubjectFees.Text) * (temp / 100))));
            total = Convert.ToInt32(this.txtSubjectFees.Text) + Convert.ToInt32(this.txtMonthlyTax.Text);
            this.txtTotalMonthlyPay.Text = total.ToString();
        }
        #endregion

        #region Call to receipt print function
        /// <summary>
        /// Delegates to the form's main receipt handler, passing on the same sender and arguments.
        /// </summary>
        private void btnMonthlyReceipt_Click_1(object sender, System.EventArgs e)
        {
            btnRecipt_Click(sender, e);
        }
        #endregion

        #region Clear Monthly Payment
        /// <summary>
        /// Resets the monthly tab to its defaults: amounts "0", dates today, Apply/Set captions, no
        /// cheque, amount-mode discount and the default tax rate. It also zeroes sFees, which the
        /// optional-fee total shares.
        /// </summary>
        private void funClearMonthlyPayemt()
        {
            rdbDiscAmt.Enabled = true;
            rdbDiscPerc.Enabled = true;
            this.txtSetMonthlyDisc.Enabled = true;
            this.txtSubjectFees.Text = "0";
            this.txtMonthlyDiscount.Text = "0";
            this.txtMonthlyTax.Text = "0";
            this.txtTotalMonthlyPay.Text = "0";
            this.dtMonthlyChequeDate.Value = System.DateTime.Today;
            this.dtMonthlyPayDate.Value = System.DateTime.Today;
            this.btnSetMonthlyDisc.Text = "Apply";
            this.btnSetMonthlyTaxRate.Text = "Set";
            this.chkChequeMonthlyPay.Checked = false;
            this.txtMonthlyPayBankName.Clear();
            this.txtMonthlyPayBranchName.Clear();
            this.txtMonthlyPayCheqNo.Clear();
            this.txtSetMonthlyDisc.Clear();
            // txtTotMonthlySubFees is left empty rather than "0", and the save handler's discount
            // check converts it to an integer.
            this.txtTotMonthlySubFees.Clear();
            this.rdbDiscAmt.Checked = true;
            this.txtMonthlyTaxRate.Text = getSettings.stax;
            sFees = 0;
            txtProvReceipt.Clear();
        }

        /// <summary>
        /// Resets the optional-fee tab. sFees is zeroed before the checked fee items are unticked.
        /// </summary>
        private void funClearOtherFeePayemt()
        {
            this.txtOtherFeeAmt.Text = "0";
            this.txtOthFTaxAmt.Text = "0";
            this.txtTotalOthFPayAmt.Text = "0";
            this.dtOthFChequeDate.Value = System.DateTime.Today;
            this.dtOthFPayDate.Value = System.DateTime.Today;
            this.btnSetOthFTax.Text = "Set";
            this.chkOthFCheque.Checked = false;
            this.txtOthFBankName.Clear();
            this.txtPnlBankAddress.Clear();
            this.txtOthFChequeNo.Clear();
            this.txtOthFTaxRate.Text = getSettings.stax;
            sFees = 0;
            txtProvReceipt.Clear();
            foreach (System.Windows.Forms.ListViewItem itemRow in this.lvOtherFees.CheckedItems)
            {
                itemRow.Checked = false;
            }
            this.txtOthFProvRecpt.Clear();
        }
        #endregion
        /// <summary>
        /// A key press on the save button subscribes frmPayment_KeyDown to the form, keeping at
        /// most one subscription attached.
        /// </summary>
        private void btnSave_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            KeyDown -= new KeyEventHandler(frmPayment_KeyDown);
            KeyDown += new KeyEventHandler(frmPayment_KeyDown);
        }

        private void frmPayment_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            // ctrlS is true only when the most recent key-down was Ctrl+S; any other key clears
            // it.
            ctrlS = false;
            if (e.Control && e.KeyCode == Keys.S)
            {
                ctrlS = true;

            }
        }

        /// <summary>
        /// function to save student payment on ctrl+S
        /// </summary>
        private void frmPayment_KeyDown_1(object sender, KeyEventArgs e)
        {
            // Keeps the same rule as frmPayment_KeyDown: the flag is true only for a Ctrl+S
            // key-down.
            ctrlS = false;
            if (e.Control && e.KeyCode == Keys.S)
            {
                ctrlS = true;
            }
        }
        /// <summary>
        /// Acts on the flag set at key-down, only on the first tab. e.Handled stops the key press
        /// from reaching anything else.
        /// </summary>
        private void frmPayment_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (this.tabControl1.SelectedIndex == 0)
            {
                if (ctrlS)
                {
                    tb1_Leave(source, e);
                    // The first-tab save is preceded by the leave handler of tb1, so that field's
                    // leave logic runs before the save.
                    btnSave_Click(sender, e);
                    e.Handled = true;
                }
            }
        }

        #region Close Monthly Payment
        private void btnCloseMonthlyPay_Click(object sender, System.EventArgs e)
        {

            Close();
        }
        #endregion

        #region Clear Monthly Payment
        /// <summary>
        /// Besides clearing the amounts, the list filter goes back to subject level.
        /// </summary>
        private void btnClearMonthlyPay_Click(object sender, System.EventArgs e)
        {
            funClearMonthlyPayemt();
            this.rdbSubjectLevel_M.Checked = true;
        }

        /// <summary>
        /// Switching to percentage shows the % sign and resets the entry to "0", which leaves Apply
        /// inactive until a value is typed.
        /// </summary>
        private void rdbDiscPerc_CheckedChanged(object sender, System.EventArgs e)
        {
            lblPercSign.Visible = true;
            txtSetMonthlyDisc.Text = "0";
        }

        /// <summary>
        /// Switching to amount hides the % sign and resets the entry in the same way.
        /// </summary>
        private void rdbDiscAmt_CheckedChanged(object sender, System.EventArgs e)
        {
            lblPercSign.Visible = false;
            txtSetMonthlyDisc.Text = "0";
        }

        #endregion

        #region SEARCH STUDENT BY REGISTRATION NUMBER

        /// <summary>
        /// A numeric registration number is left-padded with zeros to seven characters, so "42" is
        /// searched as "0000042". Single quotes are doubled to keep the SQL literal intact. On a
        /// match, setting the combo's SelectedValue selects the student. The box is cleared whether
        /// or not a student is found.
        /// </summary>
        private void btnsearchRegNoMonthly_Click(object sender, EventArgs e)
        {
            if (this.txtRegNoMonthly.Text.Trim() != "")
            {
                if (GetData.IsNumeric(txtRegNoMonthly.Text.Trim())) txtRegNoMonthly.Text = txtRegNoMonthly.Text.Trim().PadLeft(7, '0');
                string dsregn = "select StudID from StudentReg where RegistrationNumber ='" + this.txtRegNoMonthly.Text.Replace("'", "''") + "'";
                DataSet ds = GetData.getInfo(dsregn, "InstallmentDetails");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    this.cmbStudNameMonthlyPay.SelectedValue = ds.Tables[0].Rows[0][0].ToString();
                }
                else
                    getSettings.Message_Warning("Registration number not found.");
                this.txtRegNoMonthly.Text = "";
            }
            else
            {
                getSettings.Message_Warning("Please enter registration number.");
                this.txtRegNoMonthly.Focus();
            }
        }
        /// <summary>
        /// Does the same lookup as the monthly search, but selects the student in the optional-fee
        /// combo.
        /// </summary>
        private void btnOthFGo_Click(object sender, EventArgs e)
        {
            if (this.txtOthFRegNo.Text.Trim() != "")
            {
                if (GetData.IsNumeric(txtOthFRegNo.Text.Trim())) txtOthFRegNo.Text = txtOthFRegNo.Text.Trim().PadLeft(7, '0');
                string dsregn = "select StudID from StudentReg where RegistrationNumber ='" + this.txtOthFRegNo.Text.Replace("'", "''") + "'";
                DataSet ds = GetData.getInfo(dsregn, "InstallmentDetails");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    this.ddlOthFStudName.SelectedValue = ds.Tables[0].Rows[0][0].ToString();
                }
                else
                    getSettings.Message_Warning("Registration number not found.");
                this.txtOthFRegNo.Text = "";
            }
            else
            {
                getSettings.Message_Warning("Please enter registration number.");
                this.txtOthFRegNo.Focus();
            }
        }
        #endregion
        #region SELECT OTHER FEES

        /// <summary>
        /// Each optional fee becomes an item whose Name holds FeesID, which funAddNewOtherFees
        /// later queries, and whose Text holds its description.
        /// </summary>
        private void funFillOtherFees_lv()
        {
            this.lvOtherFees.Items.Clear();
            System.Windows.Forms.ListViewItem itemRow;
            DataSet dsoth = new DataSet();
            dsoth = GetData.getInfo("Select FeesID,Discription from OptionalFees", "OtherFees");

            for (int i = 0; i < dsoth.Tables[0].Rows.Count; i++)
            {
                itemRow = new System.Windows.Forms.ListViewItem();
                itemRow.Name = dsoth.Tables[0].Rows[i][0].ToString();
                itemRow.Text = dsoth.Tables[0].Rows[i][1].ToString();
                this.lvOtherFees.Items.Add(itemRow);
            }
        }
        #region CALCULATE AMOUNT FOR SELECTED OPTIONAL FEES
        /// <summary>
        /// The toggled fee id is passed through the strOtherFeesID field. newAddedOtherFees tracks
        /// which fees are currently selected, so the remove branch can tell when the selection
        /// becomes empty.
        /// </summary>
        private void lvOtherFees_ItemChecked(object sender, System.Windows.Forms.ItemCheckedEventArgs e)
        {
            if ((e.Item.Checked == true))
            {
                strOtherFeesID = e.Item.Name.ToString();
                newAddedOtherFees.Add(strOtherFeesID);
                funAddNewOtherFees("+");

            }
            else
            {
                strOtherFeesID = e.Item.Name.ToString();
                newAddedOtherFees.Remove(strOtherFeesID);
                funAddNewOtherFees("-");
            }
        }

        /// <summary>
        /// Keeps a running total of the selected optional fees in sFees and recomputes tax and
        /// total from it each time. For example, fees of 500 and 300 at 18% give 800, tax
        /// Math.Floor(0.5 + 144) = 144 and a total of 944. Unticking the 300 fee leaves 500, tax 90
        /// and a total of 590.
        /// </summary>
        private void funAddNewOtherFees(string addRemove)
        {
            int SumFees = 0, totVal = 0;

            DataSet dsfee = GetData.getInfo("Select amount from OptionalFees where FeesID=" + this.strOtherFeesID, "OptionalFees");
            // The fee amount is read again on every toggle, so adding and removing a fee use the
            // same amount.
            fees = Convert.ToInt32(dsfee.Tables[0].Rows[0][0]);
            double taxr = 0;
            if (String.IsNullOrEmpty(this.txtOthFTaxRate.Text.Trim())) taxr = 0; else taxr = Convert.ToDouble(this.txtOthFTaxRate.Text.Trim());
            if (addRemove == "+")
            {
                sFees = sFees + Convert.ToInt32(dsfee.Tables[0].Rows[0][0]);
                this.txtOtherFeeAmt.Text = sFees.ToString();
                totamt = Convert.ToInt32(txtOtherFeeAmt.Text);
                remainingAmount = remainingAmount + fees;
                this.txtOthFTaxAmt.Text = Math.Floor(0.5 + Convert.ToDouble(this.txtOtherFeeAmt.Text) * (taxr / 100)).ToString();
                totVal = totamt + Convert.ToInt32(this.txtOthFTaxAmt.Text);
                this.txtTotalOthFPayAmt.Text = totVal.ToString();


            }
            else
            {
                // Once the last selected fee is removed, the count is 0, and everything is zeroed
                // and the tax rate set back to the default instead of subtracting.
                if (newAddedOtherFees.Count > 0)
                {
                    sFees = sFees - fees;
                    this.txtOtherFeeAmt.Text = sFees.ToString();
                    totamt = Convert.ToInt32(txtOtherFeeAmt.Text);
                    this.txtOthFTaxAmt.Text = Math.Floor(0.5 + Convert.ToDouble(this.txtOtherFeeAmt.Text) * (taxr / 100)).ToString();
                    totVal = totamt + Convert.ToInt32(this.txtOthFTaxAmt.Text);
                    this.txtTotalOthFPayAmt.Text = totVal.ToString();
                }
                else
                {
                    this.txtOtherFeeAmt.Text = "0";
                    this.txtTotalOthFPayAmt.Text = "0";
                    this.txtOthFTaxAmt.Text = "0";
                    this.txtOthFTaxRate.Text = getSettings.stax;
                    sFees = 0;
                }
            }
        }
        #endregion

        /// <summary>
        /// Applies the same rules as the monthly tax button to the optional-fee amount: an empty
        /// rate means 0, and a rate above 100 restores the default and stops.
        /// </summary>
        private void btnSetOthFTax_Click(object sender, System.EventArgs e)
        {
            double taxrate;
            int totVal = 0;
            if (this.txtOthFTaxRate.Text.Trim() == "")
                taxrate = 0;
            else
                taxrate = Convert.ToDouble(this.txtOthFTaxRate.Text.Trim());

            if (this.txtOthFTaxRate.Text.Trim() != "")
            {
                if (Convert.ToDouble(this.txtOthFTaxRate.Text.Trim()) > 100)
                {
                    getSettings.Message_Warning("Tax cannot greater than 100%");
                    this.txtOthFTaxRate.Focus();
                    this.txtOthFTaxRate.Text = getSettings.stax;
                    return;
                }
            }

            this.txtOthFTaxAmt.Text = Math.Floor(0.5 + Convert.ToDouble(this.txtOtherFeeAmt.Text) * (taxrate / 100)).ToString();
            totVal = Convert.ToInt32(this.txtOtherFeeAmt.Text) + Convert.ToInt32(this.txtOthFTaxAmt.Text);
            this.txtTotalOthFPayAmt.Text = totVal.ToString();
        }
        #endregion

        #endregion

        #endregion
    }
}
