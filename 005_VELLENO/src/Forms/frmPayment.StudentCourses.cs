/*
 * Handles the student and course side of the payment form: filling student and course pickers,
 * working out fee totals, clearing payment state when the course changes and showing cheque
 * details for one installment. Picking a student runs studentselected, which reads the student's
 * PaymentDetails rows. The MultipleCourseIds flag on those rows selects multi-course mode (rdbYes)
 * or single-course mode (rdbNo), and also sets the subject-level or course-level radio. It then
 * calls getcourses or courseChange. courseChange clears the installment, receipt and total fields,
 * then getFeeDetails sums course fees into fees, totamt and the two fee boxes before SetData runs.
 * The methods share form fields such as m_Studid, CourseIds, fees, totamt and remainingAmount, so
 * m_Studid must be set before getcourses or getFeeDetails query by it.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
    public partial class frmPayment : Form
    {
        /// <summary>
        /// Runs when the background worker finishes: the progress window is closed first, then the
        /// student receipt is shown unless noDuplicateReceipt is set.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {

            process.Close();
            if (!noDuplicateReceipt)
                obj.studReceipt.Show();

        }

        /// <summary>
        /// Fills cmbCourseName from SubjectCourse rows whose CourseID is in the comma list held by
        /// CourseIds. The three arrays are parallel: column name, value and operator, so index 0 of
        /// each forms the single condition "CourseID IN (CourseIds)".
        /// </summary>
        private void SetCourse()
        {
            DataSet objDataSet = new DataSet();
            object[] objCond1 = new object[1];
            object[] objCondV1 = new object[1];
            object[] objCond2 = new object[1];
            objCond1[0] = "CourseID";
            objCondV1[0] = CourseIds;
            objCond2[0] = "IN";
            GetData.Fillcombo(cmbCourseName, "SubjectCourse", "Name", "CourseID", objCond1, objCondV1, objCond2, 0, true, "Name");
            // objDataSet is created empty just above, so Tables[0] is bound only when a table
            // exists.
            if (objDataSet.Tables.Count > 0)
                cmbCourseName.DataSource = objDataSet.Tables[0];

        }

        /// <summary>
        /// Loads the main student picker with StudentReg rows where Reg = 1 and StudStatus = 1,
        /// joining the two parallel condition lists. The display expression joins first, middle and
        /// last name with spaces inside the query, the value is StudID, and sorting is by FName.
        /// </summary>
        private void setStudName()
        {
            object[] objCond = new object[2];
            objCond[0] = "Reg";
            objCond[1] = "StudStatus";
            object[] objCondV = new object[2];
            objCondV[0] = 1;
            objCondV[1] = 1;
            object[] objCond2 = new object[2];
            objCond2[0] = "=";
            objCond2[1] = "=";
            GetData.Fillcombo(ddlStudName, "StudentReg", "FName &\" \"&MName &\" \"& LName", "StudID", objCond, objCondV, objCond2, 1, true, "FName");
        }
        /// <summary>
        /// Same query and display as setStudName, aimed at the monthly-payment student picker.
        /// </summary>
        private void setStudNameMonthlyPay()
        {
            object[] objCond = new object[2];
            objCond[0] = "Reg";
            objCond[1] = "StudStatus";
            object[] objCondV = new object[2];
            objCondV[0] = 1;
            objCondV[1] = 1;
            object[] objCond2 = new object[2];
            objCond2[0] = "=";
            objCond2[1] = "=";
            GetData.Fillcombo(cmbStudNameMonthlyPay, "StudentReg", "FName &\" \"&MName &\" \"& LName", "StudID", objCond, objCondV, objCond2, 1, true, "FName");
        }
        /// <summary>
        /// Same query and display as setStudName, aimed at the other-fees student picker.
        /// </summary>
        private void setStudNameOtherFees()
        {
            object[] objCond = new object[2];
            objCond[0] = "Reg";
            objCond[1] = "StudStatus";
            object[] objCondV = new object[2];
            objCondV[0] = 1;
            objCondV[1] = 1;
            object[] objCond2 = new object[2];
            objCond2[0] = "=";
            objCond2[1] = "=";
            GetData.Fillcombo(ddlOthFStudName, "StudentReg", "FName &\" \"&MName &\" \"& LName", "StudID", objCond, objCondV, objCond2, 1, true, "FName");
        }

        /// <summary>
        /// Resets installment splitting, then reloads fees only in single-course mode (rdbNo).
        /// Index 0 is the "Select" row that getcourses puts first, so the discount label is only
        /// computed for a real course.
        /// </summary>
        private void cmbCourseName_SelectedIndexChanged(object sender, EventArgs e)
        {
            amountLossByDivision = 0;
            btnSetInstallment.Enabled = true;
            txtNoOfInstallment.Enabled = true;

            if (rdbNo.Checked == true)
            {
                txtRemarks.Clear();
                fees = 0;
                remainingAmount = 0;
                courseChange();
                getInstallmentDates();
                if (cmbCourseName.SelectedIndex > 0)
                    this.lblDiscount.Text = Convert.ToString(calculateDiscount(StudentId.ToString(), cmbCourseName.SelectedValue.ToString()));
            }
        }


        /// <summary>
        /// Puts the form back to a fresh payment for the current course choice. It clears fee-type
        /// checks, totals, installment lists, receipt fields and the saved-payment id (m_PaymentID
        /// 0), then reloads fees through getFeeDetails and SetData.
        /// </summary>
        private void courseChange()
        {
            // Unticks every checked fee type, so no extra fee is carried over into the new
            // course's totals.
            foreach (ListViewItem li in lstfeestypes.CheckedItems)
            {
                li.Checked = false;
            }

            remainingAmount = 0;
            fees = 0;
            taxpay = 0;
            totamt = 0;
            btnRecipt.Enabled = false;
            txtRegNo1.Text = String.Empty;
            txtCourseFee.Text = String.Empty;
            txtTax.Text = String.Empty;
            txtotherfeespaid.Text = String.Empty;
            txtOtherFees.Text = "0";
            otherfees = 0;
            instAmount.Clear();
            Paydate.Clear();
            installmentDate.Clear();
            // The installment counter is kept as a string and always restarts at the first
            // installment.
            currentInstallment = "1";
            installmentIDs.Clear();
            isallreadysave = false;
            m_PaymentID = 0;
            // In single-course mode CourseIds goes back to "0", which getFeeDetails treats as no
            // course selected and skips the fee query.
            if (rdbNo.Checked == true)
                CourseIds = "0";
            paidAmount.Clear();
            taxpaidamount.Clear();
            sourcereceipt.Text = "";
            provreceipt.Clear();
            txtCourseFee.Enabled = true;
            txtRegNo1.Enabled = true;
            this.btnSave.Enabled = false;
            // The label is blanked here, so the "0" check further down only passes when SetData
            // writes a zero remaining amount.
            lblRemainingAmount.Text = "";

            txtNoOfInstallment.Text = "0";
            source.Text = "0";

            if (rdbNo.Checked == true)
            {
                // A real course was chosen: its id becomes the whole CourseIds list and its fee is
                // loaded. With the placeholder row only SetData runs, so fees stay at the zero set
                // above.
                if (cmbCourseName.SelectedIndex > 0)
                {
                    this.btnDiscount.Visible = false;
                    CourseIds = cmbCourseName.SelectedValue.ToString();

                    getFeeDetails();
                    SetData();

                }
                else SetData();
            }
            else
            {
                lstfeestypes.Enabled = true;
                getFeeDetails();
                SetData();
            }
            // Nothing left to pay, so saving and changing fee types are locked.
            if (lblRemainingAmount.Text == "0")
            {
                this.btnSave.Enabled = false;
                this.lstfeestypes.Enabled = false;
            }
            cmbCourseName.Enabled = true;
        }

        /// <summary>
        /// Locks course choice, total fee, tax and course fee against editing.
        /// </summary>
        private void setControl()
        {

            cmbCourseName.Enabled = false;
            txtRegNo1.Enabled = false;
            txtTax.Enabled = false;
            txtCourseFee.Enabled = false;

        }

        private void pictureBox1_Click(object sender, EventArgs e)
        {
            SetPanelDetails(1);
        }

        /// <summary>
        /// Each of these image handlers shows the details panel, sets the installment number label
        /// and loads that installment's row.
        /// </summary>
        private void pictureBox2_Click(object sender, EventArgs e)
        {
            pnlDetails.Visible = true;
            lblInstallmentno.Text = "2";
            SetPanelDetails(2);
        }

        private void pictureBox3_Click(object sender, EventArgs e)
        {
            pnlDetails.Visible = true;
            lblInstallmentno.Text = "3";
            SetPanelDetails(3);
        }

        private void pictureBox4_Click(object sender, EventArgs e)
        {
            pnlDetails.Visible = true;
            lblInstallmentno.Text = "4";
            SetPanelDetails(4);
        }

        private void btnPnlClose_Click(object sender, EventArgs e)
        {
            pnlDetails.Visible = false;
        }

        /// <summary>
        /// Reads one InstallmentDetails row matched by StudID = m_Studid, PayID = m_PaymentID and
        /// InstalmentNo, requesting five columns listed in parallel name arrays. The result is read
        /// by position: 0 is the cheque flag, 1 to 3 are cheque number, bank name and bank address,
        /// 4 is the pay date.
        /// </summary>
        private void SetPanelDetails(int InstalmentNo)
        {
            object[] ValueName = new object[5];
            object[] ValueFiled = new object[5];
            object[] Wherecondition = new object[3];
            object[] condition = new object[3];
            object[] condition1 = new object[3];
            DataSet InstallmentDetails = new DataSet();
            ValueName[0] = "ByCheque";
            ValueName[1] = "ChequeNo";
            ValueName[2] = "BankName";
            ValueName[3] = "BankAddress";
            ValueName[4] = "PayDate";
            ValueFiled[0] = "ChequBypaid";
            ValueFiled[1] = "ChequeNumber";
            ValueFiled[2] = "Bannk_Name";
            ValueFiled[3] = "Address";
            ValueFiled[4] = "paymentDate";
            Wherecondition[0] = "StudID";
            Wherecondition[1] = "PayID";
            Wherecondition[2] = "InstalmentNo";
            condition[0] = m_Studid;
            condition[1] = m_PaymentID;
            condition[2] = InstalmentNo;
            condition1[0] = "=";
            condition1[1] = "=";
            condition1[2] = "=";
            InstallmentDetails = GetData.GetDataAsOutByCondition("InstallmentDetails", ValueName, ValueFiled, 5, 2, Wherecondition, condition, condition1);
            // No matching row: the cheque boxes are blanked but lblDate keeps whatever it showed
            // before.
            if (InstallmentDetails.Tables[0].Rows.Count == 0)
            {
                this.txtpnlCheckNo.Text = "";
                this.txtpnlBankName.Text = "";
                this.txtPnlBankAddress.Text = "";
            }
            else
            {
                // The flag is compared as text, and a boolean column turns into "True" or "False"
                // through ToString, so cheque fields are shown only for cheque payments. The date
                // is shown in both cases.
                if (InstallmentDetails.Tables[0].Rows[0].ItemArray[0].ToString() == "True")
                {
                    this.txtpnlCheckNo.Text = InstallmentDetails.Tables[0].Rows[0].ItemArray[1].ToString();
                    this.txtpnlBankName.Text = InstallmentDetails.Tables[0].Rows[0].ItemArray[2].ToString();
                    this.txtPnlBankAddress.Text = InstallmentDetails.Tables[0].Rows[0].ItemArray[3].ToString();
                }
                else
                {
                    this.txtpnlCheckNo.Text = "";
                    this.txtpnlBankName.Text = "";
                    this.txtPnlBankAddress.Text = "";
                }
                this.lblDate.Text = InstallmentDetails.Tables[0].Rows[0].ItemArray[4].ToString();
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Screen updates of the form are locked while the selection is processed, and passing
        /// IntPtr.Zero releases the lock.
        /// </summary>
        private void ddlStudName_SelectedIndexChanged(object sender, EventArgs e)
        {

            LockWindowUpdate(this.Handle);
            studentselected();

            LockWindowUpdate(IntPtr.Zero);
        }

        /// <summary>
        /// Rebuilds the form for the chosen student. The first PaymentDetails row, ignoring
        /// PaymentMode 2 and 3, decides multi-course or single-course mode. Course-level data then
        /// decides which level radio is checked. A student with no such rows is sent to
        /// course-level or to a single-course course list.
        /// </summary>
        private void studentselected()
        {

            LockWindowUpdate(this.Handle);
            amountLossByDivision = 0;
            this.btnDiscount.Visible = false;
            // Cleared here so the check after rdbYes.Checked below can tell whether the radio's
            // change handler has already run.
            rdbcheckedchengecompleted = false;
            CourseIds = "0";
            isNewCourse = false;
            multicoursealreadysaved = false;
            courseadded.Clear();
            btnSetInstallment.Enabled = true;
            txtNoOfInstallment.Enabled = true;
            lstCourses.Enabled = true;
            // The installment tax box starts from the tax value in the shared settings.
            txtInstTax.Text = Class.getSettings.stax;
            rdbSubjectLevel.Enabled = true;
            rdbCourseLevel.Enabled = true;
            lstCourseLevel.Items.Clear();
            // The course picker is unbound before any rebinding, so courses from the previous
            // student are not left showing.
            cmbCourseName.DataSource = null;
            if (pop)
            {
                // Index 0 is the placeholder entry, so nothing is loaded until a real student is
                // picked.
                if (ddlStudName.SelectedIndex > 0)
                {
                    rdbSubjectLevel.Checked = true;
                    m_Studid = Convert.ToInt32(ddlStudName.SelectedValue);
                    DataSet dsPaymentDetails = GetData.getInfo("select * from PaymentDetails where StudID=" + m_Studid + " and PaymentMode<>2 and PaymentMode<>3", "PaymentDetails");
                    if (dsPaymentDetails.Tables[0].Rows.Count > 0)
                    {
                        // The flag on the first row decides the mode for the whole student.
                        if (Convert.ToBoolean(dsPaymentDetails.Tables[0].Rows[0]["MultipleCourseIds"]))
                        {
                            coursealreaddyadded.Clear();
                            string courseids = "";
                            // Collects every paid course id both into coursealreaddyadded and into
                            // a comma list. Ids 4 and 9 give "4,9,", and the trailing comma is
                            // trimmed for the IN clause.
                            for (int i = 0; i < dsPaymentDetails.Tables[0].Rows.Count; i++)
                            {
                                coursealreaddyadded.Add(dsPaymentDetails.Tables[0].Rows[i]["CourseID"]);
                                courseids += dsPaymentDetails.Tables[0].Rows[i]["CourseID"] + ",";
                            }
                            DataSet dsIsCourseLevel = GetData.getInfo("SELECT c.IsCourseLevel FROM Course c INNER JOIN SubjectCourse sc ON sc.Course=c.CourseId WHERE sc.CourseId IN (" + courseids.TrimEnd(',') + ")", "Course");
                            bool isTrue = false;
                            // One course-level parent among the paid courses is enough to switch
                            // the student to course level.
                            for (int i = 0; i < dsIsCourseLevel.Tables[0].Rows.Count; i++)
                            {
                                if (Convert.ToBoolean(dsIsCourseLevel.Tables[0].Rows[i]["IsCourseLevel"]))
                                {
                                    isTrue = true;
                                    break;
                                }
                            }

                            if (dsIsCourseLevel.Tables[0].Rows.Count > 0)
                            {
                                if (isTrue)
                                {
                                    rdbCourseLevel.Checked = true;
                                    // Ticks each lstCourseLevel item whose Name, read as an
                                    // integer, equals a parent course id the student has paid for.
                                    // ChangedBySystem is true only for the duration of each
                                    // programmatic tick.
                                    DataSet dsCourse = GetData.getInfo("SELECT c.IsCourseLevel, sc.Course  FROM (PaymentDetails pd INNER JOIN SubjectCourse sc ON pd.CourseID = sc.CourseID) INNER JOIN Course c ON sc.Course = c.CourseID WHERE pd.StudId=" + m_Studid + " GROUP By sc.Course,c.IsCourseLevel", "IsCourse");
                                    for (int i = 0; i < dsCourse.Tables[0].Rows.Count; i++)
                                    {
                                        for (int j = 0; j < lstCourseLevel.Items.Count; j++)
                                        {
                                            if (Convert.ToInt32(dsCourse.Tables[0].Rows[i]["Course"]) == Convert.ToInt32(lstCourseLevel.Items[j].Name))
                                            {
                                                ChangedBySystem = true;
                                                lstCourseLevel.Items[j].Checked = true;
                                                ChangedBySystem = false;
                                            }
                                        }
                                    }
                                    // Once course level applies, the subject-level choice is
                                    // locked for this student.
                                    rdbSubjectLevel.Enabled = false;
                                    rdbCourseLevel.Enabled = true;
                                }
                                else
                                {
                                    rdbSubjectLevel.Checked = true;
                                    rdbCourseLevel.Enabled = false;
                                    rdbSubjectLevel.Enabled = true;
                                }
                            }
                            else
                            {
                                rdbSubjectLevel.Checked = true;
                            }

                            // Setting Checked raises no change event when rdbYes is already
                            // checked. If the flag shows the handler did not run, rdbyesnochanged
                            // is called directly so the mode setup still happens.
                            rdbYes.Checked = true;
                            if (!rdbcheckedchengecompleted)
                                rdbyesnochanged();

                            // Sums the amounts of unpaid installments that are above zero. A SUM
                            // over no rows yields one null cell, whose text is empty, so that case
                            // skips the check. If the sum differs from remainingAmount (say 10000
                            // against 12000), the installments are reset. The user is asked first
                            // unless subjectremoved is set.
                            DataSet dsInstanceCheck = GetData.getInfo("select sum(InstallmentAmount) from InstallmentDetails where StudPay=0 and InstallmentAmount>0 and StudID=" + m_Studid, "instalmentdetails");
                            if (dsInstanceCheck.Tables[0].Rows.Count > 0
                                && dsInstanceCheck.Tables[0].Rows[0][0].ToString() != "")
                                if (remainingAmount != Convert.ToInt32(dsInstanceCheck.Tables[0].Rows[0][0]))
                                {
                                    if (!subjectremoved)
                                    {
                                        if (DialogResult.Yes == Class.getSettings.Message_Confirmation("Please reset the installments."))
                                            setinstallmentclick();
                                    }
                                    else
                                        setinstallmentclick();

                                }

                        }
                        else
                        {
                            // Single-course student: the course picker is filled from the
                            // student's subjects. Any PaymentDetails row for the student, whatever
                            // its mode, locks course level and multi-course mode.
                            rdbNo.Checked = true;
                            getcourses();
                            DataSet dsfreecheck = GetData.getInfo("SELECT StudId FROM PaymentDetails WHERE StudId=" + m_Studid, "Temp");
                            if (dsfreecheck.Tables[0].Rows.Count > 0)
                            {
                                rdbCourseLevel.Enabled = false;
                                rdbYes.Enabled = false;


                            }
                        }
                    }
                    else
                    {
                        // No earlier payment: if the student has a fee-bearing course with
                        // IsCourseLevel equal to -1, course level is selected. Otherwise
                        // single-course mode is set up with a fresh course list and a reset form.
                        string Query = "SELECT b.Name,b.CourseId FROM StudentCourse a INNER JOIN Course b ON a.CourseId=b.CourseId WHERE b.IsCourseLevel=" + -1 + " AND b.Fees>0 AND a.StudId=" + m_Studid;
                        DataSet ds = GetData.getInfo(Query, "Course");
                        if (ds.Tables[0].Rows.Count > 0)
                        {
                            rdbCourseLevel.Checked = true;
                        }
                        else
                        {
                            rdbNo.Checked = true;
                            rdbYes.Enabled = true;
                            rdbNo.Enabled = true;
                            getcourses();
                            courseChange();
                        }
                    }

                    // Fully paid, a fee loaded and already saved: remarks become read-only and the
                    // remark button replaces the label. The non-short-circuit & evaluates all
                    // three tests.
                    if (remainingAmount == 0 & txtCourseFee.Text.Length > 0 & isallreadysave)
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
                pop1 = true;
            }
            LockWindowUpdate(IntPtr.Zero);
        }

        /// <summary>
        /// Builds the course picker for m_Studid. The first row is a "Select" placeholder with id
        /// 0, then come the student's subject courses that have a fee above zero and a parent
        /// course that is not course-level, sorted by name. Each entry shows its parent course name
        /// in brackets, and the ids are appended to CourseIds.
        /// </summary>
        private void getcourses()
        {
            CourseIds = "0";
            DataSet dsSubjectStudent = new DataSet();
            DataSet dsCourse = new DataSet();
            DataSet dsCourseinner = new DataSet();
            DataTable dt = new DataTable("SubjectCourse");

            dt.Columns.Add("CourseID");
            dt.Columns.Add("CourseName");
            dt.Rows.Add(new object[] { 0, "Select" });
            dsCourseinner.Tables.Add(dt);
            object[] obj = new object[3];
            obj[0] = "StudID";
            obj[1] = m_Studid;
            obj[2] = "CourseID";
            dsSubjectStudent = GetData.GetDataAsOut1("StudentSubject", obj, 2);
            string subids = "";
            for (int i = 0; i < dsSubjectStudent.Tables[0].Rows.Count; i++)
            {
                subids += dsSubjectStudent.Tables[0].Rows[i][0].ToString() + ",";
            }
            // A student with no StudentSubject rows leaves the picker and buttons as they were.
            if (subids != "")
            {
                // Drops the trailing comma, so "3,8," becomes "3,8".
                int d = subids.LastIndexOf(",");
                subids = subids.Remove(d, 1);
                DataSet ds = new DataSet();
                dsCourse = GetData.getInfo("SELECT sc.CourseID,sc.Name,sc.Course from SubjectCourse sc  INNER JOIN Course c ON sc.Course=c.CourseId WHERE sc.CourseID IN(" + subids + ") AND sc.fees>0  AND c.IsCourselevel=0 ORDER BY sc.Name", "SubjectCourse");

                if (dsCourse.Tables[0].Rows.Count > 0)
                {

                    for (int i = 0; i <= dsCourse.Tables[0].Rows.Count - 1; i++)
                    {
                        // One extra query per course fetches the parent course name, and its first
                        // row is read directly.
                        ds = GetData.getInfo("Select Name from Course Where CourseID=" + Convert.ToInt32(dsCourse.Tables[0].Rows[i][2].ToString()), "Course");
                        dsCourseinner.Tables[0].Rows.Add(new object[] { dsCourse.Tables[0].Rows[i].ItemArray[0], dsCourse.Tables[0].Rows[i].ItemArray[1] + " (" + ds.Tables[0].Rows[0][0].ToString() + " )" });

                        // A comma follows every id except the last one.
                        if (i < dsCourse.Tables[0].Rows.Count - 1)
                            CourseIds += dsCourse.Tables[0].Rows[i].ItemArray[0] + ",";
                        else
                            CourseIds += dsCourse.Tables[0].Rows[i].ItemArray[0];

                    }
                }
                cmbCourseName.DataSource = dsCourseinner.Tables[0];
                cmbCourseName.DisplayMember = "CourseName";
                cmbCourseName.ValueMember = "CourseID";
                this.txtNoOfInstallment.Enabled = true;
                this.btnSetInstallment.Enabled = true;
                this.btnRecipt.Enabled = false;
            }

        }
        /// <summary>
        /// Sets fees and copies the result to txtCourseFee, totamt and txtRegNo1. Multi-course mode
        /// sums fees of all courses in the student's PaymentDetails rows, leaving out PaymentMode 2
        /// and 3. Single-course mode sums CourseIds. When neither query runs, fees keeps its
        /// earlier value, which courseChange sets to 0.
        /// </summary>
        private void getFeeDetails()
        {
            DataSet dsCourses = new DataSet();
            DataSet dsFee;
            if (rdbYes.Checked)
            {
                String paidCourseIds = "0";
                dsCourses = GetData.getInfo("select CourseID from PaymentDetails where StudID = " + m_Studid + " and PaymentMode<>2 and PaymentMode<>3", "PaymentDetails");
                if (dsCourses.Tables[0].Rows.Count > 0)
                {
                    for (int i = 0; i < dsCourses.Tables[0].Rows.Count; i++)
                    {
                        paidCourseIds += dsCourses.Tables[0].Rows[i][0].ToString() + ",";
                    }
                }
                // The list starts as "0", so it stays "0" only when no payment rows were found.
                if (paidCourseIds != "0")
                {
                    dsFee = GetData.getInfo("select sum(fees) from SubjectCourse where CourseID IN (" + paidCourseIds.TrimEnd(',') + ")", "Course");
                    // An empty cell means SUM found no matching course, and fees is then left
                    // unchanged.
                    if (dsFee.Tables[0].Rows[0][0].ToString() != "")
                        fees = Convert.ToInt32(dsFee.Tables[0].Rows[0][0]);
                }
            }
            else
            {
                if (CourseIds != "0")
                {
                    dsFee = GetData.getInfo("select sum(fees) from SubjectCourse where CourseID IN (" + CourseIds.TrimEnd(',') + ")", "Course");
                    fees = Convert.ToInt32(dsFee.Tables[0].Rows[0][0]);
                }
            }
            txtCourseFee.Text = fees.ToString();
            totamt = fees;
            txtRegNo1.Text = totamt.ToString();
        }

        /// <summary>
        /// Adds ("+") or removes any other value the summed fee of the courses in CourseIds to the
        /// course fee box, totamt, remainingAmount and the two labels, and keeps origTotal equal to
        /// the new total. Example: course fee 5000 and a summed fee of 3000 gives 8000 on "+" and
        /// 2000 on removal.
        /// </summary>
        private void addNewCourseFee(string addremove)
        {
            int total = 0;
            DataSet dsFee = GetData.getInfo("select sum(fees) from SubjectCourse where CourseID IN (" + CourseIds + ")", "Course");
            fees = Convert.ToInt32(dsFee.Tables[0].Rows[0][0]);

            if (addremove == "+")
            {
                // An empty course fee box counts as 0, so the addition can parse it. The removal
                // branch has no such guard.
                if (txtCourseFee.Text.Trim() == String.Empty)
                    txtCourseFee.Text = "0";

                total = Convert.ToInt32(txtCourseFee.Text) + fees;


                txtCourseFee.Text = total.ToString();
                totamt = total;
                remainingAmount += fees;
                txtRegNo1.Text = totamt.ToString();
                lblRemainingAmount.Text = remainingAmount.ToString();

                #region Selectall 
                // When every course in lstCourses is ticked, the select-all box is ticked too.
                // bSubjectByClick is raised only around that assignment, and likewise in the
                // removal branch when select-all is unticked.
                bool allchecked = true;
                for (int i = 0; i < lstCourses.Items.Count; i++)
                {
                    if (!Convert.ToBoolean(lstCourses.Items[i].Checked))
                    {
                        allchecked = false;
                        break;
                    }
                }
                if (allchecked)
                {
                    bSubjectByClick = true;
                    chkAllCourse.Checked = true;
                    bSubjectByClick = false;
                }
                #endregion
            }
            else
            {
                total = Convert.ToInt32(txtCourseFee.Text) - fees;
                txtCourseFee.Text = total.ToString();
                // The removal branch takes totamt down from its own value rather than from the
                // text box.
                totamt = totamt - fees;
                remainingAmount -= fees;
                txtRegNo1.Text = totamt.ToString();
                lblRemainingAmount.Text = remainingAmount.ToString();
                bSubjectByClick = true;
                chkAllCourse.Checked = false;
                bSubjectByClick = false;
            }
            origTotal = totamt;
        }

        /// <summary>
        /// A change to the total fee box only counts when feeschangeenable is set.
        /// </summary>
        private void txtFees_TextChanged(object sender, EventArgs e)
        {
            if (feeschangeenable == true)
                isTotalFeeChanged = true;
        }

        /// <summary>
        /// A decimal point is refused and focus goes back to the total fee box. Otherwise an
        /// edited, non-empty value becomes both totamt and fees. Convert.ToInt32 throws on text
        /// that is not a whole number.
        /// </summary>
        private void txtFees_Leave(object sender, EventArgs e)
        {
            if (txtRegNo1.Text.Contains("."))
            {
                Class.getSettings.Message_Warning("Please enter valid amount of fees.");
                txtRegNo1.Focus();
            }

            else if (isTotalFeeChanged == true && txtRegNo1.Text != "")
            {
                totamt = Convert.ToInt32(txtRegNo1.Text);
                fees = Convert.ToInt32(totamt);
            }
        }

        /// <summary>
        /// Any edit marks the course fee as changed, with no enabling flag as there is for the
        /// total fee.
        /// </summary>
        private void txtCourseFee_TextChanged(object sender, EventArgs e)
        {
            isCourseFeeChanged = true;
        }

        /// <summary>
        /// Same decimal check as the total fee box, but a valid edit only replaces totamt and
        /// leaves fees as it was.
        /// </summary>
        private void txtCourseFee_Leave(object sender, EventArgs e)
        {
            if (txtCourseFee.Text.Contains("."))
            {
                Class.getSettings.Message_Warning("Please enter valid amount of fees.");
                txtCourseFee.Focus();
            }
            else if (isCourseFeeChanged == true && txtCourseFee.Text != "")
            {
                totamt = Convert.ToInt32(txtCourseFee.Text);
            }
        }


    }

}
