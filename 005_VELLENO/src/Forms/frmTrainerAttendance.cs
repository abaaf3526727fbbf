/*
 * Windows Forms screen that records which staff members were present on a chosen date and how many
 * hours each worked, stored in TrainerAttendanceMaster (one row per date) and
 * TrainerAttendanceTransaction (one row per trainer). On load and on every date change,
 * funCheckAttendanceTaken rebuilds the grid from the stored rows, or funFillPresentTraiList lists
 * every trainer who joined by that date as present. Per-batch hours for the clicked trainer are
 * saved to TrainerAttendanceDuration and summed into that trainer's hours cell. The flags
 * savedBatchDuration and durationSavedDate make a date change, Close or Deactivate prompt to save
 * attendance or drop those hour rows. Saving deletes the date's master and transaction rows and
 * writes new ones.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using VELLENO.Class;
namespace VELLENO.Forms
{
    public class frmTrainerAttendance : Form
    {
        /// <summary>
        /// Deactivate sets this before calling the save handler so the save skips its own
        /// confirmation; only a successful save resets it.
        /// </summary>
        private bool repeatSaveMsg = false;
        private bool allowDot = false;
        /// <summary>
        /// Date of the last successful batch-hours save. While savedBatchDuration is set, the
        /// attendance save writes its master row for this date rather than the picker's value.
        /// </summary>
        DateTime durationSavedDate; 
        /// <summary>
        /// Set after batch hours are saved and cleared by a successful attendance save or a date
        /// change. While set, a date change, Close or Deactivate prompts to save or delete the
        /// pending hour rows.
        /// </summary>
        bool savedBatchDuration = false;
        private IContainer components = null;
        /// <summary>
        /// Master id of the loaded date, copied from the first matching TrainerAttendanceMaster row
        /// by funCheckAttendanceTaken.
        /// </summary>
        int tAttID = 0;
        /// <summary>
        /// Grid row of the last cell click; btnSaveDur_Click and funSetBatchDuration use it to pick
        /// the trainer, so it must be set before the side grid is used.
        /// </summary>
        int selectedRow = 0;
        private VELLENO.Class.Validation val = new Validation();
        /// <summary>
        /// Latest trainer-list query result, refreshed by funFillPresentTraiList and
        /// funCheckAttendanceTaken. funCheckAttendanceTaken1 assumes its row order matches the
        /// grid's row order.
        /// </summary>
        private DataSet dsTrainerAttendance = new DataSet();
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.CheckBox chkAllPresent;
        private System.Windows.Forms.DateTimePicker dtTrainerAttendance;
        private System.Windows.Forms.DataGridView gdvTrainerAttendance;
        private System.Windows.Forms.Label lblAttendanceFlag;
        /// <summary>
        /// True when a master row exists for the picked date. It decides the status label text and
        /// whether unticking All Present clears the grid.
        /// </summary>
        private bool attendanceTaken = false;
        private System.Windows.Forms.Label label3;
        private VELLENO.UserComponents.ComButton btnAttClear;
        private VELLENO.UserComponents.ComButton btnAttSave;
        private System.Windows.Forms.Label lblTrainerAttendance;
        private VELLENO.Class.clsGetData GetData = new clsGetData();
        private VELLENO.Class.DataSync dbsync = new DataSync();
        private VELLENO.Class.clsID maxid = new clsID();
        private int maxId = 0;
        private VELLENO.UserComponents.ComButton btnClose;
        private VELLENO.UserComponents.ClsComboBox ddlBatch;
        private System.Windows.Forms.Label lblBatch;
        private System.Windows.Forms.DataGridView dgvBatchWiseDur;
        private System.Windows.Forms.DataGridViewCheckBoxColumn tPresent;
        private System.Windows.Forms.DataGridViewTextBoxColumn tID;
        private System.Windows.Forms.DataGridViewTextBoxColumn firstName;
        private System.Windows.Forms.DataGridViewTextBoxColumn middlename;
        private System.Windows.Forms.DataGridViewTextBoxColumn lastName;
        private System.Windows.Forms.DataGridViewTextBoxColumn tduration;
        private System.Windows.Forms.DataGridViewButtonColumn BatchWiseDuration;
        private VELLENO.UserComponents.ComButton btnClearDur;
        private VELLENO.UserComponents.ComButton btnSaveDur;
        private Label lblInstructorName;

        /// <summary>
        /// Standard designer disposal of the component container that owns the custom buttons and
        /// combo box.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. Each attendance-grid column has a DataPropertyName matching a column
        /// of the DataTables built in funBind and funCheckAttendanceTaken, so binding fills them by
        /// name. Present and hours are read-only, so CellClick toggles Present in code and hours
        /// are set only from the batch side grid. Index 1 is the trainer id, which the form hides
        /// after each bind.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.lblInstructorName = new System.Windows.Forms.Label();
            this.btnClearDur = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSaveDur = new VELLENO.UserComponents.ComButton(this.components);
            this.dgvBatchWiseDur = new System.Windows.Forms.DataGridView();
            this.lblBatch = new System.Windows.Forms.Label();
            this.ddlBatch = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.chkAllPresent = new System.Windows.Forms.CheckBox();
            this.dtTrainerAttendance = new System.Windows.Forms.DateTimePicker();
            this.gdvTrainerAttendance = new System.Windows.Forms.DataGridView();
            this.tPresent = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.tID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.firstName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.middlename = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lastName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tduration = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.BatchWiseDuration = new System.Windows.Forms.DataGridViewButtonColumn();
            this.lblAttendanceFlag = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.btnAttClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnAttSave = new VELLENO.UserComponents.ComButton(this.components);
            this.lblTrainerAttendance = new System.Windows.Forms.Label();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBatchWiseDur)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gdvTrainerAttendance)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.lblInstructorName);
            this.groupBox1.Controls.Add(this.btnClearDur);
            this.groupBox1.Controls.Add(this.btnSaveDur);
            this.groupBox1.Controls.Add(this.dgvBatchWiseDur);
            this.groupBox1.Controls.Add(this.lblBatch);
            this.groupBox1.Controls.Add(this.ddlBatch);
            this.groupBox1.Controls.Add(this.chkAllPresent);
            this.groupBox1.Controls.Add(this.dtTrainerAttendance);
            this.groupBox1.Controls.Add(this.gdvTrainerAttendance);
            this.groupBox1.Controls.Add(this.lblAttendanceFlag);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.btnAttClear);
            this.groupBox1.Controls.Add(this.btnAttSave);
            this.groupBox1.Location = new System.Drawing.Point(2, 27);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(619, 278);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            // 
            // lblInstructorName
            // 
            this.lblInstructorName.Location = new System.Drawing.Point(466, 44);
            this.lblInstructorName.Name = "lblInstructorName";
            this.lblInstructorName.Size = new System.Drawing.Size(66, 13);
            this.lblInstructorName.TabIndex = 125;
            this.lblInstructorName.Text = "Staff Name :";
            // 
            // btnClearDur
            // 
            this.btnClearDur.Location = new System.Drawing.Point(536, 247);
            this.btnClearDur.Name = "btnClearDur";
            this.btnClearDur.Size = new System.Drawing.Size(75, 23);
            this.btnClearDur.TabIndex = 124;
            this.btnClearDur.Text = "Clear Hours";
            this.btnClearDur.UseVisualStyleBackColor = true;
            this.btnClearDur.Click += new System.EventHandler(this.btnClearDur_Click);
            // 
            // btnSaveDur
            // 
            this.btnSaveDur.Location = new System.Drawing.Point(458, 246);
            this.btnSaveDur.Name = "btnSaveDur";
            this.btnSaveDur.Size = new System.Drawing.Size(75, 23);
            this.btnSaveDur.TabIndex = 123;
            this.btnSaveDur.Text = "Save Hours";
            this.btnSaveDur.UseVisualStyleBackColor = true;
            this.btnSaveDur.Click += new System.EventHandler(this.btnSaveDur_Click);
            // 
            // dgvBatchWiseDur
            // 
            this.dgvBatchWiseDur.AllowUserToAddRows = false;
            this.dgvBatchWiseDur.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvBatchWiseDur.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvBatchWiseDur.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvBatchWiseDur.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvBatchWiseDur.EnableHeadersVisualStyles = false;
            this.dgvBatchWiseDur.Location = new System.Drawing.Point(458, 63);
            this.dgvBatchWiseDur.Name = "dgvBatchWiseDur";
            this.dgvBatchWiseDur.RowHeadersVisible = false;
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvBatchWiseDur.RowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvBatchWiseDur.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvBatchWiseDur.Size = new System.Drawing.Size(154, 177);
            this.dgvBatchWiseDur.TabIndex = 122;
            // 
            // lblBatch
            // 
            this.lblBatch.Location = new System.Drawing.Point(125, 44);
            this.lblBatch.Name = "lblBatch";
            this.lblBatch.Size = new System.Drawing.Size(41, 13);
            this.lblBatch.TabIndex = 121;
            this.lblBatch.Text = "Batch :";
            this.lblBatch.Visible = false;
            // 
            // ddlBatch
            // 
            this.ddlBatch.FormattingEnabled = true;
            this.ddlBatch.Location = new System.Drawing.Point(169, 41);
            this.ddlBatch.Name = "ddlBatch";
            this.ddlBatch.Size = new System.Drawing.Size(110, 21);
            this.ddlBatch.TabIndex = 120;
            this.ddlBatch.Visible = false;
            this.ddlBatch.SelectedIndexChanged += new System.EventHandler(this.ddlBatch_SelectedIndexChanged);
            // 
            // chkAllPresent
            // 
            this.chkAllPresent.AutoSize = true;
            this.chkAllPresent.Location = new System.Drawing.Point(9, 41);
            this.chkAllPresent.Name = "chkAllPresent";
            this.chkAllPresent.Size = new System.Drawing.Size(76, 17);
            this.chkAllPresent.TabIndex = 118;
            this.chkAllPresent.Text = "All Present";
            this.chkAllPresent.UseVisualStyleBackColor = true;
            this.chkAllPresent.CheckedChanged += new System.EventHandler(this.chkAllPresent_CheckedChanged_1);
            // 
            // dtTrainerAttendance
            // 
            this.dtTrainerAttendance.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtTrainerAttendance.Location = new System.Drawing.Point(170, 15);
            this.dtTrainerAttendance.Name = "dtTrainerAttendance";
            this.dtTrainerAttendance.Size = new System.Drawing.Size(107, 20);
            this.dtTrainerAttendance.TabIndex = 117;
            this.dtTrainerAttendance.ValueChanged += new System.EventHandler(this.dtTrainerAttendance_ValueChanged);
            // 
            // gdvTrainerAttendance
            // 
            this.gdvTrainerAttendance.AllowUserToAddRows = false;
            this.gdvTrainerAttendance.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.gdvTrainerAttendance.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.gdvTrainerAttendance.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.gdvTrainerAttendance.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.gdvTrainerAttendance.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.tPresent,
            this.tID,
            this.firstName,
            this.middlename,
            this.lastName,
            this.tduration,
            this.BatchWiseDuration});
            this.gdvTrainerAttendance.EnableHeadersVisualStyles = false;
            this.gdvTrainerAttendance.Location = new System.Drawing.Point(7, 63);
            this.gdvTrainerAttendance.MultiSelect = false;
            this.gdvTrainerAttendance.Name = "gdvTrainerAttendance";
            this.gdvTrainerAttendance.RowHeadersVisible = false;
            this.gdvTrainerAttendance.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders;
            dataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black;
            this.gdvTrainerAttendance.RowsDefaultCellStyle = dataGridViewCellStyle4;
            this.gdvTrainerAttendance.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.gdvTrainerAttendance.Size = new System.Drawing.Size(450, 178);
            this.gdvTrainerAttendance.TabIndex = 116;
            this.gdvTrainerAttendance.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvTrainerAttendance_CellValueChanged);
            this.gdvTrainerAttendance.CellLeave += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvTrainerAttendance_CellLeave);
            this.gdvTrainerAttendance.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvTrainerAttendance_CellEndEdit);
            this.gdvTrainerAttendance.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvTrainerAttendance_CellClick);
            this.gdvTrainerAttendance.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.gdvTrainerAttendance_EditingControlShowing);
            this.gdvTrainerAttendance.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.gdvTrainerAttendance_KeyPress);
            this.gdvTrainerAttendance.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gdvTrainerAttendance_CellContentClick);
            // 
            // tPresent
            // 
            this.tPresent.DataPropertyName = "tPresent";
            this.tPresent.HeaderText = "Present";
            this.tPresent.Name = "tPresent";
            this.tPresent.ReadOnly = true;
            this.tPresent.Width = 49;
            // 
            // tID
            // 
            this.tID.DataPropertyName = "tID";
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            this.tID.DefaultCellStyle = dataGridViewCellStyle5;
            this.tID.HeaderText = "TrainerID";
            this.tID.Name = "tID";
            this.tID.ReadOnly = true;
            this.tID.Width = 76;
            // 
            // firstName
            // 
            this.firstName.DataPropertyName = "firstName";
            this.firstName.HeaderText = "First Name";
            this.firstName.Name = "firstName";
            this.firstName.ReadOnly = true;
            this.firstName.Width = 82;
            // 
            // middlename
            // 
            this.middlename.DataPropertyName = "middlename";
            this.middlename.HeaderText = "Middle Name";
            this.middlename.Name = "middlename";
            this.middlename.ReadOnly = true;
            this.middlename.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.middlename.Width = 75;
            // 
            // lastName
            // 
            this.lastName.DataPropertyName = "lastName";
            this.lastName.HeaderText = "Last Name";
            this.lastName.Name = "lastName";
            this.lastName.ReadOnly = true;
            this.lastName.Width = 83;
            // 
            // tduration
            // 
            this.tduration.DataPropertyName = "tduration";
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.tduration.DefaultCellStyle = dataGridViewCellStyle6;
            this.tduration.HeaderText = "Duration (Hrs.)";
            this.tduration.MaxInputLength = 5;
            this.tduration.Name = "tduration";
            this.tduration.ReadOnly = true;
            this.tduration.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.tduration.Width = 81;
            // 
            // BatchWiseDuration
            // 
            this.BatchWiseDuration.DataPropertyName = "BatchWiseDuration";
            this.BatchWiseDuration.HeaderText = "Batch Wise Duration";
            this.BatchWiseDuration.Name = "BatchWiseDuration";
            this.BatchWiseDuration.Text = "Set Duration";
            this.BatchWiseDuration.Width = 111;
            // 
            // lblAttendanceFlag
            // 
            this.lblAttendanceFlag.AutoSize = true;
            this.lblAttendanceFlag.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAttendanceFlag.ForeColor = System.Drawing.Color.Red;
            this.lblAttendanceFlag.Location = new System.Drawing.Point(286, 18);
            this.lblAttendanceFlag.Name = "lblAttendanceFlag";
            this.lblAttendanceFlag.Size = new System.Drawing.Size(121, 16);
            this.lblAttendanceFlag.TabIndex = 115;
            this.lblAttendanceFlag.Text = "Attendance Flag";
            this.lblAttendanceFlag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(125, 18);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(36, 13);
            this.label3.TabIndex = 112;
            this.label3.Text = "Date :";
            // 
            // btnAttClear
            // 
            this.btnAttClear.BackColor = System.Drawing.Color.Transparent;
            this.btnAttClear.Location = new System.Drawing.Point(206, 247);
            this.btnAttClear.Name = "btnAttClear";
            this.btnAttClear.Size = new System.Drawing.Size(61, 21);
            this.btnAttClear.TabIndex = 114;
            this.btnAttClear.Text = "Clear";
            this.btnAttClear.UseVisualStyleBackColor = false;
            this.btnAttClear.Click += new System.EventHandler(this.btnAttClear_Click_1);
            // 
            // btnAttSave
            // 
            this.btnAttSave.BackColor = System.Drawing.Color.Transparent;
            this.btnAttSave.Location = new System.Drawing.Point(135, 247);
            this.btnAttSave.Name = "btnAttSave";
            this.btnAttSave.Size = new System.Drawing.Size(61, 21);
            this.btnAttSave.TabIndex = 113;
            this.btnAttSave.Text = "Save";
            this.btnAttSave.UseVisualStyleBackColor = false;
            this.btnAttSave.Click += new System.EventHandler(this.btnAttSave_Click_1);
            // 
            // lblTrainerAttendance
            // 
            this.lblTrainerAttendance.AutoSize = true;
            this.lblTrainerAttendance.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, (System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTrainerAttendance.Location = new System.Drawing.Point(251, 4);
            this.lblTrainerAttendance.Name = "lblTrainerAttendance";
            this.lblTrainerAttendance.Size = new System.Drawing.Size(147, 20);
            this.lblTrainerAttendance.TabIndex = 111;
            this.lblTrainerAttendance.Text = "Staff Attendance";
            // 
            // btnClose
            // 
            this.btnClose.BackColor = System.Drawing.Color.Transparent;
            this.btnClose.Location = new System.Drawing.Point(315, 311);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(64, 21);
            this.btnClose.TabIndex = 119;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // frmTrainerAttendance
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.lblTrainerAttendance);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmTrainerAttendance";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "frmTrainerAttendance";
            this.Deactivate += new System.EventHandler(this.frmTrainerAttendance_Deactivate);
            this.Load += new System.EventHandler(this.frmTrainerAttendance_Load);
            this.Resize += new System.EventHandler(this.frmTrainerAttendance_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBatchWiseDur)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gdvTrainerAttendance)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Builds the controls only; data is loaded in the Load handler.
        /// </summary>
        public frmTrainerAttendance()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Delegates resizing on every Resize to the shared Validation helper.
        /// </summary>
        private void frmTrainerAttendance_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        } 

        /// <summary>
        /// The fresh list is bound first, and funCheckAttendanceTaken may then replace it with
        /// stored rows. Setting chkAllPresent fires its handler. False on a taken date leaves
        /// stored presence as is, because the handler only clears when attendanceTaken is false.
        /// </summary>
        private void frmTrainerAttendance_Load(object sender, EventArgs e)
        {
            funFillPresentTraiList();
            lblAttendanceFlag.Visible = false;
            funCheckAttendanceTaken();
            if (attendanceTaken)
            {
                lblAttendanceFlag.Visible = true;
                lblAttendanceFlag.Text = "Attendance Taken";
                chkAllPresent.Checked = false;
            }
            else 
            {
                lblAttendanceFlag.Visible = true;
                lblAttendanceFlag.Text = "Attendance Not Taken";
                chkAllPresent.Checked = true;
            }
            // The display format affects only the picker. Queries build their date literals
            // through get_set_Date_MMddyyyy.
            dtTrainerAttendance.Format = DateTimePickerFormat.Custom;
            dtTrainerAttendance.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
            dgvBatchWiseDur.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10,FontStyle.Bold);
            gdvTrainerAttendance.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
            VELLENO.Class.getSettings.UserPermission((int)FormID.TrainerAttendance);
          
        }

        /// <summary>
        /// Lists trainers whose DOJ is on or before the picked date, sorted by first name, using an
        /// Access-style #...# date literal. funBind turns each into a present row with no hours
        /// before binding.
        /// </summary>
        private void funFillPresentTraiList()
        {
            dsTrainerAttendance = GetData.getInfo("select TrainerID, F_Name, M_Name, L_Name,Teaching from TrainerDetails WHERE DOJ <= #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "# order by F_Name", "TrainerDetails");
            DataSet dsr = new DataSet();
            dsr = funBind(dsTrainerAttendance);
            gdvTrainerAttendance.DataSource = dsr.Tables[0];
            // Column 1 is the trainer id, kept for queries but hidden.
            gdvTrainerAttendance.Columns[1].Visible = false;
        }

        /// <summary>
        /// Checks attendance through transaction rows dated on the picked date. Grid row j is
        /// matched to trainer row j of dsTrainerAttendance, which holds only while both come from
        /// the same funFillPresentTraiList call.
        /// </summary>
        private void funCheckAttendanceTaken1()
        {
            DataSet dsTrainerAtt = new DataSet();
            DataSet dsTrainerTranc = new DataSet();
            dsTrainerTranc = GetData.getInfo("Select * from TrainerAttendanceTransaction where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "#", "TrainerAttendanceTransaction");
            if (dsTrainerTranc.Tables[0].Rows.Count != 0)
            {
                for (int j = 0; j < dsTrainerAttendance.Tables[0].Rows.Count; j++)
                {
                    int tID = Convert.ToInt32(dsTrainerAttendance.Tables[0].Rows[j][0].ToString());
                    dsTrainerAtt = GetData.getInfo("Select * from TrainerAttendanceTransaction where TrainerID=" + tID + " and AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "#", "TrainerAttendanceTransaction");
                  
                    // A trainer with a stored row keeps Present and takes its non-zero duration,
                    // read from column 2. A trainer without one is unticked. Either way the date
                    // counts as taken.
                    if (dsTrainerAtt.Tables[0].Rows.Count != 0)
                    {
                        attendanceTaken = true;
                        btnAttSave.Text = "Update";
                        double dur =  Convert.ToDouble(dsTrainerAtt.Tables[0].Rows[0][2].ToString());
                        if (dur != 0)
                        {
                            gdvTrainerAttendance.Rows[j].Cells["tduration"].Value = dur; 
                        }
                    }
                    else
                    {
                        gdvTrainerAttendance.Rows[j].Cells["tPresent"].Value = false;
                        attendanceTaken = true;
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the grid for the picked date. If a master row exists, its id drives the
        /// transaction lookup and the stored rows are bound. Otherwise the fresh all-present list
        /// is bound and attendanceTaken is cleared.
        /// </summary>
        private void funCheckAttendanceTaken()
        {
            DataSet dsTrainerAtt = new DataSet();
            DataSet dsTrainerTranc = new DataSet();
            DataSet dsTM = new DataSet();
            ArrayList trainerID = new ArrayList();
            dsTrainerTranc = GetData.getInfo("Select * from TrainerAttendanceMaster where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "#", "TrainerAttendanceTransaction");
            if (dsTrainerTranc.Tables[0].Rows.Count != 0)
            {
                DataTable dtTrainerAtt = new DataTable("TrainerAttendance");
                dtTrainerAtt.Columns.Add("tPresent", typeof(bool));
                dtTrainerAtt.Columns.Add("tID", typeof(int));
                dtTrainerAtt.Columns.Add("firstName", typeof(string));
                dtTrainerAtt.Columns.Add("middleName", typeof(string));
                dtTrainerAtt.Columns.Add("lastName", typeof(string));
                dtTrainerAtt.Columns.Add("tduration", typeof(string));
                dtTrainerAtt.Columns.Add("BatchWiseDuration", typeof(string));
                // The button text is reset to "Save" in both branches; the save handler only
                // writes when the text is exactly "Save".
                attendanceTaken = true;
                btnAttSave.Text = "Save";
                tAttID = Convert.ToInt32(dsTrainerTranc.Tables[0].Rows[0][0].ToString());
                // Transaction columns are read by position: 1 trainer id, 2 duration, 3 present
                // flag.
                dsTM = GetData.getInfo("Select * from TrainerAttendanceTransaction where tAttendanceID=" + tAttID, "TrainerAttendanceTransaction");
                for (int j = 0; j < dsTM.Tables[0].Rows.Count; j++)
                {
                    DataRow drtrainAttDownload = dtTrainerAtt.NewRow();
                    
                    // The stored present value is turned into a string, then parsed back into a
                    // bool for the check box.
                    if (Convert.ToBoolean(dsTM.Tables[0].Rows[j][3].ToString()))
                        drtrainAttDownload["tPresent"] = true;
                    else
                        drtrainAttDownload["tPresent"] = false;

                    drtrainAttDownload["tID"] = dsTM.Tables[0].Rows[j][1].ToString();
                    DataSet dsgetCrNum = new DataSet();
                    // Names come from TrainerDetails one trainer at a time, so a trainer id
                    // missing there would leave row 0 absent.
                    dsgetCrNum = GetData.getInfo("Select F_Name, M_Name, L_Name from TrainerDetails where TrainerID=" + Convert.ToInt32(dsTM.Tables[0].Rows[j][1].ToString()), "TrainerDetails");
                    drtrainAttDownload["firstName"] = dsgetCrNum.Tables[0].Rows[0][0].ToString();
                    drtrainAttDownload["middleName"] = dsgetCrNum.Tables[0].Rows[0][1].ToString();
                    drtrainAttDownload["lastName"] = dsgetCrNum.Tables[0].Rows[0][2].ToString();
                    drtrainAttDownload["tduration"] = dsTM.Tables[0].Rows[j][2].ToString();
                    drtrainAttDownload["BatchWiseDuration"] = "Batchwise Hrs";
                    dtTrainerAtt.Rows.Add(drtrainAttDownload);
                    // Ids are kept as strings, so the lookup below compares TModuleID.ToString().
                    trainerID.Add(dsTM.Tables[0].Rows[j][1].ToString());
                }
                // Trainers who joined by this date but have no transaction row are added as absent
                // with no hours. Example: stored rows for 4 and 7, eligible trainers 4, 7 and 9
                // gives rows 4 and 7 in stored order, then 9 unticked.
                dsTrainerAttendance = GetData.getInfo("select TrainerID, F_Name, M_Name, L_Name,Teaching from TrainerDetails WHERE DOJ <= #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "# order by F_Name", "TrainerDetails");
                for (int i = 0; i < dsTrainerAttendance.Tables[0].Rows.Count; i++)
                {
                    int TModuleID = Convert.ToInt32(dsTrainerAttendance.Tables[0].Rows[i]["TrainerId"]);
                    if (!trainerID.Contains(TModuleID.ToString()))
                    {
                        DataRow drtemp = dtTrainerAtt.NewRow();
                        drtemp["tPresent"] = false;
                        drtemp["tID"] = TModuleID;
                        drtemp["firstName"] = dsTrainerAttendance.Tables[0].Rows[i]["F_Name"].ToString();
                        drtemp["middleName"] = dsTrainerAttendance.Tables[0].Rows[i]["M_Name"].ToString();
                        drtemp["lastName"] = dsTrainerAttendance.Tables[0].Rows[i]["L_Name"].ToString();
                        drtemp["tduration"] = DBNull.Value;
                        drtemp["BatchWiseDuration"] = "Batchwise Hrs";
                        dtTrainerAtt.Rows.Add(drtemp);
                    }
                    
                }
                gdvTrainerAttendance.DataSource = dtTrainerAtt;
                gdvTrainerAttendance.Columns[1].Visible = false;
            }
            else
            {
                funFillPresentTraiList();
                btnAttSave.Text = "Save";
                attendanceTaken = false;
            }
           
        }

        /// <summary>
        /// Reshapes a trainer query into the seven-column table the grid binds to. Source columns
        /// are read by position 0 to 3 (id, first, middle and last name); Teaching is ignored.
        /// Every row starts present, hours stay DBNull, and the button column shows "Batchwise
        /// Hrs".
        /// </summary>
        private DataSet funBind(DataSet ds)
        {
            DataTable dtTrainerAtt = new DataTable("TrainerAttendance");
            DataSet dsTrainer = new DataSet();
            dtTrainerAtt.Columns.Add("tPresent",typeof(bool));
            dtTrainerAtt.Columns.Add("tID", typeof(int));
            dtTrainerAtt.Columns.Add("firstName", typeof(string));
            dtTrainerAtt.Columns.Add("middleName", typeof(string));
            dtTrainerAtt.Columns.Add("lastName", typeof(string));
            dtTrainerAtt.Columns.Add("tduration", typeof(string));
            dtTrainerAtt.Columns.Add("BatchWiseDuration", typeof(string));
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                DataRow drtrainAttDownload = dtTrainerAtt.NewRow();
                drtrainAttDownload["tPresent"] = true;
                drtrainAttDownload["tID"] = ds.Tables[0].Rows[i][0].ToString();
                drtrainAttDownload["firstName"] = ds.Tables[0].Rows[i][1].ToString();
                drtrainAttDownload["middleName"] = ds.Tables[0].Rows[i][2].ToString();
                drtrainAttDownload["lastName"] = ds.Tables[0].Rows[i][3].ToString();
                drtrainAttDownload["BatchWiseDuration"] = "Batchwise Hrs";
                dtTrainerAtt.Rows.Add(drtrainAttDownload);
            }
            dsTrainer.Tables.Add(dtTrainerAtt);            
            // The table is the only one in the returned set, so callers read Tables[0].
            return dsTrainer;
        }

        /// <summary>
        /// Draws a one-pixel black border inside the clip rectangle. Width and height are reduced
        /// by one so the right and bottom edges fall inside it.
        /// </summary>
        private void panel1_Paint(object sender, PaintEventArgs e)
        {
            e.Graphics.DrawRectangle(Pens.Black,e.ClipRectangle.Left,e.ClipRectangle.Top,e.ClipRectangle.Width-1,e.ClipRectangle.Height-1);
            base.OnPaint(e);
        }

        /// <summary>
        /// Pending batch hours are settled before reloading, while the grid still holds the earlier
        /// date's rows. Yes saves them against durationSavedDate. No deletes every duration row for
        /// that date, and the warning appears only when Myquery returns 1.
        /// </summary>
        private void dtTrainerAttendance_ValueChanged(object sender, EventArgs e)
        {
            if (savedBatchDuration)
            {
                if (VELLENO.Class.getSettings.Message_WarningConfirmation("Attendance is not saved. Do you want to Save?") == System.Windows.Forms.DialogResult.Yes)
                {
                    btnAttSave_Click_1(sender, e);
                }
                else
                { 
                    int count = dbsync.Myquery("delete from TrainerAttendanceDuration where AttendanceDate=#" +VELLENO.Class.getSettings.get_set_Date_MMddyyyy(durationSavedDate.Date) + "#");
                    if (count == 1)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Attendance not saved.");
                    }
                }
            }
            // Cleared before the future-date clamp. Resetting Value raises this handler again for
            // today, and with the flag already off there is no second prompt.
            savedBatchDuration = false;
            // A future date is reset to today, and the reload then happens in the nested call.
            if (dtTrainerAttendance.Value > System.DateTime.Today)
            {
                dtTrainerAttendance.Value = System.DateTime.Today;
            }
            else
            {
                // The side grid is emptied in both cases because it belongs to the trainer picked
                // before the date changed.
                funCheckAttendanceTaken();
                if (attendanceTaken == false)
                {
                    lblAttendanceFlag.Visible = true;
                    lblAttendanceFlag.Text = "Attendance Not Taken";
                    chkAllPresent.Checked = true;
                    dgvBatchWiseDur.DataSource = null;
                }
                if (attendanceTaken == true)
                {
                    lblAttendanceFlag.Visible = true;
                    lblAttendanceFlag.Text = "Attendance Taken";
                    chkAllPresent.Checked = false;
                    dgvBatchWiseDur.DataSource = null;
                }
            }
        }

        /// <summary>
        /// Runs validation first (numeric hours, then funReqDuration) and writes nothing while the
        /// button text is not "Save". It needs Add permission, plus Edit when the date already has
        /// a master row, and asks for confirmation unless repeatSaveMsg is set.
        /// </summary>
        private void btnAttSave_Click_1(object sender, EventArgs e)
        {
            int count = 0;
            int tid = 0;
            DateTime date;
            double duration = 0;
            for (int i = 0; i < gdvTrainerAttendance.Rows.Count; i++)
            {
                if (gdvTrainerAttendance.Columns.Contains("tDuration"))
                {
                    if (gdvTrainerAttendance.Rows[i].Cells["tDuration"].Value != DBNull.Value)
                    {
                        double dura = Convert.ToDouble(gdvTrainerAttendance.Rows[i].Cells["tDuration"].Value.ToString());
                        if (!val.IsNumeric(dura))
                        {
                            VELLENO.Class.getSettings.Message_Warning("Please enter valid value.");
                            return;
                        }
                    }
                }
            }
            if (funReqDuration())
            {
                return;  
            }
            if (btnAttSave.Text == "Save")
            {
                if (!VELLENO.Class.getSettings.bIsAdd_UP)
                {
                    VELLENO.Class.getSettings.Message_UserPermission("Add");
                    return;
                }
                DialogResult dres;
                int newAttID = 0;
                int exAttID =0;
                if (!repeatSaveMsg)
                    dres = VELLENO.Class.getSettings.Message_Confirmation("Do You Want To save the attendance? "); 
                else
                    dres = System.Windows.Forms.DialogResult.Yes;
                if (dres == DialogResult.Yes)
                {
                    DataSet dscheck = new DataSet();
                    // With pending batch hours the save goes to the date those hours were saved
                    // for, not necessarily the picker's date.
                    if (savedBatchDuration)
                        date = durationSavedDate;
                    else
                        date = dtTrainerAttendance.Value;
                    dscheck = GetData.getInfo("select tAttendanceID from TrainerAttendanceMaster where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(date.Date) + "#", "TrainerAttendanceMaster");
                    if (dscheck.Tables[0].Rows.Count > 0)
                    {//if existing attendancemaster the edit the data
                        if (!VELLENO.Class.getSettings.bIsEdit_UP)
                        {
                            VELLENO.Class.getSettings.Message_UserPermission("Edit");
                            return;
                        }
                        exAttID = Convert.ToInt32(dscheck.Tables[0].Rows[0][0].ToString());   
                    }
                    // A new master id is always taken and the old master is deleted, so re-saving
                    // a date replaces its rows under a new id. With no existing master, exAttID
                    // stays 0 and the delete targets id 0.
                    int max = maxid.MaxID("TrainerAttendanceMaster", "tAttendanceID");
                    newAttID = max;
                    count = dbsync.deleteQuery("Delete * from TrainerAttendanceMaster where tAttendanceID=" + exAttID);
                    
                    string query = "Insert into TrainerAttendanceMaster(tAttendanceID,AttendanceDate) values(" + max + ",#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(date.Date) + "#)";
                    count = dbsync.Myquery(query);
                }
                // count still holds the master insert result here, and is 0 when the confirmation
                // was declined, so nothing is written.
                if (count == 1)
                {
                    if (exAttID != 0)
                    {
                        count = dbsync.deleteQuery("Delete * from TrainerAttendanceTransaction where tAttendanceID=" + exAttID);
                    }
                    // One transaction row per grid row, Present 1 or 0, with a DBNull hours cell
                    // written as 0. duration is reset after each insert so a blank cell does not
                    // carry the previous row's value. Example: A present 3.5 and B absent blank
                    // give (id,A,3.5,1) and (id,B,0,0).
                    for (int i = 0; i < gdvTrainerAttendance.Rows.Count; i++)
                    {
                        bool tpresent = (bool)gdvTrainerAttendance.Rows[i].Cells["tPresent"].Value;
                        tid = Convert.ToInt32(gdvTrainerAttendance.Rows[i].Cells["tID"].Value);
                        if (tpresent == true)
                        {
                            if ((gdvTrainerAttendance.Rows[i].Cells["tduration"].Value) != DBNull.Value)
                            {
                                duration = Convert.ToDouble(gdvTrainerAttendance.Rows[i].Cells["tduration"].Value);
                            }
                            string queryTrain = "Insert into TrainerAttendanceTransaction(tAttendanceID,TrainerID,Duration,Present) values(" + newAttID + "," + tid + "," + duration + "," + 1 + ")";
                            duration = 0;
                            count = dbsync.Myquery(queryTrain);
                        }
                        if (tpresent == false)
                        {
                            if ((gdvTrainerAttendance.Rows[i].Cells["tduration"].Value) != DBNull.Value)
                            {
                                duration = Convert.ToDouble(gdvTrainerAttendance.Rows[i].Cells["tduration"].Value);
                            }
                            string queryTrain = "Insert into TrainerAttendanceTransaction(tAttendanceID,TrainerID,Duration,Present) values(" + newAttID + "," + tid + "," + duration + "," + 0 + ")";
                            duration = 0;
                            count = dbsync.Myquery(queryTrain);
                        }
                    }
                    // The success message depends on the last insert's result. It also clears the
                    // pending batch-hours flag, so later date changes and Close no longer prompt.
                    if (count == 1)
                    {
                        VELLENO.Class.getSettings.Message_Success_Info("Staff attendance saved successfully.");
                        repeatSaveMsg = false;
                        attendanceTaken = true;    
                        if (attendanceTaken == true)
                        {
                            savedBatchDuration = false;
                            lblAttendanceFlag.Visible = true;
                            lblAttendanceFlag.Text = "Attendance Taken"; 
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns true, after a warning and selecting the cell, at the first row that breaks a
        /// rule. The rules are hours above 24, or hours other than DBNull or "0" on an absent
        /// trainer. Example: absent with "2" blocks the save; absent with "0", as Clear writes,
        /// passes.
        /// </summary>
        private bool funReqDuration()
        {
            double duration = 0;
            int Rcount = gdvTrainerAttendance.Rows.Count;
            for (int i = 0; i < gdvTrainerAttendance.Rows.Count; i++)
            {
                if ((gdvTrainerAttendance.Rows[i].Cells["tduration"].Value) != DBNull.Value)
                {
                    duration = Convert.ToDouble(gdvTrainerAttendance.Rows[i].Cells["tduration"].Value);
                    if (duration > 24)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Duration (Hours) Value cannot be greater than 24 hrs.");
                        gdvTrainerAttendance.Rows[i].Cells["tduration"].Selected = true;
                        if (i == Rcount+1)
                            gdvTrainerAttendance.Rows[Rcount + 1].Cells["tduration"].Selected = false;    
                        return true;  
                    }
                }
                // Present is checked on every row, whether or not its hours are blank.
                bool isp = Convert.ToBoolean(gdvTrainerAttendance.Rows[i].Cells["tPresent"].Value);
                if (isp == false)
                {
                    if (gdvTrainerAttendance.Rows[i].Cells["tduration"].Value != DBNull.Value && gdvTrainerAttendance.Rows[i].Cells["tduration"].Value.ToString() != "0")
                    {
                        VELLENO.Class.getSettings.Message_Warning("Duration(Hours) value not allowed if trainer is absent.");
                        gdvTrainerAttendance.Rows[i].Cells["tduration"].Selected = true;
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Marks everyone absent with hours "0", a value funReqDuration accepts for absent rows.
        /// Unticking All Present afterwards clears the grid again only when attendance is not yet
        /// taken.
        /// </summary>
        private void btnAttClear_Click_1(object sender, EventArgs e)
        {
            for (int i = 0; i < gdvTrainerAttendance.Rows.Count; i++)
            {
                gdvTrainerAttendance.Rows[i].Cells["tPresent"].Value = false;
                gdvTrainerAttendance.Rows[i].Cells["tduration"].Value = "0";
            }
            chkAllPresent.Checked = false;
        }

        /// <summary>
        /// Ticking marks every row present. Unticking clears only on a date without saved
        /// attendance, so the Load and date-change handlers can untick it without wiping stored
        /// values.
        /// </summary>
        private void chkAllPresent_CheckedChanged_1(object sender, EventArgs e)
        {
            int i;
            if (chkAllPresent.Checked)
            {
                for ( i = 0; i < gdvTrainerAttendance.Rows.Count; i++)
                {
                    gdvTrainerAttendance.Rows[i].Cells["tPresent"].Value = true;    
                }
            }	     
            if (!chkAllPresent.Checked)
            {
                if (attendanceTaken == false)
                {
                    for ( i = 0; i < gdvTrainerAttendance.Rows.Count; i++)
                    {
                        gdvTrainerAttendance.Rows[i].Cells["tPresent"].Value = false;
                    }
                }   
            }
        }

        /// <summary>
        /// Lets digits, backspace (char 8) and '.' through and swallows every other key.
        /// </summary>
        private void Control_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!char.IsDigit(e.KeyChar))
            {
                if (!(e.KeyChar == 8 || e.KeyChar == '.'))
                {
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// Attaches the key filter to whichever editing control the grid shows, so typing in any
        /// editable cell of this grid goes through Control_KeyPress.
        /// </summary>
        private void gdvTrainerAttendance_EditingControlShowing(object sender,
        DataGridViewEditingControlShowingEventArgs e)
        {
            e.Control.KeyPress +=
            new KeyPressEventHandler(Control_KeyPress);
        }

        private void gdvTrainerAttendance_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
           
        }

        /// <summary>
        /// Header clicks (row -1) are ignored. Once the trainer has duration rows for the picked
        /// date, a click only shows them through funSetBatchDuration, and clicking Present no
        /// longer toggles it.
        /// </summary>
        private void gdvTrainerAttendance_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            int r = e.RowIndex;
            if (r < 0)
                return;
            selectedRow = r;
            gdvTrainerAttendance.CurrentCell = gdvTrainerAttendance.Rows[r].Cells[0]; // Mono scrolls Present out of view on a click in the last column
            DataSet ds = new DataSet();
            int tid = Convert.ToInt32(gdvTrainerAttendance.Rows[selectedRow].Cells[1].Value);
            ds = GetData.getInfo("Select * from TrainerAttendanceDuration where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "# and TrainerID=" + tid, "TrainerAttendanceDuration");

            if (ds.Tables[0].Rows.Count == 0)
            { 
                if (r != -1)
                {
                    if (e.ColumnIndex == 0)
                    {
                        // Present is read-only, so the click flips it in code;
                        // EditedFormattedValue gives the displayed state as "True" or "False".
                        string cell = gdvTrainerAttendance.Rows[r].Cells[0].EditedFormattedValue.ToString();
                        if (cell == "True")
                        {
                            gdvTrainerAttendance.Rows[r].Cells[0].Value = false;
                        }
                        else
                        {
                            gdvTrainerAttendance.Rows[r].Cells[0].Value = true;
                        }
                    }
                    if (e.ColumnIndex == 3)
                    {
                        gdvTrainerAttendance.EditMode = DataGridViewEditMode.EditOnEnter;
                    }
                    // The button column opens batch-hour entry, allowed only for a present
                    // trainer. Non-teaching staff get an empty side grid. Others get one row per
                    // batch they instruct, with an empty Duration cell to fill.
                    if (e.ColumnIndex == 6)
                    {
                        if (!Convert.ToBoolean(gdvTrainerAttendance.Rows[e.RowIndex].Cells[0].Value))
                        {
                            VELLENO.Class.getSettings.Message_Warning("Please tick the Present checkbox to enter trainer's batch duration.");
                            return;
                        }
                        string fname = gdvTrainerAttendance.Rows[e.RowIndex].Cells["firstname"].Value.ToString();
                        string lname = gdvTrainerAttendance.Rows[e.RowIndex].Cells["lastname"].Value.ToString();
                        lblInstructorName.Text = fname +" "+ lname;
                        DataTable dt = new DataTable();
                        dt.Columns.Add("TrainerID", typeof(string));
                        dt.Columns.Add("BatchID", typeof(string));
                        dt.Columns.Add("BatchName", typeof(string));
                        dt.Columns.Add("AttendanceDate", typeof(DateTime));
                        dt.Columns.Add("Duration", typeof(string));
                        DataSet dsBatch= new DataSet();
                        int tID = Convert.ToInt32(gdvTrainerAttendance.Rows[e.RowIndex].Cells[1].Value);
                        string isTeach = GetData.getInfo("SELECT Teaching FROM TrainerDetails WHERE TrainerId=" + tID);
                        if (isTeach == "False")
                        {
                            dgvBatchWiseDur.DataSource = null;
                        }
                        else
                        {
                            dsBatch = GetData.getInfo("Select nBatchID,BatchName from Batch where nInstructorID=" + tID, "TrainerAttendanceTransaction");
                            for (int i = 0; i < dsBatch.Tables[0].Rows.Count; i++)
                            {
                                DataRow dr = dt.NewRow();
                                dr[0] = tID;
                                dr[1] = Convert.ToInt32(dsBatch.Tables[0].Rows[i][0].ToString());
                                dr[2] = dsBatch.Tables[0].Rows[i][1].ToString();
                                dt.Rows.Add(dr);
                            }
                            dgvBatchWiseDur.DataSource = dt;
                            // Side-grid columns 0, 1 and 3 (trainer id, batch id, date) are
                            // hidden. btnSaveDur_Click still reads the batch id from index 1 and
                            // the hours from index 4.
                            dgvBatchWiseDur.Columns[0].Visible = false;
                            dgvBatchWiseDur.Columns[1].Visible = false;
                            dgvBatchWiseDur.Columns[3].Visible = false;
                            dgvBatchWiseDur.Columns[4].HeaderText = "Duration (Hrs.)";
                        }
                    }
                }
            }
            else
            {
                funSetBatchDuration();
            }
        }

        /// <summary>
        /// The date-change handler clears the pending flag, so while it is set the picker still
        /// shows durationSavedDate and the delete targets the right date. The flag is cleared
        /// before Close so the Deactivate handler, which tests it too, does not prompt again if it
        /// runs during closing.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            if (savedBatchDuration)
            {
                if (VELLENO.Class.getSettings.Message_WarningConfirmation("Attendance is not saved. Do you want to Save?") == System.Windows.Forms.DialogResult.Yes)
                {
                    btnAttSave_Click_1(sender, e);
                }
                else
                {
                    int count = dbsync.Myquery("delete from TrainerAttendanceDuration where AttendanceDate=#" +VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "#");
                    if (count == 1)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Attendance not saved.");
                    }
                }
                savedBatchDuration = false;
            }
            this.Close();
        }

        private void gdvTrainerAttendance_CellLeave(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void gdvTrainerAttendance_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        /// <summary>
        /// Fills the batch combo with a placeholder row (0, "Select") followed by every batch
        /// sorted by name. It binds only when at least one batch exists and warns otherwise.
        /// </summary>
        private void funFillBatch_ddl()
        {
            DataTable dt = new DataTable("Batch");
            DataSet dsBatch = new DataSet();
            DataSet ds = new DataSet();
            dt.Columns.Add("ID");
            dt.Columns.Add("Name");
            dt.Rows.Add(new object[] { 0, "Select" });
            ds.Tables.Add(dt);
            dsBatch = GetData.getInfo("Select nBatchID,BatchName from Batch order by BatchName ASC", "Batch");
            if (dsBatch.Tables[0].Rows.Count > 0)
            {
                for (int i = 0; i < dsBatch.Tables[0].Rows.Count; i++)
                {
                    ds.Tables[0].Rows.Add(new object[] { dsBatch.Tables[0].Rows[i].ItemArray[0], dsBatch.Tables[0].Rows[i].ItemArray[1] });
                }
               
                ddlBatch.DataSource = ds.Tables["Batch"];
                ddlBatch.ValueMember = "ID";
                ddlBatch.DisplayMember = "Name";
            }
            else
            {
                VELLENO.Class.getSettings.Message_Warning("No batch alloted for this trainer.");
            } 
        }

        /// <summary>
        /// The status label follows funCheckAttendanceTaken. The final funFillPresentTraiList then
        /// replaces whatever that check bound with the fresh all-present list.
        /// </summary>
        private void ddlBatch_SelectedIndexChanged(object sender, EventArgs e)
        {
            funCheckAttendanceTaken();
            if (attendanceTaken == true)
            {
                lblAttendanceFlag.Visible = true;
                lblAttendanceFlag.Text = "Attendance Taken";
                chkAllPresent.Checked = false;
            }
            else
            {
                lblAttendanceFlag.Visible = true;
                lblAttendanceFlag.Text = "Attendance Not Taken";
                chkAllPresent.Checked = true;
            }
            funFillPresentTraiList();
        }

        private void gdvTrainerAttendance_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            
        }

        /// <summary>
        /// First pass adds up the side grid's hours, skipping null cells. A failed conversion warns
        /// only for a non-blank, non-DBNull value. The running total must stay at most 24. Example:
        /// 10, 9 and 6 stop at the third row with 25.
        /// </summary>
        private void btnSaveDur_Click(object sender, EventArgs e)
        {
            double durAfterAdding=0;
            double dur = 0;
            int count = 0;
            int tid = 0;
            int batchId = 0;
            double total = 0;
            for (int i = 0; i < dgvBatchWiseDur.Rows.Count; i++)
            {
                if (dgvBatchWiseDur.Rows[i].Cells[4].Value != null)
                {
                    try
                    {
                        total += Convert.ToDouble(dgvBatchWiseDur.Rows[i].Cells[4].Value);
                        if (total > 24)
                        {
                            VELLENO.Class.getSettings.Message_Warning("Duration hrs cannot be greater than 24 hrs.");
                            return;
                        }    
                    }
                    catch
                    {
                        if (dgvBatchWiseDur.Rows[i].Cells[4].Value != DBNull.Value && dgvBatchWiseDur.Rows[i].Cells[4].Value.ToString().Trim() != "")
                        {
                            VELLENO.Class.getSettings.Message_Warning("Please enter valid value.");
                            return;
                        }
                    }
                }
            }
            // A zero total, for example right after Clear Hours, is refused before anything is
            // written.
            if (total == 0)
            {
                VELLENO.Class.getSettings.Message_Warning("Please enter duration value.");
                return;
            }
            tid = Convert.ToInt32(gdvTrainerAttendance.Rows[selectedRow].Cells["tID"].Value);
            DataSet dscheckDur = new DataSet();
            dscheckDur = GetData.getInfo("Select * from TrainerAttendanceDuration where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "# and TrainerID=" + tid, "TrainerAttendanceDuration");
            // Add permission is always needed. Existing rows for this trainer and date also need
            // Edit, and are deleted before re-inserting.
            if (!VELLENO.Class.getSettings.bIsAdd_UP)
            {
                VELLENO.Class.getSettings.Message_UserPermission("Add");
                return;
            }
            if (dscheckDur.Tables[0].Rows.Count > 0)
            {
                if (!VELLENO.Class.getSettings.bIsEdit_UP)
                {
                    VELLENO.Class.getSettings.Message_UserPermission("Edit");
                    return;
                }
                count = dbsync.Myquery("delete * from TrainerAttendanceDuration where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "# and TrainerID=" + tid);
            }
            // Inserts one duration row per batch and writes the running sum into the trainer's
            // hours cell, so it ends as the total. Example: 2 and 1.5 leave 3.5.
            for (int i = 0; i < dgvBatchWiseDur.Rows.Count; i++)
            {
                batchId = Convert.ToInt32(dgvBatchWiseDur.Rows[i].Cells[1].Value);
                if (dgvBatchWiseDur.Rows[i].Cells[4].Value != null)
                {
                    try
                    {
                        dur = Convert.ToDouble(dgvBatchWiseDur.Rows[i].Cells[4].Value);
                        durAfterAdding += dur;
                    }
                    catch
                    {
                        dur = 0;
                    }
                }
                count = dbsync.Myquery("Insert into TrainerAttendanceDuration(TrainerID,BatchID,AttendanceDate,Duration)values(" + tid + "," + batchId + ",#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "#," + dur + ")");
                gdvTrainerAttendance.Rows[selectedRow].Cells["tduration"].Value = durAfterAdding;
            }
            // The flag and durationSavedDate are set only when the last insert reports one row.
            // From then on, leaving the date, closing or deactivating prompts to save attendance.
            if (count == 1)
            {
                VELLENO.Class.getSettings.Message_Success_Info("Staff batch duration saved successfully.");
                durationSavedDate = dtTrainerAttendance.Value.Date;
                savedBatchDuration = true;
            }
        }

        /// <summary>
        /// Searches the attendance grid and the controls inside it for a control with the given
        /// name.
        /// </summary>
        private Control FindControl(string target)
        {
            return FindControl(gdvTrainerAttendance, target);
        }

        /// <summary>
        /// Checks the root, then its direct children, then recurses into each grandchild, which
        /// repeats the same checks below it. It returns the first match or null.
        /// </summary>
        private static Control FindControl(Control root, string target)
        {
            if (root.Name.Equals(target))
                return root;
            for (int i = 0; i < root.Controls.Count; i++)
            {
                if (root.Controls[i].Name.Equals(target))
                    return root.Controls[i];
            }

            for (int i = 0; i < root.Controls.Count; i++)
                for (int j = 0; j < root.Controls[i].Controls.Count; j++)
                {
                    var target1 = FindControl(root.Controls[i].Controls[j], target);
                    if (target1 != null)
                        return target1;
                }
            return null;
        }

        private void gdvTrainerAttendance_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
         
        }

        /// <summary>
        /// Rebuilds the side grid from the saved duration rows of the selected trainer and picked
        /// date, so only batches with saved rows appear. Source columns are read by position as
        /// trainer, batch, date and hours, and each batch name is looked up separately.
        /// </summary>
        private void funSetBatchDuration()
        {
            DataTable dt = new DataTable();
            dt.Rows.Clear();
            dt.Columns.Add("TrainerID", typeof(int));
            dt.Columns.Add("BatchID", typeof(int));
            dt.Columns.Add("BatchName", typeof(string));
            dt.Columns.Add("AttendanceDate", typeof(DateTime));
            dt.Columns.Add("Duration", typeof(double));
            DataRow dr;
            DataSet dsDur = new DataSet();
            DataSet dsBatch = new DataSet();
            int tid = Convert.ToInt32(gdvTrainerAttendance.Rows[selectedRow].Cells[1].Value);
            dsDur = GetData.getInfo("Select * from TrainerAttendanceDuration where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "# and TrainerID=" + tid, "TrainerAttendanceDuration");
            for (int i = 0; i < dsDur.Tables[0].Rows.Count; i++)
            {
                dr = dt.NewRow();
                dr[0] = Convert.ToInt32(dsDur.Tables[0].Rows[i][0].ToString());
                dr[1] = Convert.ToInt32(dsDur.Tables[0].Rows[i][1].ToString());
                dsBatch = GetData.getInfo("Select BatchName from Batch where nBatchID=" + Convert.ToInt32(dsDur.Tables[0].Rows[i][1].ToString()), "Batch");
                dr[2] = dsBatch.Tables[0].Rows[0][0].ToString();
                dr[3] = Convert.ToDateTime(dsDur.Tables[0].Rows[i][2].ToString());
                dr[4] = Convert.ToDouble(dsDur.Tables[0].Rows[i][3].ToString());
                dt.Rows.Add(dr);
            }
            dgvBatchWiseDur.DataSource = dt;
            dgvBatchWiseDur.Columns[0].Visible = false;
            dgvBatchWiseDur.Columns[1].Visible = false;
            dgvBatchWiseDur.Columns[3].Visible = false;
        }

        /// <summary>
        /// Sets every batch hours cell to "0". A save straight after this is refused because the
        /// total is 0.
        /// </summary>
        private void btnClearDur_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < dgvBatchWiseDur.Rows.Count; i++)
            {
                dgvBatchWiseDur.Rows[i].Cells[4].Value = "0";
            }
        }

        /// <summary>
        /// Gives the same prompt as a date change. Yes sets repeatSaveMsg so the save skips its
        /// second confirmation. No deletes every duration row for the picker's date.
        /// </summary>
        private void frmTrainerAttendance_Deactivate(object sender, EventArgs e)
        {
            if (savedBatchDuration)
            {
                if (VELLENO.Class.getSettings.Message_WarningConfirmation("Attendance is not saved. Do you want to Save?") == System.Windows.Forms.DialogResult.Yes)
                {
                    repeatSaveMsg = true;
                    btnAttSave_Click_1(sender, e);
                }
                else
                {
                    int count = dbsync.Myquery("delete from TrainerAttendanceDuration where AttendanceDate=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTrainerAttendance.Value.Date) + "#");
                    if (count == 1)
                    {
                        VELLENO.Class.getSettings.Message_Warning("Attendance not saved.");
                    }
                }
            }
        }

    }
}
