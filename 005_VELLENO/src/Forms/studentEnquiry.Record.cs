/*
 * Loads a saved enquiry into the form, keeps running fee and tax totals as subjects are ticked,
 * and writes the edited enquiry back. SetFields runs once, on the first Activated event when
 * m_Isupdate is set. It fills the fields from StudentReg, ticks and locks registered courses and
 * subjects through dsRegSubCourse, rebuilds dgSubject and stores the saved subject ids in
 * registeredsubjects for gdvCourse_CellClick. dgCourse_CellClick adds subject fees to, or
 * subtracts them from, the tempFullCourseFees and tempMonthlyFees these loaders set. UpdateRecords
 * copies the controls into dbsync properties, updates the enquiry, then deletes and reinserts its
 * course and subject link rows.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.IO;
using System.Drawing.Imaging;

using AForge;
using AForge.Video;
using AForge.Video.DirectShow;
namespace VELLENO.Forms
{
    public partial class studentEnquiry : Form
    {
        //*********************************************************
        ///*************** Event Handling ***************/
        //**********************************************************

        private void dgCourse_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Although named for courses, this handler works on dgSubject. Header clicks and
            // clicks outside checkbox column 0 are ignored.
            if (e.RowIndex == -1)
            {
                return;
            }  
            int rowIndex = e.RowIndex;       
            if (e.ColumnIndex == 0)
            {
                // Grey rows are registered subjects locked by SetFields or gdvCourse_CellClick;
                // clicks on them change nothing.
                if (dgSubject.Rows[e.RowIndex].DefaultCellStyle.BackColor == Color.LightGray) return;
                // A subject whose parent course is ticked and flagged IsCourseLevel cannot be
                // toggled here; the message points the user to the course grid.
                for (int i = 0; i < gdvCourse.Rows.Count; i++)
                {
                    if(Convert.ToBoolean(gdvCourse.Rows[i].Cells["IsCourseLevel"].FormattedValue) 
                        & Convert.ToBoolean(gdvCourse.Rows[i].Cells[0].FormattedValue) 
                        & Convert.ToInt32(dgSubject.Rows[e.RowIndex].Cells["Course"].FormattedValue)
                        == Convert.ToInt32(gdvCourse.Rows[i].Cells[1].FormattedValue))
                    {
                        Class.getSettings.Message_Warning("Can't Uncheck this subject as fees is set at course level. \nPlease uncheck the course to uncheck the subject.");
                        return;
                    }
                }

                // The cell still shows its state from before this click: "False" runs the tick
                // path that adds the fee, and anything else runs the untick path.
                string s = dgSubject.Rows[rowIndex].Cells[0].EditedFormattedValue.ToString();
                try
                {

                    if (s == "False")
                    {
                        // Cells[3] is Fees and Cells[6] is MonthlyFees. A non-zero one-time fee
                        // goes to the one-time totals, otherwise the monthly fee goes to the
                        // monthly totals. Example: tempFullCourseFees 12000 plus 3000 at a taxrate
                        // of 18 gives 15000, 2700 tax and a total of 17700 plus
                        // optionalfeesamount.
                        if (dgSubject.Rows[rowIndex].Cells[3].Value.ToString() != "0")
                        {
                            fees += System.Convert.ToInt32(dgSubject.Rows[rowIndex].Cells[3].Value);
                            tempFullCourseFees += System.Convert.ToInt32(dgSubject.Rows[rowIndex].Cells[3].Value);
                            lblFees.Text = tempFullCourseFees.ToString();
                            tax = Convert.ToInt32(tempFullCourseFees * taxrate / 100);
                            tax = Convert.ToInt32(Math.Round(tax));
                            // Only a computed tax of exactly -1 is replaced by 0.
                            if (tax == (float)-1.0) tax = (float)0;
                            txtTaxAmount.Text = System.Convert.ToString(tax);
                            totalamt = Convert.ToInt32(tax + tempFullCourseFees);
                            // optionalfeesamount is added only to the shown total; totalamt itself
                            // leaves it out.
                            txtTotalAmount.Text = Convert.ToString(totalamt + optionalfeesamount);
                        }
                        else
                        {
                            fees += System.Convert.ToInt32(dgSubject.Rows[rowIndex].Cells[6].Value);
                            tempMonthlyFees += System.Convert.ToInt32(dgSubject.Rows[rowIndex].Cells[6].Value);
                            txtMonthlyFees.Text = tempMonthlyFees.ToString();
                            tax = Convert.ToInt32(tempMonthlyFees * taxrate / 100);
                            tax = Convert.ToInt32(Math.Round(tax));
                            if (tax == (float)-1.0) tax = (float)0;
                            txtMonthlyTaxAmt.Text = System.Convert.ToString(tax);
                            totalamt = Convert.ToInt32(tax + tempMonthlyFees);
                            txtTotalMonthlyAmt.Text = Convert.ToString(totalamt + optionalfeesamount);
                        }
                        // EndEdit closes the cell edit, so the value set next is the one the cell
                        // keeps.
                        this.dgSubject.EndEdit();
                        dgSubject.Rows[rowIndex].Cells[0].Value = true;

                        #region selecting all subject if all subject is checked
                        // If every subject is now ticked, chkAll is checked as well, under the
                        // bSubjectByClick flag.
                        Boolean isAllChecked = true;
                        for (int i = 0; i < dgSubject.Rows.Count; i++)
                        {
                            if (!Convert.ToBoolean(dgSubject.Rows[i].Cells[0].FormattedValue))
                            {
                                isAllChecked = false;
                                break;
                            }
                        }
                        if (isAllChecked)
                        {
                            bSubjectByClick = true; chkAll.Checked = true; bSubjectByClick = false;
                        }
                        #endregion

                        // Ticking a subject again takes its id out of canceledSubjects.
                        if(canceledSubjects.Contains(dgSubject.Rows[rowIndex].Cells[1].Value.ToString()))
                        {
                            canceledSubjects.Remove(dgSubject.Rows[rowIndex].Cells[1].Value.ToString());
                        }

                    }
                    else
                    {
                        this.fees1 = 0;
                        DataSet ds = new DataSet();
                        // Compares PaymentDetails.CourseID directly with the subject id in
                        // Cells[1]. If any payment row is found, nothing in this branch runs.
                        ds = GetData.getInfo("select PayID from PaymentDetails where StudID=" + ID + " and CourseID = " + this.dgSubject.Rows[rowIndex].Cells[1].Value.ToString(), "PaymentDetails");
                        if (ds.Tables[0].Rows.Count == 0)
                        {
                            if (this.dgSubject.Rows[rowIndex].Cells[3].Value.ToString() != "0")
                            {
                                this.fees1 += Convert.ToInt32(this.dgSubject.Rows[rowIndex].Cells[3].Value);
                                // Subtracts from the number shown in lblFees rather than from
                                // tempFullCourseFees. Example: 15000 minus 3000 gives 12000, with
                                // tax recomputed on 12000 as 2160 at a taxrate of 18.
                                tempFullCourseFees = Convert.ToInt32(this.lblFees.Text.Trim()) - this.fees1;
                                this.lblFees.Text = tempFullCourseFees.ToString();
                                tax1 = Convert.ToInt32((Int32)tempFullCourseFees * this.taxrate / 100);
                                tax1 = Convert.ToInt32(Math.Round(tax1));
                                if (tax1 == (float)-1.0) tax1 = (Int32)0;
                                this.txtTaxAmount.Text = Convert.ToString(tax1);
                                // Once the fees reach "0", the tax and total boxes are forced to
                                // "0" as well.
                                if (this.lblFees.Text.Trim() == "0")
                                {
                                    this.txtTaxAmount.Text = "0";
                                    this.txtTotalAmount.Text = "0";
                                }
                                else
                                    this.txtTotalAmount.Text = Convert.ToString(Convert.ToSingle(this.lblFees.Text.Trim()) + Convert.ToSingle(this.txtTaxAmount.Text.Trim()));

                            }
                            else
                            {
                                this.fees1 += System.Convert.ToInt32(this.dgSubject.Rows[rowIndex].Cells[6].Value);
                                tempMonthlyFees = Convert.ToInt32(this.txtMonthlyFees.Text.Trim()) - this.fees1;
                                this.txtMonthlyFees.Text = tempMonthlyFees.ToString();
                                tax1 = Convert.ToInt32((Int32)tempMonthlyFees * this.taxrate / 100);
                                tax1 = Convert.ToInt32(Math.Round(tax1));
                                if (tax1 == (float)-1.0) tax1 = (float)0;
                                this.txtMonthlyTaxAmt.Text = Convert.ToString(tax1);
                                if (this.txtMonthlyFees.Text.Trim() == "0")
                                {
                                    this.txtMonthlyTaxAmt.Text = "0";
                                    this.txtTotalMonthlyAmt.Text = "0";
                                }
                                else
                                    this.txtTotalMonthlyAmt.Text = Convert.ToString(Convert.ToSingle(this.txtMonthlyFees.Text.Trim()) + Convert.ToSingle(this.txtMonthlyTaxAmt.Text.Trim()));
                            }
                            // The fields are reloaded from the boxes so the next click starts from
                            // the shown values; float.Parse uses the current culture.
                            fees = Convert.ToInt32(lblFees.Text.Trim());
                            tempFullCourseFees = Convert.ToInt32(lblFees.Text.Trim());
                            tempMonthlyFees = Convert.ToInt32(txtMonthlyFees.Text.Trim());
                            tax = float.Parse(txtTaxAmount.Text.Trim());
                            totalamt = float.Parse(txtTotalAmount.Text.Trim());
                            this.dgSubject.EndEdit();
                            // The tick is removed only after all totals have been updated, and
                            // chkAll is cleared because at least one subject is now unticked.
                            dgSubject.Rows[rowIndex].Cells[0].Value = false;
                            #region deselecting 'select all' checkbox if any subject is unchecked
                            bSubjectByClick = true; chkAll.Checked = false; bSubjectByClick = false;
                            #endregion
                        }
                    }
                }
                catch (Exception ex) { rowIndex = dgSubject.CurrentRow.Index; Class.getSettings.Message_Error(ex.Message); return; }
            }
        }

        //**********************************************************
        ///*************** End of Event Handling ***************/
        //**********************************************************

        private void SetFields()
        {
            // Fills the form from the StudentReg row of ID, after zeroing the one-time totals.
            // Rows[0] is read without a count check, so ID must match an existing row.
            lblFees.Text = "0";
            txtTaxAmount.Text = "0";
            txtTotalAmount.Text = "0";
            this.fees1 = 0;
            this.fees = 0;
            totalamt = 0;
            tax1 = 0;
            tax = 0;
            DataSet ds_StudDetails = new DataSet();
            // Reads every column, then mixes positional ItemArray indexes with column names. The
            // StudentReg column order therefore matters: index 4 is gender, 5 the birth date, 17
            // the enquiry date and 21 the photo.
            ds_StudDetails = GetData.GetDataAsOut1("StudentReg", new object[3] { "StudID", ID, "*" }, 2);
            enqStudID = Convert.ToInt32(ds_StudDetails.Tables[0].Rows[0].ItemArray[0].ToString());
            txtFName.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[1].ToString();
            txtMName.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[2].ToString();
            txtLName.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[3].ToString();

            #region Registered Subjects
            // Each row maps a registered subject (column 0, from StudentSubject) to its parent
            // course (column 1, from SubjectCourse.Course). Both click handlers use it to lock
            // rows.
            this.dsRegSubCourse = GetData.getInfo("SELECT a.CourseId AS SubjectId,b.Course AS CourseId FROM StudentSubject a INNER JOIN SubjectCourse b ON a.CourseId=b.CourseId WHERE a.StudId=" + ID, "RegSubCourse");
            #endregion

            // Gender 0 checks rdoMail and any other value checks rdoFemail, matching how
            // UpdateRecords saves it.
            if (Convert.ToInt16(ds_StudDetails.Tables[0].Rows[0].ItemArray[4]) == 0)
                this.rdoMail.Checked = true;
            else
                this.rdoFemail.Checked = true;
            // A stored birth date on or after today is not copied, so the picker keeps its value
            // and RequiredField can still pass.
            if (Convert.ToDateTime(ds_StudDetails.Tables[0].Rows[0].ItemArray[5]) < DateTime.Now.Date)
                txtDOB.Value = Convert.ToDateTime(ds_StudDetails.Tables[0].Rows[0].ItemArray[5]);

            // UpdateRecords stores apostrophes in the address as "*", so every "*" becomes an
            // apostrophe on load, including one the user actually typed.
            this.txtAddress.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[6].ToString().Replace("*", "'");
            this.cboCity.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[7].ToString();
            this.txtContactNo.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[8].ToString();
            this.txtFMob.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[9].ToString();
            this.txtMMob.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[10].ToString();
            this.txtHomeNo.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[11].ToString();
            this.txtEMail.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[12].ToString();
            this.cmbCollege.SelectedValue = ds_StudDetails.Tables[0].Rows[0].ItemArray[13].ToString();
            this.txtStream.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[14].ToString();
            this.txtClass.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[15].ToString();
            // A null enquiry date becomes "" through ToString and leaves the picker unchanged.
            if (!ds_StudDetails.Tables[0].Rows[0].ItemArray[17].ToString().Equals(""))
                this.dtJoining.Value = Convert.ToDateTime(ds_StudDetails.Tables[0].Rows[0].ItemArray[17]);
            this.txtReference.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[18].ToString();
            ddlCategory.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[24].ToString();
            ddlHearFrom.Text = ds_StudDetails.Tables[0].Rows[0].ItemArray[25].ToString();
            this.txtF_FName.Text = ds_StudDetails.Tables[0].Rows[0]["F_FName"].ToString();
            this.txtF_MName.Text = ds_StudDetails.Tables[0].Rows[0]["F_MName"].ToString();
            this.txtF_LName.Text = ds_StudDetails.Tables[0].Rows[0]["F_LName"].ToString();
            this.txtM_FName.Text = ds_StudDetails.Tables[0].Rows[0]["M_FName"].ToString();
            this.txtM_MName.Text = ds_StudDetails.Tables[0].Rows[0]["M_MName"].ToString();
            this.txtM_LName.Text = ds_StudDetails.Tables[0].Rows[0]["M_LName"].ToString();
            this.cboState.Text = ds_StudDetails.Tables[0].Rows[0]["State"].ToString();
            this.txtPincode.Text = ds_StudDetails.Tables[0].Rows[0]["Pincode"].ToString();
            strStudPhoto = ds_StudDetails.Tables[0].Rows[0].ItemArray[21].ToString();
            txtEnqRemarks.Text = ds_StudDetails.Tables[0].Rows[0]["Remarks"].ToString();
            // A null photo gives "" here; a stored byte array gives a non-empty type name, so this
            // test tells the two apart.
            if (strStudPhoto != "")
            {
                studPhoto = (byte[])ds_StudDetails.Tables[0].Rows[0].ItemArray[21];
                // The stream is left open because Image.FromStream needs it for as long as the
                // image is used.
                MemoryStream ms = new MemoryStream(studPhoto);
                pb_snap.Image = Image.FromStream(ms);
                defaltImage = false;
                label33.Text = "Clear Photo";
            }
            else
            {
                pb_snap.Image = new Bitmap(Application.StartupPath + "/DefaultPhoto.jpg");
                defaltImage = true;
                label33.Text = "Add Photo";
            }

            DataSet ds = new DataSet();
            DataSet StudsubCourse = new DataSet();

            char[] arrrr = { ',' };
            string[] arrrr1;
            object[] obj;
            string coursids, subjectids;
            int i;
            string[] ids;
            int j;
            int k;
            int l, l1, l2;
            DataTable dt;
            DataRow dr;
            string subject;
            DataSet student;

            obj = new object[3] { "StudID", ID, "CourseID" };
            coursids = "";
            subjectids = "0";
            // Both branches read the student's StudentCourse ids; only the enquiry branch then
            // replaces StudsubCourse with the courses from StudentEnquiryCourse, which supply the
            // course list below.
            if (isreg)
            {
                StudsubCourse = GetData.GetDataAsOut1("StudentCourse", obj, 2);
                if (StudsubCourse.Tables[0].Rows.Count > 0)
                {
                    for (i = 0; i < StudsubCourse.Tables[0].Rows.Count; i++)
                    {
                        subjectids += StudsubCourse.Tables[0].Rows[i][0].ToString() + ",";
                    }
                }
            }
            else
            {
                
                StudsubCourse = GetData.GetDataAsOut1("StudentCourse", obj, 2);
                if (StudsubCourse.Tables[0].Rows.Count > 0)
                {
                    for (i = 0; i < StudsubCourse.Tables[0].Rows.Count; i++)
                    {
                        subjectids += StudsubCourse.Tables[0].Rows[i][0].ToString() + ",";
                    }
                }

                StudsubCourse = GetData.getInfo("SELECT Course.CourseID, Course.Name FROM StudentEnquiryCourse INNER JOIN Course ON StudentEnquiryCourse.CourseID = Course.CourseID where StudentEnquiryCourse.StudID=" + this.ID + " ", "StudentEnquiryCourse");
            }

            if (StudsubCourse.Tables[0].Rows.Count >= 1)
            {
                for (i = 0; i < StudsubCourse.Tables[0].Rows.Count; i++)
                {
                    // Each course id is collected with a comma after it, so the last one is
                    // stripped before splitting.
                    coursids += StudsubCourse.Tables[0].Rows[i].ItemArray[0].ToString() + ",";
                }
            }
            if (coursids != "")
            {
                coursids = val.RemoveLastComa(coursids);
                courseID = coursids;
                arrrr1 = coursids.Split(arrrr);

                // Every course is unticked first; then courses holding registered subjects are
                // ticked, greyed and locked, and the saved course ids are ticked.
                for (j = 0; j < gdvCourse.Rows.Count; j++)
                {
                    gdvCourse.Rows[j].Cells[0].Value = 0;
                }
                for (k = 0; k < arrrr1.Length; k++)
                {
                    for (l = 0; l < gdvCourse.RowCount; l++)
                    {
                        if (dsRegSubCourse.Tables.Count > 0)
                        {
                            for (l1 = 0; l1 < dsRegSubCourse.Tables[0].Rows.Count; l1++)
                            {
                                if (Convert.ToInt32(gdvCourse.Rows[l].Cells[1].FormattedValue) == Convert.ToInt32(dsRegSubCourse.Tables[0].Rows[l1][1]))
                                {
                                    gdvCourse.Rows[l].Cells[0].Value = 1;
                                    gdvCourse.Rows[l].DefaultCellStyle.BackColor = Color.LightGray;
                                    gdvCourse.Rows[l].Cells[0].ReadOnly = true;
                                }
                            }
                        }
                        if (Convert.ToInt32(arrrr1[k]) == Convert.ToInt32(gdvCourse.Rows[l].Cells[1].Value))
                        {
                            gdvCourse.Rows[l].Cells[0].Value = 1;
                        }         
                    }
                }
                // Course-level totals add no tax here, so txtTaxAmount starts at 0 and totalamt
                // equals fees until subjects add to them.
                fees = fees_M = 0;
                tax = tax_M = 0;
                totalamt = totalamt_M = 0;
                for (l2 = 0; l2 < gdvCourse.Rows.Count; l2++)
                {
                    if (Convert.ToBoolean(gdvCourse.Rows[l2].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[l2].Cells[0].FormattedValue))
                    {
                        fees += Convert.ToInt32(gdvCourse.Rows[l2].Cells["Fees"].FormattedValue);
                        totalamt += Convert.ToInt32(gdvCourse.Rows[l2].Cells["Fees"].FormattedValue);
                        fees_M += Convert.ToInt32(gdvCourse.Rows[l2].Cells["MonthlyFees"].FormattedValue);
                        totalamt_M += Convert.ToInt32(gdvCourse.Rows[l2].Cells["MonthlyFees"].FormattedValue);
                    }
                }
                txtTaxAmount.Text = Convert.ToString(tax);
                lblFees.Text = Convert.ToString(fees);
                txtTotalAmount.Text = Convert.ToString(totalamt);
                txtMonthlyFees.Text = Convert.ToString(fees_M);
                txtTotalMonthlyAmt.Text = Convert.ToString(totalamt_M);
                txtMonthlyTaxAmt.Text = Convert.ToString(tax_M);
                // tempMonthlyFees starts at 0 because the monthly branch of the subject loop below
                // builds it up again.
                tempMonthlyFees = 0;
                // Same shape as dtRowSub in gdvCourse_CellClick, so the grid cell indexes 1, 3 and
                // 6 mean the same thing in both handlers.
                dt = new DataTable();
                dt.Columns.Add("CourseID", System.Type.GetType("System.Int32"));
                dt.Columns.Add("Name", System.Type.GetType("System.String"));
                dt.Columns.Add("Fees", System.Type.GetType("System.Int32"));
                dt.Columns.Add("Duration", System.Type.GetType("System.String"));
                dt.Columns.Add("Course", System.Type.GetType("System.Int32"));
                dt.Columns.Add("MonthlyFees", System.Type.GetType("System.Int32"));              
                subject = "0";
                foreach (DataGridViewRow dgr in gdvCourse.Rows)
                {

                    if (Convert.ToBoolean(dgr.Cells[0].Value)) subject = subject + dgr.Cells[1].Value.ToString() + ",";

                }
                // Only subjects with a CourseID above 0 are loaded, so an id of 0 never matches a
                // row.
                student = GetData.getInfo("select * from SubjectCourse where CourseID>0 and Course IN(" + coursids.TrimEnd(',') + ") order by Name", "SubjectCourse");
                for (i = 0; i < student.Tables[0].Rows.Count; i++)
                {
                    dr = dt.NewRow();
                    dr[0] = student.Tables[0].Rows[i][0].ToString();
                    DataSet ds1 = new DataSet();
                    ds1 = GetData.getInfo("Select Name from Course where CourseID="+ Convert.ToInt32(student.Tables[0].Rows[i][4].ToString()), "Course");
                    dr[1] = student.Tables[0].Rows[i][1].ToString() + " (" + ds1.Tables[0].Rows[0][0].ToString() + ")";
                    dr[2] = student.Tables[0].Rows[i][2].ToString();
                    dr[3] = student.Tables[0].Rows[i][3].ToString();
                    dr[4] = student.Tables[0].Rows[i][4].ToString();
                    dr[5] = student.Tables[0].Rows[i][5].ToString();
                    dt.Rows.Add(dr);
                }
                this.dgSubject.DataSource = dt;
                this.dgSubject.Columns[1].Visible = false;
                this.dgSubject.Columns[3].Visible = false;
                this.dgSubject.Columns[4].Visible = false;
                this.dgSubject.Columns[5].Visible = false;
                this.dgSubject.Columns[6].Visible = false;
                obj = new object[3] { "StudID", ID, "CourseID" };
                coursids = "";
                subjectids = "0";
                // Registered students take their subjects from StudentSubject. Enquiries gather
                // those ids into subjectids, for example "0,12,15", and then load enquiry subjects
                // that are not already in that list.
                if (isreg)
                {
                    ds = GetData.GetDataAsOut1("StudentSubject", obj, 2);
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        for (i = 0; i < ds.Tables[0].Rows.Count; i++)
                        {
                            subjectids += ds.Tables[0].Rows[i][0].ToString() + ",";
                        }
                    }
                }
                else
                {

                    ds = GetData.GetDataAsOut1("StudentSubject", obj, 2);
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        for (i = 0; i < ds.Tables[0].Rows.Count; i++)
                        {
                            subjectids += ds.Tables[0].Rows[i][0].ToString() + ",";
                        }
                    }

                    ds = GetData.getInfo("SELECT ses.CourseId,sc.Name AS Subject, c.Name AS Course FROM StudentEnquirySubject ses INNER JOIN (SubjectCourse sc INNER JOIN Course c ON sc.Course = c.CourseID) ON ses.CourseId = sc.CourseID where ses.StudID =" + ID + " and ses.CourseID NOT IN(" + subjectids.TrimEnd(',') + ")", "SubjectCourse");
                }

                if (ds.Tables[0].Rows.Count >= 1)
                {
                    for (i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        coursids += ds.Tables[0].Rows[i].ItemArray[0].ToString() + ",";
                    }
                }
                // With no subjects, the list becomes "0", which matches no grid row.
                if (coursids == "")
                {
                    coursids = "0,";
                }
                coursids = val.RemoveLastComa(coursids);
                subjectID = coursids;
                arrrr1 = coursids.Split(arrrr);

                // Shared with gdvCourse_CellClick, which adds these subject fees back whenever the
                // course ticks change.
                registeredsubjects = arrrr1;
                for (j = 0; j < dgSubject.Rows.Count; j++)
                {
                    dgSubject.Rows[j].Cells[0].Value = 0;
                }
                for (k = 0; k < arrrr1.Length; k++)
                {
                    for (l = 0; l < dgSubject.RowCount; l++)
                    {
                        if (dsRegSubCourse.Tables.Count > 0)
                        {
                            for (l1 = 0; l1 < dsRegSubCourse.Tables[0].Rows.Count; l1++)
                            {
                                if (Convert.ToInt32(dgSubject.Rows[l].Cells[1].FormattedValue) == Convert.ToInt32(dsRegSubCourse.Tables[0].Rows[l1][0]))
                                {
                                    // Registered subjects are ticked, greyed and made read-only,
                                    // the same way registered courses are.
                                    dgSubject.Rows[l].Cells[0].Value = 1;
                                    dgSubject.Rows[l].DefaultCellStyle.BackColor = Color.LightGray;
                                    dgSubject.Rows[l].Cells[0].ReadOnly = true;
                                    dgSubject[0, l].ReadOnly = true;
                                }
                            }
                        }
                        if (Convert.ToInt32(arrrr1[k]) == Convert.ToInt32(dgSubject.Rows[l].Cells[1].Value))
                        {
                            this.dgSubject.Rows[l].Cells[0].Value = 1;

                            // A non-zero one-time fee is added unless the parent course is ticked
                            // at course level. Example: lblFees 10000 plus 2000 at a taxrate of 18
                            // gives 12000, with 360 tax and a total of 12360.
                            if (this.dgSubject.Rows[l].Cells[3].Value.ToString() != "0")
                            {
                                this.fees1 = Convert.ToInt32(this.dgSubject.Rows[l].Cells["Fees"].FormattedValue);
                                for (int i2 = 0; i2 < gdvCourse.Rows.Count; i2++)
                                {
                                    if (Convert.ToBoolean(gdvCourse.Rows[i2].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[i2].Cells[0].FormattedValue) & Convert.ToInt32(dgSubject.Rows[l].Cells["Course"].FormattedValue) == Convert.ToInt32(gdvCourse.Rows[i2].Cells[1].FormattedValue))
                                    {
                                        this.fees1 = 0;
                                    }
                                }
                                this.tax1 = Convert.ToSingle(fees1 * taxrate / 100);
                                this.lblFees.Text = Convert.ToString(Convert.ToInt32(this.lblFees.Text) + this.fees1);
                                this.txtTaxAmount.Text = Convert.ToString(Convert.ToSingle(this.txtTaxAmount.Text.Trim()) + this.tax1);
                                this.txtTotalAmount.Text = Convert.ToString(Convert.ToSingle(this.lblFees.Text.Trim()) + Convert.ToSingle(this.txtTaxAmount.Text.Trim()));

                                this.fees = Convert.ToInt32(this.lblFees.Text.Trim());

                                this.tax = Convert.ToSingle(this.txtTaxAmount.Text.Trim());
                                this.totalamt = Convert.ToSingle(this.txtTotalAmount.Text.Trim());
                            }
                            else
                            {
                                // The monthly branch works out tax again on the running
                                // tempMonthlyFees and does not check for course-level courses.
                                this.tempMonthlyFees += System.Convert.ToInt32(this.dgSubject.Rows[l].Cells[6].Value);
                                this.txtMonthlyFees.Text = tempMonthlyFees.ToString();
                                this.tax = Convert.ToInt32(tempMonthlyFees * taxrate / 100);
                                this.tax = Convert.ToInt32(Math.Round(tax));
                                if (this.tax == (float)-1.0) this.tax = 0;
                                this.txtMonthlyTaxAmt.Text = Convert.ToString(tax);
                                this.totalamt = Convert.ToInt32(this.tax + tempMonthlyFees);
                                this.txtTotalMonthlyAmt.Text = Convert.ToString(totalamt + optionalfeesamount);
                            }
                        }
                    }
                }
                ds = new DataSet();
                ds = GetData.GetDataAsOut1("StudFeeDetails", new object[5] { "StudID", ID, "CourseFee", "Tax", "TotalAmt" }, 4);
            }
        }
        private void UpdateRecords()
        {
            char[] arrrr = { ',' };

            // Both id lists are rebuilt from the current ticks, each id followed by a comma.
            // EndEdit on every row makes a tick still being edited count.
            subjectID = "";
            courseID = "";
            string s = "";
            for (int i = 0; i < dgSubject.RowCount; i++)
            {
                this.dgSubject.EndEdit();
                s = dgSubject.Rows[i].Cells[0].EditedFormattedValue.ToString();
                if (s == "True")
                {
                    subjectID += dgSubject.Rows[i].Cells[1].Value.ToString() + ",";
                }
            }
            for (int j = 0; j < gdvCourse.RowCount; j++)
            {
                gdvCourse.EndEdit();
                s = gdvCourse.Rows[j].Cells[0].EditedFormattedValue.ToString();
                if (s == "True")
                {
                    courseID += gdvCourse.Rows[j].Cells[1].Value.ToString() + ",";
                }
            }


            // The enquiry is keyed by enqStudID, which only SetFields sets, so SetFields must have
            // run before an update.
            dbsync.Stud_ID = enqStudID;
            dbsync.F_Name = txtFName.Text.Trim();
            dbsync.M_Name = txtMName.Text.Trim();
            dbsync.L_Name = txtLName.Text.Trim();
            if (rdoMail.Checked)
                dbsync.Gender = 0;
            else
                dbsync.Gender = 1;
            dbsync.DOB = Class.getSettings.getDate_en_us(txtDOB.Value).Date;
            // Apostrophes are saved as "*" and turned back by SetFields.
            dbsync.Address = txtAddress.Text.Trim().Replace("'", "*");
            dbsync.City = cboCity.Text.Trim();
            dbsync.Contact = txtContactNo.Text.Trim();
            dbsync.F_Mob = txtFMob.Text.Trim();
            dbsync.M_Mob = txtMMob.Text.Trim();
            dbsync.Home = txtHomeNo.Text.Trim();
            dbsync.E_MailID = txtEMail.Text.Trim();
            // A null SelectedValue converts to 0.
            dbsync.College_ID = Convert.ToInt32(cmbCollege.SelectedValue);
            dbsync.Stream = txtStream.Text.Trim();
            dbsync.Class = txtClass.Text.Trim();
            dbsync.Join_Date = Class.getSettings.getDate_en_us(dtJoining.Value).Date;
            dbsync.Reference = txtReference.Text.Trim();
            dbsync.Category = ddlCategory.Text;
            dbsync.Hear_From = ddlHearFrom.Text;
            dbsync.F_FName = txtF_FName.Text.Trim();
            dbsync.F_MName = txtF_MName.Text.Trim();
            dbsync.F_LName = txtF_LName.Text.Trim();
            dbsync.M_FName = txtM_FName.Text.Trim();
            dbsync.M_MName = txtM_MName.Text.Trim();
            dbsync.M_LName = txtM_LName.Text.Trim();
            dbsync.State = cboState.Text.Trim();
            dbsync.Pincode = txtPincode.Text.Trim();
            dbsync.Remarks = txtEnqRemarks.Text.Trim();

            // All three sources give the same result: the photo bytes when a real photo is shown,
            // otherwise null. Only the Browse path catches a failed conversion, and then leaves
            // Picture as it was.
            if (imgSource == "Browse")
            {
                try
                {
                    if (defaltImage == false)
                    {
                        dbsync.Picture = this.imageToByteArray(this.pb_snap.Image);
                    }
                    else
                    {
                        dbsync.Picture = null;
                    }
                }
                catch (Exception) { }
            }
            else if (imgSource == "WebCam")
            {
                if (defaltImage == false)
                {
                    dbsync.Picture = this.imageToByteArray(this.pb_snap.Image);
                }
                else
                {
                    dbsync.Picture = null;
                }
            }
            else
            {
                if (defaltImage == false)
                {
                    dbsync.Picture = this.imageToByteArray(this.pb_snap.Image);
                }
                else
                {
                    dbsync.Picture = null;
                }
            }

            // Only when the update returns 1 are the old course and subject links deleted, ready
            // to be reinserted; otherwise an error is shown and nothing else changes.
            int isupdated = dbsync.funUpdateStudEnquiry();
                
          if (isupdated == 1)
          {
              dbsync.Delete("StudentEnquiryCourse", "StudID", ID);
              dbsync.Delete("StudentEnquirySubject", "StudID", ID);
            }
            else
            {
                Class.getSettings.Message_Error("Could not Update Record Please try again.");
                return;
            }

          // With nothing ticked, the update is reported as done and the form closes with no links
          // left.
          if (subjectID == "" && courseID == "")
          {
              Class.getSettings.Message_Success_Info("Student Information Updated successfully.");
              this.Close();
          }
          else
          {
            subjectID = val.RemoveLastComa(subjectID);
            object[] names1 = new object[2] { "StudID", "CourseID" };
            object[] values2 = new object[2];
            if (subjectID != "")
                if (isupdated == 1)
                {
                    idarr = subjectID.Split(arrrr);
                    // Inserts one StudentEnquirySubject row per ticked subject and stops at the
                    // first failure, leaving isupdated at 0.
                    for (int j = 0; j < idarr.Length; j++)
                    {
                        values2[0] = ID;
                        values2[1] = Convert.ToInt32(idarr[j]);
                        isupdated = dbsync.SaveData("StudentEnquirySubject", names1, values2, 1);
                        if (isupdated == 0)
                        {
                            Class.getSettings.Message_Error("Can not update record. Please try again.");
                            break;
                        }
                    }
                }

            courseID = val.RemoveLastComa(courseID);

            object[] names2 = new object[2] { "StudID", "CourseID" };
            object[] values1 = new object[2];
            // Course links are inserted only while every earlier step returned 1; the form closes
            // only when all of them succeed.
            if (isupdated == 1)
            {
                idarrCourse = courseID.Split(arrrr);
                for (int j = 0; j < idarrCourse.Length; j++)
                {
                    values1[0] = ID;
                    values1[1] = idarrCourse[j];
                    isupdated = dbsync.SaveData("StudentEnquiryCourse", names2, values1, 1);
                    if (isupdated == 0)
                    {
                        Class.getSettings.Message_Error("Can not update record. Please try again.");
                        break;
                    }
                }
                if (isupdated == 1)
                {
                    Class.getSettings.Message_Success_Info("Student information updated successfully.");
                    this.Close();
                }
            }
            else if (isupdated != 0)
            {
                Class.getSettings.Message_Error("Can not update record. Please try again.");
            }

          }
          // Any failed link insert (isupdated 0) deletes the StudentReg row keyed by m_studentid.
          if (isupdated == 0)
          {
              dbsync.Delete("StudentReg", "StudID", m_studentid);
          }
        }
        private void studentEnquiry_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        
        /// <summary>
        /// Activated fires each time the form regains focus. The flag makes SetFields run only on
        /// the first activation, so later activations do not reload saved values over the user's
        /// edits.
        /// </summary>
        private bool setFieldsDone = false;
        private void studentEnquiry_Activated(object sender, EventArgs e)
        {
            if (m_Isupdate && !setFieldsDone)
            {
                setFieldsDone = true;
                SetFields();
            }
        }

        private void txtEMail_Leave(object sender, EventArgs e)
        {
        }
        private void btnClear_Click(object sender, EventArgs e)
        {
            this.Clear();
        }
    }
}
