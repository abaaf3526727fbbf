/*
 * Event handlers for the student registration form: date checks, the identity-card selection grid,
 * the document attachment tab and the ID-card design options. For identity cards, a radio filter
 * fills cmbStudentForIcard and sets iId_Wise, Go fills dgvCheckList, and a header checkbox added
 * by show_chkBox toggles every row. The bIsBySystem flag is raised around changes the code makes
 * itself, so the grid and header handlers do not react to them. For attachments, Browse loads an
 * image of at most 300 KB into img, bImgDoc, sSize and sImageName, and Add copies these fields
 * into a new dgvAttachment row. Save passes the whole grid to Attached_Document_I, and picking a
 * student reloads the grid from Attached_Documents. The design buttons store colours and fonts in
 * fields and reapply the stripe layout through rdbNone_CheckedChanged.
 */
#region Namespaces

using System;
using System.IO;
using System.Data;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;
using System.Drawing.Printing;

#endregion

namespace VELLENO.Forms
{
    public partial class frmStudentRegistrations : Form
    {

        #region Button Events
        /// <summary>
        /// dtRestrictDate must be set before funRstrictDate is called, since the call takes no
        /// argument; only a "futureDate" result resets the picker to a fixed default date and shows
        /// the warning.
        /// </summary>
        private void txtDOB_Leave(object sender, EventArgs e)
        {
            dtRestrictDate = txtDOB.Value;
            string str = funRstrictDate();
            if (str == "futureDate")
            {
                DateTime dtdob = DateTime.Parse("1-1-1953");

                txtDOB.Value = dtdob;
                Class.getSettings.Message_Warning("Date of birth not be future date.");

            }
        }

        private void dtJoining_Leave(object sender, EventArgs e)
        {
            // Same check as for date of birth, but a future joining date is reset to today's date.
            dtRestrictDate = dtJoining.Value;
            string str = funRstrictDate();
            if (str == "futureDate")
            {
                dtJoining.Value = System.DateTime.Now.Date;
                Class.getSettings.Message_Warning("Registration date can not be future date");

            }
        }
        #endregion

        #region Identity

        private void button1_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Shared handler for the three filter radio buttons. It reloads the combo with students,
        /// batches or courses and records the choice in iId_Wise as 1, 2 or 3, which
        /// studentSearchForICard passes on. With none checked, the combo and iId_Wise stay as they
        /// were.
        /// </summary>
        private void IdentitySearchFilter(object sender, EventArgs e)
        {
            if (rdbStudentwise.Checked)
            {
                fillstudentnamesCombo(cmbStudentForIcard);
                lblICard.Text = "Student Name";
                iId_Wise = 1;
            }
            else if (rdbBatchwise.Checked)
            {
                GetData.Fillcombo(cmbStudentForIcard, "Batch", "BatchName", "nBatchId", true, "BatchName");
                lblICard.Text = "Batch Name";
                iId_Wise = 2;
            }
            else if (rdbCoursewise.Checked)
            {
                GetData.Fillcombo(cmbStudentForIcard, "Course", "Name", "CourseId", true, "Name");
                lblICard.Text = "Course Name";
                iId_Wise = 3;
            }
        }

        private void cmbStudentForIcard_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Any new selection invalidates the listed rows, so the grid is emptied and Print
            // stays disabled until Go is pressed again.
            if (cmbStudentForIcard.SelectedIndex >= 0)
            {
                if (!bIsBySystem)
                {
                    // The header checkbox exists only after show_chkBox has added it. It is
                    // cleared under bIsBySystem so checkboxHeader_CheckedChanged does not write to
                    // every row.
                    if (dgvCheckList.Controls.ContainsKey("checkboxHeader"))
                    {
                        CheckBox ch = (CheckBox)dgvCheckList.Controls.Find("checkboxHeader", false)[0];
                        bIsBySystem = true;
                        ch.Checked = false;
                        bIsBySystem = false;
                    }
                }
                dgvCheckList.Rows.Clear();
                lblCheckCount.Text = "";
                btnPrint.Enabled = false;
            }
        }

        private void studentSearchForICard()
        {
            Class.cClass oClass = new Class.cClass();
            int iSelectedId = 0;
            // Index 0 is treated as no selection, so the first combo item sends id 0 together with
            // the iId_Wise mode.
            if (cmbStudentForIcard.SelectedIndex > 0)
                iSelectedId = Convert.ToInt32(cmbStudentForIcard.SelectedValue);
            oClass.Fill_StudentForICard(dgvCheckList, iId_Wise, iSelectedId, dtpFromDate, dtpToDate, chkDate);
        }

        private void show_chkBox()
        {
            // Row index -1 gives the header cell of column 0. The checkbox is placed a quarter of
            // the column width in from its left edge and 3 pixels from the top.
            Rectangle headerCellLocation = dgvCheckList.GetCellDisplayRectangle(0, -1, true);
            headerCellLocation.Y = 3;
            headerCellLocation.X = headerCellLocation.Location.X + headerCellLocation.Width / 4;
            CheckBox checkboxHeader = new CheckBox();
            // Other handlers look the control up by this exact name and take element [0], so they
            // assume it has already been added.
            checkboxHeader.Name = "checkboxHeader";
            checkboxHeader.CheckState = CheckState.Unchecked;
            checkboxHeader.Size = new Size(18, 18);

            checkboxHeader.Location = headerCellLocation.Location;
            checkboxHeader.BackColor = dgvCheckList.ColumnHeadersDefaultCellStyle.BackColor;
            checkboxHeader.CheckedChanged += new EventHandler(checkboxHeader_CheckedChanged);

            dgvCheckList.Controls.Add(checkboxHeader);
        }

        private void checkboxHeader_CheckedChanged(object sender, EventArgs e)
        {
            // RefreshEdit before and after makes the cell being edited show the values written in
            // the loop.
            dgvCheckList.RefreshEdit();
            CheckBox checkbox = (CheckBox)dgvCheckList.Controls.Find("checkboxHeader", true)[0];
            if (!bIsBySystem)
            {
                for (int i = 0; i < dgvCheckList.RowCount; i++)
                {
                    // bIsBySystem is raised around each write. dgvCheckList_CellValueChanged still
                    // recounts, but it does not push the header state back while the loop runs.
                    bIsBySystem = true;
                    dgvCheckList.Rows[i].Cells[0].Value = checkbox.Checked;
                    bIsBySystem = false;
                }
            }
            dgvCheckList.RefreshEdit();
        }

        private void dtpFromDate_ValueChanged(object sender, EventArgs e)
        {
        }

        private void dtpToDate_ValueChanged(object sender, EventArgs e)
        {
        }

        private void btnImport_Click(object sender, EventArgs e)
        {
            // The import form runs modally, so this handler waits until it is dismissed.
            frmImportStudentDetails Import = new frmImportStudentDetails();
            Import.ShowDialog();
            Import.Close();

        }

        private void btnCollageDel_Click(object sender, EventArgs e)
        {
            // Deleting needs the delete permission and a Yes to the confirmation.
            if (!Class.getSettings.bIsDelete_UP)
            {
                Class.getSettings.Message_UserPermission("Delete");
                return;
            }
            int iRes = 0;
            DialogResult dr = Class.getSettings.Message_Confirmation("Do you want to delete this college name?");
            if (dr == DialogResult.Yes)
            {
                iRes = dbsync.deleteQuery("delete * from CollegeDetails where nColID=" + Convert.ToInt32(cmbCollege.SelectedValue));
                // A result of 1 is taken as success. Students pointing at the removed college then
                // get CollegeID 0 so they no longer reference it.
                if (iRes == 1)
                {
                    iRes = dbsync.Myquery("update StudentReg set CollegeID=0 where CollegeID=" + Convert.ToInt32(cmbCollege.SelectedValue));
                    Class.getSettings.Message_Success_Info("College deleted successfully.");
                    // DataSource is cleared first because a WinForms combo does not allow
                    // Items.Clear while it is data-bound.
                    cmbCollege.DataSource = null;
                    cmbCollege.Items.Clear();
                    GetData.Fillcombo(cmbCollege, "CollegeDetails", "ColName", "nColId", false, "");
                    cmbCollege.Refresh();

                }
                else
                {
                }
            }
        }

        private void RegistrationNo_Last10()
        {
            // Binds the ten most recent non-empty registration numbers, newest StudId first, so
            // the user can see recent numbers.
            DataSet dsRegNo = GetData.getInfo("SELECT TOP 10 RegistrationNumber FROM StudentReg WHERE RegistrationNumber<>'' AND RegistrationNumber IS NOT NULL ORDER BY StudId DESC", "StudentReg");
            cboLastRegNo.DataSource = dsRegNo.Tables[0];
            cboLastRegNo.DisplayMember = "RegistrationNumber";
        }

        private void btnRegNo_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Select-all for the subject grid, skipped while bSubjectByClick is set. Only rows whose
        /// course has IsCourseLevel false are changed.
        /// </summary>
        private void chkAll_CheckedChanged(object sender, EventArgs e)
        {
            DataRow[] dr = null;
            DataRow[] drSub = null;
            int iCourseId = 0;
            if (!bSubjectByClick)
            {
                for (int i = 0; i < dgSubject.Rows.Count; i++)
                {
                    // A blank Course cell leaves iCourseId at the previous row's value, or 0 for
                    // the first row.
                    if (!string.IsNullOrEmpty(dgSubject.Rows[i].Cells["Course"].FormattedValue.ToString()))
                        iCourseId = Convert.ToInt32(dgSubject.Rows[i].Cells["Course"].FormattedValue);
                    dr = dsCourse.Tables[0].Select("CourseId=" + iCourseId);
                    if (dr.Length > 0)
                        if (!Convert.ToBoolean(dr[0]["IsCourseLevel"]))
                        {
                            // A row is skipped only when select-all is checked and the row is
                            // already checked. Otherwise the column-0 click handler runs as if the
                            // user clicked, and the cell is then forced to match chkAll. For
                            // example, unchecking chkAll clicks and clears every eligible row.
                            if (!(chkAll.Checked & Convert.ToBoolean(dgSubject.Rows[i].Cells[0].FormattedValue)))
                            {
                                dgCourse_CellClick(dgSubject, new DataGridViewCellEventArgs(0, i));
                                if (chkAll.Checked)
                                    dgSubject.Rows[i].Cells[0].Value = true;
                                else if (!chkAll.Checked)
                                    dgSubject.Rows[i].Cells[0].Value = false;
                            }
                        }
                }
            }
        }

        /// <summary>
        /// Same select-all logic for the course grid, guarded by bCourseByClick and using
        /// gdvCourse_CellClick for each row.
        /// </summary>
        private void chkAllCourse_CheckedChanged(object sender, EventArgs e)
        {
            if (!bCourseByClick)
            {
                for (int i = 0; i < gdvCourse.Rows.Count; i++)
                {
                    if (!(chkAllCourse.Checked & Convert.ToBoolean(gdvCourse.Rows[i].Cells[0].FormattedValue)))
                    {
                        gdvCourse_CellClick(gdvCourse, new DataGridViewCellEventArgs(0, i));
                        if (chkAllCourse.Checked)
                            gdvCourse.Rows[i].Cells[0].Value = true;
                        else if (!chkAllCourse.Checked)
                            gdvCourse.Rows[i].Cells[0].Value = false;
                    }
                }
            }
        }

        private void chkDate_CheckedChanged(object sender, EventArgs e)
        {
            // The registration-date range only takes part in the search when chkDate is ticked.
            if (chkDate.Checked)
                gbRegistrationDate.Enabled = true;
            else
                gbRegistrationDate.Enabled = false;
        }

        /// <summary>
        /// Applies the stripe style with oBGColor. One stripe colours the top label and the swatch.
        /// Background colours the panel and all three labels. Two stripes colour both labels and
        /// the swatch but leave the panel transparent.
        /// </summary>
        private void rdbNone_CheckedChanged(object sender, EventArgs e)
        {
            if (rdb1Stripe.Checked)
            {
                // Everything is reset to transparent first, so the bottom label loses any colour
                // from an earlier style.
                pnlColorICard.BackColor = lblColor.BackColor = lblBottom.BackColor = lblTop.BackColor = Color.Transparent;
                lblTop.BackColor = lblColor.BackColor = oBGColor;
            }
            else if (rdbBackground.Checked)
            {
                pnlColorICard.BackColor = lblTop.BackColor = lblBottom.BackColor = lblColor.BackColor = oBGColor;

            }
            else if (rdb2Stripe.Checked)
            {
                pnlColorICard.BackColor = Color.Transparent;
                lblTop.BackColor = lblBottom.BackColor = lblColor.BackColor = oBGColor;

            }
        }

        private void dtpValidUpto_ValueChanged(object sender, EventArgs e)
        {
            // Dates before today are pushed forward to the current date.
            if (dtpValidUpto.Value.Date < System.DateTime.Now.Date)
            {
                dtpValidUpto.Value = System.DateTime.Now;
            }
        }

        private void chkValidUpto_CheckedChanged(object sender, EventArgs e)
        {
            if (chkValidUpto.Checked)
                dtpValidUpto.Enabled = true;
            else
                dtpValidUpto.Enabled = false;
        }

        private void dgvCheckList_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Only value changes in column 0 of real rows are counted. The header row has index
            // -1.
            if (e.RowIndex >= 0)
            {
                if (e.ColumnIndex == 0)
                {
                    int iCell = 0;
                    // Recounts checked rows on every change. For example, 4 of 5 checked gives
                    // "Total 4 Student(s) Select ".
                    for (int iC = 0; iC < dgvCheckList.Rows.Count; iC++)
                    {
                        if (Convert.ToBoolean(dgvCheckList.Rows[iC].Cells[0].FormattedValue))
                            iCell = iCell + 1;
                    }
                    lblCheckCount.Text = "Total " + iCell + " Student(s) Select ";
                    if (!bIsBySystem)
                    {
                        CheckBox ch = (CheckBox)dgvCheckList.Controls.Find("checkboxHeader", false)[0];
                        // The header is unchecked unless every row is checked. With 5 of 5 rows
                        // checked, it is set instead.
                        if ((iCell != dgvCheckList.Rows.Count) | dgvCheckList.Rows.Count == 0)
                        {
                            bIsBySystem = true;
                            ch.Checked = false;
                            bIsBySystem = false;
                        }
                        else if (iCell == dgvCheckList.Rows.Count | dgvCheckList.Rows.Count != 0)
                        {
                            bIsBySystem = true;
                            ch.Checked = true;
                            bIsBySystem = false;
                        }
                    }
                }
            }
        }

        private void dgvCheckList_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            // Committing at once makes a checkbox click raise CellValueChanged straight away,
            // instead of only when the cell leaves edit mode.
            if (dgvCheckList.IsCurrentCellDirty)
            {
                dgvCheckList.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        private void btnGo_Click(object sender, EventArgs e)
        {
            if (!bIsBySystem)
            {
                // Clears the header before searching, so the new rows start with no stale
                // select-all state. This needs the header checkbox to be present.
                CheckBox ch = (CheckBox)dgvCheckList.Controls.Find("checkboxHeader", false)[0];
                bIsBySystem = true;
                ch.Checked = false;
                bIsBySystem = false;
            }
            lblCheckCount.Text = "";
            studentSearchForICard();
            // Print is enabled only when the search returned at least one row.
            if (dgvCheckList.Rows.Count > 0)
                btnPrint.Enabled = true;
            else
                btnPrint.Enabled = false;
        }

        #endregion

        #region Attacments

        private void btnAttachment_Click(object sender, EventArgs e)
        {
            // Opens the attachment form as a non-modal child of the same MDI parent.
            frmAttach_Documents objAttach = new frmAttach_Documents();
            objAttach.MdiParent = MdiParent;
            objAttach.Show();
        }
        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            // FileName is cleared so the dialog does not suggest the file from the previous run.
            ofdDocument.FileName = "";
            if (ofdDocument.ShowDialog() == DialogResult.OK)
            {
                string sFlsName = ofdDocument.FileName;
                if (!string.IsNullOrEmpty(sFlsName))
                {
                    System.IO.FileInfo fi = new System.IO.FileInfo(ofdDocument.FileName);
                    long bytes = fi.Length;
                    // The cast applies to bytes before the integer division, so KB is rounded
                    // down. For example, 204800 bytes gives "200 KB".
                    int kbytes = (int)bytes / 1024;
                    sSize = string.Format("{0} KB", kbytes);
                    #region File Size Checking - 300 kb
                    // 307200 bytes is 300 × 1024, which matches the limit named in the message.
                    if (bytes > 307200)
                    {
                        Class.getSettings.Message_Warning("The size of the selected document is too big (" + sSize + "). Documents upto size 300kb are allowed.");
                    }
                    #endregion
                    else
                    {
                        txtSourcePath.Text = Path.GetFileName(ofdDocument.FileName);
                        sImageName = txtSourcePath.Text;
                        // The previously loaded image is disposed before it is replaced.
                        if (img != null)
                            img.Dispose();
                        // The image is built from an in-memory copy of the file, so the file
                        // itself is not held open by the Image.
                        img = System.Drawing.Image.FromStream(new MemoryStream(File.ReadAllBytes(sFlsName)));
                        // bImgDoc and sSize are the values btnAdd_Click copies into the new grid
                        // row.
                        bImgDoc = imageToByteArray(img);
                        btnAdd.Enabled = true;
                        btnAdd.Focus();
                    }
                }
            }
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            #region Validate Combo Boxes
            // Index 0 of both combos counts as nothing chosen.
            if (cboStudentName.SelectedIndex <= 0)
            {
                Class.getSettings.Message_Warning("Please Select Student Name.");
                cboStudentName.Focus();
            }
            else if (cboDocumentType.SelectedIndex <= 0)
            {
                Class.getSettings.Message_Warning("Please Select Document Type.");
                cboDocumentType.Focus();
            }
            #endregion
            else
            {
                // Convert.ToInt16 requires the document type id to fit in a short.
                iDoc_Id = Convert.ToInt16(cboDocumentType.SelectedValue);
                sDoc_Type = cboDocumentType.Text;
                #region Validate Image
                if (string.IsNullOrEmpty(txtSourcePath.Text.Trim()))
                {
                    Class.getSettings.Message_Warning("Please Select Document Image.");
                    btnBrowse.Focus();
                    return;
                }
                #endregion
                // Duplicates are detected by file name only, not by content, and the user may
                // still add one after confirming.
                if (IsFileInGrid("imagename", sImageName))
                {
                    if (Class.getSettings.Message_Confirmation("This Document Image has already been uploaded.\nAre you sure you want to add it again?") == DialogResult.No)
                        return;
                }
                // At 15 rows no row is added and the inputs are cleared, so the user can only
                // save.
                if (dgvAttachment.Rows.Count >= 15)
                {
                    Class.getSettings.Message_Warning("Cannot add more than 15 documents for one student.");
                    Clear_Add();
                    btnSave.Focus();
                }
                else
                {
                    // Column order: srno placeholder, doc id, type text, formatted date, image
                    // name, image bytes, size text, the View and Remove button labels, and the raw
                    // date. fillAttachmentGrid adds rows in the same order.
                    dgvAttachment.Rows.Add(0, iDoc_Id, sDoc_Type, dtpSubmissionDate.Value.Date.ToString(Class.getSettings.s_sDateFormat), sImageName, bImgDoc, sSize, "View", "Remove", dtpSubmissionDate.Value.Date);
                    dgvSrNo();
                    Clear_Add();
                }
            }
        }

        private void Clear_Add()
        {
            // Resets the inputs for the next document. sImageName, bImgDoc and sSize keep their
            // values, and Add stays disabled until Browse succeeds again.
            if (cboDocumentType.Items.Count > 0)
                cboDocumentType.SelectedIndex = 0;
            txtSourcePath.Text = "";
            btnAdd.Enabled = false;

        }

        private void dgvSrNo()
        {
            // Renumbers srno from 1 to n after every add or remove, so gaps never remain.
            for (int x = 1; x <= dgvAttachment.Rows.Count; x++)
            {
                dgvAttachment.Rows[x - 1].Cells["srno"].Value = x;
            }
        }

        private void dgvAttachment_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                #region Remove
                // Buttons are identified by the column names "remove" and "view". A click on any
                // other column does nothing.
                if (dgvAttachment.Rows[e.RowIndex].Cells[e.ColumnIndex].OwningColumn.Name == "remove")
                {
                    dgvAttachment.Rows.RemoveAt(e.RowIndex);
                    dgvSrNo();
                }
                #endregion
                #region View
                else if (dgvAttachment.Rows[e.RowIndex].Cells[e.ColumnIndex].OwningColumn.Name == "view")
                {
                    // The image column's formatted value is cast to Image and kept in imgTemp for
                    // viewImage.
                    Object objImage = dgvAttachment.Rows[e.RowIndex].Cells["image"].FormattedValue;
                    imgTemp = (System.Drawing.Image)objImage;
                    viewImage();
                }
                #endregion
            }
        }

        private void setPanel()
        {
            // The preview panel covers pnlMain exactly. The picture box has a fixed size and is
            // offset 10 and 20 pixels inside it.
            pnlViewImage.Size = new Size(pnlMain.Width, pnlMain.Height);
            pnlViewImage.Location = new Point((pnlMain.Location.X), (pnlMain.Location.Y));
            pbDocument.Size = new System.Drawing.Size(797, 1099);
            pbDocument.Location = new Point(pnlViewImage.Location.X + 10, pnlViewImage.Location.Y + 20);

        }

        private void lnkClose_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            pnlViewImage.Visible = false;
        }

        /// <summary>
        /// Resets the whole attachment tab: inputs, ids, grid, selected student and preview.
        /// </summary>
        private void Clear_Attachment()
        {
            Clear_Add();
            iStud_Id = 0;
            iDoc_Id = 0;
            dgvAttachment.Rows.Clear();
            // Setting index 0 raises cboStudentName_SelectedIndexChanged, which clears the tab
            // again.
            if (cboStudentName.Items.Count > 0)
                cboStudentName.SelectedIndex = 0;
            cboStudentName.Focus();
            pnlViewImage.Visible = false;
            pbDocument.Image = null;
        }

        private bool IsFileInGrid(string sColName, string sValue)
        {
            bool bIsExist = false;
            for (int i = 0; i < dgvAttachment.Rows.Count; i++)
            {
                // Compares trimmed file names against the imagename column and stops at the first
                // match.
                if (sValue.Trim() == dgvAttachment.Rows[i].Cells["imagename"].FormattedValue.ToString().Trim())
                {
                    bIsExist = true;
                    break;
                }
            }
            return bIsExist;
        }

        private void btnSave_Attachment_Click(object sender, EventArgs e)
        {
            // Saving is allowed with either the add or the edit permission.
            if (!Class.getSettings.bIsAdd_UP & !Class.getSettings.bIsEdit_UP)
            {
                Class.getSettings.Message_UserPermission("Add Or Edit");
                return;
            }

            // With an empty grid, the warning names the first step the user has not done yet.
            if (dgvAttachment.Rows.Count == 0)
            {
                if (cboStudentName.SelectedIndex <= 0)
                    Class.getSettings.Message_Warning("Please Select Student Name.");
                else if (cboDocumentType.SelectedIndex <= 0)
                    Class.getSettings.Message_Warning("Please select a document Type.");
                else if (string.IsNullOrEmpty(txtSourcePath.Text))
                    Class.getSettings.Message_Warning("Please select a document to upload.");
                else
                    Class.getSettings.Message_Warning("Please Click on Add Button.");
                cboStudentName.Focus();
                return;
            }
            // Without a selected student, iStud_Id keeps the value set by an earlier selection.
            if (cboStudentName.SelectedIndex > 0)
                iStud_Id = Convert.ToInt32(cboStudentName.SelectedValue);

            oClass = new Class.cClass();
            // The whole grid, with the image bytes in each row, is handed over for storage under
            // this student.
            if (oClass.Attached_Document_I(dgvAttachment, iStud_Id))
            {
                Class.getSettings.Message_Success_Info("Document Images Saved Successfully.");
                Clear_Attachment();
                // In update mode, a successful save returns to the first tab.
                if (m_Isupdate == true)
                {
                    tabControl1.SelectedIndex = 0;
                }
            }
            else
                Class.getSettings.Message_Error("Error In Saving Document Images.");
        }

        private void cboStudentName_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is the no-student entry, so picking it clears the tab instead of loading.
            if (cboStudentName.SelectedIndex > 0)
            {
                iStud_Id = Convert.ToInt32(cboStudentName.SelectedValue);
                fillAttachmentGrid();
            }
            else
                Clear_Attachment();
        }

        private void fillAttachmentGrid()
        {
            dgvAttachment.Rows.Clear();
            // sStringFormat is inserted into FORMAT to produce the SubDate column alongside the
            // raw SubmissionDate.
            sSQL = "SELECT *,FORMAT(SubmissionDate,'" + sStringFormat + "') AS SubDate FROM Attached_Documents WHERE StudId=" + iStud_Id;
            DataSet ds = new DataSet();
            ds = GetData.getInfo(sSQL, "Attached_Documents");
            if (ds.Tables[0].Rows.Count > 0)
            {
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    iDoc_Id = Convert.ToInt16(ds.Tables[0].Rows[i]["Doc_Id"]);
                    // Each document type name is fetched with its own query by Doc_Id, once per
                    // attachment row.
                    sDoc_Type = GetData.getInfo("SELECT Doc_Type FROM Document_Type WHERE Doc_Id=" + iDoc_Id);
                    sImageName = ds.Tables[0].Rows[i]["Image_Name"].ToString();
                    // A null image column leaves bImgDoc empty for that row.
                    if (ds.Tables[0].Rows[i]["Image_Document"] != System.DBNull.Value)
                        bImgDoc = (byte[])ds.Tables[0].Rows[i]["Image_Document"];
                    else
                        bImgDoc = null;
                    sSize = ds.Tables[0].Rows[i]["Image_Size"].ToString();
                    // Rows are added in the same column order as btnAdd_Click, so saved and newly
                    // added documents look alike.
                    DateTime dtSubDate = Convert.ToDateTime(ds.Tables[0].Rows[i]["SubmissionDate"]);
                    dgvAttachment.Rows.Add(0, iDoc_Id, sDoc_Type, dtSubDate.ToString(Class.getSettings.s_sDateFormat), sImageName, bImgDoc, sSize, "View", "Remove", dtSubDate.Date);
                    dgvSrNo();
                }


            }

        }

        private void dgvAttachment_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {

        }

        private void viewImage()
        {
            setPanel();
            pnlViewImage.AutoScroll = true;
            pnlViewImage.Visible = true;
            pbDocument.Image = imgTemp;
            // Images larger than the box in either dimension are stretched to fit. Smaller ones
            // are shown at actual size.
            if (imgTemp.Width > pbDocument.Width | imgTemp.Height > pbDocument.Height)
            {
                pbDocument.SizeMode = PictureBoxSizeMode.StretchImage;
                pbDocument.BackgroundImageLayout = ImageLayout.Stretch;
            }
            else
                pbDocument.SizeMode = PictureBoxSizeMode.Normal;

        }

        private void lnkDownload_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            SaveFileDialog sfdSave = new SaveFileDialog();
            sfdSave.Filter = "JPeg Image|*.jpg|Bitmap Image|*.bmp|Gif Image|*.gif|Png Image|*.png";
            sfdSave.Title = "Save an Image File";
            // The dialog result is not checked. A cancelled dialog leaves FileName empty, which
            // skips the save below.
            sfdSave.ShowDialog();

            if (sfdSave.FileName != "")
            {
                System.IO.FileStream fs = (System.IO.FileStream)sfdSave.OpenFile();
                // FilterIndex is 1-based and matches the four filter entries in order.
                switch (sfdSave.FilterIndex)
                {
                    case 1:
                        pbDocument.Image.Save(fs, System.Drawing.Imaging.ImageFormat.Jpeg);
                        break;

                    case 2:
                        pbDocument.Image.Save(fs, System.Drawing.Imaging.ImageFormat.Bmp);
                        break;

                    case 3:
                        pbDocument.Image.Save(fs, System.Drawing.Imaging.ImageFormat.Gif);
                        break;

                    case 4:
                        pbDocument.Image.Save(fs, System.Drawing.Imaging.ImageFormat.Png);
                        break;
                }

                fs.Close();
            }
        }

        private void lnkPrint_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Prints a single page, drawn by printDocument1_PrintPage from the image currently in
            // the preview.
            PrintDocument printDocument1 = new PrintDocument();
            printDocument1.PrintPage += new PrintPageEventHandler(printDocument1_PrintPage);
            printDocument1.Print();
        }

        private void printDocument1_PrintPage(object sender, PrintPageEventArgs e)
        {
            Image i = pbDocument.Image;
            int x = e.MarginBounds.X;
            int y = e.MarginBounds.Y;
            int width = i.Width;
            int height = i.Height;
            // Scales the image to fit the margins and keep its aspect ratio. For example, with a
            // 2000×1000 image and 650×900 margins, 3.08 is greater than 1.11, so the size becomes
            // 650×325.
            if (((float)width / (float)e.MarginBounds.Width) > ((float)height / (float)e.MarginBounds.Height))
            {
                // image is wider
                width = e.MarginBounds.Width;
                // Multiplying before dividing keeps the integer result accurate.
                height = i.Height * e.MarginBounds.Width / i.Width;
            }
            else
            {
                height = e.MarginBounds.Height;
                width = i.Width * e.MarginBounds.Height / i.Height;
            }
            Rectangle destRect = new Rectangle(x, y, width, height);
            e.Graphics.DrawImage(i, destRect, 0, 0, i.Width, i.Height, GraphicsUnit.Pixel);
        }

        private static void ShortFormDateFormat(DataGridViewCellFormattingEventArgs formatting)
        {

        }

        private void dgvAttachment_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
        }

        private void dtpSubmissionDate_Leave(object sender, EventArgs e)
        {
            // A submission date in the future is reset to the current date.
            if (dtpSubmissionDate.Value.Date > System.DateTime.Now.Date)
                dtpSubmissionDate.Value = System.DateTime.Now;
        }

        private void btnReports_Click(object sender, EventArgs e)
        {
            // Opening the documents report needs the print permission.
            if (!Class.getSettings.bIsPrint_UP)
            {
                Class.getSettings.Message_UserPermission("Print And Show");
                return;
            }
            frmrptDocuments objrptDoc = new frmrptDocuments();
            objrptDoc.MdiParent = MdiParent;
            objrptDoc.Show();
        }

        private void txtStudNameSearch_TextChanged(object sender, EventArgs e)
        {
            // FindString is a prefix match. No match leaves the current selection unchanged.
            int iAlaph = cboStudentName.FindString(txtStudNameSearch.Text);
            if (iAlaph >= 0)
            {
                // Changing the index raises cboStudentName_SelectedIndexChanged, which loads that
                // student's attachments.
                cboStudentName.SelectedIndex = iAlaph;
            }
        }
        #endregion

        #region Design Icard

        private void btnColor_Click(object sender, EventArgs e)
        {
            // Each design button stores its choice in a field such as oBGColor and then reruns the
            // stripe layout so the preview updates.
            DialogResult Dr = colorDialog1.ShowDialog();
            if (Dr == DialogResult.OK)
            {
                lblColor.BackColor = colorDialog1.Color;
                oBGColor = colorDialog1.Color;
                rdbNone_CheckedChanged(sender, e);
            }
        }

        private void btnHFont_Click(object sender, EventArgs e)
        {
            if (DialogResult.OK == fontDialog1.ShowDialog())
            {
                // The header font is stored in oHFont as well as shown on lblTop.
                lblTop.Font = fontDialog1.Font;
                oHFont = fontDialog1.Font;
                rdbNone_CheckedChanged(sender, e);
            }
        }

        private void btnHFColor_Click(object sender, EventArgs e)
        {
            if (DialogResult.OK == colorDialog1.ShowDialog())
            {
                lblTop.ForeColor = colorDialog1.Color;
                oHFColor = colorDialog1.Color;
                rdbNone_CheckedChanged(sender, e);
            }
        }

        private void btnOFFColor_Click(object sender, EventArgs e)
        {
            if (DialogResult.OK == colorDialog1.ShowDialog())
            {
                // The second colour and font pair is previewed on lblOFColorFont and stored in
                // oOFFColor and oOFFont.
                lblOFColorFont.ForeColor = colorDialog1.Color;
                oOFFColor = colorDialog1.Color;
                rdbNone_CheckedChanged(sender, e);
            }
        }

        private void btnOFFont_Click(object sender, EventArgs e)
        {
            if (DialogResult.OK == fontDialog1.ShowDialog())
            {
                lblOFColorFont.Font = fontDialog1.Font;
                oOFFont = fontDialog1.Font;
                rdbNone_CheckedChanged(sender, e);
            }
        }

        private void rdbDetails2_CheckedChanged(object sender, EventArgs e)
        {
            // This layout forces batch-wise selection, one stripe, no valid-upto date and
            // horizontal orientation, and disables the alternatives.
            if (rdbDetails2.Checked)
            {
                rdbBatchwise.Checked = true;
                rdbStudentwise.Enabled = false;
                rdbCoursewise.Enabled = false;
                rdb1Stripe.Checked = true;
                rdb2Stripe.Enabled = false;
                chkValidUpto.Checked = false;
                chkValidUpto.Enabled = false;
                rdbHorizontal.Checked = true;
                rdbVertical.Enabled = false;
            }
            else
            {
                // Unchecking re-enables the alternatives but leaves the forced choices as they
                // are.
                rdb2Stripe.Enabled = true;
                rdbStudentwise.Enabled = true;
                rdbCoursewise.Enabled = true;
                chkValidUpto.Enabled = true;
                rdbVertical.Enabled = true;
            }
        }

        #endregion

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Only the designer components container is disposed here before the base Form
            // cleanup.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
