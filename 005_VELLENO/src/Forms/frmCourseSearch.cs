/*
 * Searches subject courses by name, fees, duration and trainer, and lists the matches in a grid.
 * Go builds a SQL query from whichever filter boxes are filled and runs it. It then reshapes the
 * rows into a five-column table in which each subject label carries its parent course name, and
 * binds that table to the grid. Double-clicking a row opens the course editor in update mode for
 * that row's hidden ID, under this form's MDI parent. Clear resets the filters and empties the
 * grid.
 */
namespace VELLENO.Forms
{
    using VELLENO.Class;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Windows.Forms;

    public partial class frmCourseSearch : Form
    {
        /// <summary>
        /// Shared data helper used to fill the trainer combo, run the queries and build the display
        /// table.
        /// </summary>
        private clsGetData GetData = new clsGetData();
        private clsID maxID = new clsID();
        private DataSync dbsync = new DataSync();
        private Validation val = new Validation();

        public frmCourseSearch()
        {
            this.InitializeComponent();
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            this.clear();
            this.lblTotalCount.Text = "";
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        /// <summary>
        /// The table is bound even when no rows match. SetNewDt still returns its five empty
        /// columns, so the column indexing below works on an empty result.
        /// </summary>
        private void btnGo_Click(object sender, EventArgs e)
        {
            DataSet ds = new DataSet();
            ds = this.Search_Subject();
            if (ds.Tables[0].Rows.Count == 0)
            {
                getSettings.Message_Warning("No matching subject found for given search criteria.");
                this.txtCourseName.Focus();
                this.lblTotalCount.Text = "(Double click to modify)";
            }
            else
            {
                this.lblTotalCount.Text = "Total " + ds.Tables[0].Rows.Count.ToString() + " Subjects (Double click to modify)";
            }
            // Column order comes from SetNewDt: 0 is the CourseID, hidden here, and 1 is the
            // combined subject and course label shown as "Subject".
            this.dgvSearchCourse.DataSource = this.SetNewDt("SubjectCourse", ds);
            this.dgvSearchCourse.TabIndex = 1;
            this.dgvSearchCourse.Size1 = new System.Drawing.Size(0, 0);
            this.dgvSearchCourse.Location1 = new System.Drawing.Point(0, 0);
            this.dgvSearchCourse.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.dgvSearchCourse.Columns[0].Visible = false;
            this.dgvSearchCourse.Columns[1].HeaderText = "Subject";
            // Sorting on the label orders rows alphabetically by subject name, not by ID or by the
            // order the query returned them.
            this.dgvSearchCourse.Sort(this.dgvSearchCourse.Columns[1], ListSortDirection.Ascending);
            this.dgvSearchCourse.Focus();
        }

        private void clear()
        {
            this.txtCourseName.Text = string.Empty;
            this.txtFees.Text = string.Empty;
            this.txtDuration.Text = string.Empty;
            // Resets the trainer choice to its first entry. Search_Subject adds a trainer
            // condition only when the selected value is a positive integer.
            this.cmbTrainerList.SelectedIndex = 0;
            this.dgvSearchCourse.DataSource = null;
            // The data source is detached first, then any remaining rows are removed, so the grid
            // shows nothing after a reset.
            this.dgvSearchCourse.Rows.Clear();
            this.txtCourseName.Focus();
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            frmUpgrade upgrade = new frmUpgrade();
            upgrade.ShowDialog();
        }

        private void dgvSearchCourse_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // A RowIndex of -1 means the header was double-clicked, so no editor opens.
            if (e.RowIndex != -1)
            {
                frmNewCourse course = new frmNewCourse();
                course.isupdate = true;
                // Cell 0 holds the CourseID that SetNewDt copied from the query's first column.
                course.CourseID = Convert.ToInt32(this.dgvSearchCourse.Rows[e.RowIndex].Cells[0].Value);
                course.MdiParent = base.MdiParent;
                course.Show();
            }
        }

        private DataSet GetMyData()
        {
            DataSet ds = new DataSet();
            object[] searchFields;
            object[] searchValues;
            object[] trainerParams;
            object[] conditions;
            object[] columns;
            object[] aliases;
            searchFields = new object[] { "Name", "Fees", "Duration", "CourseID" };
            searchValues = new object[4];
            searchValues[0] = (this.txtCourseName.Text.Trim().Length >= 1) ? this.txtCourseName.Text.Trim() : "";
            searchValues[1] = (this.txtFees.Text.Trim().Length >= 1) ? this.txtFees.Text.Trim() : "";
            searchValues[2] = (this.txtDuration.Text.Trim().Length >= 1) ? this.txtDuration.Text.Trim() : "";
            string trainerCourseIds = "0";
            trainerParams = new object[] { "TrainerID", (this.cmbTrainerList.SelectedIndex > 0) ? this.cmbTrainerList.SelectedValue : 0, "CourseID" };
            if (this.cmbTrainerList.SelectedIndex > 0)
            {
                ds = this.GetData.GetDataAsOut1("CourseTrainer", trainerParams, 2);
                if (ds.Tables[0].Rows.Count >= 1)
                {
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        trainerCourseIds = trainerCourseIds + ds.Tables[0].Rows[i].ItemArray[0].ToString() + ",";
                    }
                    trainerCourseIds = this.val.RemoveLastComa(trainerCourseIds);
                }
                else
                {
                    trainerCourseIds = "0";
                }
            }
            searchValues[3] = trainerCourseIds;
            conditions = new object[] { "LIKE", "LIKE", "LIKE", "NOT IN" };
            if (Convert.ToString(searchValues[3]) != "0")
            {
                conditions[3] = "IN";
            }
            columns = new object[] { "CourseID", "Name", "Fees", "Duration", "Course", "MonthlyFees" };
            aliases = new object[] { "Course_ID", "CourseName", "CourseFees", "CourseDuration", "Course", "MonthlyFees" };
            return this.GetData.GetDataAsOutByConditionForSearch("SubjectCourse", columns, aliases, 6, 3, searchFields, searchValues, conditions);
        }

        private void frmCourseSearch_Load(object sender, EventArgs e)
        {
            // The display text joins first and last name with a space, and TrainerID is the value
            // that the trainer filter reads.
            this.GetData.Fillcombo(this.cmbTrainerList, "TrainerDetails", "F_Name +\" \"+ L_Name", "TrainerID", false, "");
            this.txtCourseName.Focus();
            getSettings.AvoidOverWriteOnGrid(this.dgvSearchCourse);
        }

        private void frmCourseSearch_Resize(object sender, EventArgs e)
        {
            this.val.SetFrmSize(this);
        }

        /// <summary>
        /// Builds and runs the search query; the result columns are, by position, 0 Course_Id, 1
        /// CourseName, 2 CourseFees, 3 CourseDuration, 4 Course, 5 MonthlyFees and 6 DurationType.
        /// The LEFT JOIN keeps subjects that have no batch. DISTINCT collapses the duplicate rows
        /// the join produces, so a subject with three batches appears once.
        /// </summary>
        private DataSet Search_Subject()
        {
            string filter = "";
            string query = "SELECT DISTINCT a.CourseId AS Course_Id,a.Name AS CourseName,";
            // "a.CourseId >0" gives the WHERE clause a base condition, so every optional filter
            // can simply begin with AND.
            query = ((query + "a.Fees AS CourseFees,a.Duration AS CourseDuration,a.Course," + "a.MonthlyFees,a.DurationType FROM SubjectCourse a LEFT JOIN ") + " Batch b ON a.CourseId=b.nCourseId WHERE  a.CourseId >0 ");
            if (!string.IsNullOrEmpty(this.txtCourseName.Text.Trim()))
            {
                // Text filters match anywhere in the field. Single quotes are doubled so they stay
                // inside the literal, for example O'Neil becomes O''Neil.
                filter = " AND a.Name LIKE '%" + this.txtCourseName.Text.Trim().Replace("'", "''") + "%'";
            }
            if (!string.IsNullOrEmpty(this.txtFees.Text.Trim()))
            {
                filter = filter + " AND a.Fees LIKE '%" + this.txtFees.Text.Trim().Replace("'", "''") + "%'";
            }
            if (!string.IsNullOrEmpty(this.txtDuration.Text.Trim()))
            {
                filter = filter + " AND a.Duration LIKE '%" + this.txtDuration.Text.Trim().Replace("'", "''") + "%'";
            }
            // With a trainer chosen, the join must find a batch whose instructor is that trainer.
            // Subjects without such a batch drop out even though the join is LEFT.
            if (!string.IsNullOrEmpty(this.cmbTrainerList.SelectedValue.ToString()) && (Convert.ToInt32(this.cmbTrainerList.SelectedValue) > 0))
            {
                filter = filter + " AND b.nInstructorId=" + Convert.ToInt32(this.cmbTrainerList.SelectedValue).ToString();
            }
            query = query + filter;
            return this.GetData.getInfo(query, "SubjectCourse");
        }

        /// <summary>
        /// Copies each search row into a new five-column table and adds the parent course name to
        /// the subject label. For example, subject "Algebra" under course "Maths" becomes "Algebra
        /// (Maths )". Fees come from column 2, monthly fees from column 5 and duration from column
        /// 3, so the query's column order must stay as built in Search_Subject.
        /// </summary>
        private DataTable SetNewDt(string TableName, DataSet ds)
        {
            object[] columnNames = new object[] { "CourseID", "Course", "Fees", "MonthlyFees", "Duration" };
            object[] columnTypes = new object[] { "int", "str", "str", "str", "str" };
            DataTable table = this.GetData.MakeNewDataTble(TableName, columnNames, columnTypes, 5);
            object[] courseFields = new object[3];
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                DataRow row = table.NewRow();
                courseFields[0] = "CourseID";
                courseFields[1] = ds.Tables[0].Rows[i].ItemArray[0];
                courseFields[2] = "Name";
                DataSet set = this.GetData.GetDataAsOut1("Course", courseFields, 2);
                // Looks up the course name by the numeric Course value (column 4) with one query
                // per row, and uses the first returned row.
                DataSet courseName = this.GetData.getInfo("Select Name from Course where CourseID=" + ds.Tables[0].Rows[i].ItemArray[4], "Course");
                row[0] = ds.Tables[0].Rows[i].ItemArray[0];
                row[1] = ds.Tables[0].Rows[i].ItemArray[1] + " (" + courseName.Tables[0].Rows[0].ItemArray[0] + " )";
                row[2] = ds.Tables[0].Rows[i].ItemArray[2];
                row[3] = ds.Tables[0].Rows[i].ItemArray[5];
                row[4] = ds.Tables[0].Rows[i].ItemArray[3];
                table.Rows.Add(row);
            }
            return table;
        }
    }
}
