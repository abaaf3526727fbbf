/*
 * Validates and saves the student registration form, and keeps its course and subject grids and
 * fee totals in step. UpdateRecords writes the form over the row of studID, sets ID from it and
 * rebuilds the student's subject and course links. It then calls registerStudent, which stores the
 * fee, tax and total last computed by ShowFees and the checked batches. gdvCourse_CellClick
 * rebuilds the subject grid and the fee totals on each course tick. Clear resets the controls and
 * the shared fields (content, fees, m_Isupdate, studID).
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
    /// <summary>
    /// The members of frmStudentRegistrations that the other pieces call: the required fields,
    /// the update of a student (also the registration of an enquiry), the second step of a new
    /// registration (fees, batches), the course grid, the student list of the identity cards and
    /// Clear. They follow the enquiry form, which the registration form copies.
    /// </summary>
    public partial class frmStudentRegistrations
    {
        /// <summary>
        /// Checks the fields in a fixed order and stops at the first failure: warns, moves focus to
        /// the offending control and returns false. The registration-number check reads the
        /// database and also sets the repeatRegNo field.
        /// </summary>
        private bool RequiredField()
        {
            // A first name made only of dots, such as "...", fails as well as an empty one.
            if (txtFName.Text.Trim() == "" || txtFName.Text.Trim('.') == "")
            {
                getSettings.Message_Warning("Please enter first name.");
                txtFName.Focus();
                return false;
            }
            if (txtLName.Text.Trim() == "")
            {
                getSettings.Message_Warning("Please enter last name.");
                txtLName.Focus();
                return false;
            }
            // Strictly earlier than today: a birth date of today is refused, while a joining date
            // of today passes the next check.
            if (txtDOB.Value.Date >= DateTime.Now.Date)
            {
                getSettings.Message_Warning("Date of Birth has to be a date prior to todays date.");
                txtDOB.Focus();
                return false;
            }
            if (dtJoining.Value.Date > DateTime.Now.Date)
            {
                getSettings.Message_Warning("Registration date can not be greater than todays date.");
                dtJoining.Focus();
                return false;
            }
            // A contact number containing a dot is refused as if it were empty.
            if (txtContactNo.Text.Trim() == "" || txtContactNo.Text.Contains("."))
            {
                getSettings.Message_Warning("Please enter personal contact.");
                txtContactNo.Focus();
                return false;
            }
            // The home number is optional, but if given it needs at least 10 characters after
            // trimming, so "12345" fails.
            if (txtHomeNo.Text.Trim().Length != 0 && txtHomeNo.Text.Trim().Length < 10)
            {
                getSettings.Message_Warning("Invalid Land Line number.");
                txtHomeNo.Focus();
                return false;
            }
            // Only a non-empty address is validated, and this branch shows no warning of its own.
            if (txtEMail.Text.Trim() != "" && !val.EmailValidation(txtEMail))
            {
                txtEMail.Focus();
                return false;
            }
            if (txtRegistrationNo.Text.Trim() == "")
            {
                getSettings.Message_Warning("Please enter registration number.");
                txtRegistrationNo.Focus();
                return false;
            }
            // A purely numeric number is padded to 7 digits, so "42" is looked up as "0000042",
            // the same form UpdateRecords stores.
            string regNo = txtRegistrationNo.Text.Trim();
            int num;
            if (int.TryParse(regNo, out num))
                regNo = regNo.PadLeft(7, '0');
            // When updating, the student's own row is excluded through StudID<>?, so keeping one's
            // own number is not a duplicate. For a new student 0 is passed.
            int self = m_Isupdate ? studID : 0;
            repeatRegNo = GetData.IsAlreadyExist("RegistrationNumber", "StudentReg", "RegistrationNumber=? AND StudID<>?", regNo, self);
            if (repeatRegNo)
            {
                getSettings.Message_Warning("This registration number is already given to another student.");
                txtRegistrationNo.Focus();
                return false;
            }
            bool subject = false;
            // Commits a pending checkbox edit, so a tick just clicked is counted.
            dgSubject.EndEdit();
            for (int i = 0; i < dgSubject.RowCount; i++)
                if (Convert.ToBoolean(dgSubject.Rows[i].Cells[0].Value))
                    subject = true;
            if (!subject)
            {
                getSettings.Message_Warning("Please select at least one subject.");
                return false;
            }
            return true;
        }

        /// <summary>
        /// Writes the form over the student's row (Reg = 1, so an enquiry becomes a registered
        /// student), then replaces its courses and subjects and does the second step of the
        /// registration.
        /// </summary>
        private void UpdateRecords()
        {
            // Builds comma-terminated ID lists from column 1 of the ticked rows, e.g. ticked
            // subjects 3 and 7 give "3,7,".
            subjectID = "";
            courseID = "";
            for (int i = 0; i < dgSubject.RowCount; i++)
            {
                dgSubject.EndEdit();
                if (Convert.ToBoolean(dgSubject.Rows[i].Cells[0].Value))
                    subjectID += dgSubject.Rows[i].Cells[1].Value.ToString() + ",";
            }
            for (int j = 0; j < gdvCourse.RowCount; j++)
            {
                gdvCourse.EndEdit();
                if (Convert.ToBoolean(gdvCourse.Rows[j].Cells[0].Value))
                    courseID += gdvCourse.Rows[j].Cells[1].Value.ToString() + ",";
            }
            // A photo from Browse or WebCam replaces content, or sets it to null when the default
            // image is showing. In any other case content keeps what it already held.
            if (imgSource == "Browse" || imgSource == "WebCam")
                content = defaltImage ? null : imageToByteArray(pb_snap.Image);
            string regNo = txtRegistrationNo.Text.Trim();
            int num;
            if (int.TryParse(regNo, out num))
                regNo = regNo.PadLeft(7, '0');
            // Inactive gives 2, Archive gives 3 and anything else gives 1.
            int status = rdbInactive.Checked ? 2 : rdbArchive.Checked ? 3 : 1;
            DataManager.GetConnection();
            // OleDb binds parameters by position, so the values must be added in the order of the
            // ? marks. The Picture column is added to the SET clause only when content is not
            // null, which leaves the stored picture unchanged.
            OleDbCommand cmd = new OleDbCommand("UPDATE StudentReg SET FName=?,MName=?,LName=?,Gender=?,DOB=?,Address=?,City=?,Contact=?,FMob=?,MMob=?,Home=?,EMailID=?," +
                "CollegeID=?,Stream=?,Class=?,Reg=1,JoinDate=?,Reference=?,RegistrationNumber=?,StudStatus=?,StatusDate=?,Category=?,HearFrom=?,Semester=?," +
                "F_FName=?,F_MName=?,F_LName=?,M_FName=?,M_MName=?,M_LName=?,State=?,Pincode=?,Remarks=?" + (content != null ? ",Picture=?" : "") + " WHERE StudID=?", DataManager.conn);
            // Gender is 0 when rdoMail is checked and 1 otherwise. Single quotes in the address
            // are stored as '*'.
            object[] values = { txtFName.Text.Trim(), txtMName.Text.Trim(), txtLName.Text.Trim(), rdoMail.Checked ? 0 : 1, getSettings.getDate_en_us(txtDOB.Value).Date,
                txtAddress.Text.Trim().Replace("'", "*"), cboCity.Text.Trim(), txtContactNo.Text.Trim(), txtFMob.Text.Trim(), txtMMob.Text.Trim(), txtHomeNo.Text.Trim(),
                txtEMail.Text.Trim(), Convert.ToInt32(cmbCollege.SelectedValue), txtStream.Text.Trim(), txtClass.Text.Trim(), getSettings.getDate_en_us(dtJoining.Value).Date,
                txtReference.Text.Trim(), regNo, status, DateTime.Now, ddlCategory.Text, ddlHearFrom.Text, txtSemester.Text.Trim(),
                txtF_FName.Text.Trim(), txtF_MName.Text.Trim(), txtF_LName.Text.Trim(), txtM_FName.Text.Trim(), txtM_MName.Text.Trim(), txtM_LName.Text.Trim(),
                cboState.Text.Trim(), txtPincode.Text.Trim(), txtRemarks.Text.Trim() };
            // The "@p" names are only labels; their order is what matters.
            foreach (object v in values)
                cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, v);
            // Picture goes after Remarks and before StudID, matching its place in the SQL.
            if (content != null)
                cmd.Parameters.Add("@p" + cmd.Parameters.Count, OleDbType.Binary).Value = content;
            cmd.Parameters.AddWithValue("@p" + cmd.Parameters.Count, studID);
            // Unless exactly one row was updated, the links, fees and batches are left untouched.
            if (cmd.ExecuteNonQuery() != 1)
                return;
            // registerStudent reads ID, not studID.
            ID = studID;
            // Existing links are deleted, then re-inserted from the ID lists. RemoveEmptyEntries
            // drops the empty piece after the trailing comma. Both tables are written with the
            // same column names.
            dbsync.Delete("StudentSubject", "StudID", studID);
            dbsync.Delete("StudentCourse", "StudID", studID);
            object[] names = { "StudId", "CourseId" };
            foreach (string s in val.RemoveLastComa(subjectID).Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
                dbsync.SaveData("StudentSubject", names, new object[] { studID, Convert.ToInt32(s) }, 1);
            foreach (string c in val.RemoveLastComa(courseID).Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
                dbsync.SaveData("StudentCourse", names, new object[] { studID, Convert.ToInt32(c) }, 1);
            // The result of registerStudent is not checked here.
            registerStudent();
        }

        /// <summary>
        /// The second step of a registration: the fees of the student (StudFeeDetails: fee, tax
        /// and total of the chosen courses) and the batches ticked in the batch list, when it
        /// lists batches.
        /// </summary>
        private int registerStudent()
        {
            // Replaces the fee rows of ID with one new row. Its key comes from maxID.MaxID, and
            // its amounts are the fields last set by ShowFees.
            dbsync.Delete("StudFeeDetails", "StudID", ID);
            object[] feeNames = { "StudFeeID", "StudID", "CourseFee", "Tax", "TotalAmt" };
            object[] feeValues = { maxID.MaxID("StudFeeDetails", "StudFeeID"), ID, fees, Convert.ToInt32(tax), Convert.ToInt32(totalamt) };
            // If the fee row fails, the batches are not touched and 0 is returned.
            if (dbsync.SaveData("StudFeeDetails", feeNames, feeValues, 4) != 1)
                return 0;
            // The batches of the student are those of the batch list when it lists any; frmBatch sets them otherwise.
            if (lstbatch.Items.Count == 0)
                return 1;
            // Every batch row of the student is deleted, then one row with status 0 is added per
            // checked item, using the item's Name as the batch ID. If items are listed but none is
            // checked, the student ends with no batches.
            dbsync.Myquery("DELETE FROM StudentBatch WHERE nStudentID=?", ID);
            object[] batchNames = { "nBatchID", "nStudentID", "nStatus" };
            foreach (ListViewItem item in lstbatch.CheckedItems)
                dbsync.SaveData("StudentBatch", batchNames, new object[] { Convert.ToInt32(item.Name), ID, 0 }, 2);
            return 1;
        }

        /// <summary>Fills a combo with the registered students, by first name.</summary>
        private void fillstudentnamesCombo(ComboBox cmb)
        {
            // Only rows with Reg = 1 are listed, with first, middle and last name joined by the &
            // operator as display text and StudID as value, sorted by FName.
            object[] fields = { "Reg" };
            object[] values = { 1 };
            object[] operators = { "=" };
            GetData.Fillcombo(cmb, "StudentReg", "FName &\" \"&MName &\" \"& LName", "StudID", fields, values, operators, 0, true, "FName");
        }

        /// <summary>
        /// Ticking a course lists the subjects of the ticked courses and adds up their fees; a
        /// course the student already pays for stays ticked.
        /// </summary>
        private void gdvCourse_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Ignores the header row and every column except the checkbox in column 0.
            if (e.RowIndex == -1 || e.ColumnIndex != 0)
                return;
            int row = e.RowIndex;
            // "False" means the row is unticked, so the click ticks it. When every row is then
            // ticked, chkAllCourse is set with bCourseByClick raised around the assignment.
            if (gdvCourse.Rows[row].Cells[0].EditedFormattedValue.ToString() == "False")
            {
                gdvCourse.Rows[row].Cells[0].Value = true;
                bool all = true;
                for (int i = 0; i < gdvCourse.Rows.Count; i++)
                    if (!Convert.ToBoolean(gdvCourse.Rows[i].Cells[0].FormattedValue))
                        all = false;
                if (all)
                {
                    bCourseByClick = true;
                    chkAllCourse.Checked = true;
                    bCourseByClick = false;
                }
            }
            else
            {
                // Unticking is allowed only when PaymentDetails has no row for ID with a subject
                // of this course; otherwise the tick stays and a warning is shown.
                DataSet ds = GetData.getInfo("select PayID from PaymentDetails where StudID=? and CourseID in (select CourseID from SubjectCourse where Course=?)", "PaymentDetails", ID, Convert.ToInt32(gdvCourse.Rows[row].Cells[1].Value));
                if (ds.Tables[0].Rows.Count == 0)
                {
                    gdvCourse.Rows[row].Cells[0].Value = false;
                    bCourseByClick = true;
                    chkAllCourse.Checked = false;
                    bCourseByClick = false;
                }
                else
                    getSettings.Message_Warning("Can not remove the course because student is doing payment for this course.");
            }
            // The IN list starts with one ? bound to 0, so it is never empty. Ticked courses 4 and
            // 9 give "?,?,?" with 0, 4 and 9.
            string courses = "?";
            List<object> courseIds = new List<object> { 0 };
            foreach (DataGridViewRow r in gdvCourse.Rows)
                if (Convert.ToBoolean(r.Cells[0].Value))
                {
                    courses += ",?";
                    courseIds.Add(Convert.ToInt32(r.Cells[1].Value));
                }
            // Each subject is shown as "Name (CourseName)", and the course's ID is kept in the
            // Course column for matching below.
            DataTable dtSub = new DataTable();
            dtSub.Columns.Add("CourseID", typeof(int));
            dtSub.Columns.Add("Name", typeof(string));
            dtSub.Columns.Add("Fees", typeof(int));
            dtSub.Columns.Add("Duration", typeof(string));
            dtSub.Columns.Add("Course", typeof(int));
            dtSub.Columns.Add("MonthlyFees", typeof(int));
            dtSub.Columns.Add("DurationType", typeof(string));
            DataSet dsSub = GetData.getInfo("SELECT sc.CourseID, sc.Name, sc.Fees, sc.Duration, sc.Course, sc.MonthlyFees, sc.DurationType, c.Name AS CourseName FROM SubjectCourse sc INNER JOIN Course c ON c.CourseID=sc.Course " +
                "WHERE sc.CourseID>0 AND sc.Course IN (" + courses + ") ORDER BY sc.Name", "SubjectCourse", courseIds.ToArray());
            foreach (DataRow dr in dsSub.Tables[0].Rows)
                dtSub.Rows.Add(dr["CourseID"], dr["Name"] + " (" + dr["CourseName"] + ")", dr["Fees"], dr["Duration"], dr["Course"], dr["MonthlyFees"], dr["DurationType"]);
            // Rebinding rebuilds the subject rows, so earlier subject ticks are not kept and
            // chkAll is cleared.
            dgSubject.DataSource = dtSub;
            chkAll.Checked = false;
            // For each ticked course marked IsCourseLevel, every subject of that course is ticked
            // and locked read-only.
            for (int i = 0; i < dgSubject.Rows.Count; i++)
                for (int j = 0; j < gdvCourse.Rows.Count; j++)
                    if (Convert.ToBoolean(gdvCourse.Rows[j].Cells["IsCourseLevel"].FormattedValue) && Convert.ToBoolean(gdvCourse.Rows[j].Cells[0].FormattedValue) &&
                        Convert.ToInt32(dgSubject.Rows[i].Cells["Course"].FormattedValue) == Convert.ToInt32(gdvCourse.Rows[j].Cells[1].FormattedValue))
                    {
                        dgSubject.Rows[i].Cells[0].Value = true;
                        dgSubject.Rows[i].Cells[0].ReadOnly = true;
                    }
            // Only the checkbox column and column 2, the subject name, stay visible.
            for (int c = 1; c < dgSubject.Columns.Count; c++)
                dgSubject.Columns[c].Visible = c == 2;
            // Only ticked course-level courses add to the totals. Ticked course-level courses of
            // 5000 and 3000 give fees 8000.
            fees = fees_M = 0;
            for (int j = 0; j < gdvCourse.Rows.Count; j++)
                if (Convert.ToBoolean(gdvCourse.Rows[j].Cells["IsCourseLevel"].FormattedValue) && Convert.ToBoolean(gdvCourse.Rows[j].Cells[0].FormattedValue))
                {
                    fees += Convert.ToInt32(gdvCourse.Rows[j].Cells["Fees"].FormattedValue);
                    fees_M += Convert.ToInt32(gdvCourse.Rows[j].Cells["MonthlyFees"].FormattedValue);
                }
            ShowFees();
        }

        /// <summary>The fee, tax and total of the courses, as on the enquiry form.</summary>
        private void ShowFees()
        {
            // With fees 8000 and taxrate 18, tax is 1440 and the total is 9440. The monthly
            // amounts follow the same rule.
            tax = Convert.ToInt32(fees * taxrate / 100);
            totalamt = fees + tax;
            tax_M = Convert.ToInt32(fees_M * taxrate / 100);
            totalamt_M = fees_M + tax_M;
            lblFees.Text = fees.ToString();
            txtTaxAmount.Text = tax.ToString();
            txtTotalAmount.Text = totalamt.ToString();
            txtMonthlyFees.Text = fees_M.ToString();
            txtMonthlyTaxAmt.Text = tax_M.ToString();
            txtTotalMonthlyAmt.Text = totalamt_M.ToString();
        }

        /// <summary>
        /// Returns the form to a blank new-registration state and resets the shared photo, fee and
        /// update fields.
        /// </summary>
        private void Clear()
        {
            // Loads DefaultPhoto.jpg from the application's startup folder.
            pb_snap.Image = new System.Drawing.Bitmap(Application.StartupPath + "/DefaultPhoto.jpg");
            label33.Text = "Add Photo";
            strClearPhoto = "";
            // With defaltImage true and content null, a later save without a new photo leaves out
            // the Picture column.
            defaltImage = true;
            imgSource = "";
            content = null;
            fillStateCity();
            txtFName.Clear();
            txtMName.Clear();
            txtLName.Clear();
            // The date string is parsed with the current culture.
            txtDOB.Value = DateTime.Parse("1-1-1953");
            dtJoining.Value = DateTime.Now.Date;
            txtAddress.Clear();
            cboCity.Text = "";
            cboState.Text = "";
            txtPincode.Clear();
            txtContactNo.Clear();
            txtFMob.Clear();
            txtMMob.Clear();
            txtHomeNo.Clear();
            txtEMail.Clear();
            cmbCollege.SelectedIndex = -1;
            ddlCategory.SelectedIndex = -1;
            ddlHearFrom.SelectedIndex = -1;
            txtStream.Clear();
            txtClass.Clear();
            txtReference.Clear();
            txtRegistrationNo.Clear();
            txtSemester.Clear();
            txtRemarks.Clear();
            txtF_FName.Clear();
            txtF_MName.Clear();
            txtF_LName.Clear();
            txtM_FName.Clear();
            txtM_MName.Clear();
            txtM_LName.Clear();
            // Clearing the course ticks directly does not raise the click handler, so the subject
            // grid is emptied here.
            dgSubject.DataSource = null;
            for (int i = 0; i < gdvCourse.Rows.Count; i++)
                gdvCourse.Rows[i].Cells[0].Value = false;
            lstbatch.Items.Clear();
            rdbActive.Checked = true;
            fees = fees_M = 0;
            tax = tax_M = 0;
            totalamt = totalamt_M = 0;
            // Shows zeros in every fee box.
            ShowFees();
            // A reset studID of 0 means the next duplicate check excludes no student of its own.
            m_Isupdate = false;
            studID = 0;
            txtFName.Focus();
        }
    }
}
