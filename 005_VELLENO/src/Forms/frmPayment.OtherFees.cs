/*
 * Handles several tabs of the payment form. It saves a student's checked optional fees, validates
 * pay dates and tax input, and builds the course-level and subject list views for installment and
 * monthly payments. It also keeps subject checks in step with their course, and finds a student by
 * contact number. An other-fee save writes one StudentsOtherFees row per checked fee under a
 * freshly reserved InstID, then the matching InstallmentDetails row, then advances
 * CurrentReceiptNo in Configuration. If that chain fails, the fee rows are deleted again. The
 * methods share form state: m_Studid, paidCourseids, CourseIds, and the ChangedBySystem and
 * courseBeingPopulated flags that are raised around programmatic check changes.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using System.Data.SqlClient;

namespace VELLENO.Forms
{
    public partial class frmPayment : Form
    {

        #region Other Fees

        private void btnOthFSave_Click(object sender, EventArgs e)
        {
            // The add permission is checked before anything else, so a user without it gets the
            // permission message and no row is read or written.
            if (!getSettings.bIsAdd_UP)
            {
                getSettings.Message_UserPermission("Add");
                return;
            }
            getSettings o = new getSettings();
            // The save only runs while the button caption reads "Save". With any other caption the
            // click does nothing past the permission check.
            if (btnOthFSave.Text == "Save")
            {
                // For a cheque payment, OtherFeeChequeDetails returning true ends the click before
                // any database row is written.
                if (chkOthFCheque.Checked)
                    if (OtherFeeChequeDetails()) //Checking the Cheque Details
                        return;
                DataSet ds = new DataSet();
                strOtherFeesID = "0";
                string strCurReceiptNo = "";
                ArrayList arOptFeesID = new ArrayList();
                int iResult = 0;
                DateTime dtDate = getSettings.getDate_en_us(dtOthFPayDate.Value).Date;
                // One InstID is reserved up front. Every StudentsOtherFees row, the
                // InstallmentDetails row, the rollback delete and the receipt id all use this same
                // value, which ties them together.
                instPayid = maxID.MaxID("InstallmentDetails", "InstID");

                // These two arrays are reused for each fee. Only the fee id and amount slots
                // change between iterations.
                object[] objFields1 = new object[6];
                object[] objData1 = new object[6];

                foreach (ListViewItem item in lvOtherFees.CheckedItems)
                {
                    arOptFeesID.Add(item.Name.ToString());
                    strOtherFeesID += item.Name.ToString() + ",";
                }

                int iFeesAmt;
                foreach (string sFeesID in arOptFeesID)
                {
                    iFeesAmt = 0;
                    // Each checked item's Name is the FeesID. The first row's Amount is parsed as
                    // a whole number and becomes that fee row's Amount.
                    ds = GetData.getInfo("Select Amount from OptionalFees where FeesID =" + sFeesID, "OptionalFees");
                    iFeesAmt = Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString());
                    objFields1[0] = "StudID";
                    objFields1[1] = "OtherFeesID";
                    // The column name is spelled this way here and in the rollback delete, so both
                    // must match the table.
                    objFields1[2] = "istallmentId"; 
                   
                    objFields1[3]="PayDate";
                    objFields1[4]="PayID";
                    objFields1[5]="Amount";


                    objData1[0] = m_Studid;
                    objData1[1] = sFeesID;
                    objData1[2] = instPayid;
                    objData1[3] = getSettings.getDate_en_us(dtDate).Date;
                    // Other-fee rows carry PayID 0. They link to the payment only through the
                    // installment id.
                    objData1[4] = 0;
                    objData1[5] = iFeesAmt;
                   
                    // The loop stops at the first fee that fails to save, so the check below sees
                    // that failure. If no fee is checked it stays 0 and no InstallmentDetails row or
                    // receipt is written.
                    iResult = dbsync.SaveData("StudentsOtherFees", objFields1, objData1, 5);
                    if (iResult != 1)
                        break;
                }

                // The installment row uses 19 slots. Slot 18 (ChequeDate) is filled only on the
                // cheque path, and only that path passes 18 rather than 17 to SaveData.
                object[] objFields = new object[19];
                object[] objData = new object[19];
                // The installment row is written only when every fee row saved with result 1.
                if (iResult == 1)
                {

                    objFields[0] = "InstID";
                    objFields[1] = "PayID";
                    objFields[2] = "StudID";
                    objFields[3] = "StudPay";
                    objFields[4] = "InstallmentAmount";
                    objFields[5] = "InstalmentNo";
                    objFields[6] = "ByCheque";
                    objFields[7] = "ChequeNo";
                    objFields[8] = "BankName";
                    objFields[9] = "BankAddress";
                    objFields[10] = "currentInstallment";
                    objFields[11] = "InstallmentDate";
                    objFields[12] = "taxAmount";
                    objFields[13] = "taxpercent";
                    objFields[14] = "PayDate";
                    objFields[15] = "ReceiptNo";
                    objFields[16] = "Discount";
                    objFields[18] = "ChequeDate";
                    objFields[17] = "ProvReceipt";

                    // The reserved id is kept in form state once the row data is built, for the
                    // receipt that is offered after a successful save.
                    installmentIdForReceipt = instPayid.ToString();
                    objData[0] = instPayid;
                    objData[1] = 0;
                    objData[2] = m_Studid;
                    // StudPay must parse as an integer from the total box, so non-numeric text
                    // throws before any installment row is written. InstallmentAmount is passed as
                    // raw text.
                    objData[3] = Convert.ToInt32(txtTotalOthFPayAmt.Text);
                    objData[4] = txtOtherFeeAmt.Text;
                    objData[5] = 0;
                    if (chkOthFCheque.Checked)
                    {
                        objData[6] = 1;
                        objData[7] = txtOthFChequeNo.Text.Trim();
                        objData[8] = txtOthFBankName.Text.Trim();
                        objData[9] = txtOthFBranch.Text.Trim();
                        objData[18] = getSettings.getDate_en_us(dtOthFChequeDate.Value).Date;

                    }
                    else
                    {
                        objData[6] = 0;
                        objData[7] = "";
                        objData[8] = "";
                        objData[9] = "";
                    }
                    objData[10] = 0;
                    objData[11] = getSettings.getDate_en_us(dtDate).Date;
                    objData[12] = txtOthFTaxAmt.Text;
                    objData[13] = getSettings.stax;
                    objData[14] = getSettings.getDate_en_us(dtDate).Date;
                    // The receipt number is taken before the save. The stored counter moves on
                    // only after the whole chain succeeds.
                    strCurReceiptNo = getSettings.getReceiptNo();
                    objData[15] = strCurReceiptNo;
                    objData[16] = 0;
                    objData[17] = txtOthFProvRecpt.Text.Trim();

                    if (chkOthFCheque.Checked)
                        iResult = dbsync.SaveData("InstallmentDetails", objFields, objData, 18);
                    else
                        iResult = dbsync.SaveData("InstallmentDetails", objFields, objData, 17);
                }
                // Without the installment row the fee rows saved under its InstID are taken out again.
                if (iResult != 1)
                    dbsync.Delete("StudentsOtherFees", "istallmentID", instPayid);

                // This runs only when both the fee rows and the installment row were saved.
                if (iResult == 1)
                {
                    getSettings.Message_Success_Info("Student other fees payment saved successfully.");
                    getSettings new_obj = new getSettings();
                    // update current receipt no
                    object[] objFields1_1 = new object[2];
                    object[] objData1_1 = new object[2];
                    // CurrentReceiptNo is written as the in-memory counter plus one. For example,
                    // 41 becomes 42, so the next save's getReceiptNo starts from the advanced
                    // value.
                    objData1_1[0] = "1";
                    objData1_1[1] = getSettings.currentReceiptNo + 1;
                    objFields1_1[0] = "1";
                    objFields1_1[1] = "CurrentReceiptNo";
                    iResult = dbsync.UpdateTable("Configuration", objFields1_1, objData1_1, 1);

                    // Save is disabled and Receipt enabled, so the same entry can't be saved
                    // twice. Choosing a student again re-enables Save.
                    btnOthFSave.Enabled = false;
                    btnOthFReceipt.Enabled = true;
                    funClearOtherFeePayemt();

                }
            }
        }

        private void chkOthFCheque_CheckedChanged(object sender, EventArgs e)
        {
            // The cheque detail group is shown only while the cheque box is checked, and its
            // fields are read only on that path.
            if (chkOthFCheque.Checked)
            {
                grpbOthFChequeDetl.Visible = true;
            }
            else
            {
                grpbOthFChequeDetl.Visible = false;
            }
        }

        private void ddlOthFStudName_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is not a student, so choosing it leaves the current student and list state
            // untouched.
            if (ddlOthFStudName.SelectedIndex > 0)
            {
                m_Studid = Convert.ToInt32(ddlOthFStudName.SelectedValue);
                remainingAmount = 0;
                // Fee checks from the previous student are cleared, so a new save starts with no
                // fee selected.
                foreach (ListViewItem lvTemp in lvOtherFees.CheckedItems)
                {
                    lvTemp.Checked = false;
                }
                btnOthFSave.Enabled = true;
                btnOthFReceipt.Enabled = false;
                funClearOtherFeePayemt();
            }
        }

        private void txtOthFClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void txtOthFClear_Click(object sender, EventArgs e)
        {
            // Setting index 0 afterwards does not reload anything, because the selection handler
            // ignores index 0.
            funClearOtherFeePayemt();
            ddlOthFStudName.SelectedIndex = 0;
        }

        private void btnOthFReceipt_Click(object sender, EventArgs e)
        {
            // Printing the receipt is handed to the shared receipt button handler.
            btnRecipt_Click(sender, e);
        }

        #endregion

        #region Instalment payment

        /// <summary>
        /// Returns true and shows a warning when the date falls before the student's JoinDate. If
        /// JoinDate can't be parsed, today is used instead, so any earlier date then counts as
        /// prior. Only the date parts are compared, so the same day is allowed.
        /// </summary>
        private bool IsPriorJoiningDate(DateTime dtToCompair, string sWhichDate)
        {
            bool boolIsPrior = false;
            string strRegDate = GetData.getInfo("SELECT JoinDate FROM StudentReg WHERE StudId=" + StudentId);
            DateTime dtShowDate;
            if (!DateTime.TryParse(strRegDate, out dtShowDate))
            {
                dtShowDate = DateTime.Now;
            }
            if (dtToCompair.Date < dtShowDate.Date)
            {
                getSettings.Message_Warning(sWhichDate + " Date Should be Greater Or Equal To Registration Date");
                boolIsPrior = true;
                
            }
            return boolIsPrior;
        }

        /// <summary>
        /// Compares against Paydate[currentInstNo - 2], the entry before the current installment.
        /// For example, currentInstNo 3 reads index 1. It returns false without checking when the
        /// list is empty, its first entry is empty, or currentInstNo is below 2. An unparseable
        /// entry falls back to today.
        /// </summary>
        private bool IsPriorLastInstallmentDate(DateTime dtToCompair, string sWhichDate)
        {
            bool boolIsPrior = false;
            if (Paydate.Count > 0)
            {
                if(string.IsNullOrEmpty(Paydate[0].ToString()) || currentInstNo<2)
                    return boolIsPrior;
                string strInstDate = Paydate[currentInstNo-2].ToString();
                DateTime dtInstDate;
                if (!DateTime.TryParse(strInstDate, out dtInstDate))
                {
                    dtInstDate = DateTime.Now;
                }
                if (dtToCompair.Date < dtInstDate.Date)
                {
                    getSettings.Message_Warning(sWhichDate + " Date Should be Greater Or Equal To Last Installment Date");
                    boolIsPrior = true;

                }


            }
            return boolIsPrior;
        }

        private void dtOthFPayDate_ValueChanged(object sender, EventArgs e)
        {

            
            
        }

        private void dtOthFPayDate_Leave(object sender, EventArgs e)
        {
            // The join-date check runs first, then the future-date check. Either failure resets
            // the picker to today.
            if (IsPriorJoiningDate(dtOthFPayDate.Value.Date, "Pay"))
                dtOthFPayDate.Value = DateTime.Now;
            if (dtOthFPayDate.Value.Date > DateTime.Now.Date)
            {
                getSettings.Message_Warning("Pay Date should not be future date.");
                dtOthFPayDate.Value = DateTime.Now;
            }
        }

        private void txtInstTax_TextChanged(object sender, EventArgs e)
        {

        }

        private void txtInstTax_Leave(object sender, EventArgs e)
        {
            // Only numeric text is range-checked. A value above 99 warns and puts the focus back
            // in the box.
            if (val.IsNumeric(txtInstTax.Text))
                if (Convert.ToDouble(txtInstTax.Text) > 99)
                {
                    getSettings.Message_Warning("Tax Percent Should Be 0 To 99 Percent...!");
                    txtInstTax.Focus();
                }
        }

        /// <summary>
        /// Changing any search filter clears the grid, so earlier results are not shown against new
        /// criteria.
        /// </summary>
        private void txtRegNo_TextChanged(object sender, EventArgs e)
        {
            grdPayments.DataSource = null;
        }

        private void dtfrom_Leave(object sender, EventArgs e)
        {
            grdPayments.DataSource = null;
        }

        private void dtto_Leave(object sender, EventArgs e)
        {
            grdPayments.DataSource = null;
        }

        private void cmbStudent_SelectedIndexChanged(object sender, EventArgs e)
        {
            grdPayments.DataSource = null;
        }

        /// <summary>
        /// Clears the grid and search inputs and selects the first student entry.
        /// </summary>
        private void resetControls()
        {
            grdPayments.DataSource = null;
            txtRegNo.Text = string.Empty;
            txtSearchContactModify.Clear();
            cmbStudent.SelectedIndex = 0;
        }

        private void rdbSubjectLevel_CheckedChanged(object sender, EventArgs e)
        {

            // Subject level enables groupBox5, hides the course-level list and fills the subject
            // list with PopListView.
            if (rdbSubjectLevel.Checked)
            {

                groupBox5.Enabled = true;
                lstCourseLevel.Visible = false;
                if (ddlStudName.SelectedIndex > 0)
                {
                    PopListView(Convert.ToInt32(ddlStudName.SelectedValue));
                }
                Discount.bIsCourseLevel = false;
            }
            else if (rdbCourseLevel.Checked)
            {
                // Course level disables groupBox5, forces rdbYes and shows the course-level list
                // before filling it with PopListView_CL.
                groupBox5.Enabled = false;
                rdbYes.Checked = true;
                lstCourseLevel.Visible = true;
                if (ddlStudName.SelectedIndex > 0)
                {
                    PopListView_CL(Convert.ToInt32(ddlStudName.SelectedValue));
                }
                Discount.bIsCourseLevel = true;
            }
            // PopListView_CL raises courseBeingPopulated, so it is lowered here after either
            // branch.
            courseBeingPopulated = false;

        }

        private void PopListView_CL(int sid)
        {
            // paidCourseids has room for 50 ids. Slots that are never filled stay null.
            paidCourseids = new string[50];
            courseBeingPopulated = true;
            lstCourseLevel.Items.Clear();
            lstCourses.Items.Clear();
            lstSubjectsMonthlyPay.Items.Clear();
            ListViewItem lvwTemp2;
            DataSet ds5 = new DataSet();
            DataSet ds6 = new DataSet();
            DataSet ds7 = new DataSet();
            // Only courses on this student with IsCourseLevel equal to -1 and Fees above 0 go into
            // the course-level list. Each item's Name holds the CourseId.
            string sqlDS1 = "SELECT b.Name,b.CourseId FROM StudentCourse a INNER JOIN Course b ON a.CourseId=b.CourseId WHERE b.IsCourseLevel=-1 AND b.Fees>0 AND a.StudId=" + sid;
            ds6 = GetData.getInfo(sqlDS1, "Course");

            for (int i = 0; i < ds6.Tables[0].Rows.Count; i++)
            {

                lvwTemp2 = new ListViewItem();
                lvwTemp2.Name = ds6.Tables[0].Rows[i][1].ToString();
                lvwTemp2.Text = ds6.Tables[0].Rows[i][0].ToString();
                lvwTemp2.ForeColor = System.Drawing.Color.CornflowerBlue; ;
                lstCourseLevel.Items.Add(lvwTemp2);
            }

            ds5 = GetData.getInfo("SELECT SubjectCourse.Name, SubjectCourse.CourseID, SubjectCourse.Course from SubjectCourse inner join StudentSubject on SubjectCourse.CourseID=StudentSubject.courseID  where StudentSubject.StudID=" + sid + " and SubjectCourse.Fees>0", "StudentSubject");
            // Ids of paid multi-course payments (Active 1, PaymentMode other than 2) mark the
            // subjects to lock. CourseIds collects them for the discount calculation.
            ds7 = GetData.getInfo("select CourseID from PaymentDetails where StudID=" + m_Studid + " and MultipleCourseIds = true and Active = 1 and PaymentMode<>2", "PaymentDetails");
            if (ds7.Tables[0].Rows.Count > 0)
            {
                multicoursealreadysaved = true;
                CourseIds = "0";
                for (int i = 0; i < ds7.Tables[0].Rows.Count; i++)
                {
                    paidCourseids[i] = ds7.Tables[0].Rows[i][0].ToString();
                    CourseIds += ds7.Tables[0].Rows[i][0].ToString() + ",";
                }
            }
            else
            {
                multicoursealreadysaved = false;
                CourseIds = "0";
            }

            DataSet dscourseLevelcheck = new DataSet();
            if (ds5.Tables.Count != 0)
            {
                for (int counter = 0; counter < ds5.Tables[0].Rows.Count; counter++)
                {
                    // Column 2 of the subject row is its parent course. That course's name is
                    // shown after the subject name, for example "Physics (Science )", and its
                    // IsCourseLevel flag decides the colour.
                    dscourseLevelcheck = GetData.getInfo("Select Name,IsCourseLevel from Course where CourseID=" + Convert.ToInt32(ds5.Tables[0].Rows[counter][2].ToString()), "Course");
                    boolforlistview = false;
                    lvwTemp2 = new ListViewItem();
                    lvwTemp2.Name = ds5.Tables[0].Rows[counter][1].ToString();
                    lvwTemp2.Text = ds5.Tables[0].Rows[counter][0].ToString() + " (" + dscourseLevelcheck.Tables[0].Rows[0][0].ToString() + " )";
                    // Entries never filled stay null, and Convert.ToInt16(null) gives 0, so they
                    // match no real id. The loop stops at the first match, so a later pass can't
                    // overwrite Tag with "F" after a match set "L".
                    foreach (string id in paidCourseids)
                    {
                        if (Convert.ToInt16(id) == Convert.ToInt16(lvwTemp2.Name))
                        {
                            ChangedBySystem = true;
                            lvwTemp2.Checked = true;
                            lvwTemp2.ForeColor = Color.Red;
                            // Tag "L" marks a subject that is already paid, shown checked and red.
                            // Tag "F" marks one that is still free.
                            lvwTemp2.Tag = "L";
                            ChangedBySystem = false;
                            break;
                        }
                        else
                        {
                            lvwTemp2.Tag = "F";
                            if (Convert.ToBoolean(dscourseLevelcheck.Tables[0].Rows[0]["IsCourseLevel"]))
                            {
                                lvwTemp2.ForeColor = Color.CornflowerBlue;

                            }
                        }
                    }
                    // popMonthlyPayLst decides whether the subject items go to the installment
                    // list or the monthly pay list.
                    if (!popMonthlyPayLst)
                        lstCourses.Items.Add(lvwTemp2);
                    else
                        lstSubjectsMonthlyPay.Items.Add(lvwTemp2);
                }
            }
            // After the lists are built, the course totals, the discount for CourseIds and the
            // installment dates are refreshed. boolforlistview is set back to true only at the
            // very end.
            pop1 = true;
            courseChange();
            lblDiscount.Text = Convert.ToString(calculateDiscount(StudentId.ToString(), CourseIds));
            getInstallmentDates();
            boolforlistview = true;
        }

        private void lstCourseLevel_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            // Each item's Name is a CourseId. The query returns every subject under that course,
            // and column 1 of each row is the subject's own id.
            int iCourseId = int.Parse(e.Item.Name);
            //Get Subject, its price, and the rest....
            DataSet ds5 = GetData.getInfo("SELECT sc.Name,sc.CourseId,c.Fees,c.MonthlyFees FROM SubjectCourse sc INNER JOIN Course c ON c.CourseId=sc.Course WHERE sc.Course=" + iCourseId, "Subject");
            
            
            // Checking a course checks each of its subjects found in lstCourses and tags them "L".
            // ChangedBySystem is raised around each change.
            if (e.Item.Checked)
            {

                for (int i = 0; i < ds5.Tables[0].Rows.Count; i++)
                {
                    for (int j = 0; j < lstCourses.Items.Count; j++)
                    {
                        if (Convert.ToInt32(ds5.Tables[0].Rows[i][1]) == Convert.ToInt32(lstCourses.Items[j].Name))
                        {
                            courseBeingPopulated = false;
                            ChangedBySystem = true;
                            lstCourses.Items[j].Checked = true;
                            lstCourses.Items[j].Tag = "L";
                            lstCourses.Items[j].ForeColor = System.Drawing.Color.CornflowerBlue;
                            ChangedBySystem = false;
                        }
                    }
                }
            }
            else
            {
                //Check if any of its subject is already paid... if then just revert back the check
                //Check by CourseLevel
                
                DataSet ds = GetData.getInfo("SELECT c.IsCourseLevel, sc.Course FROM ((Course AS c INNER JOIN SubjectCourse AS sc ON c.CourseId = sc.Course) " +
                    "INNER JOIN PaymentDetails AS pd ON sc.CourseID = pd.CourseID) INNER JOIN InstallmentDetails id ON pd.StudID = id.StudID " +
                    "WHERE pd.StudId=" + m_Studid + " AND id.StudPay>0 GROUP BY c.IsCourseLevel,sc.Course", "paidAmount");
                // Unchecking a course that is course-level and has a payment with StudPay above 0
                // is reversed. The item is checked again, tagged "L", coloured red, and the
                // handler returns before any subject is released.
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    if (Convert.ToBoolean(ds.Tables[0].Rows[i]["IsCourseLevel"]) & iCourseId == Convert.ToInt32(ds.Tables[0].Rows[i]["Course"]))
                    {
                        ChangedBySystem = true;
                        e.Item.Checked = true;
                        e.Item.Tag = "L";
                        e.Item.ForeColor = System.Drawing.Color.Red;
                        ChangedBySystem = false;
                        return;
                    }
                }
                // Otherwise each of the course's subjects is unchecked and tagged "F" again.
                for (int i = 0; i < ds5.Tables[0].Rows.Count; i++)
                {
                    for (int j = 0; j < lstCourses.Items.Count; j++)
                    {
                        if (ds5.Tables[0].Rows[i][1].ToString() == lstCourses.Items[j].Name)
                        {
                            lstCourses.Items[j].Tag = "F";
                            ChangedBySystem = true;
                            lstCourses.Items[j].Checked = false;
                            ChangedBySystem = false;
                            lstCourses.Items[j].ForeColor = System.Drawing.Color.CornflowerBlue;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Finding out the distribution of fees for combined course level payment to subject
        /// </summary>
        /// <param name="iSubCount"></param>
        /// <param name="iCourseFees"></param>
        /// <returns></returns>
        private int[] getFeesDistribution(int iSubCount, int iCourseFees)
        {
            // Splits the course fee evenly, and the last subject takes the remainder. For example,
            // 1000 over 3 gives 333, 333 and 334, which sum back to 1000. iSubCount must be at
            // least 1.
            int[] iSubPayment = new int[iSubCount];
            int dividend = iCourseFees / iSubCount;
            int d = 0;
            int quotient = System.Math.DivRem(iCourseFees, iSubCount, out d);
            for (int i = 0; i < iSubCount - 1; i++)
            {
                iSubPayment[i] = dividend;
            }
            iSubPayment[iSubCount - 1] = dividend + d;
            return iSubPayment;
        }

        #endregion

        #region Month Payment

        private void cmbStudNameMonthlyPay_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The monthly save reads m_Studid, so it is set to the chosen student first.
            if (cmbStudNameMonthlyPay.SelectedIndex > 0)
                m_Studid = Convert.ToInt32(cmbStudNameMonthlyPay.SelectedValue);
            // The list rebuild always runs, even when no student is chosen.
            rdbSubjectLevel_M_CheckedChanged(sender, e);
        }

        private void rdbSubjectLevel_M_CheckedChanged(object sender, EventArgs e)
        {
            // Window redraw is suspended while the lists are rebuilt, and released with
            // IntPtr.Zero at the end.
            LockWindowUpdate(this.Handle);
            lstCourseLevel_M.Visible = false;
            lstCourseLevel_M.Items.Clear();
            funClearMonthlyPayemt();
            if (cmbStudNameMonthlyPay.SelectedIndex > 0)
            {
                // PopListViewMonthlyPay_CL clears lstSubjectsMonthlyPay. For course level, the
                // subject list is therefore filled again after the course list is built.
                PopListViewMonthlyPay(Convert.ToInt32(cmbStudNameMonthlyPay.SelectedValue));
            }
            if (rdbCourseLevel_M.Checked)
            {
                lstCourseLevel_M.Visible = true;
                if (cmbStudNameMonthlyPay.SelectedIndex > 0)
                {
                    PopListViewMonthlyPay_CL(Convert.ToInt32(cmbStudNameMonthlyPay.SelectedValue));
                    PopListViewMonthlyPay(Convert.ToInt32(cmbStudNameMonthlyPay.SelectedValue));
                }
            }
            courseBeingPopulated = false;
            LockWindowUpdate(IntPtr.Zero);
        }

        /// <summary>
        /// Like PopListView_CL, but it picks courses with MonthlyFees above 0 and counts paid
        /// multi-course payments of any mode. It does not refresh totals, discount or dates.
        /// </summary>
        private void PopListViewMonthlyPay_CL(int sid)
        {
            paidCourseids = new string[50];
            courseBeingPopulated = true;
            lstCourseLevel_M.Items.Clear();
            lstSubjectsMonthlyPay.Items.Clear();
            ListViewItem lvwTemp2;
            DataSet dsCrse = new DataSet();
            DataSet dsPaidCrse = new DataSet();
            string sqlDS1 = "SELECT b.Name,b.CourseId FROM StudentCourse a INNER JOIN Course b ON a.CourseId=b.CourseId WHERE b.IsCourseLevel=-1 AND b.MonthlyFees>0 AND a.StudId=" + sid;
            dsCrse = GetData.getInfo(sqlDS1, "StudentCourse");
            dsPaidCrse = GetData.getInfo("select CourseID from PaymentDetails where StudID=" + m_Studid + " and MultipleCourseIds = true and Active = 1", "PaymentDetails");

            if (dsPaidCrse.Tables[0].Rows.Count > 0)
            {
                multicoursealreadysaved = true;
                for (int i = 0; i < dsPaidCrse.Tables[0].Rows.Count; i++)
                {
                    paidCourseids[i] = dsPaidCrse.Tables[0].Rows[i][0].ToString();
                    CourseIds += dsPaidCrse.Tables[0].Rows[i][0].ToString() + ",";
                }
            }
            else
            {
                multicoursealreadysaved = false;
                CourseIds = "0";
            }

            DataSet dscourseLevelcheck = new DataSet();
            if (dsCrse.Tables.Count != 0)
            {
                for (int counter = 0; counter < dsCrse.Tables[0].Rows.Count; counter++)
                {
                    dscourseLevelcheck = GetData.getInfo("Select Name from Course where CourseID=" + Convert.ToInt32(dsCrse.Tables[0].Rows[counter][1].ToString()), "Course");
                    boolforlistview = false;
                    lvwTemp2 = new ListViewItem();
                    lvwTemp2.Name = dsCrse.Tables[0].Rows[counter][1].ToString();
                    lvwTemp2.Text = dsCrse.Tables[0].Rows[counter][0].ToString();
                    lvwTemp2.ForeColor = System.Drawing.Color.CornflowerBlue;
                    foreach (string id in paidCourseids)
                    {
                        if (Convert.ToInt16(id) == Convert.ToInt16(lvwTemp2.Name))
                        {
                            lvwTemp2.Tag = "F";
                        }
                        else
                        {
                            lvwTemp2.Tag = "F";
                        }
                    }
                    if (!popMonthlyPayLst)
                        lstCourses.Items.Add(lvwTemp2);
                    else
                        lstCourseLevel_M.Items.Add(lvwTemp2);
                }
            }
            pop1 = true;
            boolforlistview = true;
        }

        /// <summary>
        /// Mirrors the installment course-level handler for the monthly subject list. Here an
        /// uncheck always releases the subjects, because no paid check is made.
        /// </summary>
        private void lstCourseLevel_M_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            int iCourseId = int.Parse(e.Item.Name);
            //Get Subject, its price, and the rest....
            DataSet ds5 = GetData.getInfo("SELECT sc.Name,sc.CourseId,c.Fees,c.MonthlyFees FROM SubjectCourse sc INNER JOIN Course c ON c.CourseId=sc.Course WHERE sc.Course=" + iCourseId, "Subject");
            if (e.Item.Checked)
            {

                for (int i = 0; i < ds5.Tables[0].Rows.Count; i++)
                {
                    for (int j = 0; j < lstSubjectsMonthlyPay.Items.Count; j++)
                    {
                        if (Convert.ToInt32(ds5.Tables[0].Rows[i][1]) == Convert.ToInt32(lstSubjectsMonthlyPay.Items[j].Name))
                        {
                            courseBeingPopulated = false;
                            ChangedBySystem = true;
                            lstSubjectsMonthlyPay.Items[j].Checked = true;
                            ChangedBySystem = false;
                            lstSubjectsMonthlyPay.Items[j].Tag = "L";
                            lstSubjectsMonthlyPay.Items[j].ForeColor = System.Drawing.Color.CornflowerBlue;
                        }
                    }
                }
            }
            else
            {
                for (int i = 0; i < ds5.Tables[0].Rows.Count; i++)
                {
                    for (int j = 0; j < lstSubjectsMonthlyPay.Items.Count; j++)
                    {
                        if (ds5.Tables[0].Rows[i][1].ToString() == lstSubjectsMonthlyPay.Items[j].Name)
                        {
                            lstSubjectsMonthlyPay.Items[j].Tag = "F";
                            ChangedBySystem = true;
                            lstSubjectsMonthlyPay.Items[j].Checked = false;
                            ChangedBySystem = false;
                            lstSubjectsMonthlyPay.Items[j].ForeColor = System.Drawing.Color.CornflowerBlue;
                        }
                    }
                }
            }
        }
        #endregion
       
        #region Search By Contact No

        private void btnSearchByContactI_Click(object sender, EventArgs e)
        {
            SearchByContactNo(txtContactNo,ddlStudName);
        }

        private void btnSearchContactMon_Click(object sender, EventArgs e)
        {
            SearchByContactNo(txtContactMonthly, cmbStudNameMonthlyPay);
        }

        private void btnSearchContactOF_Click(object sender, EventArgs e)
        {
            SearchByContactNo(txtContactOtherFee, ddlOthFStudName); 
        }

        private void btnSearchContactRefund_Click(object sender, EventArgs e)
        {
            SearchByContactNo(txtContactRefund, clsComboBox1);
        }

        /// <summary>
        /// Looks up students whose Contact matches the trimmed text exactly, with single quotes
        /// doubled inside the literal. One match sets the combo's SelectedValue. Several matches
        /// list each name and registration number, and no match shows a warning. The text box is
        /// cleared after any lookup, but not when it was empty.
        /// </summary>
        private void SearchByContactNo(TextBox txt,ComboBox cbo)
        {
            if (txt.Text.Trim() != "")
            {
                string sqlString = "select StudID,(FName&' '&MName&' '&LName) AS StudName,RegistrationNumber from StudentReg where Contact ='" + txt.Text.Trim().Replace("'", "''") + "'";
                DataSet dsDetail = GetData.getInfo(sqlString, "InstallmentDetails");
                if (dsDetail.Tables[0].Rows.Count == 1)
                {
                    cbo.SelectedValue = dsDetail.Tables[0].Rows[0]["StudId"].ToString();
                }
                else if (dsDetail.Tables[0].Rows.Count > 1)
                {
                    string strMultipleRecords = "";
                    for (int iTemp = 0; iTemp < dsDetail.Tables[0].Rows.Count; iTemp++)
                    {
                        strMultipleRecords = strMultipleRecords + dsDetail.Tables[0].Rows[iTemp]["StudName"].ToString() + "    (" + dsDetail.Tables[0].Rows[iTemp]["RegistrationNumber"].ToString() + ") " + Environment.NewLine;
                    }
                    getSettings.Message_Warning("Multiple Records Found With This Contact No. " + Environment.NewLine + Environment.NewLine + strMultipleRecords + Environment.NewLine + "Please Select Other Search Option.");
                }
                else
                    getSettings.Message_Warning("Contact number not found.");
                txt.Text = "";
            }
            else
            {
                getSettings.Message_Warning("Please enter Contact number.");
                txt.Focus();
            }
        }

        private void rdbSearchByContactNo_CheckedChanged(object sender, EventArgs e)
        {
            // Only the switch into contact search changes the layout: the other filters are
            // hidden, the contact box is shown and the results are reset.
            if (rdbSearchByContactNo.Checked)
            {
                cmbStudent.Visible = false;
                label5.Visible = false;
                label6.Visible = false;
                dtfrom.Visible = false;
                dtto.Visible = false;
                txtRegNo.Visible = false;
                txtSearchContactModify.Visible = true;
                resetControls();

            }
        }


        #endregion

        #region btnTaxSet_Click
        private void btnTaxSet_Click(object sender, EventArgs e)
        {
            #region Course Fees set to '0'

            // Nothing is recalculated when the remaining amount shows "0" and the payment is
            // already saved.
            if (lblRemainingAmount.Text == "0" & isallreadysave)
                return;

            #endregion

            // With rdbNo, the installment controls are enabled again. Fees and remaining amount
            // are reset, then course totals, installment dates and the discount for the selected
            // course are recomputed.
            if (rdbNo.Checked)
            {
                amountLossByDivision = 0;
                btnSetInstallment.Enabled = true;
                txtNoOfInstallment.Enabled = true;
                if (rdbNo.Checked)
                {
                    txtRemarks.Clear();
                    fees = 0;
                    remainingAmount = 0;
                    courseChange();

                    getInstallmentDates();
                    if (cmbCourseName.SelectedIndex > 0)
                        lblDiscount.Text = Convert.ToString(calculateDiscount(StudentId.ToString(), cmbCourseName.SelectedValue.ToString()));
                }

            }
            else if (rdbYes.Checked)
            {
                // With rdbYes, the work is passed to the set-installment handler.
                btnSetInstallment_Click(sender, e);
            }
        }
        #endregion

    }
}
