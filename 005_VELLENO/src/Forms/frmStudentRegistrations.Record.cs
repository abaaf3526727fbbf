/*
 * Handles the student registration form's records: loading a student into the controls, saving a
 * new or updated registration, storing the photo and checking for duplicate names. saveStudent
 * validates the form first. It then either re-registers an existing student through UpdateRecords
 * or inserts a new StudentReg row from the controls, followed by one StudentSubject and one
 * StudentCourse row for each ticked grid row. SetFields works the other way: it reads the row for
 * ID, ticks the saved courses and subjects, rebuilds the subject grid from the saved courses and
 * recomputes the fee, tax and total boxes. The static fee fields are shared by every instance of
 * the form, and SetFields overwrites them.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using System.Data.OleDb;

namespace VELLENO.Forms
{
    public partial class frmStudentRegistrations : Form
    {
        /// <summary>
        /// Monthly counterparts of the static totalamt, fees and tax fields. Being static, each one
        /// holds a single value across all open forms. SetFields zeroes all three, then adds
        /// MonthlyFees of each ticked course-level course to fees_M and totalamt_M; it only resets
        /// tax_M to zero.
        /// </summary>
        public static float totalamt_M;
        public static int fees_M;
        public static float tax_M;

        #region SaveStudent

        /// <summary>
        /// Save
        /// </summary>
        int saveStudent()
        {
            // Return codes: 2 when RequiredField fails (before any database access), when the
            // duplicate-name warning is answered No, or at the end when repeatRegNo is set; 0 when
            // a registration confirmation is answered No; 1 when the end is reached with
            // repeatRegNo false.
            if (!RequiredField())
            {
                return 2;
            }

            #region Update

            // In update mode the stored Reg flag decides whether to ask first. Reg 0 needs a Yes
            // before UpdateRecords runs, and any other value updates without a prompt. If the
            // lookup yields no table or no row, nothing is updated, and the method still reaches
            // the repeatRegNo check at the end.
            if (m_Isupdate)
            {
                DataSet Reg = GetData.getInfo("SELECT Reg FROM StudentReg WHERE StudId=" + studID + "", "Temp");
                if (Reg.Tables.Count > 0)
                {
                    if (Reg.Tables[0].Rows.Count > 0)
                    {
                        if (Convert.ToInt16(Reg.Tables[0].Rows[0][0]) == 0)
                        {
                            if (DialogResult.Yes == Class.getSettings.Message_Confirmation("Are you Sure to Register the Student?"))
                            {
                                UpdateRecords();
                            }
                            else
                                return 0;
                        }
                        else
                            UpdateRecords();
                    }
                }
            }

            #endregion

            else
            {
                // New-student path: nothing is written unless this confirmation returns Yes; No
                // returns 0 at once.
                DialogResult result = Class.getSettings.Message_Confirmation("Are you Sure to Register the Student?");

                if (result == DialogResult.Yes)
                {
                    #region Student Exists

                    // checkStudNameExists matches first, middle and last name together. A hit only
                    // warns: answering No moves focus to the first-name box and returns 2, and
                    // answering Yes inserts a second student with the same name.
                    DataSet checkStudent = checkStudNameExists();
                    if (checkStudent.Tables[0].Rows.Count > 0)
                    {
                        result = Class.getSettings.Message_WarningConfirmation("Student with this name is already exists.\n\nDo you want to continue?");
                        if (result == DialogResult.No)
                        {
                            txtFName.Focus();
                            return 2;
                        }
                    }

                    #endregion

                    object[] c = new object[23];
                    object[] v = new object[23];
                    char[] splitchar = { ',' };

                    // Both id lists are rebuilt from the grids as comma-terminated strings, e.g.
                    // ticking subjects 4 and 9 gives "4,9,". The trailing comma is stripped with
                    // val.RemoveLastComa before the lists are split into link rows after the
                    // insert.
                    this.subjectID = "";
                    this.courseID = "";

                    string val = "";
                    for (int i = 0; i < dgSubject.RowCount; i++)
                    {
                        // EndEdit commits a checkbox still in edit mode, and EditedFormattedValue
                        // is read so that a tick the user has just made is counted. Column 0 is
                        // the tick and column 1 the id in both grids.
                        dgSubject.EndEdit();

                        val = dgSubject.Rows[i].Cells[0].EditedFormattedValue.ToString();
                        if (val == "True")
                        {
                            subjectID += dgSubject.Rows[i].Cells[1].Value.ToString() + ",";
                        }
                    }

                    for (int i = 0; i < this.gdvCourse.RowCount; i++)
                    {
                        gdvCourse.EndEdit();
                        val = gdvCourse.Rows[i].Cells[0].EditedFormattedValue.ToString();
                        if (val == "True")
                        {
                            courseID += gdvCourse.Rows[i].Cells[1].Value.ToString() + ",";
                        }
                    }

                    // The value from maxID.MaxID becomes the StudID of the new row and the StudId
                    // of every subject and course link row written after the insert, so it must be
                    // set before either.
                    ID = maxID.MaxID("StudentReg", "StudID");
                    int iReturn = 0;
                    string strRegno = "";

                    // content becomes the bytes of the Picture column. With defaltImage set it is
                    // null, which writes DBNull. For imgSource values other than "Browse" or
                    // "WebCam", content keeps whatever it held before. In the Browse branch an
                    // exception from the conversion is swallowed, leaving content unchanged.
                    if (imgSource == "Browse")
                    {
                        try
                        {
                            if (!defaltImage)
                            {
                                content = imageToByteArray(pb_snap.Image);
                            }
                            else
                            {
                                content = null;
                            }
                        }
                        catch (Exception)
                        { }
                    }
                    else if (imgSource == "WebCam")
                    {
                        if (!defaltImage)
                        {
                            content = imageToByteArray(pb_snap.Image);
                        }
                        else
                        {
                            content = null;
                        }
                    }
                    Class.DataManager.GetConnection();
                    // OleDb parameters are matched by the order they are added, not by their
                    // names, so the Add calls below must follow this column list exactly (35
                    // columns). The StudStatus and StatusDate pair is added only when one of the
                    // three status buttons is checked.
                    OleDbCommand cmd = new OleDbCommand("Insert into StudentReg(StudID,FName,MName,LName,Gender,DOB,Address,City,Contact," +
                        "FMob,MMob,Home,EMailID,CollegeID,Stream,Class,Reg,JoinDate,Reference,RegistrationNumber,Picture,StudStatus,StatusDate,Category,HearFrom,Semester," +
                        "F_FName,F_MName,F_LName,M_FName,M_MName,M_LName,State,Pincode,Remarks) values(@StudID,@FName,@MName,@LName,@Gender,@DOB,@Address,@City,@Contact," +
                        "@FMob,@MMob,@Home,@EMailID,@CollegeID,@Stream,@Class,@Reg,@JoinDate,@Reference,@RegistrationNumber,@Picture,@StudStatus,@StatusDate,@Category,@HearFrom,@Semester," +
                        "@F_FName,@F_MName,@F_LName,@M_FName,@M_MName,@M_LName,@State,@Pincode,@Remarks)", manage.Connect());

                    string file = openStudPhoto.FileName;

                    #region OleDbCommand
                    cmd.Parameters.Add("@StudID", OleDbType.Numeric, 100).Value = ID;
                    cmd.Parameters.Add("@FName", OleDbType.VarChar, 50).Value = txtFName.Text.Trim();
                    cmd.Parameters.Add("@MName", OleDbType.VarChar, 50).Value = txtMName.Text.Trim();
                    cmd.Parameters.Add("@LName", OleDbType.VarChar, 50).Value = txtLName.Text.Trim();

                    // Gender is stored as 0 when rdoMail is checked and 1 otherwise. SetFields
                    // maps 0 back to rdoMail and any other value to rdoFemail.
                    if (rdoMail.Checked)
                        cmd.Parameters.Add("@Gender", OleDbType.Numeric).Value = 0;
                    else
                        cmd.Parameters.Add("@Gender", OleDbType.Numeric).Value = 1;

                    // Dates go through getDate_en_us and keep only the date part, so the time of
                    // day in the pickers is dropped.
                    cmd.Parameters.Add("@DOB", OleDbType.Date).Value = VELLENO.Class.getSettings.getDate_en_us(txtDOB.Value).Date;
                    // Single quotes in the address are stored as '*'. SetFields turns every '*'
                    // back into a quote when loading, so an asterisk typed by the user also comes
                    // back as a quote.
                    cmd.Parameters.Add("@Address", OleDbType.VarChar, 200).Value = txtAddress.Text.Trim().Replace("'", "*");
                    cmd.Parameters.Add("@City", OleDbType.VarChar, 50).Value = cboCity.Text.Trim();
                    cmd.Parameters.Add("@Contact", OleDbType.VarChar, 50).Value = txtContactNo.Text.Trim();
                    cmd.Parameters.Add("@FMob", OleDbType.VarChar, 50).Value = txtFMob.Text.Trim();
                    cmd.Parameters.Add("@MMob", OleDbType.VarChar, 50).Value = txtMMob.Text.Trim();
                    cmd.Parameters.Add("@Home", OleDbType.VarChar, 50).Value = txtHomeNo.Text.Trim();
                    cmd.Parameters.Add("@EMailID", OleDbType.VarChar, 50).Value = txtEMail.Text.Trim();
                    // The college combo's SelectedValue is converted to Int32.
                    cmd.Parameters.Add("@CollegeID", OleDbType.Numeric).Value = Convert.ToInt32(cmbCollege.SelectedValue);
                    cmd.Parameters.Add("@Stream", OleDbType.VarChar, 50).Value = txtStream.Text.Trim();
                    cmd.Parameters.Add("@Class", OleDbType.VarChar, 50).Value = txtClass.Text.Trim();
                    // A row inserted here is always marked Reg 1. The update path treats Reg 0 as
                    // a student who has not been registered yet and asks before registering.
                    cmd.Parameters.Add("@Reg", OleDbType.Numeric, 2).Value = 1;
                    cmd.Parameters.Add("@JoinDate", OleDbType.Date).Value = VELLENO.Class.getSettings.getDate_en_us(dtJoining.Value).Date;
                    cmd.Parameters.Add("@Reference", OleDbType.VarChar, 50).Value = txtReference.Text.Trim();



                    // A registration number that parses as Int32 is left-padded with zeros to
                    // seven characters, e.g. "42" is stored as "0000042" and "12345678" stays as
                    // is. Any other text is stored trimmed as typed.
                    string strno = txtRegistrationNo.Text.Trim();
                    int num;
                    bool result1 = Int32.TryParse(strno, out num);
                    if (result1)
                        cmd.Parameters.Add("@RegistrationNumber", OleDbType.VarChar, 50).Value = strno.PadLeft(7, '0');
                    else
                        cmd.Parameters.Add("@RegistrationNumber", OleDbType.VarChar, 50).Value = txtRegistrationNo.Text.Trim();

                    // content is null when the default image is shown, so the Picture column gets
                    // DBNull. SetFields later reads an empty value there and shows the default
                    // photo.
                    if (content != null)
                    {
                        cmd.Parameters.Add("@Picture", OleDbType.Binary).Value = content;
                    }
                    else
                    {
                        cmd.Parameters.Add("@Picture", OleDbType.Binary).Value = DBNull.Value;
                    }
                    // Status codes are 1 active, 2 inactive and 3 archive, each stamped with the
                    // current local time as StatusDate. SetFields maps the same three codes back
                    // to the radio buttons.
                    if (rdbActive.Checked)
                    {
                        cmd.Parameters.Add("@StudStatus", OleDbType.Numeric).Value = 1;
                        cmd.Parameters.Add("@StatusDate", OleDbType.Date).Value = System.DateTime.Now;
                    }
                    else if (rdbInactive.Checked)
                    {
                        cmd.Parameters.Add("@StudStatus", OleDbType.Numeric).Value = 2;
                        cmd.Parameters.Add("@StatusDate", OleDbType.Date).Value = System.DateTime.Now;
                    }
                    else if (rdbArchive.Checked)
                    {
                        cmd.Parameters.Add("@StudStatus", OleDbType.Numeric).Value = 3;
                        cmd.Parameters.Add("@StatusDate", OleDbType.Date).Value = System.DateTime.Now;
                    }
                    // Category and HearFrom take the combo text untrimmed, unlike the text boxes
                    // around them.
                    cmd.Parameters.Add("@Category", OleDbType.VarChar, 50).Value = ddlCategory.Text;
                    cmd.Parameters.Add("@HearFrom", OleDbType.VarChar, 50).Value = ddlHearFrom.Text;
                    cmd.Parameters.Add("@Semester", OleDbType.VarChar, 20).Value = txtSemester.Text.Trim();
                    cmd.Parameters.Add("@F_FName", OleDbType.VarChar, 50).Value = txtF_FName.Text.Trim();
                    cmd.Parameters.Add("@F_MName", OleDbType.VarChar, 50).Value = txtF_MName.Text.Trim();
                    cmd.Parameters.Add("@F_LName", OleDbType.VarChar, 50).Value = txtF_LName.Text.Trim();
                    cmd.Parameters.Add("@M_FName", OleDbType.VarChar, 50).Value = txtM_FName.Text.Trim();
                    cmd.Parameters.Add("@M_MName", OleDbType.VarChar, 50).Value = txtM_MName.Text.Trim();
                    cmd.Parameters.Add("@M_LName", OleDbType.VarChar, 50).Value = txtM_LName.Text.Trim();
                    cmd.Parameters.Add("@State", OleDbType.VarChar, 50).Value = cboState.Text.Trim();
                    cmd.Parameters.Add("@Pincode", OleDbType.VarChar, 15).Value = txtPincode.Text.Trim();
                    cmd.Parameters.Add("@Remarks", OleDbType.VarChar, 250).Value = txtRemarks.Text.Trim();

                    #endregion

                    // The finally block closes Class.DataManager.conn and disposes the command
                    // even when ExecuteNonQuery throws. The exception still leaves the method, so
                    // no link rows are written in that case.
                    try
                    {
                        iReturn = cmd.ExecuteNonQuery();
                    }
                    finally
                    {
                        Class.DataManager.conn.Close();
                        cmd.Dispose();
                    }

                    // The same two column names serve both link tables. IDv is reused for every
                    // row, with the student id in slot 0 and the subject or course id in slot 1.
                    object[] Id = new object[2];
                    object[] IDv = new object[2];
                    Id[0] = "StudId";
                    Id[1] = "CourseId";

                    // Link rows are written only when exactly one StudentReg row was inserted.
                    // Each comma-separated id becomes one row. For example, "4,9" writes (ID,4)
                    // and (ID,9) to StudentSubject. The SaveData results are not checked.
                    if (iReturn == 1)
                    {
                        if (subjectID != "")
                        {
                            subjectID = this.val.RemoveLastComa(subjectID);
                            idarr = subjectID.Split(splitchar);

                            for (int ctrid = 0; ctrid < idarr.Length; ctrid++)
                            {
                                IDv[0] = ID;
                                IDv[1] = Convert.ToInt32(idarr[ctrid]);
                                int S_es = dbsync.SaveData("StudentSubject", Id, IDv, 1);
                            }
                        }

                        if (courseID != "")
                        {
                            courseID = this.val.RemoveLastComa(courseID);
                            idarrCourse = courseID.Split(splitchar);

                            for (int ctrid = 0; ctrid < idarrCourse.Length; ctrid++)
                            {
                                IDv[0] = ID;
                                IDv[1] = Convert.ToInt32(idarrCourse[ctrid]);
                                int Cou_es = dbsync.SaveData("StudentCourse", Id, IDv, 1);
                            }
                        }
                    }
                }
                else
                {
                    return 0;
                }
            }

            if (this.repeatRegNo == false)
                return 1;
            else
                return 2;
        }
        #endregion

        #region Save Photo

        /// <summary>
        /// Stores the student's photo in two places: through newCon.insertImage, and as a JPEG file
        /// named after the student id.
        /// </summary>
        private void savePhoto(int studID)
        {
            photopath = Class.ControlClass.getStudentPhotosPath + "\\";
            // For a registered student whose photo was cleared, the default photo from the images
            // path is stored through insertImage. Any error there is ignored.
            if (isreg)
            {
                if (this.strClearPhoto == "ClearPhoto")
                {
                    try
                    {
                        this.newCon.insertImage(studID, Class.ControlClass.getImagesPath + "DefaultPhoto.jpg");
                    }
                    catch (Exception exp)
                    {
                    }
                }
            }
            // A browsed file is passed to insertImage by path when one was chosen. If that call
            // throws, the method returns before the JPEG below is written.
            if (imgSource == "Browse")
            {
                try
                {
                    if (openStudPhoto.FileName != "")
                    {
                        this.newCon.insertImage(studID, openStudPhoto.FileName);
                    }
                }
                catch (Exception exp)
                {
                    return;
                }
            }
            // pb_snap.Image must hold an image here, or the Bitmap constructor throws. Saving
            // replaces an existing file of the same name.
            if (imgSource == "WebCam" || imgSource == "Browse" || this.strClearPhoto == "ClearPhoto")
            {
                string photopath1 = Class.ControlClass.getStudentPhotosPath + System.IO.Path.DirectorySeparatorChar;
                // The shown image (from the webcam, the file or, once cleared, the default) is copied
                // into a new Bitmap before saving. The file is named after the student id; the
                // identity card (IdentityForm) reads it.
                System.Drawing.Bitmap bmap = new System.Drawing.Bitmap(this.pb_snap.Image);
                // For example, studID 57 is written as 57.jpg in the student photos folder.
                bmap.Save(photopath1 + studID + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg);
                bmap.Dispose();
            }
        }
        #endregion

        #region Other Events

        /// <summary>
        /// Builds three equality conditions on FName, MName and LName from the trimmed text boxes.
        /// An empty middle-name box is compared as an empty string, not ignored. saveStudent reads
        /// Tables[0] of the result, so the returned set must contain at least one table.
        /// </summary>
        DataSet checkStudNameExists()
        {
            object[] Column = new object[1];
            object[] Column1 = new object[1];
            object[] ChkOperator = new object[3];
            object[] CheckColumn = new object[3];
            object[] CheckValue = new object[3];

            Column[0] = "FName";
            Column1[0] = "FName";
            ChkOperator[0] = "=";
            ChkOperator[1] = "=";
            ChkOperator[2] = "=";
            CheckColumn[0] = "FName";
            CheckColumn[1] = "MName";
            CheckColumn[2] = "LName";
            CheckValue[0] = txtFName.Text.Trim();
            CheckValue[1] = txtMName.Text.Trim();
            CheckValue[2] = txtLName.Text.Trim();

            DataSet ds1 = new DataSet();
            ds1 = GetData.GetDataAsOutByCondition("StudentReg", Column, Column1, 1, 2, CheckColumn, CheckValue, ChkOperator);
            return ds1;
        }

        #endregion

        #region Courselist

        /// <summary>
        /// Header clicks (RowIndex -1) are ignored. A click in column 0 flips the tick in dgSubject
        /// using EditedFormattedValue, which is the value the user currently sees. Unticking also
        /// unticks chkAll, and bSubjectByClick is true only while that change is made.
        /// </summary>
        private void dgCourse_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == -1)
                return;

            int iRow = e.RowIndex;

            if (e.ColumnIndex == 0)
            {
                string val = this.dgSubject.Rows[iRow].Cells[0].EditedFormattedValue.ToString();

                try
                {
                    if (val == "False")
                    {
                        this.dgSubject.Rows[iRow].Cells[0].Value = true;
                    }
                    else
                    {
                        this.dgSubject.Rows[iRow].Cells[0].Value = false;
                        this.bSubjectByClick = true;
                        this.chkAll.Checked = false;
                        this.bSubjectByClick = false;
                    }
                }
                catch (Exception ex)
                {
                    iRow = dgSubject.CurrentRow.Index;
                }
            }
        }

        #endregion

        #region SetFields

        /// <summary>
        /// Loads the student whose id is in ID into the form. gdvCourse must already hold its rows,
        /// with the tick in column 0, the id in column 1 and IsCourseLevel, Fees and MonthlyFees
        /// columns. It starts by zeroing every fee box and static total, so earlier values do not
        /// leak in.
        /// </summary>
        void SetFields()
        {
            this.tempMonthlyFees = 0;
            this.lblFees.Text = "0";
            this.txtTaxAmount.Text = "0";
            this.txtTotalAmount.Text = "0";

            this.fees1 = 0;
            frmStudentRegistrations.fees = 0;
            frmStudentRegistrations.totalamt = 0;
            this.tax1 = 0;
            frmStudentRegistrations.tax = 0;


            // The status buttons are made visible and btnDetails is enabled only when ddlStudent's
            // first entry is selected; other selections leave them as they were.
            if (this.ddlStudent.SelectedIndex == 0)
            {
                this.rdbActive.Visible = true;
                this.rdbInactive.Visible = true;
                this.rdbArchive.Visible = true;
                btnDetails.Enabled = true;
            }

            object[] c = new object[3];
            c[0] = "StudID";
            c[1] = ID;
            c[2] = "*";
            // Fields are read by ItemArray position, which ties them to the table's column layout
            // rather than to the INSERT list; for example, Picture is read at 21 and status at 22.
            // The parent names, state, pincode and remarks are read by column name instead.
            ds = GetData.GetDataAsOut1("StudentReg", c, 2);

            if (ds.Tables[0].Rows.Count != 0)
            {
                this.studID = Convert.ToInt32(ds.Tables[0].Rows[0].ItemArray[0].ToString());
                this.txtFName.Text = ds.Tables[0].Rows[0].ItemArray[1].ToString();
                this.txtMName.Text = ds.Tables[0].Rows[0].ItemArray[2].ToString();
                this.txtLName.Text = ds.Tables[0].Rows[0].ItemArray[3].ToString();

                if (Convert.ToInt16(ds.Tables[0].Rows[0].ItemArray[4]) == 0)
                    this.rdoMail.Checked = true;
                else
                    this.rdoFemail.Checked = true;

                this.txtDOB.Value = Convert.ToDateTime(ds.Tables[0].Rows[0].ItemArray[5]);
                this.txtAddress.Text = ds.Tables[0].Rows[0].ItemArray[6].ToString().Replace("*", "'");
                this.cboCity.Text = ds.Tables[0].Rows[0].ItemArray[7].ToString();
                this.txtContactNo.Text = ds.Tables[0].Rows[0].ItemArray[8].ToString();
                this.txtFMob.Text = ds.Tables[0].Rows[0].ItemArray[9].ToString();
                this.txtMMob.Text = ds.Tables[0].Rows[0].ItemArray[10].ToString();
                this.txtHomeNo.Text = ds.Tables[0].Rows[0].ItemArray[11].ToString();
                this.txtEMail.Text = ds.Tables[0].Rows[0].ItemArray[12].ToString();
                this.cmbCollege.SelectedValue = ds.Tables[0].Rows[0].ItemArray[13].ToString();
                this.txtStream.Text = ds.Tables[0].Rows[0].ItemArray[14].ToString();
                this.txtClass.Text = ds.Tables[0].Rows[0].ItemArray[15].ToString();
                // A JoinDate that is null reads as an empty string, in which case dtJoining keeps
                // its current value.
                if (ds.Tables[0].Rows[0].ItemArray[17].ToString() != "")
                    this.dtJoining.Value = Convert.ToDateTime(ds.Tables[0].Rows[0].ItemArray[17]);
                this.txtReference.Text = ds.Tables[0].Rows[0].ItemArray[18].ToString();
                this.txtRegistrationNo.Text = ds.Tables[0].Rows[0].ItemArray[19].ToString();
                this.strRegNo = this.txtRegistrationNo.Text;
                this.ddlCategory.Text = ds.Tables[0].Rows[0].ItemArray[24].ToString();
                this.ddlHearFrom.Text = ds.Tables[0].Rows[0].ItemArray[25].ToString();
                this.txtSemester.Text = ds.Tables[0].Rows[0].ItemArray[26].ToString();

                txtF_FName.Text = ds.Tables[0].Rows[0]["F_FName"].ToString();
                txtF_MName.Text = ds.Tables[0].Rows[0]["F_MName"].ToString();
                txtF_LName.Text = ds.Tables[0].Rows[0]["F_LName"].ToString();
                txtM_FName.Text = ds.Tables[0].Rows[0]["M_FName"].ToString();
                txtM_MName.Text = ds.Tables[0].Rows[0]["M_MName"].ToString();
                txtM_LName.Text = ds.Tables[0].Rows[0]["M_LName"].ToString();
                cboState.Text = ds.Tables[0].Rows[0]["State"].ToString();
                txtPincode.Text = ds.Tables[0].Rows[0]["Pincode"].ToString();
                txtRemarks.Text = ds.Tables[0].Rows[0]["Remarks"].ToString();


                // Status codes 1, 2 and 3 select active, inactive and archive. Any other value
                // leaves the buttons untouched. A null status throws in Convert.ToInt32.
                if (Convert.ToInt32(ds.Tables[0].Rows[0].ItemArray[22].ToString()) == 1)
                {
                    this.rdbActive.Checked = true;
                }
                else if (Convert.ToInt32(ds.Tables[0].Rows[0].ItemArray[22].ToString()) == 2)
                {
                    this.rdbInactive.Checked = true;
                }
                else if (Convert.ToInt32(ds.Tables[0].Rows[0].ItemArray[22].ToString()) == 3)
                {
                    this.rdbArchive.Checked = true;
                }

                #region Get image to picturebox

                // A null Picture reads as an empty string, so the default photo from the startup
                // folder is shown with defaltImage set and the label reading "Add Photo". The
                // MemoryStream is left open because GDI+ needs the stream for as long as the Image
                // built from it is used.
                string strSmallpic = ds.Tables[0].Rows[0].ItemArray[21].ToString();
                if (strSmallpic != "" && strSmallpic != null)
                {
                    studPhoto = (byte[])ds.Tables[0].Rows[0].ItemArray[21];
                    MemoryStream memoryStream = new MemoryStream(studPhoto);
                    this.pb_snap.Image = Image.FromStream(memoryStream);
                    this.defaltImage = false;
                    this.label33.Text = "Clear Photo";
                }
                else
                {
                    studPhoto = null;
                    string defaltImage_1 = Application.StartupPath + "/DefaultPhoto.jpg";
                    this.pb_snap.Image = new System.Drawing.Bitmap(defaltImage_1);
                    this.defaltImage = true;
                    this.label33.Text = "Add Photo";
                }
                #endregion
            }

            DataSet dbs = new DataSet();
            DataSet dst = new DataSet();
            char[] splitval = { ',' };
            object[] Ch = new object[3];
            Ch[0] = "StudID";
            Ch[1] = ID;
            Ch[2] = "CourseID";
            string courseid = "";
            #region StudentCourse
            // isreg chooses the link tables: StudentCourse and StudentSubject for registered
            // students, the enquiry tables otherwise. The first item of each returned row is taken
            // as an id.
            if (isreg)
            {
                dst = GetData.GetDataAsOut1("StudentCourse", Ch, 2);
            }
            else
                dst = GetData.GetDataAsOut1("StudentEnquiryCourse", Ch, 2);

            if (dst.Tables[0].Rows.Count >= 1)
            {
                for (int ix = 0; ix < dst.Tables[0].Rows.Count; ix++)
                {
                    courseid += dst.Tables[0].Rows[ix].ItemArray[0].ToString() + ",";
                }
            }

            // With no saved courses, the subject grid is unbound and every course is unticked. The
            // fee pass is skipped, so the boxes keep the zeros set at the top.
            if (courseid == "")
            {
                this.dgSubject.DataSource = null;
                for (int ixr = 0; ixr < gdvCourse.Rows.Count; ixr++)
                {
                    this.gdvCourse.Rows[ixr].Cells[0].Value = false;
                }

            }
            else
            {
                courseid = val.RemoveLastComa(courseid);
                courseID = courseid;
                String[] val1 = courseid.Split(splitval);

                for (int ixr = 0; ixr < gdvCourse.Rows.Count; ixr++)
                {
                    // All course ticks are cleared before the saved ones are set, so a previous
                    // selection does not carry over.
                    gdvCourse.Rows[ixr].Cells[0].Value = false;
                }

                // Ids are compared as Int32. For example, saved ids "3,7" tick the course rows
                // whose column 1 holds 3 or 7. A saved id with no matching row is ignored.
                for (int ix = 0; ix < val1.Length; ix++)
                {
                    for (int ixr = 0; ixr < gdvCourse.RowCount; ixr++)
                    {
                        if (Convert.ToInt32(val1[ix]) == Convert.ToInt32(gdvCourse.Rows[ixr].Cells[1].Value))
                        {
                            gdvCourse.Rows[ixr].Cells[0].Value = true;
                        }
                    }
                }

                #region Calculate

                // Course-level pass: each row that is both ticked and IsCourseLevel adds Fees to
                // fees and totalamt, and MonthlyFees to fees_M and totalamt_M. Tax stays 0 here.
                // Ticked course-level rows of 5000 and 3000 give fees = totalamt = 8000. The
                // non-short-circuit & converts both cells on every row.
                frmStudentRegistrations.fees = frmStudentRegistrations.fees_M = 0;
                frmStudentRegistrations.tax = frmStudentRegistrations.tax_M = 0;
                frmStudentRegistrations.totalamt = frmStudentRegistrations.totalamt_M = 0;

                for (int ixc = 0; ixc < gdvCourse.Rows.Count; ixc++)
                {
                    if (Convert.ToBoolean(gdvCourse.Rows[ixc].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[ixc].Cells[0].FormattedValue))
                    {
                        frmStudentRegistrations.fees += Convert.ToInt32(gdvCourse.Rows[ixc].Cells["Fees"].FormattedValue);
                        frmStudentRegistrations.totalamt += Convert.ToInt32(gdvCourse.Rows[ixc].Cells["Fees"].FormattedValue);
                        frmStudentRegistrations.fees_M += Convert.ToInt32(gdvCourse.Rows[ixc].Cells["MonthlyFees"].FormattedValue);
                        frmStudentRegistrations.totalamt_M += Convert.ToInt32(gdvCourse.Rows[ixc].Cells["MonthlyFees"].FormattedValue);
                    }
                }

                this.txtTaxAmount.Text = Convert.ToString(frmStudentRegistrations.tax);
                this.lblFees.Text = Convert.ToString(frmStudentRegistrations.fees);
                this.txtTotalAmount.Text = Convert.ToString(frmStudentRegistrations.totalamt);
                this.txtMonthlyFees.Text = Convert.ToString(frmStudentRegistrations.fees_M);
                this.txtTotalMonthlyAmt.Text = Convert.ToString(frmStudentRegistrations.totalamt_M);
                this.txtMonthlyTaxAmt.Text = Convert.ToString(frmStudentRegistrations.tax_M);
                #endregion

                #region BindSubjecttoCourses
                // dt has six columns: CourseID, Name, Fees, Duration, Course and MonthlyFees. Each
                // row is filled by position from a SubjectCourse row.
                DataTable dt = new System.Data.DataTable();
                dt.Columns.Add("CourseID", System.Type.GetType("System.Int32"));
                dt.Columns.Add("Name", System.Type.GetType("System.String"));
                dt.Columns.Add("Fees", System.Type.GetType("System.Int32"));
                dt.Columns.Add("Duration", System.Type.GetType("System.String"));
                dt.Columns.Add("Course", System.Type.GetType("System.Int32"));
                dt.Columns.Add("MonthlyFees", System.Type.GetType("System.Int32"));
                string chkstr = "0";
                foreach (DataGridViewRow rws in gdvCourse.Rows)
                {
                    if (Convert.ToBoolean(rws.Cells[0].Value) == true)
                        chkstr += rws.Cells[1].Value.ToString() + ",";
                }
                // The subject list comes from the saved course ids, not from the current ticks in
                // gdvCourse, and courseid is placed directly into the IN list.
                this.ds = GetData.getInfo("select * from SubjectCourse where CourseID>0 and Course IN(" + courseid.TrimEnd(',') + ") order by Name", "SubjectCourse");

                for (int ix1 = 0; ix1 < ds.Tables[0].Rows.Count; ix1++)
                {
                    DataRow reds = dt.NewRow();
                    reds[0] = ds.Tables[0].Rows[ix1][0].ToString();

                    DataSet Course = new DataSet();
                    // Each subject row triggers its own Course lookup for the display name, e.g.
                    // "Algebra (Maths)". Rows[0] must exist, or this line throws.
                    Course = GetData.getInfo("Select Name from Course where CourseID=" + Convert.ToInt32(ds.Tables[0].Rows[ix1][4].ToString()), "Course");
                    reds[1] = ds.Tables[0].Rows[ix1][1].ToString() + " (" + Course.Tables[0].Rows[0][0].ToString() + ")";
                    reds[2] = ds.Tables[0].Rows[ix1][2].ToString();
                    reds[3] = ds.Tables[0].Rows[ix1][3].ToString();
                    reds[4] = ds.Tables[0].Rows[ix1][4].ToString();
                    reds[5] = ds.Tables[0].Rows[ix1][5].ToString();
                    dt.Rows.Add(reds);
                }
                // The reads below address dgSubject's column 0 as the tick, with dt's columns
                // following from index 1: 1 is CourseID, 3 is Fees and 6 is MonthlyFees. Hiding 1
                // and 3 to 6 leaves the tick and the name visible.
                this.dgSubject.DataSource = dt;
                this.dgSubject.Columns[1].Visible = false;
                this.dgSubject.Columns[3].Visible = false;
                this.dgSubject.Columns[4].Visible = false;
                this.dgSubject.Columns[5].Visible = false;
                this.dgSubject.Columns[6].Visible = false;

                #endregion

                object[] Cha = new object[3];
                Cha[0] = "StudID";
                Cha[1] = ID;
                Cha[2] = "CourseID";

                string subid = "";
                if (isreg)
                {
                    dbs = GetData.GetDataAsOut1("StudentSubject", Cha, 2);
                }
                else
                    dbs = GetData.GetDataAsOut1("StudentEnquirySubject", Cha, 2);
                if (dbs.Tables[0].Rows.Count >= 1)
                {
                    for (int ix = 0; ix < dbs.Tables[0].Rows.Count; ix++)
                    {
                        subid += dbs.Tables[0].Rows[ix].ItemArray[0].ToString() + ",";
                    }
                }
                // With no saved subjects the method ends here, keeping the course-level totals and
                // leaving the newly bound subject rows unticked.
                if (subid == "")
                    return;

                subid = val.RemoveLastComa(subid);
                courseID = subid;
                String[] valsid = subid.Split(splitval);
                // registeredsubjects keeps the saved subject ids as strings.
                this.registeredsubjects = valsid;

                // Every subject tick is cleared first, so only the saved subjects end up ticked.
                for (int ix = 0; ix < this.dgSubject.Rows.Count; ix++)
                {
                    this.dgSubject.Rows[ix].Cells[0].Value = false;
                }
                for (int ix = 0; ix < valsid.Length; ix++)
                {
                    for (int ixr = 0; ixr < this.dgSubject.RowCount; ixr++)
                    {
                        if (Convert.ToInt32(valsid[ix]) == Convert.ToInt32(this.dgSubject.Rows[ixr].Cells[1].Value))
                        {
                            this.dgSubject.Rows[ixr].Cells[0].Value = true;
                            // Monthly Fees Calculation
                            if (dgSubject.Rows[ixr].Cells[3].Value.ToString() != "0")
                            {
                                fees1 = Convert.ToInt32(this.dgSubject.Rows[ixr].Cells["Fees"].FormattedValue);

                                #region Course
                                for (int ixc = 0; ixc < gdvCourse.Rows.Count; ixc++)
                                {
                                    if (Convert.ToBoolean(gdvCourse.Rows[ixc].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[ixc].Cells[0].FormattedValue) & Convert.ToInt32(dgSubject.Rows[ixr].Cells["Course"].FormattedValue) == Convert.ToInt32(gdvCourse.Rows[ixc].Cells[1].FormattedValue))
                                    {
                                        fees1 = 0;
                                    }
                                }
                                #endregion

                                tax1 = Convert.ToSingle((fees1 * this.taxrate) / 100.0);

                                this.lblFees.Text = Convert.ToString(Convert.ToInt32(this.lblFees.Text) + fees1);
                                this.txtTaxAmount.Text = Convert.ToString(Convert.ToSingle(this.txtTaxAmount.Text.Trim()) + tax1);
                                this.txtTotalAmount.Text = Convert.ToString(Convert.ToSingle(this.lblFees.Text.Trim()) + Convert.ToSingle(this.txtTaxAmount.Text.Trim()));
                                // The static fees, tax and totalamt are read back from the boxes,
                                // so they always match what is displayed after each subject.
                                frmStudentRegistrations.fees = Convert.ToInt32(this.lblFees.Text.Trim());
                                frmStudentRegistrations.tax = Convert.ToSingle(this.txtTaxAmount.Text.Trim());
                                frmStudentRegistrations.totalamt = Convert.ToSingle(this.txtTotalAmount.Text.Trim());
                                tempFullCourseFees = Convert.ToInt32(lblFees.Text);
                            }
                            else//Monthly
                            {
                                // A monthly subject adds its column-6 MonthlyFees to
                                // tempMonthlyFees. The monthly box shows that sum plus the
                                // course-level fees_M.
                                tempMonthlyFees += Convert.ToInt32(dgSubject.Rows[ixr].Cells[6].Value);
                                txtMonthlyFees.Text = (tempMonthlyFees + frmStudentRegistrations.fees_M).ToString();

                                // Monthly tax applies only to subject monthly fees.
                                // Convert.ToInt32 rounds to the nearest whole number, with halves
                                // going to even, so 1255 at rate 18 (225.9) gives 226. This writes
                                // the static tax and totalamt, replacing any one-time values set
                                // above.
                                frmStudentRegistrations.tax = Convert.ToInt32((tempMonthlyFees * this.taxrate) / 100.0);
                                frmStudentRegistrations.tax = Convert.ToInt32(Math.Round(Convert.ToDouble(frmStudentRegistrations.tax)));

                                if (frmStudentRegistrations.tax == -1)
                                    frmStudentRegistrations.tax = 0;
                                txtMonthlyTaxAmt.Text = Convert.ToString(frmStudentRegistrations.tax);
                                frmStudentRegistrations.totalamt = Convert.ToInt32(frmStudentRegistrations.tax + tempMonthlyFees);
                                // The monthly total shown is subject fees plus their tax, plus the
                                // course-level totalamt_M, plus optionalfeesamount.
                                txtTotalMonthlyAmt.Text = Convert.ToString(frmStudentRegistrations.totalamt + frmStudentRegistrations.totalamt_M + optionalfeesamount);
                            }
                        }
                    }
                }
            }
            #endregion
        }

        #endregion
    }
}
