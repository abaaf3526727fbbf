/*
 * The data grid is the working state that every handler shares. Choosing a student reloads the
 * grid from Attached_Documents. Browse puts a file path in the read-only path box, Add reads that
 * file into a new row, and Remove drops the current row. Save passes the whole grid, stored rows
 * and new ones alike, to cClass.Attached_Document_I with the student's id. The rows built in
 * cboStudent_SelectedIndexChanged and in btnAdd_Click must keep the grid's column order: doc_id,
 * doc_type, submissiondate, imagename, image, size.
 */
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Attaches scanned documents (Document_Type) to a registered student: each row holds the
    /// type, the submission date and the image file, saved by cClass.Attached_Document_I.
    /// </summary>
    public partial class frmAttach_Documents : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();

        public frmAttach_Documents()
        {
            InitializeComponent();
        }

        private void frmAttach_Documents_Load(object sender, EventArgs e)
        {
            // The SelectedIndex <= 0 checks below treat the first item of each combo as no choice.
            GetData.Fillcombo_Distinct(cboStudent, "SELECT (FName & ' ' & LName) AS Name, StudID FROM StudentReg WHERE Reg=1 ORDER BY FName", "Name", "StudID", true);
            GetData.Fillcombo(cboDocumentType, "Document_Type", "Doc_Type", "Doc_Id", true, "Doc_Type");
            dtpSubmission.Format = DateTimePickerFormat.Custom;
            dtpSubmission.CustomFormat = getSettings.s_sDateFormat;
            // Permissions are looked up under the Registration form's id, and btnSave_Click then
            // tests getSettings.bIsAdd_UP.
            getSettings.UserPermission((int)FormID.Registration);
        }

        private void cboStudent_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Clearing first means that switching student throws away rows added but not yet
            // saved.
            dgvAttachment.Rows.Clear();
            // Index 0 (no choice) or -1 leaves the grid empty.
            if (cboStudent.SelectedIndex <= 0)
                return;
            DataSet ds = GetData.getInfo("SELECT ad.*, dt.Doc_Type FROM Attached_Documents ad INNER JOIN Document_Type dt ON dt.Doc_Id=ad.Doc_Id WHERE ad.StudId=?", "Attached_Documents", Convert.ToInt32(cboStudent.SelectedValue));
            // The values follow the grid's column order. The `as` cast turns a DBNull image into
            // null, and the stored Image_Size text is shown unchanged.
            foreach (DataRow dr in ds.Tables[0].Rows)
                dgvAttachment.Rows.Add(dr["Doc_Id"], dr["Doc_Type"], Convert.ToDateTime(dr["SubmissionDate"]), dr["Image_Name"], dr["Image_Document"] as byte[], dr["Image_Size"]);
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif|All files|*.*";
            // The path box is read-only, so this is the only way a path gets into it.
            if (dlg.ShowDialog() == DialogResult.OK)
                txtPath.Text = dlg.FileName;
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            if (cboDocumentType.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select a document type.");
                return;
            }
            // File.Exists is false for an empty path, so Add warns when nothing has been browsed
            // since the last Add.
            if (!File.Exists(txtPath.Text))
            {
                getSettings.Message_Warning("Please select a document to upload.");
                return;
            }
            // The whole file is read into memory and kept in the hidden image cell until Save.
            byte[] data = File.ReadAllBytes(txtPath.Text);
            // Only the date part is kept. Size uses integer division into whole KB: 1500 bytes
            // gives "1 KB" and 900 bytes gives "0 KB". Nothing stops the same document type being
            // added twice.
            dgvAttachment.Rows.Add(cboDocumentType.SelectedValue, cboDocumentType.Text, dtpSubmission.Value.Date, Path.GetFileName(txtPath.Text), data, (data.Length / 1024) + " KB");
            // Clearing the path means the next Add needs a new Browse.
            txtPath.Clear();
        }

        private void btnRemove_Click(object sender, EventArgs e)
        {
            // CurrentRow is null when the grid is empty, so Remove then does nothing.
            if (dgvAttachment.CurrentRow != null)
                dgvAttachment.Rows.Remove(dgvAttachment.CurrentRow);
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            // The permission check comes before any validation, so a user without Add rights gets
            // no other message.
            if (!getSettings.bIsAdd_UP)
            {
                getSettings.Message_UserPermission("Add");
                return;
            }
            if (cboStudent.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select student name.");
                return;
            }
            cClass oClass = new cClass();
            // The grid and the student id are all that is passed; success or failure is judged
            // only by the returned bool.
            if (oClass.Attached_Document_I(dgvAttachment, Convert.ToInt32(cboStudent.SelectedValue)))
                getSettings.Message_Success_Info("Document images saved successfully.");
            else
                getSettings.Message_Error("Error in saving document images.");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmAttach_Documents_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbAttach;
        private Label label1;
        private Label label2;
        private Label label3;
        private ClsComboBox cboStudent;
        private ClsComboBox cboDocumentType;
        private DateTimePicker dtpSubmission;
        private TextBox txtPath;
        private ComButton btnBrowse;
        private ComButton btnAdd;
        private ComButton btnRemove;
        private ComButton btnSave;
        private ComButton btnClose;
        private ClsGridControl dgvAttachment;
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbAttach = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.cboStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cboDocumentType = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.dtpSubmission = new System.Windows.Forms.DateTimePicker();
            this.txtPath = new System.Windows.Forms.TextBox();
            this.btnBrowse = new VELLENO.UserComponents.ComButton(this.components);
            this.btnAdd = new VELLENO.UserComponents.ComButton(this.components);
            this.btnRemove = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.dgvAttachment = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.gbAttach.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvAttachment)).BeginInit();
            this.SuspendLayout();
            this.gbAttach.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.cboStudent, this.label2, this.cboDocumentType, this.label3, this.dtpSubmission,
                this.txtPath, this.btnBrowse, this.btnAdd, this.btnRemove, this.dgvAttachment, this.btnSave, this.btnClose });
            this.gbAttach.Location = new System.Drawing.Point(12, 12);
            this.gbAttach.Size = new System.Drawing.Size(600, 400);
            this.gbAttach.Text = "Attach Documents";
            this.label1.Location = new System.Drawing.Point(15, 28);
            this.label1.Size = new System.Drawing.Size(100, 13);
            this.label1.Text = "Student Name :";
            this.cboStudent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboStudent.Location = new System.Drawing.Point(120, 25);
            this.cboStudent.Size = new System.Drawing.Size(220, 21);
            this.cboStudent.SelectedIndexChanged += new System.EventHandler(this.cboStudent_SelectedIndexChanged);
            this.label2.Location = new System.Drawing.Point(15, 58);
            this.label2.Size = new System.Drawing.Size(100, 13);
            this.label2.Text = "Document Type :";
            this.cboDocumentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboDocumentType.Location = new System.Drawing.Point(120, 55);
            this.cboDocumentType.Size = new System.Drawing.Size(220, 21);
            this.label3.Location = new System.Drawing.Point(355, 58);
            this.label3.Size = new System.Drawing.Size(100, 13);
            this.label3.Text = "Submission Date :";
            this.dtpSubmission.Location = new System.Drawing.Point(460, 55);
            this.dtpSubmission.Size = new System.Drawing.Size(110, 20);
            this.txtPath.Location = new System.Drawing.Point(120, 85);
            this.txtPath.ReadOnly = true;
            this.txtPath.Size = new System.Drawing.Size(220, 20);
            this.btnBrowse.Location = new System.Drawing.Point(350, 83);
            this.btnBrowse.Size = new System.Drawing.Size(70, 23);
            this.btnBrowse.Text = "Browse";
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            this.btnAdd.Location = new System.Drawing.Point(425, 83);
            this.btnAdd.Size = new System.Drawing.Size(70, 23);
            this.btnAdd.Text = "Add";
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            this.btnRemove.Location = new System.Drawing.Point(500, 83);
            this.btnRemove.Size = new System.Drawing.Size(70, 23);
            this.btnRemove.Text = "Remove";
            this.btnRemove.Click += new System.EventHandler(this.btnRemove_Click);
            this.dgvAttachment.AllowUserToAddRows = false;
            this.dgvAttachment.Columns.Add("doc_id", "Doc Id");
            this.dgvAttachment.Columns.Add("doc_type", "Document Type");
            this.dgvAttachment.Columns.Add("submissiondate", "Submission Date");
            this.dgvAttachment.Columns.Add("imagename", "Image Name");
            this.dgvAttachment.Columns.Add(new System.Windows.Forms.DataGridViewImageColumn() { Name = "image", HeaderText = "Image", Visible = false });
            this.dgvAttachment.Columns.Add("size", "Size");
            this.dgvAttachment.Columns["doc_id"].Visible = false;
            this.dgvAttachment.Location = new System.Drawing.Point(15, 115);
            this.dgvAttachment.ReadOnly = true;
            this.dgvAttachment.Size = new System.Drawing.Size(565, 240);
            this.btnSave.Location = new System.Drawing.Point(425, 365);
            this.btnSave.Size = new System.Drawing.Size(70, 23);
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            this.btnClose.Location = new System.Drawing.Point(500, 365);
            this.btnClose.Size = new System.Drawing.Size(70, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 430);
            this.Controls.Add(this.gbAttach);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmAttach_Documents";
            this.Text = "Attach Documents";
            this.Load += new System.EventHandler(this.frmAttach_Documents_Load);
            this.Resize += new System.EventHandler(this.frmAttach_Documents_Resize);
            this.gbAttach.ResumeLayout(false);
            this.gbAttach.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvAttachment)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
