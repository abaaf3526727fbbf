/*
 * Maintains the Course and SubjectCourse tables from a two-tab window: the first tab adds, edits
 * and deletes courses, and the second does the same for subjects, each of which points to its
 * course through its Course column. A click on a grid row, or Enter on the course grid, loads that
 * row into the editing fields, and the shared fields m_courseid and c_Isupdate then decide whether
 * Save inserts a new row with an id from MaxID or updates the loaded one. m_courseid holds a
 * course id on the first tab and a subject row id on the second, so tab switches and the clear
 * routines reset it. A course can carry course-level fees; choosing such a course on the subject
 * tab locks the subject fee inputs, and each insert, update or delete of its subjects, and each
 * update of the course, rewrites every subject's fee as a share of the course fee through
 * getFeesDistribution. Ctrl+S pressed while the tab control has focus runs the save of the visible
 * tab.
 */
using System;
using System.Data;
using System.Collections;
using System.Windows.Forms;
using System.ComponentModel;
using VELLENO.Class;
using VELLENO.UserComponents;
namespace VELLENO.Forms
{
    public partial class frmNewCourse : Form
    {
        #region variable
        /// <summary>
        /// True while the fields hold a loaded row, so Save updates instead of inserting; set by
        /// SetFields or SetFields1 and reset by the clear routines, after a successful update, and
        /// on every tab switch.
        /// </summary>
        bool c_Isupdate = false;
        /// <summary>
        /// Stored by the int constructor; it stays 0 when the parameterless constructor is used.
        /// </summary>
        int frombatch = 0;
        bool ctrlS = false; //variable to check if ctrlS key is pressed or not
        /// <summary>
        /// Course names collected by UpdateRecords for its name-in-use check when a course is
        /// renamed.
        /// </summary>
        ArrayList fetchCourse = new ArrayList();
        ArrayList fetchSubject = new ArrayList();
        /// <summary>
        /// Names as they were when a row was loaded; the update routines run their duplicate check
        /// only when the current text differs from these, so saving an unchanged name never reports
        /// its own row as a duplicate.
        /// </summary>
        string strCourseName = "", strSubjectName = "";
        /// <summary>
        /// Zero means no row is loaded; both delete buttons refuse to act while it is zero.
        /// </summary>
        int m_courseid = 0; // variable to hold course id and subject id 
        /// <summary>
        /// Variable to hold all required functions
        /// </summary>
        CheckLicenseExpiry checkLic = new CheckLicenseExpiry();
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        DataSync dbsync = new DataSync();
        /// <summary>
        /// Supplies the id for each new Course and SubjectCourse row before it is inserted.
        /// </summary>
        clsID maxID = new clsID();
        private clsGetData gd = new clsGetData();
        /// <summary>
        /// True when the course selected on the subject tab has course-level fees; set by
        /// cmbCourse_SelectedIndexChanged and cleared by Clear.
        /// </summary>
        bool IsCourseLevel = false;
        /// <summary>
        /// Course fee, monthly fee and subject count of that selected course, cached by
        /// cmbCourse_SelectedIndexChanged; the subject routines split iCourseFees when it is
        /// positive and otherwise iCourseMonthlyFees.
        /// </summary>
        int iCourseFees = 0, iCourseMonthlyFees = 0, iSubCount = 0;
        #endregion variable

        #region Initilization
        public frmNewCourse() // Constructor
        {
            InitializeComponent();
        }
        /// <summary>
        /// The argument is kept in frombatch before the controls are built.
        /// </summary>
        public frmNewCourse(int a)
        {
            frombatch = a;
            InitializeComponent();
        }
        #endregion Initilization

        #region Properties
        /// <summary>
        /// Set by a caller before the form is shown, together with CourseID, to open straight into
        /// editing a subject: Load calls SetFields when this is true.
        /// </summary>
        public bool isupdate
        {
            get { return c_Isupdate; }
            set { c_Isupdate = value; }
        }
        /// <summary>
        /// With isupdate, gives the SubjectCourse row id that Load hands to SetFields; afterwards
        /// it mirrors m_courseid, whichever tab last set it.
        /// </summary>
        public int CourseID
        {
            get { return m_courseid; }
            set { m_courseid = value; }
        }
        #endregion Properties

        #region Events

        /// <summary>
        /// Lets the shared Validation helper size the form each time it is resized.
        /// </summary>
        private void frmNewCourse_Resize(object sender, System.EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void frmNewCourse_Load(object sender, System.EventArgs e)
        {
            #region register
            // If neither the full nor the trial license check passes, the license dialog is shown,
            // and any result other than OK ends the application before any data is read.
            if (!(checkLic.chkLicense()))
            {
                if (!(checkLic.chkTrialLicense()))
                {
                    license f = new license();
                    if (DialogResult.OK != f.ShowDialog())
                    {
                        Application.Exit();
                        return;
                    }
                }
            }
            #endregion register
            // The course grid is first bound to every Course column, then rebound by SetGrid below
            // to a fixed column list; column 0 is the hidden id in both.
            DataSet ds = new DataSet();
            ds = GetData.getInfo("select * from Course", "Course");
            clsGridControl1.DataSource = ds;
            clsGridControl1.DataMember = ds.Tables[0].ToString();
            clsGridControl1.Columns[0].Visible = false;
            clsGridControl1.Sort(clsGridControl1.Columns[1], ListSortDirection.Ascending);
            // In edit mode SetFields loads the subject given through CourseID and switches to the
            // subject tab.
            if (c_Isupdate)
            {
                SetFields();
            }
            SetGrid();
            txtCourseName.Text = "";
            txtCourseName.Focus();
            btnDeleteCourse.Visible = true;
            btnDeleteSubject.Visible = true;
            // Index 0 is the "Select" entry of the duration unit list.
            if (!c_Isupdate) ddlDuration.SelectedIndex = 0;
            // Called with this form's FormID before the user can act; the save and delete handlers
            // then consult the getSettings add, edit and delete flags.
            getSettings.UserPermission((int)FormID.Course);
        }

        private void comButton1_Click(object sender, System.EventArgs e)
        {

        }
        #endregion Events
        
        #region methods

        /// <summary>
        /// Validates the course tab before a save: the name must be non-blank, and when
        /// course-level fees are on, the fee matching the chosen radio must be at least 1. Blank
        /// fee boxes are rewritten to "0" in place so the save code later reads digits; e.g. Total
        /// selected with an empty box becomes "0", fails the check and focuses that box. Only the
        /// first failure is reported.
        /// </summary>
        private bool RequiredField()
        {
            bool b = true;
            if (txtCourseName.Text.Trim() == "")
            {
                b = false;
                getSettings.Message_Warning("Enter Course Name.");
                txtCourseName.Focus();
                return b;
            }
            else
            {
                if (chkCourseLevelFees.Checked)
                {
                    // Blank becomes "0" so Convert.ToInt32 below has digits to parse.
                    if (string.IsNullOrEmpty(txtTotalFeesCourse.Text.Trim())) txtTotalFeesCourse.Text = "0";
                    if (rdbTotalFeesCourse.Checked)
                        if (Convert.ToInt32(txtTotalFeesCourse.Text) < 1)
                        {
                            b = false;
                            getSettings.Message_Warning("Please Enter Fess For The Course.");
                            txtTotalFeesCourse.Focus();
                            return b;
                        }
                    if (string.IsNullOrEmpty(txtMonthlyFeesCourse.Text.Trim())) txtMonthlyFeesCourse.Text = "0";
                    if (rdbMonthlyFeesCourse.Checked)
                        if (Convert.ToInt32(txtMonthlyFeesCourse.Text) < 1)
                        {
                            b = false;
                            getSettings.Message_Warning("Please Enter Monthly Fess For The Course.");
                            txtMonthlyFeesCourse.Focus();
                            return b;
                        }
                }
                return b;
            }
        }
        /// <summary>
        /// Validates the subject tab: a course past the first combo entry, a non-blank name and,
        /// unless the course has course-level fees, a fee. At least one fee box must hold something
        /// other than blank or "0", and a decimal point in either box is refused. For course-level
        /// courses both boxes are forced to "0", because subject fees are assigned by distribution
        /// after the save.
        /// </summary>
        private bool RequiredFieldsubject()
        {
            bool b = true;
            // Index 0 is the first combo entry, which is not accepted as a course.
            if (cmbCourse.SelectedIndex <= 0)
            {
                b = false;
                getSettings.Message_Warning("Please select course.");
                cmbCourse.Focus();
                return b;
            }
            else if (txtsubjectname.Text.Trim() == "")
            {
                b = false;
                getSettings.Message_Warning("Enter subject name.");
                txtsubjectname.Focus();
                return b;
            }
            else
            {
                if (!IsCourseLevel)
                {
                    // The four branches cover blank/blank, "0"/"0", blank/"0" and "0"/blank; a
                    // value such as "500" in either box passes.
                    if (txtsubjectfees.Text.Trim() == "" && txtMonthlyFees.Text.Trim() == "")
                    {
                        b = false;
                        getSettings.Message_Warning("Please enter either Total fees or Monthly fees.");
                        txtsubjectfees.Focus();
                        return b;
                    }
                    else if (txtsubjectfees.Text.Trim() == "0" && txtMonthlyFees.Text.Trim() == "0")
                    {
                        b = false;
                        getSettings.Message_Warning("Please enter either Total fees or Monthly fees.");
                        txtsubjectfees.Focus();
                        return b;
                    }
                    else if (txtsubjectfees.Text.Trim() == "" && txtMonthlyFees.Text.Trim() == "0")
                    {
                        b = false;
                        getSettings.Message_Warning("Please enter either Total fees or Monthly fees.");
                        txtsubjectfees.Focus();
                        return b;
                    }
                    else if (txtsubjectfees.Text.Trim() == "0" && txtMonthlyFees.Text.Trim() == "")
                    {
                        b = false;
                        getSettings.Message_Warning("Please enter either Total fees or Monthly fees.");
                        txtsubjectfees.Focus();
                        return b;
                    }
                    if (txtsubjectfees.Text.Contains("."))
                    {
                        b = false;
                        getSettings.Message_Warning("Fees is not valid.");
                        txtsubjectfees.Focus();
                        return b;
                    }
                    if (txtMonthlyFees.Text.Contains("."))
                    {
                        b = false;
                        getSettings.Message_Warning("Fees is not valid.");
                        txtMonthlyFees.Focus();
                        return b;
                    }
                }
                else
                {
                    // These zeros are what the insert path stores before redistribution overwrites
                    // the chosen fee column.
                    txtMonthlyFees.Text = "0";
                    txtsubjectfees.Text = "0";
                }
                return b;
            }
        }

        private void Clear()
        {
            // Resets the subject tab to adding a new subject. Setting the course combo to index 0
            // raises its SelectedIndexChanged, but that handler ignores index 0, so the
            // course-level state, the caption and the locked fee panel are reset explicitly below.
            txtsubjectname.Clear();
            txtsubjectfees.Clear();
            txtsubjectduration.Clear();
            
            txtMonthlyFees.Clear();
            // Back to the save caption, since SetFields changes it to Update.
            btnsaveSubject.Text = "Save (Ctrl+S)";
            c_Isupdate = false;
            m_courseid = 0;
            cmbCourse.SelectedIndex = 0;
            ddlDuration.SelectedIndex = 0;
            lblInstruction.Text = "*";
            IsCourseLevel = false;
            pnlSubject.Enabled = true;
            cmbCourse.Enabled = true;
        }

        private void SetFields()
        {
            // Loads the SubjectCourse row whose id is in m_courseid into the subject tab and
            // enters edit mode. Selecting tab 1 raises tabControl1_SelectedIndexChanged when the
            // tab actually changes, and that handler calls Clear, which zeroes m_courseid and
            // c_Isupdate; the id is therefore kept in t and restored, and c_Isupdate is set last.
            DataSet ds = new DataSet();
            int t = m_courseid;
            ds = GetData.GetDataAsOut1("SubjectCourse", new object[] { "CourseID", m_courseid, "*" }, 2);
            tabControl1.SelectedIndex = 1;
            m_courseid = t;
            // Column positions follow the order the save arrays use: 0 id, 1 Name, 2 Fees, 3
            // Duration, 4 Course, 5 MonthlyFees, 6 DurationType. Only the first row is read, so
            // the id must exist.
            txtsubjectname.Text = ds.Tables[0].Rows[0].ItemArray[1].ToString();
            strSubjectName = txtsubjectname.Text;
            // The radio is set before the fee boxes are filled because the fee radios'
            // CheckedChanged handlers blank both boxes; a total fee other than "0" selects Total,
            // anything else selects Monthly.
            if (ds.Tables[0].Rows[0].ItemArray[2].ToString() != "0")
            {
                rdbTotalFees.Checked = true;
            }
            else
            {
                rdbMonthlyFees.Checked = true;
            }
            txtsubjectfees.Text = ds.Tables[0].Rows[0].ItemArray[2].ToString();
            txtMonthlyFees.Text = ds.Tables[0].Rows[0].ItemArray[5].ToString();
            txtsubjectduration.Text = ds.Tables[0].Rows[0].ItemArray[3].ToString();
            // Selecting the course by value raises cmbCourse_SelectedIndexChanged, which refreshes
            // the course-level state used later by the update and delete routines.
            cmbCourse.SelectedValue = ds.Tables[0].Rows[0].ItemArray[4].ToString();
            ddlDuration.Text = ds.Tables[0].Rows[0].ItemArray[6].ToString();
            // Read after the combo is set, so UpdateRecordssubject can tell whether the course or
            // the name changed.
            strCourseName = cmbCourse.Text;
            btnsaveSubject.Text = "Update";
            btnDelete.Enabled = true;
            tabControl1.SelectedIndex = 1;
            // The parent course cannot be changed while a subject is being edited.
            cmbCourse.Enabled = false;
            c_Isupdate = true;

        }

        private void SetFields1()
        {
            // Loads the course whose id is in m_courseid into the course tab, enters edit mode and
            // lists its subjects in the small grid. The course-level box is disabled here, so a
            // loaded course keeps its fee mode through an update.
            DataSet ds = new DataSet();
            ds = GetData.GetDataAsOut1("Course", new object[] { "CourseID", m_courseid, "*" }, 2);
            txtCourseName.Text = ds.Tables[0].Rows[0].ItemArray[1].ToString();
            strCourseName = txtCourseName.Text;
            // The save routines write -1 for set and 0 for unset; Convert.ToBoolean turns the
            // stored value back into the checkbox state.
            if (Convert.ToBoolean(ds.Tables[0].Rows[0]["IsCourseLevel"]))
                chkCourseLevelFees.Checked = true;
            else
                chkCourseLevelFees.Checked = false;
            txtTotalFeesCourse.Text = ds.Tables[0].Rows[0]["Fees"].ToString();
            txtCourseDuration.Text = ds.Tables[0].Rows[0]["Duration"].ToString();
            cboCourseDuration.Text = ds.Tables[0].Rows[0]["DurationType"].ToString();
            txtMonthlyFeesCourse.Text = ds.Tables[0].Rows[0]["MonthlyFees"].ToString();
            chkCourseLevelFees.Enabled = false;
            btnSave.Text = "Update";
            btnDelete.Enabled = true;
            // Set before the radios below change, so rdbMonthlyFeesCourse_CheckedChanged skips its
            // reset and leaves the loaded fees in place.
            c_Isupdate = true;
            if (string.IsNullOrEmpty(txtTotalFeesCourse.Text)) txtTotalFeesCourse.Text = "0";
            if (string.IsNullOrEmpty(txtMonthlyFeesCourse.Text)) txtMonthlyFeesCourse.Text = "0";

            // A positive monthly fee wins over the total; e.g. Fees 0 and MonthlyFees 200 selects
            // Monthly. If both are zero neither radio is touched.
            if (Convert.ToInt32(txtMonthlyFeesCourse.Text) > 0)
            {
                rdbMonthlyFeesCourse.Checked = true;
                txtMonthlyFeesCourse.Enabled = true;
            }
            else if (Convert.ToInt32(txtTotalFeesCourse.Text) > 0)
            {
                rdbTotalFeesCourse.Checked = true;
                txtTotalFeesCourse.Enabled = true;
            }

            // Subjects whose Course column equals this course, sorted by name; rows with ids of
            // zero or below are left out.
            ds = GetData.getInfo("select * from SubjectCourse where CourseID>0 and Course = " + m_courseid + " order by Name", "SubjectCourse");
            grdSubjectList.DataSource = ds;
            grdSubjectList.DataMember = ds.Tables[0].ToString();
            // Only column 1, the subject name, stays visible and fills the narrow grid.
            grdSubjectList.Columns[0].Visible = false;
            grdSubjectList.Columns[2].Visible = false;
            grdSubjectList.Columns[3].Visible = false;
            grdSubjectList.Columns[4].Visible = false;
            grdSubjectList.Columns[5].Visible = false;
            grdSubjectList.Columns["DurationType"].Visible = false;
            grdSubjectList.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

        }

        private void SetGrid()
        {
            // Rebinds the course grid to a fixed column list with the id hidden and sorts it by
            // course name; the grid is unbound and its rows cleared before the new DataSet is
            // attached. The label reads e.g. "Total 4 Courses (Click to modify Course)", or is
            // blanked when there are none.
            DataSet ds = new DataSet();
            ds = gd.getInfo("SELECT CourseId,Name AS CourseName, Fees, MonthlyFees, Duration, DurationType,IsCourseLevel FROM Course", "CourseID");
            clsGridControl1.DataSource = null;
            clsGridControl1.Rows.Clear();
            clsGridControl1.Refresh();
            clsGridControl1.DataSource = ds;
            clsGridControl1.Refresh();
            clsGridControl1.DataMember = ds.Tables[0].ToString();
            clsGridControl1.Columns[0].Visible = false;
            clsGridControl1.Sort(clsGridControl1.Columns[1], ListSortDirection.Ascending);
            if (ds.Tables[0].Rows.Count > 0)
                lblTotalCountC.Text = "Total " + ds.Tables[0].Rows.Count + " Courses (Click to modify Course)";
            else
                lblTotalCountC.Text = "";
            clsGridControl1.Refresh();
            btnSave.Text = "Save (Ctrl+S)";
        }
        private void SetGridsubject()
        {
            // Rebinds the subject grid to subjects joined with their course names, same steps as
            // SetGrid; column 0 is the hidden subject row id that dgvCourseList_CellClick_1 reads.
            DataSet ds = new DataSet();
            ds = gd.getInfo("SELECT sc.CourseID,sc.Name AS SubjectName, c.Name AS CourseName ,sc.Fees AS TotalFees,sc.MonthlyFees,sc.Duration,sc.DurationType  FROM SubjectCourse sc INNER JOIN Course c ON sc.Course=c.CourseID  WHERE sc.CourseID>0", "Course");
            dgvCourseList.DataSource = null;
            dgvCourseList.Rows.Clear();
            dgvCourseList.Refresh();
            dgvCourseList.DataSource = ds;
            dgvCourseList.Refresh();
            dgvCourseList.DataMember = ds.Tables[0].ToString();
            dgvCourseList.Columns[0].Visible = false;
            dgvCourseList.Sort(dgvCourseList.Columns[1], ListSortDirection.Ascending);
            if (ds.Tables[0].Rows.Count > 0)
                lblTotalCountS.Text = "Total " + ds.Tables[0].Rows.Count + " Subjects (Click to modify Subject)";
            else
                lblTotalCountS.Text = "";
            dgvCourseList.Refresh();
        }
        /// <summary>
        /// function to update 
        /// </summary>
        private void UpdateRecords()
        {
            // Writes the course tab back to the Course row in m_courseid. Blank duration and fee
            // boxes are stored as "0", an unselected duration unit as an empty string and the
            // course-level flag as -1 or 0. The name-in-use check runs only when the name differs
            // from strCourseName and compares the exact text with the names in fetchCourse.
            DataSet ds = new DataSet();
            ds = GetData.getInfo("select * from Course", "Course");
            fetchCourse.Clear();
            if (ds.Tables[0].Rows.Count != 0)
            {
                foreach (DataRow dr in ds.Tables[0].Rows)
                {
                    // fetchCourse is a field and is cleared before this loop, so it holds the current names.
                    // Names from earlier calls are not kept.
                    fetchCourse.Add(dr["Name"].ToString());
                }
            }
            object[] obj = new Object[7]; //created an array with seven item as column name 
            // Values go in the same positions as the column names in obj; position 0 carries the
            // row id.
            object[] obj1 = new Object[7];
            int ret = 0;
            if (string.IsNullOrEmpty(txtCourseDuration.Text)) txtCourseDuration.Text = "0";
            if (string.IsNullOrEmpty(txtTotalFeesCourse.Text)) txtTotalFeesCourse.Text = "0";
            if (string.IsNullOrEmpty(txtMonthlyFeesCourse.Text)) txtMonthlyFeesCourse.Text = "0";
            obj[0] = "CourseID";
            obj[1] = "Name";
            obj[2] = "Fees";
            obj[3] = "Duration";
            obj[4] = "MonthlyFees";
            obj[5] = "DurationType";
            obj[6] = "IsCourseLevel";
            obj1[0] = m_courseid;
            obj1[1] = txtCourseName.Text.Trim();
            obj1[2] = txtTotalFeesCourse.Text.Trim();
            obj1[3] = txtCourseDuration.Text.Trim();
            obj1[4] = txtMonthlyFeesCourse.Text.Trim();
            if (cboCourseDuration.SelectedIndex == 0) obj1[5] = "";
            else obj1[5] = cboCourseDuration.Text.Trim();
            if (chkCourseLevelFees.Checked) obj1[6] = -1;
            else obj1[6] = 0;
            if (strCourseName != txtCourseName.Text)
            {
                //Checking for duplicate key exception
                if (fetchCourse.Contains(txtCourseName.Text))
                {
                    getSettings.Message_Warning("Course with this name already exist.");
                    txtCourseName.Focus();
                    return;
                }
                else
                    ret = dbsync.UpdateTable("Course", obj, obj1, 6);
            }
            else
            {
                ret = dbsync.UpdateTable("Course", obj, obj1, 6);
            }
            // After a successful update of a course-level course, each of its subjects gets a
            // share of the course fee: e.g. a total of 1000 over 3 subjects writes 333, 333 and
            // 334 to Fees in the order the query returns them; with Monthly selected the shares go
            // to MonthlyFees instead. Nothing is written when the course has no subjects or the
            // fee is 0.
            if (ret == 1)
            {
                DataSet dsSubCourse;
                if (chkCourseLevelFees.Checked)
                {
                    dsSubCourse = GetData.getInfo("SELECT CourseId,Fees,MonthlyFees FROM SubjectCourse WHERE Course=" + m_courseid + "", "SubCourse");
                    int iFees = 0;
                    // The fee matching the selected course radio button is distributed.
                    if (rdbTotalFeesCourse.Checked)
                        iFees = Convert.ToInt32(txtTotalFeesCourse.Text);
                    else if (rdbMonthlyFeesCourse.Checked)
                        iFees = Convert.ToInt32(txtMonthlyFeesCourse.Text);
                    if (dsSubCourse.Tables[0].Rows.Count > 0 & iFees > 0)
                    {
                        int[] feesList = getFeesDistribution(dsSubCourse.Tables[0].Rows.Count, iFees);
                        for (int i = 0; i < dsSubCourse.Tables[0].Rows.Count; i++)
                        {
                            int subCourseId = Convert.ToInt32(dsSubCourse.Tables[0].Rows[i]["CourseId"]);
                            if (rdbTotalFeesCourse.Checked)
                            {
                                ret = dbsync.Myquery("UPDATE SubjectCourse SET Fees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                            }
                            else if (rdbMonthlyFeesCourse.Checked)
                            {
                                ret = dbsync.Myquery("UPDATE SubjectCourse SET MonthlyFees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                            }
                        }
                    }
                }
                getSettings.Message_Success_Info("Course Details Updated Successfully.");
                txtCourseName.Text = "";
                txtCourseName.Focus();
                // Unchecking also hides pnlCourse through its CheckedChanged handler.
                chkCourseLevelFees.Checked = false;
                c_Isupdate = false;
                m_courseid = 0;
                SetGrid();
                // btnClear_Click_1 additionally empties the fee and duration boxes, resets the
                // unit list, re-enables the course-level box and unbinds the subject list.
                btnClear_Click_1(this, EventArgs.Empty);
            }
        }

        private void UpdateRecordssubject()
        {
            // Writes the subject tab back to the SubjectCourse row in m_courseid. The fee column
            // of the selected radio is taken from the form and the other is written as 0; e.g.
            // Monthly with "300" stores MonthlyFees 300 and Fees 0. The duplicate scan runs only
            // when the course or the subject name changed since SetFields.
            DataSet ds = new DataSet();
            // Pairs every subject name with its course name for the duplicate scan below.
            ds = GetData.getInfo("select SubjectCourse.Name,Course.Name  from SubjectCourse inner join Course on SubjectCourse.Course=Course.CourseID  where SubjectCourse.CourseID>0", "Course");
            if (ds.Tables[0].Rows.Count != 0)
            {
                foreach (DataRow dr in ds.Tables[0].Rows)
                {

                    fetchCourse.Add(dr["Course.Name"].ToString());
                    fetchSubject.Add(dr["SubjectCourse.Name"].ToString());
                }
            }

            object[] obj = new Object[7];
            object[] obj1 = new Object[7];
            int ret = 0;
            obj[0] = "CourseID";
            obj[1] = "Name";
            obj[2] = "Fees";
            obj[3] = "Duration";
            obj[4] = "Course";
            obj[5] = "MonthlyFees";
            obj[6] = "DurationType";
            obj1[0] = m_courseid;
            obj1[1] = txtsubjectname.Text.Trim();
            if (rdbTotalFees.Checked)
            {
                if (txtsubjectfees.Text == "")
                    obj1[2] = 0;
                else
                {
                    obj1[2] = txtsubjectfees.Text.Trim();
                    obj1[5] = 0;
                }
            }
            obj1[3] = txtsubjectduration.Text.Trim();
            // The combo's SelectedValue is stored as the parent Course id.
            obj1[4] = cmbCourse.SelectedValue;
            if (rdbMonthlyFees.Checked)
            {
                if (txtMonthlyFees.Text == "")
                    obj1[5] = 0;
                else
                {
                    obj1[5] = txtMonthlyFees.Text.Trim();
                    obj1[2] = 0;
                }
            }
            if (ddlDuration.SelectedIndex == 0) obj1[6] = "";
            else obj1[6] = ddlDuration.Text;
            if ((strCourseName != cmbCourse.Text) || (strSubjectName != txtsubjectname.Text))
            {
                //MAKE SURE SUBJECT WITH SAME NAME ALREADY NOT REGISTERED UNDER SELECTED COURSE
                bool bSubjectExists = false;
                // A match needs both the course text and the subject name to equal a stored pair,
                // so the same subject name may exist under other courses.
                foreach (DataRow drName in ds.Tables[0].Rows)
                    if (drName["Course.Name"].ToString() == cmbCourse.Text && drName["SubjectCourse.Name"].ToString() == txtsubjectname.Text) bSubjectExists = true;
                if (bSubjectExists)
                {
                    getSettings.Message_Warning("Subject with this name already exist.");
                    txtsubjectname.Focus();
                    return;
                }
                else
                    ret = dbsync.UpdateTable("SubjectCourse", obj, obj1, 6);
            }
            else
            {
                ret = dbsync.UpdateTable("SubjectCourse", obj, obj1, 6);
            }

            if (ret == 1)
            {
                DataSet dsSubCourse;
                // After an update under a course-level course, all of its subjects are re-split
                // from the cached course fee; the subject tab radio, which
                // cmbCourse_SelectedIndexChanged set from the same values, picks the column that
                // receives the shares.
                if (IsCourseLevel)
                {
                    dsSubCourse = GetData.getInfo("SELECT CourseId,Fees,MonthlyFees FROM SubjectCourse WHERE Course=" + Convert.ToInt32(cmbCourse.SelectedValue) + "", "SubCourse");
                    int iFees = 0;
                    if (iCourseFees > 0)
                        iFees = iCourseFees;
                    else if (iCourseMonthlyFees > 0)
                        iFees = iCourseMonthlyFees;
                    if (dsSubCourse.Tables[0].Rows.Count > 0 & iFees > 0)
                    {
                        int[] feesList = getFeesDistribution(dsSubCourse.Tables[0].Rows.Count, iFees);
                        for (int i = 0; i < dsSubCourse.Tables[0].Rows.Count; i++)
                        {
                            int subCourseId = Convert.ToInt32(dsSubCourse.Tables[0].Rows[i]["CourseId"]);
                            if (rdbTotalFees.Checked)
                            {
                                ret = dbsync.Myquery("UPDATE SubjectCourse SET Fees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                            }
                            else if (rdbMonthlyFees.Checked)
                            {
                                ret = dbsync.Myquery("UPDATE SubjectCourse SET MonthlyFees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                            }

                        }
                    }
                }
                getSettings.Message_Success_Info("Subject Information Updated Successfully.");
                Clear();
                SetGridsubject();
                cmbCourse.Focus();
            }
        }
        #endregion methods

        #region eventshandler
        private void btnClose_Click(object sender, System.EventArgs e)
        {
            // Close Form
            if (frombatch == 0)
                Close();
            else
            {
                Forms.frmBatch Fb = new Forms.frmBatch();
                Fb.MdiParent = this.MdiParent;
                Fb.Show();
                this.Close();

            }
        }
        private void btnClear_Click(object sender, System.EventArgs e)
        {
            Clear();
        }
        private void dgvCourseList_CellClick(object sender, DataGridViewCellEventArgs e)
        {

        }
        /// <summary>
        /// Delete record from database
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsDelete_UP)
            {
                getSettings.Message_UserPermission("Delete");
                return;
            }
            int ret = 0;
            DialogResult dlgret;
            dlgret = getSettings.Message_Confirmation("Are you sure you want to delete this record?");
            if (dlgret == DialogResult.Yes)
            {
                ret = dbsync.Delete("Course", "CourseID", CourseID);
                if (ret == 1)
                {
                    getSettings.Message_Success_Info("Course Information Deleted Successfully.");
                    Clear();
                }
                Clear();
            }
        }

        private void btnsubjectclear_Click(object sender, System.EventArgs e)
        {
            Clear();
        }

        private void panel1_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {

        }
        #endregion eventshandler

        /// <summary>
        /// Each tab switch reloads that tab's data and leaves edit mode. Tab 0 rebinds the course
        /// grid and blanks the name; tab 1 refills the course combo before Clear, since Clear sets
        /// the combo to index 0, then selects Total fees and the "Select" duration unit.
        /// </summary>
        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tabControl1.SelectedIndex == 0)
            {
                SetGrid();
                getSettings.AvoidOverWriteOnGrid(grdSubjectList);
                chkCourseLevelFees.Checked = false;
                txtCourseName.Text = "";
                m_courseid = 0;
                btnSave.Text = "Save";
                txtCourseName.Focus();
            }
            else
            {
                GetData.Fillcombo(cmbCourse, "Course", "Name", "CourseID", true, "Name");
                SetGridsubject();
                Clear();
                cmbCourse.Focus();
                rdbTotalFees.Checked = true;
                // Checking rdbTotalFees raises its handler only when the value changes, so the
                // monthly box is hidden here explicitly as well.
                txtMonthlyFees.Visible = false;
                ddlDuration.SelectedIndex = 0;

            }
            c_Isupdate = false;
        }

        /// <summary>
        /// Row -1 is the header row. Cell 0 holds the hidden SubjectCourse id, cast straight to int
        /// and handed to SetFields through m_courseid.
        /// </summary>
        private void dgvCourseList_CellClick_1(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex != -1)
            {
                m_courseid = (int)dgvCourseList.Rows[e.RowIndex].Cells[0].Value;
                SetFields();
            }
        }

        /// <summary>
        /// Same as the subject grid, but the hidden id is a course id and SetFields1 loads it into
        /// the course tab.
        /// </summary>
        private void clsGridControl1_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex != -1)
            {
                m_courseid = (int)clsGridControl1.Rows[e.RowIndex].Cells[0].Value;
                SetFields1();
            }
        }

        private void btnSave_Click_1(object sender, EventArgs e)
        {
        }

        private void btnsaveSubject_Click_1(object sender, EventArgs e)
        {
            // Saves the subject tab: validation first, then the edit or add permission flag, then
            // an update or an insert. An insert is refused when a subject with the same trimmed
            // name already exists under the selected course; apostrophes are doubled for the SQL
            // literal. For a course-level course the insert is also refused once any StudentCourse
            // row uses that course, and after a successful insert every subject of the course, the
            // new one included, receives its share of the course fee.
            int ret = 0;
            if (!RequiredFieldsubject()) return;//Checked required fields
            else if (c_Isupdate)
            {
                if (!getSettings.bIsEdit_UP)
                {
                    getSettings.Message_UserPermission("Edit");
                    return;
                }
                else UpdateRecordssubject();
            }
            else //Saving case
            {
                if (!getSettings.bIsAdd_UP)
                {
                    getSettings.Message_UserPermission("Add");
                    return;
                }
                else
                {
                    DataSet dsSubCourse;
                    DataSet ds = new DataSet();
                    ds = GetData.getInfo("select * from SubjectCourse where Name='" + txtsubjectname.Text.Trim().Replace("'", "''") + "' and Course=" + cmbCourse.SelectedValue + "", "SubjectCourse");
                    if (ds.Tables[0].Rows.Count == 0) //if this subject dont exists in the same course create new
                    {
                        if (IsCourseLevel)
                        {
                            DataSet dsPaymentStud = GetData.getInfo("SELECT DISTINCT CourseId FROM StudentCourse WHERE CourseId=" + Convert.ToInt32(cmbCourse.SelectedValue) + "", "StudReg");
                            if (dsPaymentStud.Tables[0].Rows.Count > 0)
                            {
                                getSettings.Message_Warning("Student Already Registered For This Course,\n Can Not Add Subject For " + cmbCourse.Text + "");
                                return;
                            }
                        }
                        object[] obj = new Object[7];
                        object[] obj1 = new Object[7];
                        int scid = 0;
                        obj[0] = "CourseID";
                        obj[1] = "Name";
                        obj[2] = "Fees";
                        obj[3] = "Duration";
                        obj[4] = "Course";
                        obj[5] = "MonthlyFees";
                        obj[6] = "DurationType";
                        // The new row id is taken from MaxID on SubjectCourse.CourseID before the
                        // insert.
                        scid = maxID.MaxID("SubjectCourse", "CourseID");
                        obj1[0] = scid;
                        obj1[1] = txtsubjectname.Text.Trim();
                        if (txtsubjectfees.Text.Trim() == "")
                            obj1[2] = "0";
                        else
                            obj1[2] = txtsubjectfees.Text.Trim();
                        if (txtsubjectduration.Text.Trim() == "")
                            obj1[3] = "0";
                        else
                            obj1[3] = txtsubjectduration.Text.Trim();
                        obj1[4] = cmbCourse.SelectedValue;
                        // A monthly fee left blank or "0" is stored as "0".
                        if (txtMonthlyFees.Text.Trim() == "0" || txtMonthlyFees.Text.Trim() == "")
                            obj1[5] = "0";
                        else
                            obj1[5] = txtMonthlyFees.Text.Trim();
                        if (ddlDuration.SelectedIndex == 0) obj1[6] = "";
                        else obj1[6] = ddlDuration.Text;
                        ret = dbsync.SaveData("SubjectCourse", obj, obj1, 6);
                        if (ret == 1)
                        {
                            if (IsCourseLevel)
                            {
                                dsSubCourse = GetData.getInfo("SELECT CourseId,Fees,MonthlyFees FROM SubjectCourse WHERE Course=" + Convert.ToInt32(cmbCourse.SelectedValue) + "", "SubCourse");
                                int iFees = 0;
                                if (iCourseFees > 0)
                                    iFees = iCourseFees;
                                else if (iCourseMonthlyFees > 0)
                                    iFees = iCourseMonthlyFees;
                                if (dsSubCourse.Tables[0].Rows.Count > 0 & iFees > 0)
                                {
                                    // e.g. a course total of 900 and three subjects, the new one
                                    // included, gives 300 each.
                                    int[] feesList = getFeesDistribution(dsSubCourse.Tables[0].Rows.Count, iFees);
                                    for (int i = 0; i < dsSubCourse.Tables[0].Rows.Count; i++)
                                    {
                                        int subCourseId = Convert.ToInt32(dsSubCourse.Tables[0].Rows[i]["CourseId"]);
                                        if (rdbTotalFees.Checked)
                                        {
                                            ret = dbsync.Myquery("UPDATE SubjectCourse SET Fees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                                        }
                                        else if (rdbMonthlyFees.Checked)
                                        {
                                            ret = dbsync.Myquery("UPDATE SubjectCourse SET MonthlyFees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                                        }
                                    }
                                }
                            }
                            getSettings.Message_Success_Info("Subject information saved successfully.");
                            SetGridsubject();
                            Clear();
                            cmbCourse.Focus();
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Subject with this name already exist.");
                        txtsubjectname.Focus();
                    }
                }
            }
        }

        private void btnSave_Click_2(object sender, EventArgs e)
        {
            // Saves the course tab: validation, then the edit or add permission flag, then
            // UpdateRecords or an insert. An insert looks the trimmed name up through
            // GetDataAsOut2 and is refused when any row comes back; otherwise it takes the next id
            // from MaxID and stores the same value layout as UpdateRecords. Success reloads the
            // grid and clears the tab.
            int ret = 0;
            if (!RequiredField()) return;//Checked required fields
            else if (c_Isupdate)
            {
                if (!getSettings.bIsEdit_UP)
                {
                    getSettings.Message_UserPermission("Edit");
                    return;
                }
                else UpdateRecords();
            }
            else //Saving case
            {
                if (!getSettings.bIsAdd_UP)
                {
                    getSettings.Message_UserPermission("Add");
                    return;
                }
                else
                {
                    object[] objWhere = new Object[3];
                    objWhere[0] = "Name";
                    objWhere[1] = txtCourseName.Text.Trim();
                    objWhere[2] = "Name";
                    DataSet dsCourse = new DataSet();
                    dsCourse = GetData.GetDataAsOut2("Course", objWhere, 2);
                    if (dsCourse.Tables[0].Rows.Count == 0) //if this course dont exists create new
                    {
                        object[] obj = new Object[7];
                        object[] obj1 = new Object[7];
                        int cid = 0;
                        if (string.IsNullOrEmpty(txtCourseDuration.Text)) txtCourseDuration.Text = "0";
                        if (string.IsNullOrEmpty(txtTotalFeesCourse.Text)) txtTotalFeesCourse.Text = "0";
                        if (string.IsNullOrEmpty(txtMonthlyFeesCourse.Text)) txtMonthlyFeesCourse.Text = "0";
                        obj[0] = "CourseID";
                        obj[1] = "Name";
                        obj[2] = "Fees";
                        obj[3] = "Duration";
                        obj[4] = "MonthlyFees";
                        obj[5] = "DurationType";
                        obj[6] = "IsCourseLevel";
                        cid = maxID.MaxID("Course", "CourseID");
                        obj1[0] = cid;
                        obj1[1] = txtCourseName.Text.Trim();
                        obj1[2] = txtTotalFeesCourse.Text.Trim();
                        obj1[3] = txtCourseDuration.Text.Trim();
                        obj1[4] = txtMonthlyFeesCourse.Text.Trim();
                        if (cboCourseDuration.SelectedIndex == 0) obj1[5] = "";
                        else obj1[5] = cboCourseDuration.Text.Trim();
                        if (chkCourseLevelFees.Checked) obj1[6] = -1;
                        else obj1[6] = 0;
                        ret = dbsync.SaveData("Course", obj, obj1, 6);

                        if (ret == 1)
                        {
                            getSettings.Message_Success_Info("Course information saved successfully.");
                            SetGrid();
                            txtCourseName.Text = "";
                            chkCourseLevelFees.Checked = false;
                            txtCourseName.Focus();
                            btnClear_Click_1(sender, e);
                            cid = 0;

                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Course with this name already exist.");
                        txtCourseName.Focus();
                    }
                }
            }
        }

        private void btnsubjectclear_Click_1(object sender, EventArgs e)
        {
            Clear();
        }

        private void btnClear_Click_1(object sender, EventArgs e)
        {
            // Resets the course tab to adding a new course. Unchecking the course-level box hides
            // pnlCourse through its handler, and re-enabling the box undoes the lock set by
            // SetFields1.
            m_courseid = 0;
            txtCourseName.Text = "";
            btnSave.Text = "Save (Ctrl+S)";
            c_Isupdate = false;
            grdSubjectList.DataSource = null;
            txtCourseName.Focus();
            txtCourseDuration.Text = txtMonthlyFeesCourse.Text = txtTotalFeesCourse.Text = "";
            cboCourseDuration.SelectedIndex = 0;
            chkCourseLevelFees.Enabled = true;
            chkCourseLevelFees.Checked = false;
        }

        private void comButton1_Click_1(object sender, EventArgs e)
        {
            // Closes the form; wired to the Close button.
            Close();
        }

        private void clsGridControl1_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter (character 13) on the course grid loads the current row into the course tab,
            // as a click does.
            if (clsGridControl1.CurrentRow.Index > -1)
            {
                if (Convert.ToInt16(e.KeyChar) == 13)
                {
                    m_courseid = (int)clsGridControl1.Rows[clsGridControl1.CurrentRow.Index].Cells[0].Value;
                    SetFields1();
                    clsGridControl1.CurrentRow.Selected = true;
                }
            }
        }

        private void clsGridControl1_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter is marked handled at KeyDown, leaving the KeyPress handler above to act on it.
            if (e.KeyCode == Keys.Return)
            {
                e.Handled = true;
            }
        }

        private void btnDeleteCourse_Click(object sender, EventArgs e)
        {
            // Deletes the loaded course after a warning confirmation; a zero m_courseid means no
            // course was picked from the grid. deletecourse receives the id as text, and on
            // success the tab is reset and the grid reloaded.
            if (!getSettings.bIsDelete_UP)
            {
                getSettings.Message_UserPermission("Delete");
                return;
            }
            else
            {
                int ret = 0;
                if (m_courseid.ToString() != "0")
                {
                    DialogResult dlgret;
                    dlgret = getSettings.Message_WarningConfirmation("Deleting this course will delete all related information like its Subjects, Payments, Batches, Tests, Attendance etc.\nIt is recomended that you take the backup of database and get print out of reports regarding payments of course and subject being deleted for future reference.\nAre you sure you want to delete this course?");
                    if (dlgret == DialogResult.Yes)
                    {
                        ret = dbsync.deletecourse(m_courseid.ToString());
                        if (ret == 1)
                        {
                            getSettings.Message_Success_Info("Course deleted successfully.");
                            m_courseid = 0;
                            txtCourseName.Text = "";
                            btnSave.Text = "Save";
                            c_Isupdate = false;
                            txtCourseName.Focus();
                            SetGrid();
                            btnClear_Click_1(sender, e);
                        }
                    }
                }
                else
                {
                    getSettings.Message_Warning("Please select course from the course list.");
                }
            }
        }

        private void btnDeleteSubject_Click(object sender, EventArgs e)
        {
            // Deletes the loaded subject; on this tab m_courseid holds the subject row id set by
            // SetFields. If the subject belonged to a course-level course, the remaining subjects
            // are re-split afterwards: e.g. 1000 over the 4 left gives 250 each, and nothing is
            // written when none remain.
            if (!getSettings.bIsDelete_UP)
            {
                getSettings.Message_UserPermission("Delete");
                return;
            }
            else
            {
                int ret = 0;
                if (m_courseid.ToString() != "0")
                {
                    DialogResult dlgret;
                    dlgret = getSettings.Message_WarningConfirmation("Deleting this subject will delete all related information like Payments, Batches, Tests, Attendance etc.\nIt is recomended that you take the backup of database and get print out of reports regarding payments of subject being deleted for future reference.\nAre you sure you want to delete this subject?");
                    if (dlgret == DialogResult.Yes)
                    {
                        ret = dbsync.deletesubject(m_courseid.ToString());
                        if (ret == 1)
                        {
                            if (IsCourseLevel)
                            {
                                DataSet dsSubCourse = GetData.getInfo("SELECT CourseId,Fees,MonthlyFees FROM SubjectCourse WHERE Course=" + Convert.ToInt32(cmbCourse.SelectedValue) + "", "SubCourse");
                                int iFees = 0;
                                if (iCourseFees > 0)
                                    iFees = iCourseFees;
                                else if (iCourseMonthlyFees > 0)
                                    iFees = iCourseMonthlyFees;
                                if (dsSubCourse.Tables[0].Rows.Count > 0 & iFees > 0)
                                {
                                    int[] feesList = getFeesDistribution(dsSubCourse.Tables[0].Rows.Count, iFees);
                                    for (int i = 0; i < dsSubCourse.Tables[0].Rows.Count; i++)
                                    {
                                        int subCourseId = Convert.ToInt32(dsSubCourse.Tables[0].Rows[i]["CourseId"]);
                                        if (rdbTotalFees.Checked)
                                        {
                                            ret = dbsync.Myquery("UPDATE SubjectCourse SET Fees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                                        }
                                        else if (rdbMonthlyFees.Checked)
                                        {
                                            ret = dbsync.Myquery("UPDATE SubjectCourse SET MonthlyFees=" + feesList[i] + " WHERE CourseId=" + subCourseId + "");
                                        }
                                    }
                                }
                            }
                            getSettings.Message_Success_Info("Subject deleted successfully.");
                            SetGridsubject();
                            Clear();
                            cmbCourse.Focus();
                        }
                    }
                }
                else
                {
                    getSettings.Message_Warning("Please select subject from the subject list.");
                }
            }
        }

        private void tabControl1_KeyDown(object sender, KeyEventArgs e)
        {
            // Reset on every key press so only a keystroke made with Ctrl and S together sets the
            // flag; the KeyPress that follows reads it.
            ctrlS = false;
            if (e.Control && e.KeyCode == Keys.S)
            {//checking of any fields is selected then save function to be called
                ctrlS = true;
            }
        }

        private void tabControl1_KeyPress(object sender, KeyPressEventArgs e)
        {

            // Routes the Ctrl+S keystroke to the save of the visible tab and marks it handled;
            // these handlers only fire while the tab control itself has focus.
            if (tabControl1.SelectedIndex == 0)
            {
                if (ctrlS)//save function to be called
                {
                    btnSave_Click_2(sender, e);
                    e.Handled = true;
                }
            }
            else if (tabControl1.SelectedIndex == 1)
            {

                if (ctrlS)//save function to be called
                {
                    btnsaveSubject_Click_1(sender, e);
                    e.Handled = true;
                }
            }
        }

        private void rdbTotalFees_CheckedChanged(object sender, EventArgs e)
        {
            // Shows only the total fee box and blanks both fee boxes;
            // rdbMonthlyFees_CheckedChanged does the reverse. Each switch raises CheckedChanged on
            // both radios, one becoming checked and one unchecked.
            txtMonthlyFees.Visible = false;
            txtMonthlyFees.Text = txtsubjectfees.Text = "";
            txtsubjectfees.Visible = true;
        }

        private void rdbMonthlyFees_CheckedChanged(object sender, EventArgs e)
        {
            txtMonthlyFees.Visible = true;
            txtMonthlyFees.Text = txtsubjectfees.Text = "";
            txtsubjectfees.Visible = false;
        }

        private void chkCourseLevelFees_CheckedChanged(object sender, EventArgs e)
        {
            // The course fee panel is visible only while course-level fees are on.
            if (chkCourseLevelFees.Checked)
            {
                pnlCourse.Visible = true;
            }
            else
            {
                pnlCourse.Visible = false;
            }
        }

        private void rdbMonthlyFeesCourse_CheckedChanged(object sender, EventArgs e)
        {
            // Only the monthly radio has this handler, but it fires both when it becomes checked
            // and unchecked, so it covers switches in both directions: the chosen box is enabled,
            // the other disabled, and both reset to "0". While editing it does nothing, so loaded
            // fees survive.
            if (!c_Isupdate)
                if (rdbMonthlyFeesCourse.Checked)
                {
                    txtMonthlyFeesCourse.Enabled = true;
                    txtMonthlyFeesCourse.Text = "0";
                    txtTotalFeesCourse.Text = "0";
                    txtTotalFeesCourse.Enabled = false;
                }
                else if (rdbTotalFeesCourse.Checked)
                {
                    txtTotalFeesCourse.Enabled = true;
                    txtTotalFeesCourse.Text = "0";
                    txtMonthlyFeesCourse.Text = "0";
                    txtMonthlyFeesCourse.Enabled = false;
                }
        }

        private void cmbCourse_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Reads the selected course's fee mode, fees and subject count; the LEFT JOIN gives a
            // count of 0 for a course without subjects. For a course-level course it presets the
            // fee radio, locks pnlSubject, shows e.g. "Course Level Fees Set For X" above "Fees
            // [1000]  SubjectCount [3]", and caches the numbers for redistribution. Index 0 leaves
            // the previous state as it was.
            if (cmbCourse.SelectedIndex > 0)
            {
                DataSet ds = GetData.getInfo("SELECT c.IsCourseLevel,c.Fees,c.MonthlyFees,Count(sc.CourseId) AS SubjectCount FROM Course c LEFT JOIN SubjectCourse sc ON sc.Course=c.CourseId WHERE c.CourseId=" + Convert.ToInt32(cmbCourse.SelectedValue) + " GROUP BY c.IsCourseLevel,c.Fees,c.MonthlyFees", "Course");
                if (ds.Tables.Count == 1)
                    if (ds.Tables[0].Rows.Count > 0)
                        if (Convert.ToBoolean(ds.Tables[0].Rows[0]["IsCourseLevel"]))
                        {
                            int iFees = 0, iMonthlyFees = 0, iSubCount = 0;
                            // A null column gives an empty string here, so the value stays 0.
                            if (!string.IsNullOrEmpty(ds.Tables[0].Rows[0]["Fees"].ToString())) iFees = Convert.ToInt32(ds.Tables[0].Rows[0]["Fees"]);
                            if (!string.IsNullOrEmpty(ds.Tables[0].Rows[0]["MonthlyFees"].ToString())) iMonthlyFees = Convert.ToInt32(ds.Tables[0].Rows[0]["MonthlyFees"]);
                            if (!string.IsNullOrEmpty(ds.Tables[0].Rows[0]["SubjectCount"].ToString())) iSubCount = Convert.ToInt32(ds.Tables[0].Rows[0]["SubjectCount"]);

                            string strlst = "";
                            if (iFees > 0)
                            {
                                rdbTotalFees.Checked = true;
                                strlst = "Fees [" + iFees + "]";
                            }
                            else if (iMonthlyFees > 0)
                            {
                                rdbMonthlyFees.Checked = true;
                                strlst = "MonthlyFees [" + iMonthlyFees + "]";
                            }
                            strlst = strlst + "  SubjectCount [" + iSubCount + "]";
                            lblInstruction.Text = "Course Level Fees Set For " + cmbCourse.Text + "\n" + strlst;
                            pnlSubject.Enabled = false;
                            IsCourseLevel = true;
                            this.iCourseFees = iFees;
                            this.iCourseMonthlyFees = iMonthlyFees;
                            this.iSubCount = iSubCount;
                        }
                        else
                        {
                            lblInstruction.Text = "*";
                            pnlSubject.Enabled = true;
                            IsCourseLevel = false;
                            this.iSubCount = this.iCourseMonthlyFees = this.iCourseFees = 0;
                        }
            }
        }

        private int[] getFeesDistribution(int iSubCount, int iCourseFee)
        {
            // Splits iCourseFee into iSubCount whole-number shares: every share gets the integer
            // quotient and the last one also gets the remainder, so the shares add up to the fee.
            // E.g. 1000 over 3 gives 333, 333, 334, and 5 over 1 gives 5. iSubCount must be above
            // zero; every caller checks its row count first.
            int[] subFeesList = new int[iSubCount];
            int iFeesEach = iCourseFee / iSubCount;
            int iReminder = 0;
            // The remainder comes from Math.DivRem's out parameter; its return value equals
            // iFeesEach.
            int iModule = Math.DivRem(iCourseFee, iSubCount, out iReminder);
            for (int i = 0; i < iSubCount - 1; i++)
            {
                subFeesList[i] = iFeesEach;
            }
            subFeesList[iSubCount - 1] = iFeesEach + iReminder;
            return subFeesList;
        }
    }
}
