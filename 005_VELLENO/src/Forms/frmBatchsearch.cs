/*
 * Lets the user browse batches by course and subject, view the active students of a clicked batch,
 * open a batch or student record for editing, and print a weekly batch time table. On load the
 * course combo is filled and SetBatchGrid lists batches. A course choice rebuilds the subject
 * combo and reloads the list, with index 0 of either combo widening the filter. Clicking a batch
 * row passes the hidden id in column 0 to SetStudentGrid, which queries StudentBatch and then
 * StudentReg and reshapes the rows through SetNewDt1. The time table splits the day into half-hour
 * slots, writes each batch into its weekday column, and shows the result as a report while a
 * BackgroundWorker shows a progress dialog.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Borderless form whose controls sit in one panel; the batch grid drives the student grid, and
    /// both grids open other MDI child forms.
    /// </summary>
    public class frmBatchsearch : Form
    {
        #region Controls
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label lblTitlePayment;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox groupBox3;
        private VELLENO.UserComponents.ClsGridControl grdStudent;
        private System.Windows.Forms.GroupBox groupBox2;
        private VELLENO.UserComponents.ClsGridControl grdbatch;
        private VELLENO.UserComponents.ComButton btnCnacel;
        private VELLENO.UserComponents.ClsComboBox cmbSubject;
        private System.Windows.Forms.Label label2;
        private VELLENO.UserComponents.ClsComboBox cmbCourse;
        private VELLENO.UserComponents.ComButton btnShowBtchTimeTbl;
        /// <summary>
        /// Bound to nBatchID and hidden; single click and double click on a batch row both read the
        /// id from this first cell.
        /// </summary>
        private System.Windows.Forms.DataGridViewTextBoxColumn Column1;
        private System.Windows.Forms.DataGridViewTextBoxColumn BatchName;
        private VELLENO.UserComponents.ComButton btnGo;
        private System.ComponentModel.BackgroundWorker worker;
        #endregion

        #region Variables
        private IContainer components = null;
        /// <summary>
        /// Set true each time the form is deactivated.
        /// </summary>
        bool fill = false;
        int totalStudInBatch = 0;
        string instructorID = "";
        /// <summary>
        /// Holds, as text, the batch id of the BatchDays row being placed while the time table is
        /// built; each weekday branch overwrites it.
        /// </summary>
        string batchID = "";
        /// <summary>
        /// Holds the report host form created by funShowBatchTimeTable; grdbatch_CellDoubleClick
        /// declares its own local obj instead.
        /// </summary>
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Report data set; funShowBatchTimeTable clears it and then adds the chart table and a
        /// copy of the Configuration table, in that order.
        /// </summary>
        DataSet repds = new DataSet();
        VELLENO.Class.DataSync dbsync = new VELLENO.Class.DataSync();
        VELLENO.Class.clsID maxID = new VELLENO.Class.clsID();
        /// <summary>
        /// Every database read on this form goes through this helper as a query string or as field
        /// arrays.
        /// </summary>
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        /// <summary>
        /// Student count from the latest SetStudentGrid call; grdbatch_CellClick shows it before
        /// the new batch is loaded.
        /// </summary>
        int totalstuds = 0;
        #endregion

        #region Constructor
        public frmBatchsearch()
        {
            // Creates the controls and wires all event handlers, so every handler below depends on
            // this call running first.
            InitializeComponent();
        }

        #endregion

        #region Designer
        /// <summary>
        /// Disposes the designer container, which owns the custom grids, buttons and combos passed
        /// this.components.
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
        /// Designer layout: the batch grid gets two fixed columns bound by DataPropertyName, and
        /// any other column in the bound table (here the staff name expression) is appended after
        /// them.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnShowBtchTimeTbl = new VELLENO.UserComponents.ComButton(this.components);
            this.lblTitlePayment = new System.Windows.Forms.Label();
            this.btnCnacel = new VELLENO.UserComponents.ComButton(this.components);
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.grdStudent = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.grdbatch = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.Column1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.BatchName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbSubject = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label2 = new System.Windows.Forms.Label();
            this.cmbCourse = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdStudent)).BeginInit();
            this.groupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdbatch)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this.btnShowBtchTimeTbl);
            this.panel1.Controls.Add(this.lblTitlePayment);
            this.panel1.Controls.Add(this.btnCnacel);
            this.panel1.Controls.Add(this.groupBox3);
            this.panel1.Controls.Add(this.groupBox2);
            this.panel1.Controls.Add(this.groupBox1);
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(486, 449);
            this.panel1.TabIndex = 0;
            // 
            // btnShowBtchTimeTbl
            // 
            this.btnShowBtchTimeTbl.Location = new System.Drawing.Point(12, 414);
            this.btnShowBtchTimeTbl.Name = "btnShowBtchTimeTbl";
            this.btnShowBtchTimeTbl.Size = new System.Drawing.Size(136, 23);
            this.btnShowBtchTimeTbl.TabIndex = 5;
            this.btnShowBtchTimeTbl.Text = "Show Batch Time Table";
            this.btnShowBtchTimeTbl.UseVisualStyleBackColor = true;
            this.btnShowBtchTimeTbl.Click += new System.EventHandler(this.btnShowBtchTimeTbl_Click);
            // 
            // lblTitlePayment
            // 
            this.lblTitlePayment.AutoSize = true;
            this.lblTitlePayment.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitlePayment.Location = new System.Drawing.Point(182, 6);
            this.lblTitlePayment.Name = "lblTitlePayment";
            this.lblTitlePayment.Size = new System.Drawing.Size(118, 20);
            this.lblTitlePayment.TabIndex = 1;
            this.lblTitlePayment.Text = "Batch Search";
            // 
            // btnCnacel
            // 
            this.btnCnacel.Location = new System.Drawing.Point(213, 416);
            this.btnCnacel.Name = "btnCnacel";
            this.btnCnacel.Size = new System.Drawing.Size(52, 19);
            this.btnCnacel.TabIndex = 3;
            this.btnCnacel.Text = "Close";
            this.btnCnacel.UseVisualStyleBackColor = true;
            this.btnCnacel.Click += new System.EventHandler(this.btnCnacel_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.grdStudent);
            this.groupBox3.Location = new System.Drawing.Point(12, 265);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(462, 145);
            this.groupBox3.TabIndex = 2;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Student List";
            // 
            // grdStudent
            // 
            this.grdStudent.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.grdStudent.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.grdStudent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdStudent.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdStudent.Location = new System.Drawing.Point(3, 16);
            this.grdStudent.Location1 = new System.Drawing.Point(0, 0);
            this.grdStudent.Name = "grdStudent";
            this.grdStudent.Size = new System.Drawing.Size(456, 126);
            this.grdStudent.Size1 = new System.Drawing.Size(0, 0);
            this.grdStudent.TabIndex = 0;
            this.grdStudent.TabIndex1 = 0;
            this.grdStudent.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdStudent_CellDoubleClick);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.grdbatch);
            this.groupBox2.Location = new System.Drawing.Point(12, 83);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(462, 177);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Batch Details(click to view student list, double click to modify batch)";
            // 
            // grdbatch
            // 
            this.grdbatch.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.grdbatch.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.grdbatch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdbatch.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Column1,
            this.BatchName});
            this.grdbatch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdbatch.Location = new System.Drawing.Point(3, 16);
            this.grdbatch.Location1 = new System.Drawing.Point(0, 0);
            this.grdbatch.Name = "grdbatch";
            this.grdbatch.Size = new System.Drawing.Size(456, 158);
            this.grdbatch.Size1 = new System.Drawing.Size(0, 0);
            this.grdbatch.TabIndex = 0;
            this.grdbatch.TabIndex1 = 0;
            this.grdbatch.Enter += new System.EventHandler(this.grdbatch_Enter);
            this.grdbatch.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdbatch_CellDoubleClick);
            this.grdbatch.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.grdbatch_MouseDoubleClick);
            this.grdbatch.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdbatch_CellClick);
            this.grdbatch.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdbatch_CellEnter);
            // 
            // Column1
            // 
            this.Column1.DataPropertyName = "nBatchID";
            this.Column1.HeaderText = "Column1";
            this.Column1.MaxInputLength = 0;
            this.Column1.Name = "Column1";
            this.Column1.ReadOnly = true;
            this.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.Column1.Visible = false;
            // 
            // BatchName
            // 
            this.BatchName.DataPropertyName = "BatchName";
            this.BatchName.HeaderText = "Batch Name";
            this.BatchName.MaxInputLength = 0;
            this.BatchName.Name = "BatchName";
            this.BatchName.ReadOnly = true;
            this.BatchName.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.BatchName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.btnGo);
            this.groupBox1.Controls.Add(this.cmbSubject);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.cmbCourse);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Location = new System.Drawing.Point(12, 24);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(462, 53);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Batch";
            // 
            // btnGo
            // 
            this.btnGo.BackColor = System.Drawing.Color.Transparent;
            this.btnGo.Location = new System.Drawing.Point(410, 19);
            this.btnGo.Name = "btnGo";
            this.btnGo.Size = new System.Drawing.Size(43, 19);
            this.btnGo.TabIndex = 5;
            this.btnGo.Text = "Go";
            this.btnGo.UseVisualStyleBackColor = false;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // cmbSubject
            // 
            this.cmbSubject.FormattingEnabled = true;
            this.cmbSubject.Location = new System.Drawing.Point(290, 19);
            this.cmbSubject.Name = "cmbSubject";
            this.cmbSubject.Size = new System.Drawing.Size(116, 21);
            this.cmbSubject.TabIndex = 1;
            this.cmbSubject.SelectedIndexChanged += new System.EventHandler(this.cmbSubject_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(212, 21);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(80, 13);
            this.label2.TabIndex = 0;
            this.label2.Text = "Subject Name :";
            // 
            // cmbCourse
            // 
            this.cmbCourse.FormattingEnabled = true;
            this.cmbCourse.Location = new System.Drawing.Point(89, 19);
            this.cmbCourse.Name = "cmbCourse";
            this.cmbCourse.Size = new System.Drawing.Size(116, 21);
            this.cmbCourse.TabIndex = 0;
            this.cmbCourse.SelectedIndexChanged += new System.EventHandler(this.cmbCourse_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(11, 21);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(77, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Course Name :";
            // 
            // frmBatchsearch
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.ControlBox = false;
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmBatchsearch";
            this.Deactivate += new System.EventHandler(this.frmBatchsearch_Deactivate);
            this.Load += new System.EventHandler(this.frmBatchsearch_Load);
            this.Activated += new System.EventHandler(this.frmBatchsearch_Activated);
            this.Resize += new System.EventHandler(this.frmBatchsearch_Resize);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdStudent)).EndInit();
            this.groupBox2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdbatch)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        #region Methods

        /// <summary>
        /// Every resize hands the form to Validation.SetFrmSize, which decides the size.
        /// </summary>
        private void frmBatchsearch_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void frmBatchsearch_Load(object sender, EventArgs e)
        {
            // The course combo shows Name and uses CourseID as its value; SetBatchGrid reads index
            // 0 as no course filter.
            GetData.Fillcombo(cmbCourse, "Course", "Name", "CourseID", false, "Name");
            // The first load runs with the course combo at index 0, which lists every batch; if
            // the combo has no items its index is -1, no query matches and the grid stays empty.
            SetBatchGrid();
            VELLENO.Class.getSettings.AvoidOverWriteOnGrid(grdStudent);
            // Starts with a plain title until a batch is clicked and the student count is known.
            groupBox3.Text = "Student List"; 
            
            //User Level Settings
            VELLENO.Class.getSettings.UserPermission((int)VELLENO.Class.FormID.BatchSearch);

        }

        /// <summary>
        /// A new course rebuilds the subject list for that course and reloads batches; the student
        /// grid title is reset because the earlier batch no longer applies.
        /// </summary>
        private void cmbCourse_SelectedIndexChanged(object sender, EventArgs e)
        {
            if ((cmbCourse.SelectedIndex > 0))
            {
                // Only rows with a positive CourseID are taken, so no real subject shares the
                // placeholder value 0 added below.
                DataSet ds = GetData.getInfo("select CourseID, Name from SubjectCourse where CourseID>0 and Course=" + Convert.ToInt32(cmbCourse.SelectedValue), "Course");
                DataTable dt = new DataTable("SubjectCourse");
                DataSet newDs = new DataSet();
                // The columns are added without a type, so they hold text; SetBatchGrid turns the
                // selected value back into a number with Convert.ToInt32.
                dt.Columns.Add("CourseID");
                dt.Columns.Add("Name");
                // Row 0 is the Select placeholder; cmbSubject_SelectedIndexChanged reloads only
                // for an index above 0, so landing on this row leaves the reload to the call
                // below.
                dt.Rows.Add(new object[] { 0, "Select" });
                newDs.Tables.Add(dt);

                // Copies the first two query columns by position into the new table, after the
                // placeholder.
                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                {
                    newDs.Tables[0].Rows.Add(new object[] { ds.Tables[0].Rows[i].ItemArray[0], ds.Tables[0].Rows[i].ItemArray[1] });
                }
                cmbSubject.ValueMember = "CourseID";
                cmbSubject.DisplayMember = "Name";
                cmbSubject.DataSource = newDs.Tables[0];
            }
            // Index 0 does not reload here and the subject list from the previous course stays
            // bound; the batch grid changes again only on Go or when the form is reactivated.
            if (cmbCourse.SelectedIndex != 0)
            {
                SetBatchGrid();
            }
            groupBox3.Text = "Student List"; 
        }
        /// <summary>
        /// Picks one of three queries from the combo indexes. Course 0 lists all batches. A course
        /// above 0 with subject 0 lists batches whose nCourseID is any subject of that course. Both
        /// above 0 lists batches of the one subject. Any other pair, such as a course index of -1,
        /// runs no query, leaves ds with no tables and keeps the grid as it was.
        /// </summary>
        private void SetBatchGrid()
        {
            DataSet ds = new DataSet();
            if (cmbCourse.SelectedIndex == 0)
                ds = GetData.getInfo("Select Batch.nBatchID,TrainerDetails.F_Name +\" \"+TrainerDetails.M_Name +\" \"+ TrainerDetails.L_Name,Batch.BatchName from Batch LEFT join TrainerDetails on Batch.nInstructorID = TrainerDetails.TrainerID", "Batch");
            else if (cmbCourse.SelectedIndex > 0 && cmbSubject.SelectedIndex == 0)
            {
                // The IN subquery turns the chosen course into all of its SubjectCourse rows, so a
                // course with subjects 4 and 7 lists batches with nCourseID 4 or 7.
                ds = GetData.getInfo("Select Batch.nBatchID,TrainerDetails.F_Name +\" \"+TrainerDetails.M_Name +\" \"+ TrainerDetails.L_Name,Batch.BatchName from Batch LEFT join TrainerDetails on Batch.nInstructorID = TrainerDetails.TrainerID where Batch.nCourseID in (select CourseID from SubjectCourse where Course=" + Convert.ToInt32(cmbCourse.SelectedValue) + ")", "Batch");
            }
            else if (cmbCourse.SelectedIndex > 0 && cmbSubject.SelectedIndex > 0)
            {
                ds = GetData.getInfo("Select Batch.nBatchID,TrainerDetails.F_Name +\" \"+TrainerDetails.M_Name +\" \"+ TrainerDetails.L_Name,Batch.BatchName from Batch LEFT join TrainerDetails on Batch.nInstructorID = TrainerDetails.TrainerID where Batch.nCourseID = " + Convert.ToInt32(cmbSubject.SelectedValue), "Batch");
            }
            // Guards the case where no branch above ran; the grid and the student list are then
            // left untouched.
            if (ds.Tables.Count > 0)
            {
                // An empty result resets the student title because no batch can be clicked.
                if (ds.Tables[0].Rows.Count == 0)
                {
                     groupBox3.Text = "Student List"; 
                }
                // The query returns three columns: id, the joined trainer name and BatchName. The
                // designer columns take nBatchID and BatchName, and the unnamed name column is
                // appended third.
                grdbatch.DataSource = ds.Tables[0];
                grdbatch.TabIndex = 1;
                grdbatch.Size1 = new Size(0, 0);
                grdbatch.Location1 = new Point(0, 0);
                // Columns are addressed by position in the grid: 0 is the batch id (hidden), 1 is
                // the designer batch name column and 2 is the generated staff name column.
                grdbatch.Columns[0].Visible = false;
                grdbatch.Columns[2].HeaderText = "Staff Name";
                grdbatch.Columns[1].HeaderText = "Batch Name";
                {
                    // The group title carries the row count, so three batches show Total 3
                    // Batch(s) followed by the usage hint.
                    if (ds.Tables[0].Rows.Count > 0)
                        groupBox2.Text = "Total " + ds.Tables[0].Rows.Count + " Batch(s) (click to view student list, double click to modify batch)";
                    else
                        groupBox2.Text = "Batch Details(click to view student list, double click to modify batch)";
                } 

                    // A new batch list drops the student rows of the previously clicked batch.
                    grdStudent.DataSource = null;
            }
        }

        /// <summary>
        /// Loads the students of the clicked batch row; a header click (row -1) returns early.
        /// </summary>
        private void grdbatch_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Written before the new load, so it shows the previous count and stays that way for a
            // header click; SetStudentGrid then rewrites it with the new count.
            groupBox3.Text = totalstuds.ToString() + " student(s) in batch";

            if (e.RowIndex < 0)
                return;
            // The batch id comes from hidden column 0, not from the visible name.
            int BatchID = Convert.ToInt16(grdbatch.Rows[e.RowIndex].Cells[0].Value);
            SetStudentGrid(BatchID);

        }

        /// <summary>
        /// Collects the active student ids of one batch, fetches their StudentReg rows, reshapes
        /// them and binds them with most contact columns hidden.
        /// </summary>
        private void SetStudentGrid(int BatchID)
        {
            string strStudentIDs = "";
            DataSet StudentsIndb = new DataSet();
            object[] conFields = new object[3];
            conFields[0] = "nBatchID";
            conFields[1] = BatchID;
            conFields[2] = "nStudentID";
            // Only StudentBatch rows with nStatus 0 or null count as members here.
            StudentsIndb = GetData.getInfo("SELECT nStudentId FROM StudentBatch WHERE nBatchId=" + BatchID + " AND (nStatus=0 OR nStatus IS NULL)", "studentbatch");
            if (StudentsIndb.Tables[0].Rows.Count >= 1)
            {
                for (int r = 0; r < StudentsIndb.Tables[0].Rows.Count; r++)
                {
                    // Builds a comma list with a trailing comma; ids 5 and 9 give "5,9,".
                    strStudentIDs += StudentsIndb.Tables[0].Rows[r].ItemArray[0].ToString() + ",";
                }
            }
            // An empty batch becomes "0," so the IN list is never empty; after trimming it is "0".
            if (strStudentIDs == "")
                strStudentIDs = "0,";

            // RemoveLastComa drops the trailing comma, turning "5,9," into "5,9".
            strStudentIDs = val.RemoveLastComa(strStudentIDs);
            // Fields and ConFields are two 14-entry arrays in matching order, passed to
            // GetDataAsOutByCondition with the count 14; SetNewDt1 reads the result by these
            // positions.
            object[] Fields = new object[14];
            object[] ConFields = new object[14];

            object[] Fvalue = new object[1];
            object[] FOperator = new object[1];
            object[] Condition = new object[1];
            DataSet ds = new DataSet();
            Fields[0] = "StudID";
            Fields[1] = "FName";
            Fields[2] = "MName";
            Fields[3] = "LName";
            Fields[4] = "Address";
            Fields[5] = "City";
            Fields[6] = "Contact";
            Fields[7] = "FMob";
            Fields[8] = "MMob";
            Fields[9] = "Home";
            Fields[10] = "EmailID";
            Fields[11] = "CollegeID";
            Fields[12] = "Stream";
            Fields[13] = "Reg";

            ConFields[0] = "Stud_ID";
            ConFields[1] = "First_Name";
            ConFields[2] = "Middle_Name";
            ConFields[3] = "Last_Name";
            ConFields[4] = "Address";
            ConFields[5] = "CityName";
            ConFields[6] = "Contact";
            ConFields[7] = "Father_Contact";
            ConFields[8] = "Mother_Contact";
            ConFields[9] = "Land_Line";
            ConFields[10] = "Email_ID";
            ConFields[11] = "College";
            ConFields[12] = "Stream";
            ConFields[13] = "Reg";
            // The three one-entry arrays supply the field StudID, the id list and the IN operator
            // that together filter StudentReg.
            Fvalue[0] = "StudID";
            FOperator[0] = strStudentIDs;
            Condition[0] = "IN";
            ds = GetData.GetDataAsOutByCondition("StudentReg", Fields, ConFields, 14, 0, Fvalue, FOperator, Condition);

            // Stored so the next batch click can show this count first.
            totalstuds = ds.Tables[0].Rows.Count;
            groupBox3.Text = totalstuds.ToString() + " student(s) in batch";
            // Turns the 14 fetched columns into the 12 display columns that the indexes below
            // refer to.
            DataTable newtable = SetNewDt1("StudentReg", ds);
            grdStudent.DataSource = newtable;
            grdStudent.TabIndex = 1;
            grdStudent.Size1 = new Size(0, 0);
            grdStudent.Location1 = new Point(0, 0);
            // Hides by SetNewDt1 position: 0 Stud_ID, 5 Father Contact, 6 Mother Contact, 7 Home,
            // 9 College, 10 Stream and 11 Reg. Name, Address, City, Contact Number and Email ID
            // stay visible, while the double-click handler still reads hidden cells 0 and 11.
            grdStudent.Columns[0].Visible = false;
            grdStudent.Columns[9].Visible = false;
            grdStudent.Columns[5].Visible = false;
            grdStudent.Columns[6].Visible = false;
            grdStudent.Columns[7].Visible = false;
            grdStudent.Columns[10].Visible = false;
            grdStudent.Columns[11].Visible = false;
            // Sorts students by the joined Name column.
            grdStudent.Sort(grdStudent.Columns[1], System.ComponentModel.ListSortDirection.Ascending);
        }

        /// <summary>
        /// Builds the 12-column display table. Source column 0 is the id, columns 1 to 3 are joined
        /// with spaces into Name, columns 4 to 12 shift down one place to 2 to 10, and column 13
        /// becomes a Yes or No text in Reg.
        /// </summary>
        private DataTable SetNewDt1(string TableName, DataSet ds)
        {
            object[] FieldName = new object[12];
            object[] Type = new object[12];
            DataSet newds = new DataSet();

            FieldName[0] = "Stud_ID";
            FieldName[1] = "Name";
            FieldName[2] = "Address";
            FieldName[3] = "City";
            FieldName[4] = "Contact Number";
            FieldName[5] = "Father Contact";
            FieldName[6] = "Mother Contact";
            FieldName[7] = "Home";
            FieldName[8] = "Email ID";
            FieldName[9] = "College";
            FieldName[10] = "Stream";
            FieldName[11] = "Reg";

            Type[0] = "int";
            Type[1] = "str";
            Type[2] = "str";
            Type[3] = "str";
            Type[4] = "str";
            Type[5] = "str";
            Type[6] = "str";
            Type[7] = "str";
            Type[8] = "str";
            Type[9] = "str";
            Type[10] = "str";
            Type[11] = "str";

            // MakeNewDataTble receives parallel name and type arrays of length 12; the int and str
            // codes set each column's type.
            DataTable newTable = GetData.MakeNewDataTble(TableName, FieldName, Type, 12);
            object[] con = new object[3];
            DataSet tempDs = new DataSet();
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                DataRow newRow = newTable.NewRow();
                con[0] = "nColId";
                con[1] = ds.Tables[0].Rows[i].ItemArray[11];
                con[2] = "ColName";
                // One CollegeDetails query runs per student row, keyed by the row's college value
                // in source column 11, so the cost grows with the batch size.
                tempDs = GetData.GetDataAsOut1("CollegeDetails", con, 2);
                newRow[0] = ds.Tables[0].Rows[i].ItemArray[0];
                // Name parts are joined with single spaces, so a missing middle name leaves two
                // spaces between first and last name.
                newRow[1] = ds.Tables[0].Rows[i].ItemArray[1] + " " + ds.Tables[0].Rows[i].ItemArray[2] + " " + ds.Tables[0].Rows[i].ItemArray[3];
                newRow[2] = ds.Tables[0].Rows[i].ItemArray[4];
                newRow[3] = ds.Tables[0].Rows[i].ItemArray[5];
                newRow[4] = ds.Tables[0].Rows[i].ItemArray[6];
                newRow[5] = ds.Tables[0].Rows[i].ItemArray[7];
                newRow[6] = ds.Tables[0].Rows[i].ItemArray[8];
                newRow[7] = ds.Tables[0].Rows[i].ItemArray[9];
                newRow[8] = ds.Tables[0].Rows[i].ItemArray[10];
                // College keeps the raw source value from column 11.
                newRow[9] = ds.Tables[0].Rows[i].ItemArray[11];
                newRow[10] = ds.Tables[0].Rows[i].ItemArray[12];

                // Only the text "0" gives No; 1 gives Yes, and so does a null Reg, because DBNull
                // prints as an empty string.
                if (ds.Tables[0].Rows[i].ItemArray[13].ToString() == "0")
                    newRow[11] = "No";
                else
                    newRow[11] = "Yes";
                newTable.Rows.Add(newRow);
            }
            return newTable;
        }

        private void btnCnacel_Click(object sender, EventArgs e)
        {
            // Closes this form only; forms opened from it are separate MDI children.
            this.Close();
        }

        /// <summary>
        /// Opens frmBatch in update mode for the double-clicked batch as a sibling MDI child; this
        /// form stays open, and its Activated handler reloads the batch list when focus comes back.
        /// </summary>
        private void grdbatch_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0)
                return;

            ObjectClass obj = new ObjectClass();
            obj.Batch = new frmBatch();
            // Reads the id from hidden column 0, as the single-click handler does.
            int BatchID = Convert.ToInt16(grdbatch.Rows[e.RowIndex].Cells[0].Value);
            obj.Batch.IsUpdate = true;
            obj.Batch.BatchID = BatchID;
            obj.Batch.MdiParent = this.MdiParent;
            obj.Batch.Show();

        }
        private void grdbatch_Enter(object sender, EventArgs e)
        {
        }
        private void grdbatch_MouseDoubleClick(object sender, MouseEventArgs e)
        {
        }

        private void grdbatch_CellEnter(object sender, DataGridViewCellEventArgs e)
        {

        }

        /// <summary>
        /// Opens the double-clicked student for editing and closes this form. Reg, hidden column
        /// 11, chooses the target: Yes opens frmStudentRegistrations and No opens studentEnquiry,
        /// both with the id from hidden column 0.
        /// </summary>
        private void grdStudent_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == -1)
                return;
            if (grdStudent.Rows[e.RowIndex].Cells[11].Value.ToString() == "Yes")
            {
                // frmStudentRegistrations takes isreg and ID as static fields on the class: isreg
                // is set before the instance is created and ID before Show, while isupdate is set
                // on the instance.
                frmStudentRegistrations.isreg = true;
                frmStudentRegistrations frm = new frmStudentRegistrations();
                frm.isupdate = true;
                frmStudentRegistrations.ID = Convert.ToInt32(grdStudent.Rows[e.RowIndex].Cells[0].Value);
                frm.MdiParent = this.MdiParent;
                frm.Show();
                this.Close();
            }
            else
            {
                // studentEnquiry takes its id and update flag as instance members.
                studentEnquiry reg = new studentEnquiry();
                reg.isupdate = true;
                reg.ID = Convert.ToInt32(grdStudent.Rows[e.RowIndex].Cells[0].Value);
                reg.MdiParent = this.MdiParent;
                reg.Show();
                Close();
            }
            return;
        }

        private void frmBatchsearch_Deactivate(object sender, EventArgs e)
        {
            // Marks that the form has lost focus.
            fill = true;
        }

        /// <summary>
        /// Each activation reloads the batch list with the current combo values, which picks up
        /// changes made in a frmBatch opened by double click.
        /// </summary>
        private void frmBatchsearch_Activated(object sender, EventArgs e)
        {
            SetBatchGrid();
            // The student grid is cleared inside SetBatchGrid when a list loads, so the title is
            // reset to match.
            groupBox3.Text = "Student List"; 
        }

        /// <summary>
        /// Only a real subject reloads; going back to Select (index 0) leaves the list until Go or
        /// reactivation.
        /// </summary>
        private void cmbSubject_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbSubject.SelectedIndex > 0)
                SetBatchGrid();
            groupBox3.Text = "Student List"; 
        }

        /// <summary>
        /// Needs the print permission and at least one BatchDays row; otherwise a message is shown
        /// and nothing is built.
        /// </summary>
        private void btnShowBtchTimeTbl_Click(object sender, EventArgs e)
        {
            #region User Level Settings
            if (!VELLENO.Class.getSettings.bIsPrint_UP)
            {
                VELLENO.Class.getSettings.Message_UserPermission("Print And Show");
                return;
            }
            #endregion
            DataSet ds = new DataSet();
            ds = GetData.getInfo("Select * from BatchDays", "BatchDays");
            if (ds.Tables[0].Rows.Count <= 0)
            {
                VELLENO.Class.getSettings.Message_Warning("No Batch Days Set.");
                return;
            }
            funShowBatchTimeTable();
        }
        /// <summary>
        /// Builds the time table chart from BatchDays and shows it in the receipt report form.
        /// </summary>
        public void funShowBatchTimeTable()
        {
            // The progress dialog runs on a background thread while the report is built on the UI
            // thread. GlobalClass.showProcess is set true before the worker starts and set false
            // once the report is shown.
            worker = new BackgroundWorker();
            worker.WorkerSupportsCancellation = true;
            worker.DoWork += new DoWorkEventHandler(worker_DoWork1);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            GlobalClass.showProcess = true;
            worker.RunWorkerAsync();

            // The report host form is created before any data exists and is disposed again if no
            // start time is found.
            obj.studReceipt = new Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;

            // Clearing first keeps repeated runs from stacking old chart tables in the shared data
            // set.
            this.repds.Tables.Clear();
            ArrayList arrListTime = new ArrayList();
            ArrayList arrMonBatch = new ArrayList();
            ArrayList arrTuesBatch = new ArrayList();
            ArrayList arrWedBatch = new ArrayList();
            ArrayList arrThursBatch = new ArrayList();


            // Time plus seven day columns; chart columns 1 to 7 match day numbers 1 to 7 in
            // BatchDays column 1.
            DataTable dtchart = new DataTable("BatchTimeTableChart");
            dtchart.Columns.Add("Time", typeof(string));
            dtchart.Columns.Add("Mon", typeof(string));
            dtchart.Columns.Add("Tue", typeof(string));
            dtchart.Columns.Add("Wed", typeof(string));
            dtchart.Columns.Add("Thu", typeof(string));
            dtchart.Columns.Add("Fri", typeof(string));
            dtchart.Columns.Add("Sat", typeof(string));
            dtchart.Columns.Add("Sun", typeof(string));

            DataRow newRowchart;

            DataSet batchDays = new DataSet();
            DataSet batch = new DataSet();
            DataSet subcourse = new DataSet();
            DataSet trainer = new DataSet();
            DataSet stud = new DataSet();

            string strStartTimePeriod = "";
            string strEndTimePeriod = "";
            // The minimum is taken over HH:mm text, so it is the earliest time of day, whatever
            // dates are stored.
            batchDays = GetData.getInfo("Select Min(format(startTime,'HH:mm')) from batchdays", "BatchDays");
            // With no rows the minimum is null, which prints as an empty string and ends the build
            // here.
            if (batchDays.Tables[0].Rows[0][0].ToString() == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Batch days not set for any batch.");
                obj.studReceipt.Dispose();
            }
            else
            {
                DateTime StartTimeTemp = Convert.ToDateTime(batchDays.Tables[0].Rows[0][0].ToString());
                

                // The hour uses the 12-hour clock and drops minutes, so a 14:45 start gives
                // iStartHour 2 with period PM and slots begin at 02:00 PM.
                int iStartHour = Convert.ToInt32(StartTimeTemp.ToString("hh"));
                strStartTimePeriod = StartTimeTemp.ToString("tt");

                //For end time
                batchDays = GetData.getInfo("Select Max(format(endTime,'HH:mm')) from batchdays", "BatchDays");
                DateTime EndTimeTemp = Convert.ToDateTime(batchDays.Tables[0].Rows[0][0]);
                int iEndHour = Convert.ToInt32(EndTimeTemp.ToString("hh"));
                int iEndMin = Convert.ToInt32(EndTimeTemp.ToString("mm"));
                // Any leftover minutes round the last hour up. An end time of 04:15 PM gives
                // iEndHour 5, and 12:15 PM gives 1 on the 12-hour clock.
                if (iEndMin != 0)
                {
                    iEndHour++;
                }
                if (iEndHour > 12)
                    iEndHour = 1;
                // tt gives the current culture's AM or PM text, while the slot loop writes the
                // literal PM, so the stop test compares the two directly.
                strEndTimePeriod = EndTimeTemp.ToString("tt");
                // The slots mark 12 o'clock as PM, so an end of 11:30 AM rounds up to 12:00 PM.
                if (iEndHour == 12)
                    strEndTimePeriod = "PM";

                //Creating half hour time slots
                arrListTime.Clear();
                string strCurTime;
                bool Istrue = false;
                // iToMin is the minute at which the last slot ended (0 or 30); iFromHour is the
                // hour the next slot starts in.
                int iFromHour = iStartHour; int iToHour; int prevMin = 0; int iToMin = 0;

                // The period of a slot's start comes from the previous slot's end, and the end
                // period changes to PM once an end hour of 12 is reached; it never returns to AM.
                string prevPeriodOfPrevTime = strStartTimePeriod;
                string strPeriodForLastTime = strStartTimePeriod;


                // Trace for 09:00 AM to 11:00 AM: 09:00-09:30, 09:30-10:00, 10:00-10:30, then
                // 10:30-11:00, at which point the end hour 11 and period AM match and the loop
                // stops after four slots.
                while (!Istrue)
                {
                    if (iToMin == 30)
                    {
                        iToHour = iFromHour + 1;
                        iToMin = 0;
                    }
                    else
                    {
                        iToHour = iFromHour;
                        iToMin = 30;
                    }
                    // Crossing noon: the slot 11:30 AM-12:00 PM sets PM, and after 12:30 PM the
                    // hour wraps from 13 to 1.
                    if (iToHour == 12)
                    {
                         strPeriodForLastTime = "PM";
                    }
                    if (iToHour > 12)
                    {
                        iToHour = 1;
                    }
                    // A slot ending on the hour runs from half past iFromHour; a slot ending at
                    // :30 runs from iFromHour on the hour.
                    if (iToMin == 0)
                        strCurTime = iFromHour.ToString().PadLeft(2, '0') + ":30 " + prevPeriodOfPrevTime + "-" + iToHour.ToString().PadLeft(2, '0') + ":00 " + strPeriodForLastTime;
                    else
                        strCurTime = iFromHour.ToString().PadLeft(2, '0') + ":00 " + prevPeriodOfPrevTime + "-" + iFromHour.ToString().PadLeft(2, '0') + ":30 " + strPeriodForLastTime;
                    arrListTime.Add(strCurTime);
                    // Only when the slot ended at :30 is iToHour moved one hour ahead. The
                    // termination check runs only after a slot that ended on the hour.
                    if (iToMin == 30)
                    {
                        iFromHour = iToHour;
                        prevMin = iToMin;
                        iToHour = iToHour + 1;
                    }
                    else
                    {
                        iFromHour = iToHour;
                        prevMin = 0;
                    }
                    prevPeriodOfPrevTime = strPeriodForLastTime;
                    // Stops only after a slot ending on the hour equal to iEndHour in the end
                    // period; the rounding above makes the end hour whole, so the last slot
                    // reaches or passes the latest end time.
                    if ((iToMin == 0) && (iToHour == iEndHour) && (strEndTimePeriod == strPeriodForLastTime))
                        Istrue = true;
                }
                // One chart row per slot; the label is split at the dash into from and to texts
                // such as 09:00 AM and 09:30 AM.
                foreach (string strTime in arrListTime)
                {
                    string[] spltTime = strTime.Split('-');

                    string fromTime = spltTime[0];
                    string toTime = spltTime[1];

                    newRowchart = dtchart.NewRow();

                    newRowchart[0] = strTime;

                    batchDays = new DataSet();
                    // A batch is placed only in the slot that holds its start time, from inclusive
                    // and to exclusive, so a two-hour batch fills one row and shows its full span
                    // in the cell text.
                    string strCondtnQuery = "Select * from BatchDays  where (Format( startTime,'HH:mm')>= Format('" + fromTime + "','HH:mm') and Format( startTime,'HH:mm') < Format('" + toTime + "','HH:mm'))";


                    batchDays = GetData.getInfo(strCondtnQuery, "batchdays");
                    for (int i = 0; i < batchDays.Tables[0].Rows.Count; i++)
                    {
                        string subcourseName = "";
                        string batchName = "";
                        string trainerName = "";
                        string strTotStud = "";
                        // BatchDays column 2 is the start and column 3 the end; st and et are
                        // 12-hour numbers without leading zeros, while the minutes keep two
                        // digits.
                        DateTime startTime = Convert.ToDateTime(batchDays.Tables[0].Rows[i].ItemArray[2]);
                        int st = Convert.ToInt32(startTime.ToString("hh"));
                        string stMin = startTime.ToString("mm");
                        string AM = startTime.ToString("tt");

                        DateTime endTime = Convert.ToDateTime(batchDays.Tables[0].Rows[i].ItemArray[3]);
                        int et = Convert.ToInt32(endTime.ToString("hh"));
                        string etMin = endTime.ToString("mm");
                        string AMEnd = endTime.ToString("tt");
                        //for monday
                        if (Convert.ToInt32(batchDays.Tables[0].Rows[i].ItemArray[1]) == 1)
                        {
                            // Day 1 fills chart column 1. The same steps repeat for days 2 to 7,
                            // and a day value outside 1 to 7 adds nothing to the row.
                            batchID = batchDays.Tables[0].Rows[i].ItemArray[0].ToString();
                            batch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + Convert.ToInt32(batchID), "batch");
                            // If the batch row is missing, the subject, name and trainer stay
                            // empty, but the student count is still fetched.
                            if (batch.Tables[0].Rows.Count > 0)
                            {
                                batchName = batch.Tables[0].Rows[0].ItemArray[2].ToString();
                                subcourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(batch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                if (subcourse.Tables[0].Rows.Count > 0)
                                    subcourseName = subcourse.Tables[0].Rows[0][0].ToString();
                                trainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(batch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                if (trainer.Tables.Count > 0)
                                    if (trainer.Tables[0].Rows.Count > 0)
                                        trainerName = trainer.Tables[0].Rows[0][0].ToString() + " " + trainer.Tables[0].Rows[0][1].ToString();
                            }
                            // This count takes every StudentBatch row for the batch, with no
                            // nStatus filter, unlike the student list in SetStudentGrid.
                            stud = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + Convert.ToInt32(batchID), "studentbatch");
                            strTotStud = stud.Tables[0].Rows[0][0].ToString();


                            // The first batch in a cell is written directly; later batches
                            // starting in the same slot on the same day are appended after a break
                            // and a dashed line, so they stack in one cell.
                            if (newRowchart[1] is System.DBNull)

                                newRowchart[1] = "<font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                            else
                                newRowchart[1] = newRowchart[1] + "<br>----------------------<br><font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                        }
                        //for tuesday
                        if (Convert.ToInt32(batchDays.Tables[0].Rows[i].ItemArray[1]) == 2)
                        {
                            // Day 2 fills chart column 2 with the same lookup and markup as day 1.
                            batchID = batchDays.Tables[0].Rows[i].ItemArray[0].ToString();
                            batch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + Convert.ToInt32(batchID), "batch");
                            if (batch.Tables[0].Rows.Count > 0)
                            {
                                batchName = batch.Tables[0].Rows[0].ItemArray[2].ToString();
                                subcourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(batch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                if (subcourse.Tables[0].Rows.Count > 0)
                                    subcourseName = subcourse.Tables[0].Rows[0][0].ToString();
                                trainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(batch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                if (trainer.Tables.Count > 0)
                                    if (trainer.Tables[0].Rows.Count > 0)
                                        trainerName = trainer.Tables[0].Rows[0][0].ToString() + " " + trainer.Tables[0].Rows[0][1].ToString();
                            }
                            stud = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + Convert.ToInt32(batchID), "studentbatch");
                            strTotStud = stud.Tables[0].Rows[0][0].ToString();
                            if (newRowchart[2] is System.DBNull)
                                newRowchart[2] = "<font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                            else
                                newRowchart[2] = newRowchart[2] + "<br>------------------------<br><font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                        }
                        //for wed
                        if (Convert.ToInt32(batchDays.Tables[0].Rows[i].ItemArray[1]) == 3)
                        {
                            // Day 3 fills chart column 3 in the same way.
                            batchID = batchDays.Tables[0].Rows[i].ItemArray[0].ToString();
                            batch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + Convert.ToInt32(batchID), "batch");
                            if (batch.Tables[0].Rows.Count > 0)
                            {
                                batchName = batch.Tables[0].Rows[0].ItemArray[2].ToString();
                                subcourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(batch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                if (subcourse.Tables[0].Rows.Count > 0)
                                    subcourseName = subcourse.Tables[0].Rows[0][0].ToString();
                                trainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(batch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                if (trainer.Tables.Count > 0)
                                    if (trainer.Tables[0].Rows.Count > 0)
                                        trainerName = trainer.Tables[0].Rows[0][0].ToString() + " " + trainer.Tables[0].Rows[0][1].ToString();
                            }
                            stud = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + Convert.ToInt32(batchID), "studentbatch");
                            strTotStud = stud.Tables[0].Rows[0][0].ToString();
                            if (newRowchart[3] is System.DBNull)
                                newRowchart[3] = "<font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                            else
                                newRowchart[3] = newRowchart[3] + "<br>------------------------<br><font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                        }

                        //for thursday
                        if (Convert.ToInt32(batchDays.Tables[0].Rows[i].ItemArray[1]) == 4)
                        {
                            // Day 4 fills chart column 4 in the same way.
                            batchID = batchDays.Tables[0].Rows[i].ItemArray[0].ToString();
                            batch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + Convert.ToInt32(batchID), "batch");
                            if (batch.Tables[0].Rows.Count > 0)
                            {
                                batchName = batch.Tables[0].Rows[0].ItemArray[2].ToString();
                                subcourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(batch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                if (subcourse.Tables[0].Rows.Count > 0)
                                    subcourseName = subcourse.Tables[0].Rows[0][0].ToString();
                                trainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(batch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                if (trainer.Tables.Count > 0)
                                    if (trainer.Tables[0].Rows.Count > 0)
                                        trainerName = trainer.Tables[0].Rows[0][0].ToString() + " " + trainer.Tables[0].Rows[0][1].ToString();
                            }
                            stud = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + Convert.ToInt32(batchID), "studentbatch");
                            strTotStud = stud.Tables[0].Rows[0][0].ToString();
                            if (newRowchart[4] is System.DBNull)
                                newRowchart[4] = "<font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                            else
                                newRowchart[4] = newRowchart[4] + "<br>------------------------<br><font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                        }
                        // Day 5 fills chart column 5 in the same way.
                        if (Convert.ToInt32(batchDays.Tables[0].Rows[i].ItemArray[1]) == 5)
                        {
                            batchID = batchDays.Tables[0].Rows[i].ItemArray[0].ToString();
                            batch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + Convert.ToInt32(batchID), "batch");
                            if (batch.Tables[0].Rows.Count > 0)
                            {
                                batchName = batch.Tables[0].Rows[0].ItemArray[2].ToString();
                                subcourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(batch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                if (subcourse.Tables[0].Rows.Count > 0)
                                    subcourseName = subcourse.Tables[0].Rows[0][0].ToString();
                                trainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(batch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                if (trainer.Tables.Count > 0)
                                    if (trainer.Tables[0].Rows.Count > 0)
                                        trainerName = trainer.Tables[0].Rows[0][0].ToString() + " " + trainer.Tables[0].Rows[0][1].ToString();
                            }
                            stud = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + Convert.ToInt32(batchID), "studentbatch");
                            strTotStud = stud.Tables[0].Rows[0][0].ToString();
                            if (newRowchart[5] is System.DBNull)
                                newRowchart[5] = "<font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                            else
                                newRowchart[5] = newRowchart[5] + "<br>------------------------<br><font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                        }
                        // Day 6 fills chart column 6 in the same way.
                        if (Convert.ToInt32(batchDays.Tables[0].Rows[i].ItemArray[1]) == 6)
                        {
                            batchID = batchDays.Tables[0].Rows[i].ItemArray[0].ToString();
                            batch = GetData.getInfo("Select nCourseID,nInstructorID, BatchName from Batch where nbatchid=" + Convert.ToInt32(batchID), "batch");
                            if (batch.Tables[0].Rows.Count > 0)
                            {
                                batchName = batch.Tables[0].Rows[0].ItemArray[2].ToString();
                                subcourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(batch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                if (subcourse.Tables[0].Rows.Count > 0)
                                    subcourseName = subcourse.Tables[0].Rows[0][0].ToString();
                                trainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(batch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                if (trainer.Tables.Count > 0)
                                    if (trainer.Tables[0].Rows.Count > 0)
                                        trainerName = trainer.Tables[0].Rows[0][0].ToString() + " " + trainer.Tables[0].Rows[0][1].ToString();
                            }
                            stud = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + Convert.ToInt32(batchID), "studentbatch");
                            strTotStud = stud.Tables[0].Rows[0][0].ToString();
                            if (newRowchart[6] is System.DBNull)
                                newRowchart[6] = "<font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                            else
                                newRowchart[6] = newRowchart[6] + "<br>------------------------<br><font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                        }
                        // Day 7 fills chart column 7 in the same way.
                        if (Convert.ToInt32(batchDays.Tables[0].Rows[i].ItemArray[1]) == 7)
                        {
                            batchID = batchDays.Tables[0].Rows[i].ItemArray[0].ToString();
                            batch = GetData.getInfo("Select nCourseID, nInstructorID, BatchName from Batch where nbatchid=" + Convert.ToInt32(batchID), "batch");
                            if (batch.Tables[0].Rows.Count > 0)
                            {
                                batchName = batch.Tables[0].Rows[0].ItemArray[2].ToString();
                                subcourse = GetData.getInfo("Select Name from subjectcourse where courseid=" + Convert.ToInt32(batch.Tables[0].Rows[0][0].ToString()), "subjectcourse");
                                if (subcourse.Tables[0].Rows.Count > 0)
                                    subcourseName = subcourse.Tables[0].Rows[0][0].ToString();
                                trainer = GetData.getInfo("Select f_name,l_name from trainerdetails where trainerid=" + Convert.ToInt32(batch.Tables[0].Rows[0][1].ToString()), "trainerdetails");
                                if (trainer.Tables.Count > 0)
                                    if (trainer.Tables[0].Rows.Count > 0)
                                        trainerName = trainer.Tables[0].Rows[0][0].ToString() + " " + trainer.Tables[0].Rows[0][1].ToString();
                            }
                            stud = GetData.getInfo("Select count(nstudentid) from studentbatch where nbatchid=" + Convert.ToInt32(batchID), "studentbatch");
                            strTotStud = stud.Tables[0].Rows[0][0].ToString();
                            if (newRowchart[7] is System.DBNull)
                                newRowchart[7] = "<font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                            else
                                newRowchart[7] = newRowchart[7] + "<br>------------------------<br><font size='2'>" + subcourseName + "</font>/<b>" + batchName + "</b>/<font size='2'>" + trainerName + "</font>/<font size='2'>" + strTotStud + "</font> students<br><font size='2'>" + st + "</font>:<font size='2'>" + stMin + "</font> <font size='2'>" + AM + "</font><font size='2'> to </font><font size='2'>" + et + "</font>:<font size='2'>" + etMin + "</font> <font size='2'>" + AMEnd + "</font>";
                        }
                    }
                    // The row is added even with no batches, so every slot in the range appears in
                    // the chart.
                    dtchart.Rows.Add(newRowchart);
                }
                repds.Tables.Add(dtchart);
                batchDays = GetData.GetDataAsOut("Configuration");
                // The Configuration table is copied because a DataTable can belong to only one
                // DataSet at a time.
                repds.Tables.Add(batchDays.Tables[0].Copy());
                Reports.RptReports.BatchTimeTable crReport = new Reports.RptReports.BatchTimeTable();
                // The report's Images table is fed separately from the logo helper before the main
                // data set is attached.
                crReport.Database.Tables["Images"].SetDataSource(Class.GetLogo.ImageTable());
                crReport.SetDataSource(repds);
                obj.studReceipt.crystalReport = crReport;
                obj.studReceipt.Show();
                // Cleared only on the path where the report is shown.
                GlobalClass.showProcess = false;
            }
        }
        /// <summary>
        /// Runs on the worker thread: it creates the processing form there and shows it modally
        /// only if the flag is still set, which blocks this worker until the dialog closes.
        /// </summary>
        private void worker_DoWork1(object sender, DoWorkEventArgs e)
        {
            processing frmProg = new processing();
            if (GlobalClass.showProcess)
                frmProg.ShowDialog();

        }
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
        }

        /// <summary>
        /// Reloads with whatever the combos now hold; this is how index 0 of either combo, which
        /// its change handler does not reload, takes effect.
        /// </summary>
        private void btnGo_Click(object sender, EventArgs e)
        {
            SetBatchGrid();
            groupBox3.Text = "Student List"; 
        }
        #endregion


    }
}
