/*
 * Shows the students or staff whose birthday falls on a chosen day, in a read-only grid. Load
 * picks the mode from bStaff, so bStaff has to be set after construction and before the form
 * loads. The hidden dtpDate holds the current day; Previous, Next and Today move it and rerun the
 * matching query. The queries match only the month and day of DOB, so the birth year is ignored.
 * Print and Send Message both act on that same day.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Collections;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// To display today's student birthdays
    /// </summary>
    public partial class birthdayPopUp : Form
    {
        DataSync dbsync = new DataSync();
        DataSet ds = new DataSet();
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        /// <summary>
        /// A new printer object is created on each Print click that has rows to print.
        /// </summary>
        cPrintGrid oPrint = null;
        ClsGridControl clsGridControl1;

        /// <summary>
        /// Used to Fill the student or staff details based on birthday (student - false, staff - true)
        /// </summary>
        public bool bStaff=false;
        /// <summary>
        /// Constructor of birthdayPopUp form.
        /// </summary>
        /// <param name="ds1">Dataset of values to be show in the grid</param>
        public birthdayPopUp(DataSet ds1)
        {
            ds = ds1;
            InitializeComponent();
        }

        /// <summary>
        /// The mode is read only here and in the navigation handlers, so changing bStaff later
        /// takes effect on the next navigation click.
        /// </summary>
        private void birthdayPopUp_Load(object sender, EventArgs e)
        {
            if (bStaff)
            {
                getBirthdayDetails_Staff();
                this.Text="Birthday Reminder (Staff)";
            }
            else
            {
                getBirthdayDetails();
                this.Text = "Birthday Reminder (Student)";
            }
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnSendMessage_Click(object sender, EventArgs e)
        {
            // Opens the announcement form preset for birthday recipients, with both ends of its
            // range set to the shown day. It then calls that form's handlers in order: recipient
            // change first, then the fetch, then select-all, so that the recipients are loaded
            // before they are ticked. ShowDialog blocks, and this popup closes afterwards.
            frmAnnouncement obj = new frmAnnouncement();
            obj.MdiParent = this.MdiParent;
            obj.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            obj.MaximizeBox = false;
            obj.MinimizeBox = false;
            obj.lblHeading.Text = "Birthday Message";
            obj.gbSendTo.Enabled = false;
            obj.rdbBirthday.Checked = true;
            obj.dtFromEnquiry.Value = dtpDate.Value;
            obj.dtToEnquiry.Value = dtpDate.Value;
            obj.rdbRecipients_CheckedChanged(null, null);
            obj.btnGoAllEnquiry_Click(null, null);
            obj.chkSelectAll.Checked = true;
            obj.chkSelectAll_CheckedChanged(null, null);
            obj.AutoScroll = true;
            obj.StartPosition = FormStartPosition.CenterScreen;
            obj.ShowDialog();
            this.Close();
        }

        private void getBirthdayDetails()
        {
            // The subject join returns one row per student per subject. Only rows with Reg=1 and
            // StudStatus=1 are kept, and DOBs equal to the fixed date in the NOT IN list are left
            // out. A 29 February birthday matches only when dtpDate is itself 29 February.
            string str = "SELECT sr.StudID, (sr.FName &' '&sr.MName &' '&sr.LName) AS Student, sr.Contact ,sc.Name AS Subject" +
                                " FROM StudentReg sr INNER JOIN (StudentSubject ss INNER JOIN SubjectCourse sc " +
                                "ON ss.CourseID = sc.CourseID) ON ss.StudID = sr.StudID WHERE ((DatePart('m',sr.DOB)=" + dtpDate.Value.Month + " AND DatePart('d',sr.DOB)=" + dtpDate.Value.Day + ")) AND sr.Reg=1 AND StudStatus=1 AND DateValue(DOB) NOT IN('1-1-1953')";
            DataSet ds1 = new DataSet();
            ds1 = GetData.getInfo(str, "StudentReg");
            ArrayList list = new ArrayList();
            DataTable dtable = new DataTable("table1");
            dtable.Columns.Add("Name");
            dtable.Columns.Add("Contact");
            dtable.Columns.Add("Course");
            for (int x = 0; x < ds1.Tables[0].Rows.Count; x++)
            {
                string subj = "";
                // The list of StudIds already shown keeps one grid row per student; the first row
                // for a student collects all of that student's subjects, so (7, Math) and (7,
                // Physics) become one row with "Math,Physics".
                if (!list.Contains(ds1.Tables[0].Rows[x]["StudId"].ToString()))
                {
                    DataRow dr1 = dtable.NewRow();
                    dr1[0] = ds1.Tables[0].Rows[x]["Student"].ToString();
                    dr1[1] = ds1.Tables[0].Rows[x]["Contact"].ToString();
                    // StudId is turned into an integer so the filter expression compares it as a
                    // number.
                    DataRow[] dr = ds1.Tables[0].Select("StudId=" + Convert.ToInt32(ds1.Tables[0].Rows[x]["StudId"]));
                    for (int i = 0; i < dr.Length; i++)
                        subj += dr[i]["Subject"].ToString() + ",";
                    dr1[2] = subj.TrimEnd(',');
                    dtable.Rows.Add(dr1);
                    list.Add(ds1.Tables[0].Rows[x]["StudId"].ToString());
                }
            }

            clsGridControl1.DataSource = dtable;
            clsGridControl1.Columns[0].HeaderText = "Student Name";
            // Only the date parts are compared, so the heading says "Today's" whatever the time.
            if (this.dtpDate.Value.Date == DateTime.Now.Date)
                lblHeading.Text = "Today's Birthday(Student)";
            else
                lblHeading.Text = dtpDate.Value.Date.ToString("dd MMMM") + "'s Birthday(Student)";
        }

        private void getBirthdayDetails_Staff()
        {
            // This query has no join, so each trainer comes back once and no de-duplication is
            // needed; IIF turns the Teaching flag into a label.
            string str = "SELECT TrainerId, (F_Name +' '+M_Name +' '+L_Name) AS Staff, Contact , IIF(Teaching=true,'Teaching','Non-Teaching') AS Staff_Type FROM TrainerDetails   " +
                                "WHERE ((DatePart('m',DOB)=" + dtpDate.Value.Month + " AND DatePart('d',DOB)=" + dtpDate.Value.Day + "))  AND DateValue(DOB) NOT IN('1-1-1953')";
            DataSet ds1 = new DataSet();
            ds1 = GetData.getInfo(str, "TrainerDetails");
            ArrayList list = new ArrayList();
            DataTable dtable = new DataTable("table1");
            dtable.Columns.Add("Name");
            dtable.Columns.Add("Contact");
            dtable.Columns.Add("Staff_Type");
            for (int x = 0; x < ds1.Tables[0].Rows.Count; x++)
            {
                DataRow dr1 = dtable.NewRow();
                dr1[0] = ds1.Tables[0].Rows[x]["Staff"].ToString();
                dr1[1] = ds1.Tables[0].Rows[x]["Contact"].ToString();
                dr1[2] = ds1.Tables[0].Rows[x]["Staff_Type"].ToString();
                dtable.Rows.Add(dr1);
            }

            clsGridControl1.DataSource = dtable;
            clsGridControl1.Columns[0].HeaderText = "Staff Name";
            // The headers are renamed after binding because the grid builds its columns from the
            // DataTable column names.
            clsGridControl1.Columns["Staff_Type"].HeaderText = "Staff Type";
            if (this.dtpDate.Value.Date == DateTime.Now.Date)
                lblHeading.Text = "Today's Birthday(Staff)";
            else
                lblHeading.Text = dtpDate.Value.Date.ToString("dd MMMM") + "'s Birthday(Staff)";
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            // .Date drops the time before stepping, so the picker always moves by whole days from
            // midnight.
            dtpDate.Value = dtpDate.Value.Date.AddDays(-1);
            if (bStaff)
                getBirthdayDetails_Staff();
            else
                getBirthdayDetails();
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            dtpDate.Value = dtpDate.Value.Date.AddDays(1);
            if (bStaff)
                getBirthdayDetails_Staff();
            else
                getBirthdayDetails();
        }

        private void btnToday_Click(object sender, EventArgs e)
        {
            // Today resets to the current date, matching the heading check in the fill methods.
            dtpDate.Value = DateTime.Now.Date;
            if (bStaff)
                getBirthdayDetails_Staff();
            else
                getBirthdayDetails();
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            // Nothing is printed for an empty grid; the print title is the day and month followed
            // by the window text.
            if (clsGridControl1.Rows.Count > 0)
            {
                oPrint = new cPrintGrid();
                oPrint.Print_Click(sender, e, "Birthday_Reminder", clsGridControl1, dtpDate.Value.Date.ToString("dd MMMM") + "'s  " + this.Text.ToString());
            }
        }
    }
}
