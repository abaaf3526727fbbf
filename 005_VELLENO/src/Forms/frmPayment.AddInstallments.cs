using System;
using System.Data;
using System.Data.OleDb;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Printing;
using System.Globalization;
using System.Resources;
using CrystalDecisions.Shared;
using Microsoft.VisualBasic;
using CrystalDecisions.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
    /// <summary>
    /// The payment form is responsible for accepting fees payments from students and call respective data access routines
    /// to save data in the database
    /// </summary>
    public partial class frmPayment : System.Windows.Forms.Form
    {
        #region Change The Installments By Default RadioButton

        #region rdbchanged
        /// <summary>
        /// Sets the Yes/No radio buttons from the student's stored multi-course flag, then shows
        /// either the course list view (multi-course) or the single course combo box. If the
        /// student has no matching PaymentDetails row, the radios keep their current state and the
        /// visibility follows that state.
        /// </summary>
        private void rdbyesnochanged()
        {
            bool yes = false;
            DataSet dsYesNo = new DataSet();
            // Monthly (PaymentMode 2) and monthly other-fee (PaymentMode 3) rows are excluded, so
            // the flag comes from installment-type payment rows only.
            dsYesNo = GetData.getInfo("select MultipleCourseIds from PaymentDetails where StudID = " + StudentId + " and PaymentMode<>2 and PaymentMode<>3", "PaymentDetails");

            if (dsYesNo.Tables[0].Rows.Count > 0)
            {
                // Only the first returned row is read, so with several course rows the first one
                // decides the mode.
                yes = Convert.ToBoolean(dsYesNo.Tables[0].Rows[0][0]);

                if (yes)
                {
                    rdbYes.Checked = true;
                }
                else
                {
                    rdbNo.Checked = true;
                }
            }


            if (rdbYes.Checked)
            {
                rdbyeschecked();
                chkAllCourse.Visible = true;
            }
            else
            {
                // Single-course mode also unchecks and hides the "all courses" box, so a leftover
                // check cannot apply to the combo selection.
                lstCourses.Visible = false;
                cmbCourseName.Visible = true;
                chkAllCourse.Checked = false;
                chkAllCourse.Visible = false;
            }
        }



        #endregion

        #region rdbyeschecked
        /// <summary>
        /// Fills the course list view for m_Studid and swaps it in for the combo box, then clears
        /// courseBeingPopulated so course-change handling can run again.
        /// </summary>
        private void rdbyeschecked()
        {
            this.PopListView(m_Studid);
            lstCourses.Visible = true;
            this.cmbCourseName.Visible = false;

            courseBeingPopulated = false;
        }
        #endregion

        #endregion


        #region frmPayment_FormClosing
        /// <summary>
        /// Clears the removed-subject flag and the selected student id when the form closes.
        /// </summary>
        private void frmPayment_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            subjectremoved = false;
            m_Studid = 0;
        }
        #endregion

        #region addnewinstallments
        /// <summary>
        /// Multi-course rebuild: adds PaymentDetails rows for newly added courses, writes the
        /// course fee, installment count and remark to the student's rows, deletes installments
        /// from instno onward, and inserts installments instno through the new total from
        /// dsAddedInstallments.
        /// </summary>
        private void addnewinstallments()
        {
            int y = 0;
            string newcourses = "0";
            getInstallmentDates();

            int[] feesDist = null;
            int intNoOfTranspored = 0;
            // Number of installments being rebuilt, counting instno itself. For example, a total
            // of 6 with instno 4 gives 6 + 1 - 4 = 3 (installments 4, 5 and 6).
            intNoOfTranspored = Convert.ToInt16(this.txtNoOfInstallment.Text) + 1 - instno;
            // The earlier discount is spread only when at least one installment is rebuilt and
            // there is a positive discount to spread.
            if (intNoOfTranspored > 0 & iPrevDiscount > 0)
                feesDist = oClass.getFeesDistribution(intNoOfTranspored, iPrevDiscount);

            int i = 0;
            int DiscountColumnOrNot = 0;

            // A value of 1 adds a Discount column. The column arrays grow from 12 to 13 and the
            // SaveData count grows from 11 to 12.
            if (feesDist != null && feesDist.Length > 0)
                DiscountColumnOrNot = 1;

            foreach (ListViewItem courseitem in lstCourses.CheckedItems)
            {
                newcourses = newcourses + courseitem.Name.ToString() + ",";
            }

            // Drops from newaddedcourse every course that already has a PaymentDetails row for
            // this student, so only courses without a row get one inserted. The inner loop breaks
            // right after Remove because removing shifts the list under the index.
            DataSet ds = GetData.getInfo("SELECT CourseId FROM PaymentDetails WHERE StudId=" + m_Studid, "Temp");
            for (int ii = 0; ii < ds.Tables[0].Rows.Count; ii++)
            {
                for (int jj = 0; jj < newaddedcourse.Count; jj++)
                {
                    if (Convert.ToInt32(ds.Tables[0].Rows[ii]["CourseId"]) == Convert.ToInt32(newaddedcourse[jj]))
                    {
                        newaddedcourse.Remove(newaddedcourse[jj]);
                        break;
                    }
                }
            }

            // New PaymentDetails rows are added only when a course was newly added; otherwise
            // m_PaymentID keeps its earlier value for the installment rows.
            if (isNewCourse)
            {
                foreach (string newc in newaddedcourse)
                {
                    // Ten columns are inserted. The last SaveData argument is one less than the
                    // column count, both here and in the installment insert below.
                    string[] columnnames = new string[10];
                    object[] columnvalues = new object[10];
                    columnnames[0] = "PayID";
                    columnnames[1] = "StudID";
                    columnnames[2] = "CourseID";
                    columnnames[3] = "Fees";
                    columnnames[4] = "TaxAmount";
                    columnnames[5] = "CourseFee";
                    columnnames[6] = "NoOfInst";
                    columnnames[7] = "RemainingAmount";
                    columnnames[8] = "BatchID";
                    columnnames[9] = "MultipleCourseIds";
                    // A fresh PayID is fetched for each new course and stored in m_PaymentID.
                    // After the loop, the installment rows below carry the PayID of the last
                    // course inserted.
                    this.m_PaymentID = this.maxID.MaxID("PaymentDetails", "PayID");
                    columnvalues[0] = this.m_PaymentID;
                    columnvalues[1] = m_Studid;
                    columnvalues[2] = newc;
                    DataSet tempds = new DataSet();
                    // Row 0 of this result is read, so the course id must exist in SubjectCourse.
                    // An empty Fees value becomes 0.
                    tempds = GetData.getInfo("select Fees from SubjectCourse where CourseID=" + newc, "SubjectCourse");
                    if (tempds.Tables[0].Rows[0][0].ToString() != "")
                        columnvalues[3] = tempds.Tables[0].Rows[0][0];
                    else
                        columnvalues[3] = 0;
                    columnvalues[4] = 0; //Tax Amount
                    columnvalues[5] = Convert.ToInt32(txtCourseFee.Text.Trim());
                    columnvalues[6] = Convert.ToSingle(txtNoOfInstallment.Text.Trim());
                    // RemainingAmount starts equal to the course's Fees, so the new course begins
                    // with nothing paid against it.
                    if (tempds.Tables[0].Rows[0][0].ToString() != "")
                        columnvalues[7] = tempds.Tables[0].Rows[0][0];
                    else
                        columnvalues[7] = 0;
                    columnvalues[8] = 0;//batch
                    // Marks the row as part of a multi-course payment, which rdbyesnochanged reads
                    // back as the Yes mode.
                    columnvalues[9] = 1; //multiple course is true 
                    y = this.dbsync.SaveData("PaymentDetails", columnnames, columnvalues, 9);
                }
            }
            // Parsed and printed with the invariant culture so the SQL literal uses '.' as the
            // decimal mark; for example "1,500.50" becomes 1500.50.
            string courseFee = decimal.Parse(this.txtCourseFee.Text.Trim(), NumberStyles.Number, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
            // Both updates apply to every PaymentDetails row of the student, with no course or
            // payment-mode filter.
            y = this.dbsync.Myquery("update PaymentDetails set CourseFee=" + courseFee + " where StudID=" + m_Studid);
            y = this.dbsync.Myquery("update PaymentDetails set NoOfInst=" + Convert.ToInt16(this.txtNoOfInstallment.Text.Trim()).ToString(CultureInfo.InvariantCulture) + "  where StudID=" + StudentId);
            // Installment numbers below instno are kept. Everything from instno onward is removed
            // across all of the student's PayIDs before it is reinserted.
            y = this.dbsync.deleteQuery("delete from InstallmentDetails where StudID=" + StudentId + " and InstalmentNo>=" + instno);
            // Single quotes are doubled because the remark is placed inside a quoted SQL literal.
            string remarks = this.txtRemarks.Text.Trim().Replace("'", "''");
            y = dbsync.Myquery("UPDATE PaymentDetails SET Remark='" + remarks + "' WHERE StudID= " + m_Studid + " AND Paymentmode=0");
            // The arrays are allocated once and reused; each loop pass overwrites every slot
            // before saving.
            string[] colnameforips = new string[12 + DiscountColumnOrNot];
            object[] colvalsforips = new object[12 + DiscountColumnOrNot];
            // Installment x reads row x - 1 of dsAddedInstallments (numbering starts at 1), so
            // that table needs at least as many rows as the new installment total.
            for (int x = instno; x <= Convert.ToInt16(txtNoOfInstallment.Text); x++)
            {
                colnameforips[0] = "InstID";
                colnameforips[1] = "PayID";
                colnameforips[2] = "StudID";
                colnameforips[3] = "StudPay";
                colnameforips[4] = "InstallmentAmount";
                colnameforips[5] = "InstalmentNo";
                colnameforips[6] = "ByCheque";
                colnameforips[7] = "ChequeNo";
                colnameforips[8] = "BankName";
                colnameforips[9] = "BankAddress";
                colnameforips[10] = "currentInstallment";
                colnameforips[11] = "InstallmentDate";
                if (DiscountColumnOrNot == 1)
                    colnameforips[12] = "Discount";
                // A new InstID is fetched for each row, after the previous row has been saved.
                this.instPayid = this.maxID.MaxID("InstallmentDetails", "InstID");

                // The InstID of the first rebuilt row becomes currentInstallment and the second
                // becomes nextInstallment. With only one rebuilt installment, nextInstallment
                // keeps its earlier value.
                if (x == this.instno)
                {
                    currentInstallment = this.instPayid.ToString();

                }
                if (x == instno + 1)
                    nextInstallment = this.instPayid.ToString();
                colvalsforips[0] = this.instPayid;
                colvalsforips[1] = this.m_PaymentID;
                colvalsforips[2] = m_Studid;

                colvalsforips[3] = this.dsAddedInstallments.Tables[0].Rows[x - 1]["StudPay"];


                // amountLossByDivision is zeroed at the end of each pass, so only the first
                // rebuilt installment carries the leftover. For example, amounts of 333 with a
                // leftover of 1 store 334 first and then 333.
                colvalsforips[4] = Convert.ToInt32(dsAddedInstallments.Tables[0].Rows[x - 1]["InstallmentAmount"]) + amountLossByDivision;
                colvalsforips[5] = x;
                colvalsforips[6] = 0;
                colvalsforips[7] = "";
                colvalsforips[8] = "";
                colvalsforips[9] = "";
                // The boolean current-installment flag is stored as 0 or 1.
                bool b = Convert.ToBoolean(this.dsAddedInstallments.Tables[0].Rows[x - 1]["currentInstallment"]);
                if (!b)
                    colvalsforips[10] = 0;
                else
                    colvalsforips[10] = 1;
                // The date passes through getSettings.getDate_en_us and its time part is dropped
                // before saving.
                colvalsforips[11] = getSettings.getDate_en_us(Convert.ToDateTime(this.dsAddedInstallments.Tables[0].Rows[x - 1]["InstallmentDate"])).Date;
                if (DiscountColumnOrNot == 1)
                    colvalsforips[12] = feesDist[i];
                i = i + 1;
                y = this.dbsync.SaveData("InstallmentDetails", colnameforips, colvalsforips, 11 + DiscountColumnOrNot);
                amountLossByDivision = 0;
            }
            // y holds only the result of the last statement run. If the loop saved nothing, that
            // is the remark update.
            if (y == 1)
            {
                isallreadysave = true;
                // isNextInst is set only when installments remain after instno.
                if (!(instno == Convert.ToInt16(txtNoOfInstallment.Text)))
                    isNextInst = true;
            }
            newaddedcourse.Clear();
        }
        #endregion

        #region addnewinstallmentsforsinglecourse
        /// <summary>
        /// Single-course rebuild of installments instno onward for m_PaymentID. Unlike the
        /// multi-course path, it adds no PaymentDetails rows, deletes by PayID instead of StudID,
        /// and stores installment amounts as-is.
        /// </summary>
        private void addnewinstallmentsforsinglecourse()
        {
            getInstallmentDates();

            int y = 0;
            int[] feesDist = null;
            int intNoOfTranspored = 0;
            // Same count as the multi-course path: the new total plus one minus instno.
            intNoOfTranspored = Convert.ToInt16(this.txtNoOfInstallment.Text) + 1 - instno;
            if (intNoOfTranspored > 0 & iPrevDiscount > 0)
                feesDist = oClass.getFeesDistribution(intNoOfTranspored, iPrevDiscount);

            int i = 0;
            int DiscountColumnOrNot = 0;
            if (feesDist != null && feesDist.Length > 0)
                DiscountColumnOrNot = 1;

            // Only this payment's installments numbered instno or higher are removed, so other
            // courses of the student are untouched.
            y = this.dbsync.deleteQuery("delete from InstallmentDetails where PayID=" + this.m_PaymentID + " and InstalmentNo>=" + this.instno);
            string[] colnameforips = new string[12 + DiscountColumnOrNot];
            object[] colvalsforips = new object[12 + DiscountColumnOrNot];
            string remarks = this.txtRemarks.Text.Trim().Replace("'", "''");
            // The installment count and the escaped remark are written together to this payment's
            // row only.
            y = this.dbsync.Myquery("update PaymentDetails set NoOfInst=" + Convert.ToSingle(this.txtNoOfInstallment.Text.Trim()) + ",Remark='" + remarks + "' where PayID=" + this.m_PaymentID);
            for (int x = instno; x <= Convert.ToInt16(this.txtNoOfInstallment.Text); x++)
            {
                colnameforips[0] = "InstID";
                colnameforips[1] = "PayID";
                colnameforips[2] = "StudID";
                colnameforips[3] = "StudPay";
                colnameforips[4] = "InstallmentAmount";
                colnameforips[5] = "InstalmentNo";
                colnameforips[6] = "ByCheque";
                colnameforips[7] = "ChequeNo";
                colnameforips[8] = "BankName";
                colnameforips[9] = "BankAddress";
                colnameforips[10] = "currentInstallment";
                colnameforips[11] = "InstallmentDate";
                if (DiscountColumnOrNot == 1)
                    colnameforips[12] = "Discount";
                this.instPayid = this.maxID.MaxID("InstallmentDetails", "InstID");
                //for setting current installment
                if (x == this.instno)
                {
                    currentInstallment = this.instPayid.ToString();

                }
                if (x == instno + 1)
                    nextInstallment = this.instPayid.ToString();
                colvalsforips[0] = this.instPayid;
                colvalsforips[1] = this.m_PaymentID;
                colvalsforips[2] = m_Studid;
                colvalsforips[3] = this.dsAddedInstallments.Tables[0].Rows[x - 1]["StudPay"];
                // No rounding leftover is added here, unlike the multi-course rebuild.
                colvalsforips[4] = this.dsAddedInstallments.Tables[0].Rows[x - 1]["InstallmentAmount"];
                colvalsforips[5] = x;
                colvalsforips[6] = 0;
                colvalsforips[7] = "";
                colvalsforips[8] = "";
                colvalsforips[9] = "";

                bool b = Convert.ToBoolean(this.dsAddedInstallments.Tables[0].Rows[x - 1]["currentInstallment"]);
                if (!b)
                    colvalsforips[10] = 0;
                else
                    colvalsforips[10] = 1;
                colvalsforips[11] = getSettings.getDate_en_us(Convert.ToDateTime(this.dsAddedInstallments.Tables[0].Rows[x - 1]["InstallmentDate"])).Date;
                // feesDist index i runs from 0 alongside x from instno.
                if (DiscountColumnOrNot == 1)
                    colvalsforips[12] = feesDist[i];
                i = i + 1;
                y = this.dbsync.SaveData("InstallmentDetails", colnameforips, colvalsforips, 11 + DiscountColumnOrNot);
            }
            // Unlike the multi-course path, isNextInst is set whenever the last save returns 1,
            // even when instno is the final installment.
            if (y == 1)
            {
                isallreadysave = true;
                isNextInst = true;
            }

        }
        #endregion

        #region lstfeestypes_ItemChecked
        /// <summary>
        /// Recomputes the other-fees total each time a fee item is checked or unchecked. The
        /// previous otherfees is first taken out of totamt, remainingAmount and the installment
        /// amount box, then the tags of all checked items are summed and added back. When
        /// source.Text is not "0", the item is unchecked instead.
        /// </summary>
        private void lstfeestypes_ItemChecked(object sender, System.Windows.Forms.ItemCheckedEventArgs e)
        {
            if (source.Text == "0")
            {
                taxforremainingamount = 0;
                // For example, with otherfees 200 and totamt 5200, checking a 300 item gives 5200
                // - 200 = 5000 and then 5000 + 200 + 300 = 5500, with otherfees becoming 500.
                totamt = totamt - otherfees;
                remainingAmount = remainingAmount - otherfees;
                // The installment box is adjusted only when it already holds a value. An empty box
                // stays empty.
                if (tbInstAmt.Text != "")
                    tbInstAmt.Text = Convert.ToString((Convert.ToDouble(tbInstAmt.Text) - otherfees));
                otherfees = 0;
                foreach (ListViewItem item in lstfeestypes.CheckedItems)
                {
                    otherfees = otherfees + Convert.ToInt32(item.Tag);
                    otherfeesselected.Add(item.Name);
                    totamt = totamt + Convert.ToInt32(item.Tag);
                    remainingAmount = remainingAmount + Convert.ToInt32(item.Tag);
                }
                this.txtOtherFees.Text = Convert.ToString(otherfees);
                if (tbInstAmt.Text != "")
                    tbInstAmt.Text = Convert.ToString((Convert.ToDouble(tbInstAmt.Text) + otherfees));
                this.txtRegNo1.Text = totamt.ToString();
                lblRemainingAmount.Text = remainingAmount.ToString();

                if (txttaxsourse.Text != "")
                    taxforremainingamount = Convert.ToInt32(Math.Floor((0.5) + Convert.ToDouble(remainingAmount) * (Convert.ToDouble(txtInstTax.Text) / 100)));
            }
            else
                e.Item.Checked = false;

        }
        #endregion

        #region tabControl1_SelectedIndexChanged
        /// <summary>
        /// Prepares the newly selected tab, chosen by tab name, and sets the monthlyPayment and
        /// otherFeesPayment flags so only that tab's payment mode is on.
        /// </summary>
        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tabControl1.SelectedTab.Name.ToString() == "tabModifyPayments")
            {
                // Both date pickers use the application's configured date format.
                dtfrom.Format = DateTimePickerFormat.Custom;
                dtfrom.CustomFormat = getSettings.s_sDateFormat;

                dtto.Format = DateTimePickerFormat.Custom;
                dtto.CustomFormat = getSettings.s_sDateFormat;

                DataSet dsStudentRegNo = new DataSet();
                // Builds a two-column student list with a "Select" entry of id 0 at the top. The
                // names come from students who have at least one PaymentDetails row, joined with
                // the Access & operator and sorted by first and last name.
                DataTable dtSt = new DataTable("StudentReg");

                dtSt.Columns.Add("StudID");
                dtSt.Columns.Add("name");


                dtSt.Rows.Add(0, "Select");

                dsStudentRegNo.Tables.Add(dtSt);

                DataSet dsst = GetData.getInfo("select StudID, FName &\" \"&MName &\" \"& LName as name from StudentReg where StudID in (select StudID from PaymentDetails) order by FName, LName", "StudentReg");
                if (dsst.Tables[0].Rows.Count > 0)
                {

                    for (int i = 0; i <= dsst.Tables[0].Rows.Count - 1; i++)
                    {
                        dsStudentRegNo.Tables[0].Rows.Add(dsst.Tables[0].Rows[i].ItemArray[0], dsst.Tables[0].Rows[i].ItemArray[1]);
                    }
                }

                // DisplayMember and ValueMember are set after DataSource, so the combo shows names
                // and returns StudID as its SelectedValue.
                cmbStudent.DataSource = dsStudentRegNo.Tables[0];
                cmbStudent.DisplayMember = "name";
                cmbStudent.ValueMember = "StudID";

                // Clears the grid, resets both dates to today and selects name search before
                // button1_Click reloads the grid.
                grdPayments.DataSource = null;

                dtfrom.Value = DateTime.Now;
                dtto.Value = DateTime.Now;
                rdbname.Checked = true;
                popMonthlyPayLst = false;

                monthlyPayment = false; otherFeesPayment = false;
                button1_Click(null, null);
            }
            else if (tabControl1.SelectedTab.Name.ToString() == "tabRefund")
            {
                // The refund receipt button starts disabled. The refund tab gets the same student
                // list, bound to its own combo box.
                btnRefundReceipt.Enabled = false;


                DataSet dsStudentRegNo = new DataSet();
                DataTable dtSt = new DataTable("StudentReg");

                dtSt.Columns.Add("StudID");
                dtSt.Columns.Add("name");


                dtSt.Rows.Add(0, "Select");

                dsStudentRegNo.Tables.Add(dtSt);

                DataSet dsst = GetData.getInfo("select StudID, FName &\" \"&MName &\" \"& LName as name from StudentReg where StudID in (select StudID from PaymentDetails) order by FName, LName", "StudentReg");
                if (dsst.Tables[0].Rows.Count > 0)
                {

                    for (int i = 0; i <= dsst.Tables[0].Rows.Count - 1; i++)
                    {
                        dsStudentRegNo.Tables[0].Rows.Add(dsst.Tables[0].Rows[i].ItemArray[0], dsst.Tables[0].Rows[i].ItemArray[1]);
                    }
                }
                clsComboBox1.DataSource = dsStudentRegNo.Tables[0];
                clsComboBox1.DisplayMember = "name";
                clsComboBox1.ValueMember = "StudID";
                popMonthlyPayLst = false;

                otherFeesPayment = false;
            }
            else if (tabControl1.SelectedTab.Name.ToString() == "tabInstallmentPayment")
            {
                popMonthlyPayLst = false;
                // Reloads the selected student's installment data and fills the installment tax
                // box from the configured tax rate.
                studentselected();
                txtInstTax.Text = getSettings.stax.ToString();

                monthlyPayment = false; otherFeesPayment = false;
            }
            else if (tabControl1.SelectedTab.Name.ToString() == "tabMonthlyPayment")
            {
                // Monthly mode is switched on before the monthly student list is filled, and
                // popMonthlyPayLst is set only afterwards.
                monthlyPayment = true;
                setStudNameMonthlyPay();
                popMonthlyPayLst = true;
                dtMonthlyPayDate.Format = DateTimePickerFormat.Custom;
                dtMonthlyPayDate.CustomFormat = getSettings.s_sDateFormat;
                txtMonthlyTaxRate.Text = getSettings.stax;
                dtMonthlyChequeDate.Format = DateTimePickerFormat.Custom;
                dtMonthlyChequeDate.CustomFormat = getSettings.s_sDateFormat;
                // Remaining amount and the course-population flag are reset, and the monthly entry
                // fields are cleared, so no figures carry over from another tab.
                remainingAmount = 0;
                courseBeingPopulated = false;
                btnSaveMonthlyPay.Enabled = true;

                otherFeesPayment = false;
                rdbSubjectLevel_M.Checked = true;
                funClearMonthlyPayemt();
            }
            else if (tabControl1.SelectedIndex == 5)
            {
            }
            else if (tabControl1.SelectedTab.Name.ToString() == "tabOtherFees")
            {
                // The other-fees tab fills its student list and fee list view. Saving starts
                // disabled and only other-fee mode is left on.
                setStudNameOtherFees();
                dtOthFPayDate.Format = DateTimePickerFormat.Custom;
                dtOthFPayDate.CustomFormat = getSettings.s_sDateFormat;
                dtOthFChequeDate.Format = DateTimePickerFormat.Custom;
                dtOthFChequeDate.CustomFormat = getSettings.s_sDateFormat;
                txtOthFTaxRate.Text = getSettings.stax;
                btnOthFSave.Enabled = false;
                funFillOtherFees_lv();
                otherFeesPayment = true;
                monthlyPayment = false;
            }
        }
        #endregion

        #region fillExpensesGrid
        /// <summary>
        /// Loads all expenses joined with their types into the expenses grid. The two ID columns
        /// are hidden and the rows are sorted by expense date, newest first.
        /// </summary>
        private void fillExpensesGrid()
        {
            DataGridViewCellStyle dt = new DataGridViewCellStyle();
            dt.Format = getSettings.s_sDateFormat;
            DataSet ds = new DataSet();
            ds = GetData.getInfo("select e.ID,et.ID, et.Type,e.Amount,e.ExpenseDate, e.Remarks from Expenses e inner join ExpenseTypes et on e.ExpenseTypeID=et.ID", "Expenses");
            grdExpenses.DataSource = ds;
            // DataTable.ToString returns the table name, so this binds the grid to the "Expenses"
            // table.
            grdExpenses.DataMember = ds.Tables[0].ToString();
            // Columns are addressed by position, so the order of the select list decides which
            // columns are hidden, renamed and sorted.
            grdExpenses.Columns[0].Visible = false;
            grdExpenses.Columns[1].Visible = false;
            grdExpenses.Columns[2].HeaderText = "Expense Type";
            grdExpenses.Columns[4].HeaderText = "Expense Date";
            grdExpenses.Columns[4].DefaultCellStyle = dt;
            grdExpenses.Sort(grdExpenses.Columns[4], System.ComponentModel.ListSortDirection.Descending);

        }
        #endregion

        #region button1_Click
        private void button1_Click(object sender, EventArgs e)
        {
            fillgrid();
        }
        #endregion

        #region grdPayments_CellDoubleClick
        /// <summary>
        /// Opens the change-payment dialog for the double-clicked installment row. Header clicks
        /// (row -1) are ignored, as are rows whose PaymentMode is not 0. The local flag records
        /// whether the payment is already completed, so a reminder can follow a successful change.
        /// </summary>
        private void grdPayments_CellDoubleClick(object sender, System.Windows.Forms.DataGridViewCellEventArgs e)
        {
            bool b = false;

            if (!(e.RowIndex == -1))
                if (rdbname.Checked)
                {
                    // In name search the completed check is made by PayID (column 3). In date
                    // search it is made further down by StudID (column 0). The column positions
                    // follow fillgrid's select order.
                    DataSet ds = GetData.getInfo("select PayID from PaymentDetails where Completed=true and PayID=" + grdPayments.Rows[e.RowIndex].Cells[3].Value + "", "PaymentDetails");

                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        b = true;
                    }
                }
            if (!(e.RowIndex < 0))
            {
                string pm = grdPayments.Rows[e.RowIndex].Cells["PaymentMode"].FormattedValue.ToString();
                // Only PaymentMode 0 rows can be changed. Mode 2 is reported as Monthly and every
                // other mode as Other.
                if (pm.Trim() != "0")
                {
                    string ft = "Other";
                    if (pm.Trim() == "2")
                        ft = "Monthly";
                    getSettings.Message_Warning(ft + " Fees payment cannot be modified.");
                    return;
                }

                string installmentId = grdPayments.Rows[e.RowIndex].Cells[2].Value.ToString();
                // The installment id is kept for the receipt printed afterwards.
                installmentIdForReceipt = installmentId;

                if (rdbDate.Checked)
                {
                    DataSet ds = GetData.getInfo("select PayID from PaymentDetails where Completed=true and StudID=" + grdPayments.Rows[e.RowIndex].Cells[0].Value.ToString() + "", "PaymentDetails");

                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        b = true;
                    }
                }

                changePayment cp = new changePayment(installmentId);
                DataSet dsSubj = new DataSet();
                dsSubj = GetData.getInfo("select MultipleCourseIDs from PaymentDetails where StudID=" + grdPayments.Rows[e.RowIndex].Cells[0].Value.ToString() + "", "PaymentDetails");

                if (dsSubj.Tables[0].Rows.Count > 0)
                {
                    // The boolean column's text form is compared with "True" to put the dialog
                    // into multi-subject mode.
                    if (dsSubj.Tables[0].Rows[0][0].ToString() == "True")
                    {
                        cp.ismultiSubject = true;
                    }
                }
                cp.studid = grdPayments.Rows[e.RowIndex].Cells[0].Value.ToString();
                // m_Studid is set before the dialog opens, so form code that uses it while the
                // dialog is shown sees the clicked student.
                m_Studid = Convert.ToInt32(grdPayments.Rows[e.RowIndex].Cells[0].Value);
                DialogResult dr = cp.ShowDialog();
                // Only a Yes result enables comButton3 and reloads the grid. For completed
                // payments it also asks the user to raise the installment count.
                if (dr == DialogResult.Yes)
                {
                    comButton3.Enabled = true;
                    fillgrid();
                    if (b == true)
                        getSettings.Message_Warning("Please increase the number of installments if payment is not completed.");
                }
            }



        }

        #endregion

        #region fillgrid
        /// <summary>
        /// Loads paid installments (StudPay &gt; 0) with the student name, payment type and receipt
        /// number into the modify-payments grid, filtered by the selected search mode.
        /// </summary>
        private void fillgrid()
        {

            string pt = "";
            // Quotes are removed from the format because it is placed inside a single-quoted SQL
            // literal.
            string strDateFormat = getSettings.s_sDateFormat.Replace("'","");

            // The nested IIF maps PaymentMode 0, 2 and 3 to a type name and labels rows with no
            // payment row and PayId 0 as OtherFee. ReceiptNo falls back to ProvReceipt when it is
            // null.
            pt = "SELECT id.StudId,(sr.FName&\" \"&sr.LName) AS Name,id.InstID,id.PayId,id.StudPay,id.InstallmentAmount,FORMAT([id.PayDate],'" + strDateFormat + "') AS PayDate,(SELECT pd.PaymentMode FROM PaymentDetails pd WHERE pd.PayId=id.PayId) AS PaymentMode, IIF(PaymentMODE=0,'Installment',IIF(PaymentMode=2,'Monthly',IIF(PaymentMode=3,'Monthly_OtherFee',IIF(PaymentMode IS NULL AND id.PayId=0,'OtherFee')))) AS PaymentType,IIF(id.ReceiptNo IS NULL,id.ProvReceipt,id.ReceiptNo) AS ReceiptNo FROM InstallmentDetails id INNER JOIN StudentReg sr ON sr.studid=id.studid WHERE id.StudPay>0 ";
            // A numeric registration number is padded to seven digits and written back to the box;
            // for example "42" becomes "0000042".
            if (GetData.IsNumeric(this.txtRegNo.Text.Trim()))
                this.txtRegNo.Text = this.txtRegNo.Text.Trim().PadLeft(7, '0');
            // The filter is chosen in this order: name (when the combo has text), registration
            // number, contact number, otherwise the date range.
            if (rdbname.Checked & !string.IsNullOrEmpty(this.cmbStudent.Text))
            {
                pt = pt + " AND id.StudId=" + cmbStudent.SelectedValue + "";
            }
            else if (rdbRegNo.Checked)
            {
                pt = pt + " AND sr.RegistrationNumber ='" + txtRegNo.Text.Replace("'", "''") + "' ";
            }
            else if (rdbSearchByContactNo.Checked)
            {
                pt = pt + " AND sr.Contact ='" + txtSearchContactModify.Text.Replace("'", "''") + "' ";
            }
            else
            {


                // Dates are written in MM/dd/yyyy form between # delimiters, as Access date
                // literals.
                pt = pt + " AND id.PayDate BETWEEN #" + getSettings.get_set_Date_MMddyyyy(dtfrom.Value.Date) + "# AND #" + getSettings.get_set_Date_MMddyyyy(dtto.Value.Date) + "# ";
            }
            DataSet ds = GetData.getInfo(pt, "InstallmentDetails");

            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                ds.Tables[0].Rows[i]["PayId"] = Convert.ToInt32(ds.Tables[0].Rows[i]["PayId"]);
            }

            grdPayments.DataSource = ds.Tables[0];
            // The grid columns are hidden by name, but grdPayments_CellDoubleClick reads StudId,
            // InstID and PayId by position (0, 2 and 3).
            grdPayments.Columns["StudID"].Visible = false;
            grdPayments.Columns["InstID"].Visible = false;
            grdPayments.Columns["PayID"].Visible = false;
            grdPayments.Columns["PaymentMode"].Visible = false;
            grdPayments.Columns["Name"].HeaderText = "Student Name";
            grdPayments.Columns["PayDate"].HeaderText = "Payment Date";
            grdPayments.Columns["InstallmentAmount"].HeaderText = "Installment Amount";
            grdPayments.Columns["StudPay"].HeaderText = "Paid Amount";


        }
        #endregion

        #region btnDiscount_Click
        /// <summary>
        /// Requires edit permission. It then passes the student, current installment, remaining
        /// amount and checked course ids to the Discount dialog through Discount's static fields,
        /// reloads the course data when the dialog returns OK, and recomputes the discount label in
        /// every case.
        /// </summary>
        private void btnDiscount_Click(object sender, EventArgs e)
        {

            if (!getSettings.bIsEdit_UP)
            {
                getSettings.Message_UserPermission("Edit");
                return;
            }

            courseidsforpaymentdetails = "";
            foreach (ListViewItem courseitem in lstCourses.CheckedItems)
            {
                // Produces a comma list with a trailing comma, such as "3,7,".
                courseidsforpaymentdetails = courseidsforpaymentdetails + courseitem.Name.ToString() + ",";
            }
            if (rdbYes.Checked)
                Discount.ismultisubject = true;
            else
                Discount.ismultisubject = false;

            Discount.studentname = ddlStudName.Text;
            Discount.currInstalment = currentInstallment;
            Discount.studid = m_Studid.ToString();
            // Other fees are taken out of the remaining amount; for example, a label of 5500 with
            // otherfees 500 passes "5000".
            Discount.remainingamount = Convert.ToString(Convert.ToInt32(lblRemainingAmount.Text) - otherfees);
            Discount.payid = m_PaymentID.ToString();
            Discount.courseidsforpaymentdetails = courseidsforpaymentdetails;
            Discount d = new Discount();
            if(System.Windows.Forms.DialogResult.OK==d.ShowDialog())
            courseChange();
                    
            // The label is recomputed from StudentId and CourseIds, whatever the dialog returned.
            lblDiscount.Text =  Convert.ToString(calculateDiscount(StudentId.ToString(), CourseIds));
           
            
        }
        #endregion

        #region rdbname_CheckedChanged
        /// <summary>
        /// Name search shows only the student combo box, hides the date, registration and contact
        /// inputs, and resets the other controls.
        /// </summary>
        private void rdbname_CheckedChanged(object sender, System.EventArgs e)
        {
            if (rdbname.Checked)
            {
                cmbStudent.Visible = true;
                label5.Visible = false;
                label6.Visible = false;
                dtfrom.Visible = false;
                dtto.Visible = false;
                txtRegNo.Visible = false;
                txtSearchContactModify.Visible = false;
                resetControls();

            }
        }
        #endregion

        #region rdbDate_CheckedChanged
        /// <summary>
        /// Date search shows the two date pickers and their labels and hides the student,
        /// registration and contact inputs.
        /// </summary>
        private void rdbDate_CheckedChanged(object sender, EventArgs e)
        {
            if (rdbDate.Checked)
            {
                label5.Visible = true;
                label6.Visible = true;
                dtfrom.Visible = true;
                dtto.Visible = true;
                cmbStudent.Visible = false;
                txtRegNo.Visible = false;
                txtSearchContactModify.Visible = false;
                resetControls();
            }
        }
        #endregion


        #region calculateDiscount
        /// <summary>
        /// Computes the discount as expected charges minus what is accounted for: (course fees +
        /// other fees + amounts paid on inactive subjects) - (remaining + paid). For example, fees
        /// 10000, other fees 500, nothing on inactive subjects, remaining 6000 and paid 4000 give
        /// 500. Multi-subject mode sums over all of the student's rows. Single mode uses
        /// m_PaymentID and the selected course.
        /// </summary>
        private int calculateDiscount(string id,string sid)
        {

            int rem = 0;
            int fee = 0;
            int paid = 0;
            int disc = 0;
            int otherfees = 0;
            int ditrib = 0;
            int refund = 0;
            int discountincurrentinstallment = 0;
            DataSet ds = new DataSet();
            if (rdbYes.Checked)//multi subject
            {
                ds = GetData.getInfo("select sum(RemainingAmount) from PaymentDetails where StudID=" + id + " and Active=1 and PaymentMode<>2 AND PaymentMode<>3", "PaymentDetails");
                // SUM over no rows gives an empty value, which is skipped so the figure stays 0.
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                    rem = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                // Paid amounts exclude tax and installment number 0.
                ds = GetData.getInfo("select sum(StudPay-taxAmount) from InstallmentDetails where StudID=" + id + " and InstalmentNo>0","InstallmentDetails");
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                    paid = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                ds = GetData.getInfo("select Sum(Amount) from StudentsOtherFees where StudID=" + id + " AND PayId>0", "StudentsOtherFees");
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                    otherfees = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                // Payments distributed to subjects whose PaymentDetails row is inactive (Active=0)
                // are added to the charged side.
                ds = GetData.getInfo("select sum(paidAmount) from SubjectWisePaymentDistrinbution where InstID in(select InstID from InstallmentDetails where PayID in (select PayID from PaymentDetails where StudID=" + id + ") and SubjectID  in(select CourseID from PaymentDetails where StudID=" + id + " and Active=0 and PaymentMode<>2))", "Ditribution");
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                    ditrib = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                ds = GetData.getInfo("select IIF(ISNULL(sum(Discount)),0,SUM(Discount)) from InstallmentDetails where StudID=" + id + " and InstalmentNo>0","InstallmentDetails");
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                    discountincurrentinstallment = Convert.ToInt32(ds.Tables[0].Rows[0][0]); 
            }
            else
            {
                // In single mode with no course selected (index 0 or below), remaining, paid,
                // other fees and the installment discount all stay 0.
                if (cmbCourseName.SelectedIndex > 0)
                {
                    ds = GetData.getInfo("select sum(RemainingAmount) from PaymentDetails where StudID=" + id + " and CourseID =" + cmbCourseName.SelectedValue.ToString() + " and Active=1 and PaymentMode<>2", "PaymentDetails");
                    if (ds.Tables[0].Rows[0][0].ToString() != "")
                        rem = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                    ds = GetData.getInfo("select sum(StudPay-taxAmount) from InstallmentDetails where PayID=" + m_PaymentID + " and InstalmentNo>0", "InstallmentDetails");
                    if (ds.Tables[0].Rows[0][0].ToString() != "")
                        paid = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                    ds = GetData.getInfo("select Sum(Amount) from StudentsOtherFees where PayID=" + m_PaymentID + "", "StudentsOtherFees");
                    if (ds.Tables[0].Rows[0][0].ToString() != "")
                        otherfees = Convert.ToInt32(ds.Tables[0].Rows[0][0]);
                    ds = GetData.getInfo("select IIF(ISNULL(sum(Discount)),0,SUM(Discount)) from InstallmentDetails where PayID=" + m_PaymentID + " and InstalmentNo>0", "InstallmentDetails");
                    if (ds.Tables[0].Rows[0][0].ToString() != "")
                        discountincurrentinstallment = Convert.ToInt32(ds.Tables[0].Rows[0][0]); 
                
                }
            }
                // The trailing comma from the course list is trimmed before it is placed in the IN
                // clause. The fees come from the student's active installment-type rows only.
                ds = GetData.getInfo("select sum(Fees) from PaymentDetails where CourseID in(" + sid.TrimEnd(',') + ") and StudId=" + id + " and Active=1 and PaymentMode<>2 AND PaymentMode<>3", "SubjectCourse");
                if (ds.Tables[0].Rows[0][0].ToString() != "")
                    fee = Convert.ToInt32(ds.Tables[0].Rows[0][0]);

            ds = GetData.getInfo("SELECT SUM(RefundAmount) FROM Refund WHERE StudId=" + id + "", "Refund");
            if (ds.Tables[0].Rows[0][0].ToString() != "")
                                refund = Convert.ToInt32(ds.Tables[0].Rows[0][0]); 

            // When remaining, paid and the stored discounts are all zero, the method returns 0 and
            // skips the formula.
            if((rem+paid+discountincurrentinstallment)!=0)
            disc = (fee + otherfees + ditrib) - (rem + paid);

            
            return disc;
        }
        #endregion

    }
}
