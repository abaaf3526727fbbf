/*
 * Loads and saves a student's instalment plan and the payment of its current instalment, then
 * prints a receipt. SetData reads PaymentDetails and InstallmentDetails into the panel and into
 * shared state (m_PaymentID, remainingAmount, isallreadysave, instno, the per-instalment lists).
 * btnSave_Click uses that state: it creates a plan when none was loaded or rewrites the schedule
 * when asked, then PayCurrentInstallment records the entered amount. SetData then runs again so
 * the form matches the database. installmentIdForReceipt, set by a successful payment, tells
 * btnRecipt_Click which instalment to print.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// The members of frmPayment that the other pieces call or that its designer hooks: Load,
    /// the loading of a saved instalment plan (SetData), the subject list (PopListView), the save
    /// of a plan and of the payment of its current instalment (btnSave_Click), the receipt
    /// (btnRecipt_Click) and the PayID of a monthly payment (GetPaymentID).
    /// </summary>
    public partial class frmPayment
    {
        /// <summary>
        /// Applies the Registration permissions, the default tax and the configured date format to
        /// both pickers, fills the student list, and then selects m_Studid when it is greater than
        /// zero.
        /// </summary>
        private void frmPayment_Load(object sender, EventArgs e)
        {
            getSettings.UserPermission((int)FormID.Registration);
            txtInstTax.Text = getSettings.stax;
            dtfrom.Format = dtto.Format = DateTimePickerFormat.Custom;
            dtfrom.CustomFormat = dtto.CustomFormat = getSettings.s_sDateFormat;
            setStudName();
            pop = true;
            rdbNo.Checked = true;
            // The list's values are text (Fillcombo), and Mono matches a value by its type too.
            if (m_Studid > 0)
                ddlStudName.SelectedValue = m_Studid.ToString();
        }

        /// <summary>
        /// Shows the instalment plan saved for the chosen subject (rdbNo) or for the subjects paid
        /// together (rdbYes): its instalments, what is paid and what remains. With no plan saved
        /// yet the fee stands as the remaining amount and the panel waits for "Set Installment";
        /// with one, Save takes the payment of its next instalment.
        /// </summary>
        private void SetData()
        {
            // The controls are copied first because disposing a control takes it out of
            // panel2.Controls, which would skip entries if the live collection were walked;
            // chkCheque and GrpCheq are detached by Clear below but not disposed, so the same
            // instances stay usable.
            foreach (Control old in new ArrayList(panel2.Controls))
                if (old != chkCheque && old != GrpCheq)
                {
                    // The box's image is released explicitly along with the box.
                    if (old is PictureBox && ((PictureBox)old).Image != null)
                        ((PictureBox)old).Image.Dispose();
                    old.Dispose();
                }
            panel2.Controls.Clear();
            // The lists are emptied so values from a previously shown plan never mix with this
            // one.
            Paydate.Clear();
            instAmount.Clear();
            paidAmount.Clear();
            taxpaidamount.Clear();
            installmentIDs.Clear();
            installmentDate.Clear();
            provreceipt.Clear();
            // Reset so that if no plan is found below, Save treats the subject as new.
            isallreadysave = false;
            m_PaymentID = 0;
            string[] courseIds = CourseIds.TrimEnd(',').Split(',');
            // Payment modes 2 and 3 are left out (GetPaymentID reads mode 2 as the monthly
            // payment); one "?" placeholder is built per course id.
            string payCond = rdbYes.Checked
                ? "StudID=? AND MultipleCourseIds=True AND PaymentMode<>2 AND PaymentMode<>3"
                : "StudID=? AND CourseID IN (" + string.Join(",", Array.ConvertAll(courseIds, id => "?")) + ") AND PaymentMode<>2 AND PaymentMode<>3";
            List<object> payValues = new List<object> { m_Studid };
            if (!rdbYes.Checked)
                payValues.AddRange(Array.ConvertAll(courseIds, id => (object)(id == "" ? 0 : Convert.ToInt32(id))));
            // Ordered by PayID, so row 0 holds the lowest PayID, which becomes m_PaymentID.
            DataSet dsPay = GetData.getInfo("SELECT PayID, RemainingAmount, NoOfInst, Remark FROM PaymentDetails WHERE " + payCond + " ORDER BY PayID", "PaymentDetails", payValues.ToArray());
            // With no student or no plan, the full fee is what remains and there is nothing to
            // print.
            if (m_Studid == 0 || dsPay.Tables[0].Rows.Count == 0)
            {
                remainingAmount = fees;
                lblRemainingAmount.Text = fees.ToString();
                txtNoOfInstallment.Text = "";
                btnRecipt.Enabled = false;
                return;
            }
            List<object> payIds = new List<object>();
            remainingAmount = 0;
            // Rows paid together each carry their own remaining amount, so they are summed, with
            // null counting as 0; for example, 3000 and 2000 give 5000.
            foreach (DataRow dr in dsPay.Tables[0].Rows)
            {
                payIds.Add(dr["PayID"]);
                remainingAmount += dr["RemainingAmount"] == DBNull.Value ? 0 : Convert.ToInt32(dr["RemainingAmount"]);
            }
            // Save attaches every instalment to the first PayID it creates, which is the lowest
            // here.
            m_PaymentID = Convert.ToInt32(dsPay.Tables[0].Rows[0]["PayID"]);
            txtRemarks.Text = dsPay.Tables[0].Rows[0]["Remark"].ToString();
            DataSet ds = GetData.getInfo("SELECT StudPay, PayID, StudID, ChequeNo, BankName, BankAddress, PayDate, InstallmentAmount, InstID, currentInstallment, InstallmentDate, taxAmount, ProvReceipt, InstalmentNo " +
                "FROM InstallmentDetails WHERE PayID IN (" + string.Join(",", payIds.ConvertAll(id => "?")) + ") ORDER BY InstalmentNo", "InstallmentDetails", payIds.ToArray());
            totalInstallments = ds.Tables[0].Rows.Count;
            // A plan row without instalments leaves isallreadysave false, so Save creates a new
            // plan.
            if (totalInstallments == 0)
            {
                lblRemainingAmount.Text = remainingAmount.ToString();
                return;
            }
            isallreadysave = true;
            currentInstallment = "0";
            setnewdata(ds);
            // instno becomes the first instalment still unpaid (StudPay 0); with 1 and 2 paid and
            // 3 unpaid it is 3, and when all are paid it falls back to the last one.
            instno = 0;
            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                // An empty tax is kept as "0" so the list always holds a number per instalment.
                taxpaidamount.Add(dr["taxAmount"].ToString() == "" ? "0" : dr["taxAmount"].ToString());
                provreceipt.Add(dr["ProvReceipt"].ToString());
                if (instno == 0 && Convert.ToInt32(dr["StudPay"]) == 0)
                    instno = Convert.ToInt32(dr["InstalmentNo"]);
            }
            if (instno == 0)
                instno = totalInstallments;
            // The fees count as complete only when exactly nothing remains.
            feesCompleted = remainingAmount == 0;
            txtNoOfInstallment.Text = totalInstallments.ToString();
            lblRemainingAmount.Text = remainingAmount.ToString();
            btnRecipt.Enabled = true;
            btnSave.Enabled = remainingAmount > 0;   // the next instalment is paid on the saved plan
            // Builds the instalment rows only after the lists above are filled.
            CreateInstallments(totalInstallments);
        }

        /// <summary>
        /// The student's subjects in the subject list, those already paid together ticked; the
        /// course-level list of PopListView_CL is left empty.
        /// </summary>
        private void PopListView(int sid)
        {
            PopListView_CL(sid);
            lstCourseLevel.Items.Clear();
        }

        /// <summary>The PayID of the student's monthly payment, 0 when there is none yet.</summary>
        private void GetPaymentID()
        {
            // Only monthly payments (mode 2) are read, and the highest PayID is taken when there
            // are several.
            string payId = GetData.getInfo("SELECT MAX(PayID) FROM PaymentDetails WHERE StudID=? AND PaymentMode=2", new object[] { m_Studid });
            m_PaymentID = payId == "" ? 0 : Convert.ToInt32(payId);
        }

        /// <summary>The remarks of the saved payment, once its fees are paid (Remarks).</summary>
        private void btnRemark_Click(object sender, EventArgs e)
        {
            // The dialog is modal and gets m_PaymentID, which is 0 when no plan is loaded.
            Remarks frm = new Remarks();
            frm.payid = m_PaymentID;
            frm.ShowDialog(this);
        }

        private void tbReciept_Leave(object sender, EventArgs e)
        {
            // The handler expects a TextBox as sender.
            TextBox txt = (TextBox)sender;
            txt.Text = txt.Text.Trim();
        }

        /// <summary>The amount, tax, instalment date, pay and pay date of instalment j of the panel.</summary>
        private bool ReadInstallment(int j, out int amount, out int tax, out DateTime date, out int pay, out DateTime payDate, out string provReceipt)
        {
            // The out values start as 0, today and "", so a missing control leaves a usable
            // default.
            amount = tax = pay = 0;
            date = payDate = DateTime.Now.Date;
            provReceipt = "";
            // Only direct children of panel2 named txtInst{j} are searched; without it the method
            // returns false.
            Control[] inst = panel2.Controls.Find("txtInst" + j, false);
            if (inst.Length == 0)
                return false;
            // Text that is not a number leaves 0.
            int.TryParse(inst[0].Text, out amount);
            Control[] c = panel2.Controls.Find("txttax" + j, false);
            if (c.Length > 0) int.TryParse(c[0].Text, out tax);
            c = panel2.Controls.Find("txtPay" + j, false);
            if (c.Length > 0) int.TryParse(c[0].Text, out pay);
            c = panel2.Controls.Find("txtReceipt" + j, false);
            if (c.Length > 0) provReceipt = c[0].Text.Trim();
            // Pickers are told apart by Tag: j is the instalment date and j + 100 the pay date, so
            // for j = 3 these are Tags 3 and 103; a null Tag converts to 0 and never matches.
            foreach (Control ctl in panel2.Controls)
            {
                DateTimePicker dtp = ctl as DateTimePicker;
                if (dtp == null) continue;
                if (Convert.ToInt32(dtp.Tag) == j) date = dtp.Value.Date;
                if (Convert.ToInt32(dtp.Tag) == j + 100) payDate = dtp.Value.Date;
            }
            return true;
        }

        /// <summary>
        /// A new plan: one PaymentDetails row for the subject (or one per ticked subject, paid
        /// together) and its instalments. A plan already saved: the schedule is rewritten when it
        /// was set again, then the amount entered against the current instalment is paid, with a
        /// receipt number when the user asks for one.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // The checks run in order: Add permission, a student chosen (index 0 counts as none),
            // instalment rows built, then a six-character cheque number and a bank name when
            // paying by cheque.
            if (!getSettings.bIsAdd_UP) { getSettings.Message_UserPermission("Add"); return; }
            if (ddlStudName.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select student.");
                return;
            }
            if (panel2.Controls.Find("txtInst1", false).Length == 0)
            {
                getSettings.Message_Warning("Please set the installments.");
                txtNoOfInstallment.Focus();
                return;
            }
            if (chkCheque.Checked && (txtCheckno.Text.Trim().Length != 6 || txtBankName.Text.Trim() == ""))
            {
                getSettings.Message_Warning("Please enter the six digit cheque number and the bank name.");
                return;
            }
            int n = Convert.ToInt32(txtNoOfInstallment.Text);
            int saved = 0;
            if (!isallreadysave)
            {
                // A single subject comes from the course list; subjects paid together are the
                // ticked items, by Name.
                ArrayList courses = new ArrayList();
                if (rdbNo.Checked)
                    courses.Add(cmbCourseName.SelectedValue.ToString());
                else
                    foreach (ListViewItem item in lstCourses.CheckedItems)
                        courses.Add(item.Name);
                int firstPayId = 0;
                // The total in txtRegNo1 is read as 0 when it is empty.
                int total = Convert.ToInt32(txtRegNo1.Text == "" ? "0" : txtRegNo1.Text);
                foreach (string course in courses)
                {
                    DataSet dsFee = GetData.getInfo("SELECT Fees FROM SubjectCourse WHERE CourseID=?", "SubjectCourse", Convert.ToInt32(course));
                    // The subject's fee is 0 when SubjectCourse has no row or a null fee.
                    int courseFee = dsFee.Tables[0].Rows.Count > 0 && dsFee.Tables[0].Rows[0][0] != DBNull.Value ? Convert.ToInt32(dsFee.Tables[0].Rows[0][0]) : 0;
                    // The student's lowest batch in this course, stored as 0 when there is none.
                    string batch = GetData.getInfo("SELECT MIN(sb.nBatchID) FROM StudentBatch sb INNER JOIN Batch b ON b.nBatchID=sb.nBatchID WHERE sb.nStudentID=? AND b.nCourseID=?", new object[] { m_Studid, Convert.ToInt32(course) });
                    // Each subject gets its own PayID, but the instalments go only to the first;
                    // with ticked subjects 4 and 9 and new IDs 21 and 22, all instalments go to
                    // 21.
                    int payId = maxID.MaxID("PaymentDetails", "PayID");
                    if (firstPayId == 0) firstPayId = payId;
                    object[] names = { "PayID", "StudID", "CourseID", "Fees", "TaxAmount", "CourseFee", "NoOfInst", "RemainingAmount", "BatchID", "MultipleCourseIds", "PaymentMode", "Active", "Completed", "Remark" };
                    // A single subject's remaining amount is the entered total; subjects paid
                    // together each start with their own fee. The final argument of SaveData and
                    // UpdateTable is always one less than the number of columns.
                    object[] values = { payId, m_Studid, Convert.ToInt32(course), courseFee, 0, total, n, rdbNo.Checked ? total : courseFee, batch == "" ? 0 : Convert.ToInt32(batch),
                        rdbYes.Checked, 0, 1, false, txtRemarks.Text.Trim() };
                    dbsync.SaveData("PaymentDetails", names, values, 13);
                }
                m_PaymentID = firstPayId;
                for (int j = 1; j <= n; j++)
                {
                    int amount, tax, pay; DateTime date, payDate; string prov;
                    ReadInstallment(j, out amount, out tax, out date, out pay, out payDate, out prov);
                    object[] names = { "InstID", "PayID", "StudID", "StudPay", "InstallmentAmount", "InstalmentNo", "ByCheque", "ChequeNo", "BankName", "BankAddress",
                        "currentInstallment", "InstallmentDate", "taxAmount", "taxpercent", "Discount", "ProvReceipt" };
                    // Every instalment starts unpaid (StudPay 0), and only instalment 1 is marked
                    // current.
                    object[] values = { maxID.MaxID("InstallmentDetails", "InstID"), m_PaymentID, m_Studid, 0, amount, j, false, "", "", "",
                        j == 1, getSettings.getDate_en_us(date).Date, tax, getSettings.stax, 0, prov };
                    saved += dbsync.SaveData("InstallmentDetails", names, values, 15);
                }
                // SaveData's results are summed; any total other than n stops before a payment is
                // recorded.
                if (saved != n)
                {
                    getSettings.Message_Error("Could not save the installments. Please try again.");
                    return;
                }
                isallreadysave = true;
            }
            else if (createnewinstallments)
            {
                // The schedule of a saved plan is rewritten only when it was set again, and then
                // the flag is cleared.
                if (rdbNo.Checked)
                    addnewinstallmentsforsinglecourse();
                else
                    addnewinstallments();
                createnewinstallments = false;
            }
            // SetData comes last so the shown amounts and the next instalment match what was just
            // stored.
            PayCurrentInstallment();
            getSettings.Message_Success_Info("Student payment saved successfully.");
            SetData();
        }

        /// <summary>
        /// Records the amount entered against the unpaid instalment next in turn: the payment,
        /// its date, cheque and receipt number, the subject's share, the remaining amount of the
        /// plan, and the turn of the following instalment.
        /// </summary>
        private void PayCurrentInstallment()
        {
            // Only unpaid instalments with an amount are read, in order; row 0 is paid now and row
            // 1, if present, becomes current.
            DataSet ds = GetData.getInfo("SELECT InstID, InstalmentNo, PayID FROM InstallmentDetails WHERE StudID=? AND PayID=?" +
                " AND StudPay=0 AND InstallmentAmount>0 ORDER BY InstalmentNo", "InstallmentDetails", m_Studid, m_PaymentID);
            if (ds.Tables[0].Rows.Count == 0)
                return;
            int no = Convert.ToInt32(ds.Tables[0].Rows[0]["InstalmentNo"]);
            int amount, tax, pay; DateTime date, payDate; string prov;
            // Nothing is recorded when that instalment's row is missing from the panel or the
            // entered pay is 0 or less.
            if (!ReadInstallment(no, out amount, out tax, out date, out pay, out payDate, out prov) || pay <= 0)
                return;
            string receiptNo = getSettings.getReceiptNo();
            object[] names = { "InstID", "StudPay", "PayDate", "ReceiptNo", "ByCheque", "ChequeNo", "BankName", "BankAddress", "ChequeDate", "ProvReceipt", "currentInstallment", "taxAmount" };
            object[] values = { ds.Tables[0].Rows[0]["InstID"], pay, getSettings.getDate_en_us(payDate).Date, receiptNo, chkCheque.Checked, txtCheckno.Text.Trim(),
                txtBankName.Text.Trim(), txtBankAddress.Text.Trim(), dtInstChequeDate.Value.Date, prov, false, tax };
            // Unless exactly one row changed, the receipt, the share and the receipt counter are
            // all left alone.
            if (dbsync.UpdateTable("InstallmentDetails", names, values, 11) != 1)
                return;
            // Lets btnRecipt_Click print this payment.
            installmentIdForReceipt = ds.Tables[0].Rows[0]["InstID"].ToString();
            if (ds.Tables[0].Rows.Count > 1)
                dbsync.Myquery("UPDATE InstallmentDetails SET currentInstallment=True WHERE InstID=?", ds.Tables[0].Rows[1]["InstID"]);
            // Tax is not part of the fee; with pay 1180 and tax 180, 1000 comes off the remaining
            // amount.
            int paidFee = pay - tax;
            if (rdbYes.Checked)
            {
                // Subjects paid together share the payment out (DistributePayments): each subject's
                // share and its lower remaining amount.
                string subjects = "";
                // Builds the list of subjects paid together, such as "4,9".
                foreach (DataRow dr in GetData.getInfo("SELECT CourseID FROM PaymentDetails WHERE StudID=? AND MultipleCourseIds=True AND PaymentMode<>2 AND PaymentMode<>3", "PaymentDetails", m_Studid).Tables[0].Rows)
                    subjects += dr["CourseID"] + ",";
                DistributePayments share = new DistributePayments();
                share.job = "Payment";
                share.studid = m_Studid;
                share.sids = subjects.TrimEnd(',');
                share.paymentamount = paidFee;
                share.totalremaining = remainingAmount;
                share.istallmentid = Convert.ToInt32(ds.Tables[0].Rows[0]["InstID"]);
                share.paymentdate = payDate;
                share.ShowDialog(this);
                // The tax is added to the first PayID only, and every paid-together row whose
                // remaining amount is 0 or less is marked complete.
                dbsync.Myquery("UPDATE PaymentDetails SET TaxAmount=TaxAmount+? WHERE PayID=?", tax, m_PaymentID);
                dbsync.Myquery("UPDATE PaymentDetails SET Completed=True WHERE RemainingAmount<=0 AND MultipleCourseIds=True AND StudID=?", m_Studid);
            }
            else
            {
                // The subject's share of the payment, which the subject-wise reports and changePayment read.
                dbsync.SaveData("SubjectWisePaymentDistrinbution", new object[] { "InstID", "SubjectID", "RemainingAmount", "PaidAmount", "Discount" },
                    new object[] { ds.Tables[0].Rows[0]["InstID"], Convert.ToInt32(cmbCourseName.SelectedValue), remainingAmount, paidFee, 0 }, 4);
                dbsync.Myquery("UPDATE PaymentDetails SET RemainingAmount=RemainingAmount-?, TaxAmount=TaxAmount+? WHERE PayID=?", paidFee, tax, m_PaymentID);
                dbsync.Myquery("UPDATE PaymentDetails SET Completed=True WHERE RemainingAmount<=0 AND PayID=?", m_PaymentID);
            }
            // Stores getSettings.currentReceiptNo + 1 as CurrentReceiptNo.
            object[] cfgNames = { "1", "CurrentReceiptNo" };
            object[] cfgValues = { "1", getSettings.currentReceiptNo + 1 };
            dbsync.UpdateTable("Configuration", cfgNames, cfgValues, 1);
            // Cleared so the next payment does not carry the cheque flag.
            chkCheque.Checked = false;
        }

        /// <summary>
        /// Prints the receipt of the last payment saved on this form (instalment, monthly or
        /// other fees), once or twice on the page as chosen.
        /// </summary>
        private void btnRecipt_Click(object sender, EventArgs e)
        {
            // With no payment saved on this form, the student's highest paid InstID is printed
            // instead.
            if (installmentIdForReceipt == "")
            {
                string last = GetData.getInfo("SELECT MAX(InstID) FROM InstallmentDetails WHERE StudPay>0 AND StudID=?", new object[] { m_Studid });
                if (last == "")
                {
                    getSettings.Message_Warning("No payment found for the receipt.");
                    return;
                }
                installmentIdForReceipt = last;
            }
            DataSet repds = new DataSet();
            // Each table is copied because a DataTable can belong to only one DataSet.
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            DataTable inst = GetData.getInfo("SELECT * FROM InstallmentDetails WHERE InstID=?", "InstallmentDetails", Convert.ToInt32(installmentIdForReceipt)).Tables[0].Copy();
            repds.Tables.Add(inst);
            // The student comes from the instalment row and falls back to m_Studid when that row
            // is missing.
            int studId = inst.Rows.Count > 0 ? Convert.ToInt32(inst.Rows[0]["StudID"]) : m_Studid;
            repds.Tables.Add(GetData.getInfo("SELECT * FROM StudentReg WHERE StudID=?", "StudentReg", studId).Tables[0].Copy());
            repds.Tables.Add(GetData.getInfo("SELECT * FROM PaymentDetails WHERE StudID=?", "PaymentDetails", studId).Tables[0].Copy());
            TwoPagePaymentReceiptWithoutCheque rpt = new TwoPagePaymentReceiptWithoutCheque();
            // The logo goes to the report's own Images table, separate from the data set.
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            obj.studReceipt.paramNames = new object[] { "ReceiptType", "DoublePrint" };
            // DoublePrint is true when any of the three double-print options is chosen.
            obj.studReceipt.paramValues = new object[] { receipttype, rdbDoublePrint.Checked || rdbMonthlyDoublePrint.Checked || rdbOthFDoubleRecpt.Checked };
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }
    }
}
