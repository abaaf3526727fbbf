/*
 * Load fills the subject and instructor combos and builds seven day rows with a default 09:00 to
 * 10:00. It preselects iTrainerId, then loads an existing batch when IsUpdate is set. Choosing a
 * subject lists that subject's registered students and ticks those already in the batch. Save
 * checks the input, then inserts or updates the Batch row, and then replaces the batch's BatchDays
 * and StudentBatch rows by deleting them and inserting the ticked ones. A caller editing a batch
 * must set IsUpdate and BatchID before the form loads, because Load reads both.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Creates or edits a batch: its name, subject (SubjectCourse), instructor, room, the days
    /// and times it meets (BatchDays, day 1 Monday to 7 Sunday) and the registered students of
    /// the subject who sit in it (StudentBatch).
    /// </summary>
    public partial class frmBatch : Form
    {
        /// <summary>The staff member just registered, chosen as instructor when the form opens.</summary>
        public static int iTrainerId = 0;
        public bool IsUpdate = false;
        /// <summary>
        /// Stays 0 for a new batch until btnSave_Click gives it the value from MaxID.
        /// </summary>
        public int BatchID = 0;

        clsGetData GetData = new clsGetData();
        clsID maxID = new clsID();
        DataSync dbsync = new DataSync();
        Validation val = new Validation();
        /// <summary>
        /// Row i of the day grid is built from days[i], and it stands for day number i + 1 in
        /// BatchDays.
        /// </summary>
        static readonly string[] days = { "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday" };

        public frmBatch()
        {
            InitializeComponent();
        }

        private void frmBatch_Load(object sender, EventArgs e)
        {
            GetData.Fillcombo(cmbSubject, "SubjectCourse", "Name", "CourseID", true, "Name");
            GetData.Fillcombo_Distinct(cmbInstructor, "SELECT (F_Name & ' ' & L_Name) AS TrainerName, TrainerID FROM TrainerDetails WHERE Teaching=True ORDER BY F_Name", "TrainerName", "TrainerID", true);
            grdDays.Rows.Clear();
            // Seven rows in fixed order, so grid row index + 1 is the day number that SetFields
            // and btnSave_Click rely on.
            for (int i = 0; i < days.Length; i++)
                grdDays.Rows.Add(false, days[i], "09:00", "10:00");
            // With 0 the instructor is left unchosen.
            if (iTrainerId > 0)
                cmbInstructor.SelectedValue = iTrainerId.ToString();
            // SetFields runs after the combos are filled and the day rows built, because it
            // selects combo values and ticks rows by index.
            if (IsUpdate)
                SetFields();
            getSettings.UserPermission((int)FormID.BatchSearch);
        }

        private void SetFields()
        {
            DataSet ds = GetData.getInfo("SELECT * FROM Batch WHERE nBatchID=?", "Batch", BatchID);
            // When no row is found the fields stay empty, yet IsUpdate remains true, so Save still
            // takes the update path.
            if (ds.Tables[0].Rows.Count == 0)
                return;
            DataRow dr = ds.Tables[0].Rows[0];
            txtBatchName.Text = dr["BatchName"].ToString();
            // Changing the selected subject raises cmbSubject_SelectedIndexChanged, which lists
            // that subject's students and ticks those in BatchID.
            cmbSubject.SelectedValue = dr["nCourseID"].ToString();
            // A null instructor leaves the combo as Load set it, which may be iTrainerId.
            if (dr["nInstructorID"] != DBNull.Value)
                cmbInstructor.SelectedValue = dr["nInstructorID"].ToString();
            txtRoomNo.Text = dr["RoomNo"].ToString();
            DataSet dsDays = GetData.getInfo("SELECT * FROM BatchDays WHERE dBatchID=?", "BatchDays", BatchID);
            // The first day's tick box is being edited since the rows were added: its tick shows once the edit ends.
            grdDays.EndEdit();
            foreach (DataRow d in dsDays.Tables[0].Rows)
            {
                // Columns are read by position, so the table must hold the day at index 1, the
                // start at 2 and the end at 3.
                int day = Convert.ToInt32(d[1]);
                if (day < 1 || day > 7)
                    continue;
                // For example, day 3 selects row 2, Wednesday.
                DataGridViewRow row = grdDays.Rows[day - 1];
                row.Cells[0].Value = true;
                // A stored 1899-12-30 14:30 shows as "14:30", the same form that btnSave_Click
                // parses back.
                row.Cells[2].Value = Convert.ToDateTime(d[2]).ToString("HH:mm");
                row.Cells[3].Value = Convert.ToDateTime(d[3]).ToString("HH:mm");
            }
            btnSave.Text = "Update";
            btnDelete.Enabled = true;
        }

        /// <summary>The registered students of the chosen subject; those in the batch are ticked.</summary>
        private void cmbSubject_SelectedIndexChanged(object sender, EventArgs e)
        {
            lstStudents.Items.Clear();
            if (cmbSubject.SelectedIndex <= 0)
                return;
            int subject = Convert.ToInt32(cmbSubject.SelectedValue);
            DataSet ds = GetData.getInfo("SELECT sr.StudID, (sr.FName & ' ' & sr.LName) AS Name FROM StudentReg sr INNER JOIN StudentSubject ss ON ss.StudID=sr.StudID WHERE sr.Reg=1 AND ss.CourseID=? ORDER BY sr.FName", "Students", subject);
            // Only students with nStatus 0 count as in the batch; for a new batch this uses
            // BatchID 0.
            DataSet inBatch = GetData.getInfo("SELECT nStudentID FROM StudentBatch WHERE nStatus=0 AND nBatchID=?", "StudentBatch", BatchID);
            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                ListViewItem item = new ListViewItem(dr["Name"].ToString());
                // The item's Name carries the StudID that btnSave_Click reads back.
                item.Name = dr["StudID"].ToString();
                // The filter becomes, for example, "nStudentID=12"; any match ticks the student.
                item.Checked = inBatch.Tables[0].Select("nStudentID=" + dr["StudID"]).Length > 0;
                lstStudents.Items.Add(item);
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            // Edit rights are needed when updating and Add rights when creating.
            if (IsUpdate ? !getSettings.bIsEdit_UP : !getSettings.bIsAdd_UP)
            {
                getSettings.Message_UserPermission(IsUpdate ? "Edit" : "Add");
                return;
            }
            if (txtBatchName.Text.Trim() == "")
            {
                getSettings.Message_Warning("Please enter batch name.");
                txtBatchName.Focus();
                return;
            }
            if (cmbSubject.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select subject.");
                cmbSubject.Focus();
                return;
            }
            // Excluding nBatchID = BatchID lets an existing batch keep its own name; a new batch,
            // with BatchID 0, is checked against the others.
            if (GetData.IsAlreadyExist("BatchName", "Batch", "BatchName=? AND nBatchID<>?", txtBatchName.Text.Trim(), BatchID))
            {
                getSettings.Message_Warning("This batch name already exists.");
                txtBatchName.Focus();
                return;
            }
            foreach (DataGridViewRow row in grdDays.Rows)
            {
                DateTime t;
                // Only ticked rows are checked, and only that both times parse; unticked rows may
                // hold any text.
                if (Convert.ToBoolean(row.Cells[0].Value) && (!DateTime.TryParse(Convert.ToString(row.Cells[2].Value), out t) || !DateTime.TryParse(Convert.ToString(row.Cells[3].Value), out t)))
                {
                    getSettings.Message_Warning("Please enter the times of " + row.Cells[1].Value + " as HH:mm.");
                    return;
                }
            }
            // With no instructor chosen, 0 is stored.
            object instructor = cmbInstructor.SelectedIndex > 0 ? cmbInstructor.SelectedValue : (object)0;
            int result;
            if (IsUpdate)
            {
                object[] names = { "nBatchID", "BatchName", "nCourseID", "nInstructorID", "RoomNo" };
                object[] values = { BatchID, txtBatchName.Text.Trim(), cmbSubject.SelectedValue, instructor, txtRoomNo.Text.Trim() };
                result = dbsync.UpdateTable("Batch", names, values, 4);
            }
            else
            {
                // The new id is put into BatchID before the insert so that the day and student
                // rows below use it.
                BatchID = maxID.MaxID("Batch", "nBatchID");
                object[] names = { "nBatchID", "BatchName", "nCourseID", "nInstructorID", "RoomNo" };
                object[] values = { BatchID, txtBatchName.Text.Trim(), cmbSubject.SelectedValue, instructor, txtRoomNo.Text.Trim() };
                result = dbsync.SaveData("Batch", names, values, 4);
            }
            // If the Batch row was not written, the method stops with no message and the day and
            // student rows stay as they were.
            if (result != 1)
                return;
            // Delete-then-insert means unticked days are removed and ticked ones are written
            // afresh.
            dbsync.Delete("BatchDays", "dBatchID", BatchID);
            foreach (DataGridViewRow row in grdDays.Rows)
            {
                if (!Convert.ToBoolean(row.Cells[0].Value))
                    continue;
                object[] names = { "dBatchID", "nDay", "startTime", "endTime" };
                // Prefixing the OLE Automation zero date stores a time with no date: "09:00"
                // becomes 1899-12-30 09:00. Monday, row 0, is stored as day 1.
                object[] values = { BatchID, row.Index + 1, DateTime.Parse("1899-12-30 " + row.Cells[2].Value), DateTime.Parse("1899-12-30 " + row.Cells[3].Value) };
                dbsync.SaveData("BatchDays", names, values, 3);
            }
            // This removes every StudentBatch row of the batch whatever its nStatus, and the
            // ticked students are written back with status 0.
            dbsync.Delete("StudentBatch", "nBatchID", BatchID);
            foreach (ListViewItem item in lstStudents.CheckedItems)
            {
                object[] names = { "nBatchID", "nStudentID", "nStatus" };
                object[] values = { BatchID, Convert.ToInt32(item.Name), 0 };
                dbsync.SaveData("StudentBatch", names, values, 2);
            }
            getSettings.Message_Success_Info("Batch " + (IsUpdate ? "updated" : "saved") + " successfully.");
            // From here the form is in update mode, so the next Save updates this same BatchID
            // instead of inserting again.
            IsUpdate = true;
            btnSave.Text = "Update";
            btnDelete.Enabled = true;
        }

        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsDelete_UP)
            {
                getSettings.Message_UserPermission("Delete");
                return;
            }
            if (getSettings.Message_Confirmation("Do you want to delete this batch?") != DialogResult.Yes)
                return;
            // Day and student rows go first; success is judged only by the Batch delete returning
            // 1.
            dbsync.Delete("BatchDays", "dBatchID", BatchID);
            dbsync.Delete("StudentBatch", "nBatchID", BatchID);
            if (dbsync.Delete("Batch", "nBatchID", BatchID) == 1)
            {
                getSettings.Message_Success_Info("Batch deleted successfully.");
                Close();
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>Opens the course form for a new subject; closing it brings the batch form back.</summary>
        private void btnNewSubject_Click(object sender, EventArgs e)
        {
            frmNewCourse frm = new frmNewCourse(1);
            // The course form opens in the same MDI parent; this batch form then closes, and
            // anything not saved is lost.
            frm.MdiParent = this.MdiParent;
            frm.Show();
            Close();
        }

        private void frmBatch_Resize(object sender, EventArgs e)
        {
            // Resizes the layout to the form's new size on every resize.
            val.SetFrmSize(this);
        }

        private GroupBox gbBatch;
        private Label label1;
        private Label label2;
        private Label label3;
        private Label label4;
        private clsAlphaNumTbx txtBatchName;
        private ClsComboBox cmbSubject;
        private ClsComboBox cmbInstructor;
        private clsAlphaNumTbx txtRoomNo;
        private ClsGridControl grdDays;
        private ComLstControl lstStudents;
        private ComButton btnSave;
        private ComButton btnDelete;
        private ComButton btnClose;
        private ComButton btnNewSubject;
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
            this.gbBatch = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txtBatchName = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.cmbSubject = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbInstructor = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.txtRoomNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.grdDays = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.lstStudents = new VELLENO.UserComponents.ComLstControl(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.btnDelete = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnNewSubject = new VELLENO.UserComponents.ComButton(this.components);
            this.gbBatch.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdDays)).BeginInit();
            this.SuspendLayout();
            this.gbBatch.Controls.Add(this.label1);
            this.gbBatch.Controls.Add(this.txtBatchName);
            this.gbBatch.Controls.Add(this.label2);
            this.gbBatch.Controls.Add(this.cmbSubject);
            this.gbBatch.Controls.Add(this.label3);
            this.gbBatch.Controls.Add(this.cmbInstructor);
            this.gbBatch.Controls.Add(this.label4);
            this.gbBatch.Controls.Add(this.txtRoomNo);
            this.gbBatch.Controls.Add(this.grdDays);
            this.gbBatch.Controls.Add(this.lstStudents);
            this.gbBatch.Controls.Add(this.btnSave);
            this.gbBatch.Controls.Add(this.btnDelete);
            this.gbBatch.Controls.Add(this.btnClose);
            this.gbBatch.Controls.Add(this.btnNewSubject);
            this.gbBatch.Location = new System.Drawing.Point(12, 12);
            this.gbBatch.Size = new System.Drawing.Size(700, 420);
            this.gbBatch.Text = "Batch";
            this.label1.Location = new System.Drawing.Point(15, 28);
            this.label1.Size = new System.Drawing.Size(90, 13);
            this.label1.Text = "Batch Name :";
            this.txtBatchName.Location = new System.Drawing.Point(110, 25);
            this.txtBatchName.MaxLength = 50;
            this.txtBatchName.Size = new System.Drawing.Size(180, 20);
            this.label2.Location = new System.Drawing.Point(15, 58);
            this.label2.Size = new System.Drawing.Size(90, 13);
            this.label2.Text = "Subject :";
            this.cmbSubject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSubject.Location = new System.Drawing.Point(110, 55);
            this.cmbSubject.Size = new System.Drawing.Size(180, 21);
            this.cmbSubject.SelectedIndexChanged += new System.EventHandler(this.cmbSubject_SelectedIndexChanged);
            this.label3.Location = new System.Drawing.Point(15, 88);
            this.label3.Size = new System.Drawing.Size(90, 13);
            this.label3.Text = "Instructor :";
            this.cmbInstructor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbInstructor.Location = new System.Drawing.Point(110, 85);
            this.cmbInstructor.Size = new System.Drawing.Size(180, 21);
            this.label4.Location = new System.Drawing.Point(15, 118);
            this.label4.Size = new System.Drawing.Size(90, 13);
            this.label4.Text = "Room No. :";
            this.txtRoomNo.Location = new System.Drawing.Point(110, 115);
            this.txtRoomNo.MaxLength = 20;
            this.txtRoomNo.Size = new System.Drawing.Size(80, 20);
            this.grdDays.AllowUserToAddRows = false;
            // The grid control is read-only by default; the days are ticked and their times typed here.
            this.grdDays.ReadOnly = false;
            this.grdDays.RowTemplate.ReadOnly = false;
            this.grdDays.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.grdDays.Columns.Add(new System.Windows.Forms.DataGridViewCheckBoxColumn() { HeaderText = "", Width = 30, FillWeight = 15 });
            this.grdDays.Columns.Add(new System.Windows.Forms.DataGridViewTextBoxColumn() { HeaderText = "Day", ReadOnly = true });
            this.grdDays.Columns.Add(new System.Windows.Forms.DataGridViewTextBoxColumn() { HeaderText = "Start" });
            this.grdDays.Columns.Add(new System.Windows.Forms.DataGridViewTextBoxColumn() { HeaderText = "End" });
            this.grdDays.Location = new System.Drawing.Point(15, 150);
            this.grdDays.RowHeadersVisible = false;
            this.grdDays.Size = new System.Drawing.Size(330, 215);
            this.lstStudents.CheckBoxes = true;
            this.lstStudents.Location = new System.Drawing.Point(360, 25);
            this.lstStudents.Size = new System.Drawing.Size(320, 340);
            this.lstStudents.View = System.Windows.Forms.View.List;
            this.btnSave.Location = new System.Drawing.Point(15, 380);
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            this.btnDelete.Enabled = false;
            this.btnDelete.Location = new System.Drawing.Point(96, 380);
            this.btnDelete.Size = new System.Drawing.Size(75, 23);
            this.btnDelete.Text = "Delete";
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            this.btnClose.Location = new System.Drawing.Point(177, 380);
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.btnNewSubject.Location = new System.Drawing.Point(296, 54);
            this.btnNewSubject.Size = new System.Drawing.Size(50, 23);
            this.btnNewSubject.Text = "New";
            this.btnNewSubject.Click += new System.EventHandler(this.btnNewSubject_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(730, 450);
            this.Controls.Add(this.gbBatch);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmBatch";
            this.Text = "Batch";
            this.Load += new System.EventHandler(this.frmBatch_Load);
            this.Resize += new System.EventHandler(this.frmBatch_Resize);
            this.gbBatch.ResumeLayout(false);
            this.gbBatch.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdDays)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
