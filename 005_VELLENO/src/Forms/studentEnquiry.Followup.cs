/*
 * Runs the follow-up side of the student enquiry form. A search reads the filters into
 * cClass.Fetch_EnquiryFollowup and binds the result to gdview. The call history for the student in
 * selectedStudentID is rebuilt by fillCallHistory after each search and after a remark is deleted.
 * The shared fields selectedStudentID, sPopStudIds, dtRestrictDate, bSubjectByClick,
 * bCourseByClick and sTempStudId carry state between handlers. Other handlers keep dates in range,
 * toggle whole course or subject grids, delete enquiries and remarks after permission and
 * confirmation checks, convert images to bytes, and open the reminder and enquiry-source forms.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    public partial class studentEnquiry : Form
    {
        /// <summary>
        /// Builds a display table of the follow-up calls for selectedStudentID, newest first, and
        /// binds it to grdLastCallRemarks. It runs after each search, with selectedStudentID just
        /// reset to 0, and again after btnDeleteRemark_Click removes a row, so the grid always
        /// reflects the current selection.
        /// </summary>
        private void fillCallHistory()
        {
            // The columns are untyped, so dates are stored as already formatted strings. The
            // "CallId" name matters because btnDeleteRemark_Click reads that cell by name.
            var dtComment = new DataTable("FollowupDetails");
            dtComment.Columns.Add("CallDate");
            dtComment.Columns.Add("Remarks");
            dtComment.Columns.Add("UserName");
            dtComment.Columns.Add("CallBackDate");
            dtComment.Columns.Add("CallId");
            // An empty filter leaves every call of the student in the history. The upper bound is
            // the day after From, so a From date at the end of a month correctly rolls into the
            // next month.
            var sWhr = "";
            // When popup student IDs are set, the history shows only calls whose call-back falls
            // on the From date. The value is wrapped in # as an Access/Jet date literal, written
            // month-first.
            if (!string.IsNullOrEmpty(sPopStudIds))
                sWhr = " AND CallBackDateTime >= #" + getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# AND CallBackDateTime < #" +
                       getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date.AddDays(1)) + "# ";
            // The inner join on CalledBy drops any call whose user row is missing. The loop below
            // reads by position: 0 CallDate, 1 Remarks, 2 UserName, 3 CallBackDateTime, 4 CallId.
            var _Followup = GetData.getInfo("select CallDate,Remarks,Users.UserName,CallBackDateTime,CallId from FollowupDetails inner join Users on FollowupDetails.CalledBy = Users.UserID where StudID=" +
                                            selectedStudentID + sWhr + " ORDER BY CallDate DESC", "FollowupDetails");
            for (var i = 0; i < _Followup.Tables[0].Rows.Count; i++)
            {
                var dr = dtComment.NewRow();
                // The call date is converted directly. The call-back value at index 3 is tested
                // with TryParse first.
                var dCalldate = Convert.ToDateTime(_Followup.Tables[0].Rows[i][0]);
                var sDate = "";

                DateTime dCallBack;
                // A DBNull call-back turns into an empty string through ToString, so TryParse
                // fails and sDate stays empty, leaving the Call Back cell blank.
                if (DateTime.TryParse(_Followup.Tables[0].Rows[i][3].ToString(), out dCallBack))
                {
                    // A call-back stored at exactly midnight formats with the text "12:00 AM", and
                    // that text is stripped. A date-only call-back therefore shows just the date,
                    // followed by the space that came before the time.
                    sDate = Convert.ToDateTime(_Followup.Tables[0].Rows[i][3]).ToString(getSettings.s_sDateFormat + " hh:mm tt");
                    if (sDate.Contains("12:00 AM"))
                        sDate = sDate.Replace("12:00 AM", "");
                }

                // Unlike the call-back, the call date always keeps its time, even at midnight.
                dr[0] = dCalldate.ToString(getSettings.s_sDateFormat + " hh:mm tt");
                dr[1] = _Followup.Tables[0].Rows[i][1];
                dr[2] = _Followup.Tables[0].Rows[i][2];
                dr[3] = sDate;
                dr[4] = _Followup.Tables[0].Rows[i]["CallId"];
                dtComment.Rows.Add(dr);
            }
            // Headers are set by index after binding. Column 1 keeps its name "Remarks" as its
            // header. The CallId column is hidden, not removed, so its value stays readable for
            // deletion.
            grdLastCallRemarks.DataSource = dtComment;
            grdLastCallRemarks.Columns[0].HeaderText = "Call Date and Time";
            grdLastCallRemarks.Columns[2].HeaderText = "Called By";
            grdLastCallRemarks.Columns[3].HeaderText = "Call Back Date";
            grdLastCallRemarks.Columns[4].Visible = false;
        }

        /// <summary>
        /// Fills the state and city combo boxes with the distinct values already stored on student
        /// registrations, sorted alphabetically.
        /// </summary>
        private void fillStateCity()
        {
            GetData.Fillcombo_Distinct(cboState, "SELECT DISTINCT State FROM StudentReg ORDER BY State", "State", "", false);
            GetData.Fillcombo_Distinct(cboCity, "SELECT DISTINCT City FROM StudentReg ORDER BY City", "City", "", false);
        }

        /// <summary>
        /// Hides the add-status group and returns it to its defaults: the productive option
        /// selected and an empty status text.
        /// </summary>
        private void btnCancelStatus_Click(object sender, EventArgs e)
        {
            grbAddStatus.Visible = false;
            rdbProductive.Checked = true;
            txtStatus.Text = "";
        }

        /// <summary>
        /// Index 0 is treated as "no status". Picking it only clears the remarks. The call-back
        /// label and picker are hidden first, so they stay visible only while the chosen status is
        /// Call Back, which is recognised either by value "5" or by its text.
        /// </summary>
        private void cmbStatus_SelectedIndexChanged(object sender, EventArgs e)
        {
            lblCallBackDate.Visible = false;
            dtCallBack.Visible = false;
            if (cmbStatus.SelectedIndex > 0)
            {
                if (cmbStatus.SelectedValue.ToString() == "5" || cmbStatus.Text == "Call Back")
                {
                    lblCallBackDate.Visible = true;
                    dtCallBack.Visible = true;
                }

                // For the two negative statuses the Interested box is forced off and locked. Any
                // other status unlocks it but leaves its current check state unchanged.
                if (cmbStatus.Text.Trim() == "Don’t call" | cmbStatus.Text.Trim() == "Not Interested")
                {
                    chkInterested.Checked = false;
                    chkInterested.Enabled = false;
                }
                else
                    chkInterested.Enabled = true;

                // The remarks box is pre-filled with the status text, which the user can then
                // extend.
                txtRemarks.Text = cmbStatus.Text;
            }
            else txtRemarks.Text = "";
        }


        /// <summary>
        /// Collects the search filters, fetches matching students through
        /// cClass.Fetch_EnquiryFollowup and binds them to gdview. The date range is validated only
        /// when date-wise search is ticked. An inverted range clears the whole search, not just the
        /// dates.
        /// </summary>
        public void btnshow_Click_1(object sender, EventArgs e)
        {
            DataSet result = new DataSet();
            var bdate = false;
            if (chkDatewise.Checked)
            {
                if (dtEnquiryFrom.Value.Date > dtEnquiryTo.Value.Date)
                {
                    getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                    clearfollowupsearch();
                    return;
                }
                else
                {
                    bdate = true;
                }
            }

            // A combo with no selection (index -1) contributes 0. radiochk is 1 for All, 2 for
            // enquiry course, 3 for registered course, and stays 0 if no option is checked.
            var fs = new cClass();
            var courseid = 0;
            var subjectid = 0;
            var radiochk = 0;

            if (cmbcourse.SelectedIndex != -1)
                courseid = int.Parse(cmbcourse.SelectedValue.ToString());

            if (cmbsubject.SelectedIndex != -1)
                subjectid = int.Parse(cmbsubject.SelectedValue.ToString());

            if (rdbAll.Checked)
                radiochk = 1;
            else if (rdbEnquiryCourse.Checked)
                radiochk = 2;
            else if (rdbRegisteredCourse.Checked)
                radiochk = 3;

            // Both dates are always passed along; bdate is what tells the fetch whether date-wise
            // search was requested. sPopStudIds is passed through as well.
            result = fs.Fetch_EnquiryFollowup(txtSearchFname.Text.Trim(), txtSearchLname.Text.Trim(), courseid, subjectid, radiochk, bdate,
                dtEnquiryFrom.Value, dtEnquiryTo.Value, sPopStudIds);

            // The selection is cleared before fillCallHistory runs, so the history grid no longer
            // shows the previously clicked student's calls.
            lblStudent.Text = "";
            selectedStudentID = 0;
            fillCallHistory();

            lblCount.Text = "Total " + result.Tables[0].Rows.Count + " Students Found (Click to add remarks or see last remarks.) ";

            // Both branches bind the result, so an empty search also empties the grid. Column
            // set-up runs only when rows came back.
            if (result.Tables[0].Rows.Count == 0)
            {
                gdview.DataSource = result.Tables[0];
                getSettings.Message_Warning("No matching students found for given search criteria.");
            }
            else
            {
                gdview.DataSource = result.Tables[0];
                // The indices depend on the column order returned by Fetch_EnquiryFollowup. Column
                // 2 keeps its own name as its header, and the list is sorted by the name column in
                // ascending order.
                gdview.Columns[0].Visible = false;
                gdview.Columns[1].HeaderText = "Student Name";
                gdview.Columns[4].HeaderText = "Last Call Date";
                gdview.Columns[3].HeaderText = "Subjects";
                gdview.Sort(gdview.Columns[1], ListSortDirection.Ascending);
            }
        }

        /// <summary>
        /// Returns the follow-up search to its starting state: both grids unbound, name filters
        /// empty, date-wise off, the first course entry, All selected and no student picked.
        /// Setting cmbcourse.SelectedIndex to 0 requires the combo to hold at least one item.
        /// </summary>
        private void clearfollowupsearch()
        {
            gdview.DataSource = null;
            grdLastCallRemarks.DataSource = null;
            txtSearchLname.Text = "";
            txtSearchFname.Text = "";
            chkDatewise.Checked = false;
            cmbcourse.SelectedIndex = 0;
            rdbAll.Checked = true;
            lblStudent.Text = "";
            selectedStudentID = 0;
        }

        /// <summary>
        /// Builds the student list locally rather than through cClass. It gathers a comma list of
        /// student IDs for the chosen radio, course and subject, filters StudentReg with it, and
        /// maps each student to comma-joined subject names. Each student then gets a call date and
        /// remark, and the method returns one table with the columns SrNo, Name, Phone, EnquiryFor,
        /// LastCallDateTime and Remark.
        /// </summary>
        [Obsolete("Don't use")]
        private DataSet GetMyData()
        {
            var mdssubjects = new DataSet();
            var mdsfinaltable = new DataSet();
            var PolVal = new object[3];
            var NewPolVal = new object[3];
            var PolVal2 = new object[3];
            var FindVal = new object[6];
            var FindVal2 = new object[6];
            var FildSrc = new object[6];
            var DelFildVal = new object[1];

            // strausProject accumulates student IDs, each followed by a comma. It starts as "0" so
            // the IN lists built from it are never empty.
            var strausProject = "0";

            var IsSubjectAvaliable = false;

            PolVal[0] = "CourseID";
            PolVal[1] = cmbcourse.SelectedIndex > 0 ? cmbcourse.SelectedValue : 0;
            PolVal[2] = "StuDID";

            // These operators line up by position with the field names in FindVal2 and the values
            // in FindVal: FName and LName use LIKE, StudID and Reg use IN, and JoinDate uses
            // between.
            FildSrc[0] = "LIKE";
            FildSrc[1] = "LIKE";
            FildSrc[2] = "IN";
            FildSrc[3] = "IN";
            FildSrc[4] = "between";
            var reader = new DataSet();

            var sTable = "";
            var ssCourseTable = "";
            var sLogicVal = "0";
            // The radio buttons choose which tables are read and which Reg values are kept.
            // Registered uses StudentCourse and StudentSubject with Reg 1. Enquiry uses the
            // enquiry tables with Reg 0 or 1. All leaves the table names empty and the Reg value
            // at "0", and the branches below then use unions of both sources.
            if (rdbRegisteredCourse.Checked)
            {
                sTable = "StudentCourse";
                ssCourseTable = "StudentSubject";
                sLogicVal = "1";
            }
            else if (rdbEnquiryCourse.Checked)
            {
                sTable = "StudentEnquiryCourse";
                ssCourseTable = "StudentEnquirySubject";
                sLogicVal = "0,1";
            }

            // When a course is chosen, the IDs come from the subject table if a subject is also
            // picked, and from the course table otherwise. The subject's SelectedValue is matched
            // against CourseID, because subject rows are keyed by CourseID.
            if (cmbcourse.SelectedIndex > 0)
                if (cmbsubject.SelectedIndex > 0)
                {
                    if (!rdbAll.Checked)
                    {
                        reader =
                            GetData.getInfo("select StudID from " + ssCourseTable + " where CourseID=" + cmbsubject.SelectedValue, "StudentCourse");
                        // In enquiry mode the plain subject query above is replaced by this one,
                        // so only its result reaches reader.
                        if (rdbEnquiryCourse.Checked)
                        {
                            reader =
                                GetData.getInfo("SELECT DISTINCT ses.StudId FROM StudentEnquirySubject ses WHERE CourseId NOT IN (SELECT ss.CourseId FROM StudentReg sr INNER JOIN StudentSubject ss ON ss.StudId=sr.StudId WHERE ses.CourseId<>ss.CourseId) AND ses.CourseID=" +
                                cmbsubject.SelectedValue + " ", "StudentCourse");
                        }
                    }
                    else
                    {
                        // For All, the enquiry and registered rows are merged with union, which
                        // also removes duplicate student IDs.
                        reader =
                            GetData.getInfo("select StudID from StudentEnquirySubject where CourseID=" +
                                            cmbsubject.SelectedValue + " union " +
                                            "select StudID from StudentSubject where CourseID=" + cmbsubject.SelectedValue, "StudentCourse");
                    }
                }
                else
                {
                    if (!rdbAll.Checked)
                    {
                        reader = GetData.getInfo("select StudID from " + sTable + " where CourseID=" + cmbcourse.SelectedValue, "StudentCourse");
                    }
                    else
                    {
                        reader =
                            GetData.getInfo("select StudID from StudentEnquiryCourse where CourseID=" + cmbcourse.SelectedValue +
                                            " union " + "select StudID from StudentCourse where CourseID=" + cmbcourse.SelectedValue, "StudentCourse");
                    }
                }
            else
            {
                // With no course chosen and enquiry mode on, every StudentSubject row is checked.
                // When that student has an enquiry subject different from that row's course, its
                // ID is added, so one student can be added once per registered subject.
                if (rdbEnquiryCourse.Checked)
                {
                    var stuid = GetData.getInfo("SELECT * FROM StudentSubject", "StudentSubject");
                    for (var i = 0; i < stuid.Tables[0].Rows.Count; i++)
                    {
                        reader =
                            GetData.getInfo("SELECT StudId,CourseId FROM StudentEnquirySubject WHERE StudId=" +
                                            Convert.ToInt32(stuid.Tables[0].Rows[i][0]) + " AND CourseId <> " +
                                            Convert.ToInt32(stuid.Tables[0].Rows[i][1]), "StudentEnquirySubject");

                        if (reader.Tables[0].Rows.Count > 0)
                        {
                            IsSubjectAvaliable = true;
                            strausProject = strausProject + reader.Tables[0].Rows[0][0].ToString() + ",";
                        }


                    }
                    // The students not yet registered (Reg=0) and not already listed are gathered
                    // into the sTempStudId field. The subject step below reuses that field.
                    var dsTempTable =
                                GetData.getInfo("SELECT StudId From StudentReg WHERE Reg=0 AND StudId NOT IN (" + strausProject.TrimEnd(',') + ")",
                                                "StudentReg");
                    // sTempStudId starts as "0" for the same reason strausProject does. It is
                    // appended after strausProject's trailing comma, which keeps the list well
                    // formed.
                    sTempStudId = "0";
                    for (var i = 0; i < dsTempTable.Tables[0].Rows.Count; i++)
                    {
                        sTempStudId = sTempStudId + dsTempTable.Tables[0].Rows[i][0] + ",";
                    }
                    strausProject = strausProject + sTempStudId;
                }
                else
                    if (rdbRegisteredCourse.Checked)
                        reader = GetData.getInfo("SELECT DISTINCT a.StudID FROM StudentReg a INNER JOIN FollowupDetails b ON a.StudID = b.StudID WHERE a.Reg=1", "StudentCourse");
                    else
                        reader = GetData.getInfo("select StudID from StudentReg", "StudentCourse");
            }

            // When the enquiry loop found matches, the list is already complete and reader holds
            // only that loop's last query. Otherwise the IDs read into reader by the branches
            // above are appended here.
            if (!IsSubjectAvaliable)
            {
                for (var i = 0; i < reader.Tables[0].Rows.Count; i++)
                {
                    strausProject = strausProject + reader.Tables[0].Rows[i][0] + ",";
                }
            }

            FindVal[0] = txtSearchFname.Text;
            FindVal[1] = txtSearchLname.Text;
            FindVal[2] = strausProject;
            FindVal[3] = sLogicVal;
            FindVal[4] = dtEnquiryFrom.Value;
            FindVal[5] = dtEnquiryTo.Value;
            FindVal2[0] = "FName";
            FindVal2[1] = "LName";
            FindVal2[2] = "StudID";
            FindVal2[3] = "Reg";
            FindVal2[4] = "JoinDate";

            var NewSrcVal = new object[4];
            NewSrcVal[0] = "StudID";
            NewSrcVal[1] = "FName &\" \"& LName";
            NewSrcVal[2] = "Contact";

            var NewFildVal = new object[3];
            NewFildVal[0] = "SrNo";
            NewFildVal[1] = "Name";
            NewFildVal[2] = "Phone";
            // The same call is made in all three cases, passing 5 for date-wise search, 3 for a
            // course-type radio and 2 for All.
            if (chkDatewise.Checked)
                mdsfinaltable = GetData.GetDataAsOutByCondition("StudentReg", NewSrcVal, NewFildVal, 3, 5, FindVal2, FindVal, FildSrc);
            else
                if (!rdbAll.Checked)
                    mdsfinaltable = GetData.GetDataAsOutByCondition("StudentReg", NewSrcVal, NewFildVal, 3, 3, FindVal2, FindVal, FildSrc);
                else
                    mdsfinaltable = GetData.GetDataAsOutByCondition("StudentReg", NewSrcVal, NewFildVal, 3, 2, FindVal2, FindVal, FildSrc);

            var strname = "";
            var strout = "";
            var arrlstStudent = new ArrayList();
            var hstbltable = new Hashtable();
            var StudSubtable = new DataSet();
            var StudSubtable2 = new DataSet();

            // The ID list is rebuilt from the filtered rows (column 0 is StudID), so the subject
            // and call lookups cover only students that passed the name, Reg and date filters.
            strausProject = "0";
            for (var i = 0; i < mdsfinaltable.Tables[0].Rows.Count; i++)
            {
                strausProject = strausProject + mdsfinaltable.Tables[0].Rows[i][0] + ",";
            }

            // With a course chosen, subject names are restricted to that course through
            // SubjectCourse.Course. For All, the registered and enquiry subjects are merged with
            // union.
            if (cmbcourse.SelectedIndex > 0)
            {
                if (!rdbAll.Checked)
                {
                    StudSubtable2 =
                        GetData.getInfo("select t1.StudID, t2.Name from " + ssCourseTable +
                                        " t1 inner join SubjectCourse t2 on t1.CourseID = t2.CourseID where t1.StudID IN (" +
                                        strausProject.TrimEnd() + ") and t2.Course=" +
                                        cmbcourse.SelectedValue, "dstemp");
                }
                else
                {
                    StudSubtable2 =
                        GetData.getInfo("select t1.StudID, t2.Name from StudentSubject t1 inner join SubjectCourse t2 on t1.CourseID = t2.CourseID where t1.StudID IN (" +
                                        strausProject.TrimEnd() + ") and t2.Course=" +
                                        cmbcourse.SelectedValue +
                                        " union " +
                                        "select t1.StudID, t2.Name from StudentEnquirySubject t1 inner join SubjectCourse t2 on t1.CourseID = t2.CourseID where t1.StudID IN (" +
                                        strausProject.TrimEnd() + ") and t2.Course=" +
                                        cmbcourse.SelectedValue, "dstemp");
                }
            }
            else
            {
                if (!rdbAll.Checked)
                    if (!IsSubjectAvaliable)
                    {


                        StudSubtable2 =
                            GetData.getInfo("select t1.StudID, t2.Name from " + ssCourseTable +
                                            " t1 inner join SubjectCourse t2 on t1.CourseID = t2.CourseID where t1.StudID IN (" +
                                            strausProject.TrimEnd(new char[] { }) + ")", "dstemp");
                    }
                    else
                    {
                        // This branch lists, for each registered subject row, the enquiry subjects
                        // the student has not registered for. Names are accumulated per student in
                        // hstbltable, keyed by the StudID string, and arrlstStudent records which
                        // keys already exist.
                        StudSubtable2 = GetData.getInfo(" SELECT StudId, CourseId FROM StudentSubject WHERE StudId IN (" +
                                                        strausProject.TrimEnd(',') + ")", "dstemp");

                        for (var i = 0; i < StudSubtable2.Tables[0].Rows.Count; i++)
                        {
                            var dsStuEnqSubject =
                                GetData.getInfo(
                                    "SELECT ses.StudId,sc.Name FROM StudentEnquirySubject ses  INNER JOIN  SubjectCourse sc ON sc.CourseId=ses.CourseId WHERE ses.StudId IN (" +
                                    Convert.ToInt32(StudSubtable2.Tables[0].Rows[i][0]) +
                                    ") AND ses.CourseId  NOT IN( SELECT CourseId FROM StudentSubject WHERE StudId IN (" +
                                    Convert.ToInt32(StudSubtable2.Tables[0].Rows[i][0]) + ")) ", "dstemp");

                            for (var j = 0; j < dsStuEnqSubject.Tables[0].Rows.Count; j++)
                            {

                                // The first name for a student is added as a new entry and later
                                // names are appended after a comma. For example, rows (7, Maths)
                                // and (7, Art) give the entry "7" the value "Maths,Art".
                                if (!arrlstStudent.Contains(dsStuEnqSubject.Tables[0].Rows[j][0].ToString()))
                                {
                                    strname = "";
                                    arrlstStudent.Add(dsStuEnqSubject.Tables[0].Rows[j][0].ToString());
                                    strout = dsStuEnqSubject.Tables[0].Rows[j][0].ToString();
                                    strname = dsStuEnqSubject.Tables[0].Rows[j][1].ToString();
                                    hstbltable.Add(strout, strname);
                                }
                                else
                                {
                                    hstbltable[dsStuEnqSubject.Tables[0].Rows[j][0].ToString()] =
                                        hstbltable[dsStuEnqSubject.Tables[0].Rows[j][0].ToString()] + "," +
                                        dsStuEnqSubject.Tables[0].Rows[j][1];
                                }
                            }
                        }
                        // These are the unregistered students gathered in sTempStudId earlier. All
                        // of their enquiry subjects are added to the same hashtable.
                        var dsStuEnqSubject2 =
                            GetData.getInfo(
                                " SELECT ses.StudId,sc.Name FROM StudentEnquirySubject ses  INNER JOIN  SubjectCourse sc ON sc.CourseId=ses.CourseId WHERE ses.StudId IN (" +
                                sTempStudId.TrimEnd(',') + ")", "dstemp");
                        arrlstStudent.Clear();

                        for (var i = 0; i < dsStuEnqSubject2.Tables[0].Rows.Count; i++)
                        {
                            if (!arrlstStudent.Contains(dsStuEnqSubject2.Tables[0].Rows[i][0].ToString()))
                            {
                                strname = "";
                                arrlstStudent.Add(dsStuEnqSubject2.Tables[0].Rows[i][0].ToString());
                                strout = dsStuEnqSubject2.Tables[0].Rows[i][0].ToString();
                                strname = dsStuEnqSubject2.Tables[0].Rows[i][1].ToString();
                                hstbltable.Add(strout, strname);
                            }
                            else
                            {
                                hstbltable[dsStuEnqSubject2.Tables[0].Rows[i][0].ToString()] =
                                    hstbltable[dsStuEnqSubject2.Tables[0].Rows[i][0].ToString()] + "," +
                                    dsStuEnqSubject2.Tables[0].Rows[i][1];
                            }
                        }
                    }
                else
                {
                    StudSubtable2 =
                        GetData.getInfo("select t1.StudID, t2.Name from StudentEnquirySubject t1 inner join SubjectCourse t2 on t1.CourseID = t2.CourseID where t1.StudID IN (" +
                                        strausProject.TrimEnd(new char[] { }) +
                                        ") union " +
                                        "select t1.StudID, t2.Name from StudentSubject t1 inner join SubjectCourse t2 on t1.CourseID = t2.CourseID where t1.StudID IN (" +
                                        strausProject.TrimEnd(new char[] { }) + ")", "dstemp");
                }
            }

            // When none of the loops above filled the hashtable, it is built from StudSubtable2
            // using the same first-then-append rule.
            if (hstbltable.Count == 0)
            {
                for (var i = 0; i < StudSubtable2.Tables[0].Rows.Count; i++)
                {
                    if (!arrlstStudent.Contains(StudSubtable2.Tables[0].Rows[i][0].ToString()))
                    {
                        strname = "";
                        arrlstStudent.Add(StudSubtable2.Tables[0].Rows[i][0].ToString());
                        strout = StudSubtable2.Tables[0].Rows[i][0].ToString();
                        strname = StudSubtable2.Tables[0].Rows[i][1].ToString();
                        hstbltable.Add(strout, strname);
                    }
                    else
                    {
                        hstbltable[StudSubtable2.Tables[0].Rows[i][0].ToString()] =
                            hstbltable[StudSubtable2.Tables[0].Rows[i][0].ToString()] + "," + StudSubtable2.Tables[0].Rows[i][1];
                    }
                }
            }

            // Flattens the hashtable into a two-column table. The rows come out in the hashtable's
            // own order, not in ID order.
            var tableStud = new DataTable("StudentSubjects");
            tableStud.Columns.Add("StudID");
            tableStud.Columns.Add("Subjects");
            var dsfinal = new DataSet();
            foreach (DictionaryEntry ss in hstbltable)
            {
                var dr = tableStud.NewRow();
                dr[0] = ss.Key.ToString();
                dr[1] = ss.Value.ToString();
                tableStud.Rows.Add(dr);
            }

            dsfinal.Tables.Add(tableStud);

            var LastCall = new DataSet();
            var LastCall2 = new DataSet();
            var finalLastCall = new DataSet();
            // This reads every call of the listed students, not just the latest one. The merge
            // below decides which call is shown.
            LastCall2 = GetData.getInfo("select StudID, CallDate,Remarks from FollowupDetails where  StudID IN(" + strausProject + ")",
                               "FollowupDetails");
            var tableLastCall = new DataTable("FollowupDetails");
            tableLastCall.Columns.Add("StudID");
            tableLastCall.Columns.Add("LastCallDateTime");
            tableLastCall.Columns.Add("Remark");
            finalLastCall.Tables.Add(tableLastCall);
            for (var i = 0; i <= LastCall2.Tables[0].Rows.Count - 1; i++)
            {
                finalLastCall.Tables[0].Rows.Add(LastCall2.Tables[0].Rows[i][0], LastCall2.Tables[0].Rows[i][1],
                    LastCall2.Tables[0].Rows[i][2]);
            }

            var dtTableStd = new DataTable();

            dtTableStd.Columns.Add("SrNo");
            dtTableStd.Columns.Add("Name");
            dtTableStd.Columns.Add("Phone");
            dtTableStd.Columns.Add("EnquiryFor");
            dtTableStd.Columns.Add("LastCallDateTime");
            dtTableStd.Columns.Add("Remark");
            var finaldatatable = new DataSet();
            finaldatatable.Tables.Add(dtTableStd);
            // For each filtered student, the subject and call columns are filled by scanning the
            // lookup tables for its ID. Later matches overwrite earlier ones, so the call shown is
            // the last matching row in query order, and that query has no ORDER BY.
            for (var i = 0; i < mdsfinaltable.Tables[0].Rows.Count; i++)
            {
                var StuId = Convert.ToInt32(mdsfinaltable.Tables[0].Rows[i][0]);
                var drStdTable = dtTableStd.NewRow();

                // SrNo is read by name and Name and Phone by position. Both follow the aliases set
                // in NewFildVal.
                drStdTable[0] = mdsfinaltable.Tables[0].Rows[i]["SrNo"];
                drStdTable[1] = mdsfinaltable.Tables[0].Rows[i].ItemArray[1];
                drStdTable[2] = mdsfinaltable.Tables[0].Rows[i].ItemArray[2];
                for (var j = 0; j < dsfinal.Tables[0].Rows.Count; j++)
                {
                    var SubStudId = Convert.ToInt32(dsfinal.Tables[0].Rows[j][0]);
                    if (StuId == SubStudId)
                    {
                        drStdTable[3] = dsfinal.Tables[0].Rows[j][1];
                    }
                }

                for (var i1 = 0; i1 < finalLastCall.Tables[0].Rows.Count; i1++)
                {
                    var StuId1 = Convert.ToInt32(finalLastCall.Tables[0].Rows[i1][0]);
                    if (StuId == StuId1)
                    {
                        var CallDate = Convert.ToDateTime(finalLastCall.Tables[0].Rows[i1][1]);
                        drStdTable[4] = CallDate.ToString(getSettings.s_sDateFormat + " hh:mm tt");

                        drStdTable[5] = finalLastCall.Tables[0].Rows[i1][2];
                    }
                }
                dtTableStd.Rows.Add(drStdTable);
            }
            return finaldatatable;
        }


        private void tabControl1_Selecting(object sender, TabControlCancelEventArgs e)
        {
        }

        /// <summary>
        /// Shows the date labels and both date pickers only while date-wise search is ticked, and
        /// hides them otherwise.
        /// </summary>
        public void chkDatewise_CheckedChanged(object sender, EventArgs e)
        {
            if (chkDatewise.Checked)
            {
                label39.Visible = true;
                label38.Visible = true;
                dtEnquiryFrom.Visible = true;
                dtEnquiryTo.Visible = true;
            }
            else
            {
                label39.Visible = false;
                label38.Visible = false;
                dtEnquiryFrom.Visible = false;
                dtEnquiryTo.Visible = false;
            }
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            clearfollowupsearch();
        }

        /// <summary>
        /// Deletion needs the delete permission and a confirmation. A success message appears only
        /// when deleteenquiry returns 1, but Clear() runs after every confirmed attempt.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsDelete_UP)
            {
                getSettings.Message_UserPermission("Delete");
                return;
            }
            if (getSettings.Message_Confirmation("Do you want to delete this equiry?") == DialogResult.Yes)
            {
                var iResult = dbsync.deleteenquiry(ID.ToString());
                if (iResult == 1)
                {
                    getSettings.Message_Success_Info("Student enquiry deleted.");
                }
                Clear();
            }
        }

        /// <summary>
        /// Opens the image option dialog modally and returns its imgSource once the dialog closes.
        /// </summary>
        public string showImageDialog()
        {
            var Imgenu = new ImageOption();
            Imgenu.ShowDialog(this);
            return Imgenu.imgSource;
        }

        /// <summary>
        /// Loads the file into a Bitmap and re-encodes it, so the bytes returned are always JPEG,
        /// whatever the source format. The using block disposes the bitmap, releasing its hold on
        /// the file.
        /// </summary>
        private byte[] ImageToStream(string filename)
        {
            using (var image = new Bitmap(filename))
            {
                var stream = new MemoryStream();
                image.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg);
                return stream.ToArray();
            }
        }

        /// <summary>
        /// funRstrictDate reads the dtRestrictDate field, so it is set first. A future joining date
        /// is reset to midnight today, which then passes the check when the handler fires again.
        /// </summary>
        private void dtJoining_ValueChanged(object sender, EventArgs e)
        {
            dtRestrictDate = dtJoining.Value;
            var Varret = funRstrictDate();
            if (Varret == "futureDate")
            {
                dtJoining.Value = DateTime.Now.Date;
            }
        }

        /// <summary>
        /// Compares dtRestrictDate with DateTime.Now, including the time of day, and returns
        /// "futureDate" or "pastDate". A value equal to now counts as "pastDate".
        /// </summary>
        public string funRstrictDate()
        {
            var Varret = "";
            if (dtRestrictDate > DateTime.Now)
            {
                Varret = "futureDate";
                return Varret;
            }
            Varret = "pastDate";
            return Varret;
        }

        /// <summary>
        /// A future date of birth is replaced with a fixed date parsed from a literal, which is in
        /// the past, so the handler firing again from this assignment does not repeat the warning.
        /// </summary>
        private void txtDOB_ValueChanged(object sender, EventArgs e)
        {
            dtRestrictDate = txtDOB.Value;
            var Varret = funRstrictDate();
            if (Varret == "futureDate")
            {
                var mydate = DateTime.Parse("1-1-1953");
                txtDOB.Value = mydate;
                getSettings.Message_Warning("Date of birth not be future date.");
            }
        }

        /// <summary>
        /// Encodes as BMP, unlike ImageToStream, which always encodes as JPEG.
        /// </summary>
        public byte[] imageToByteArray(Image imageIn)
        {
            var ms = new MemoryStream();
            imageIn.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp);
            return ms.ToArray();
        }

        /// <summary>
        /// A call-back set earlier than the current moment is warned about and moved to the current
        /// date and time.
        /// </summary>
        private void dtCallBack_ValueChanged(object sender, EventArgs e)
        {
            if (dtCallBack.Value < DateTime.Now)
            {
                getSettings.Message_Warning("Call back date/time cannot be prior to current date/time.");
                dtCallBack.Value = DateTime.Now;
            }
        }

        /// <summary>
        /// Needs the delete permission, at least one history row and a current row. The CallId
        /// comes from the hidden column of that row, and the history is refreshed only when exactly
        /// one row was deleted.
        /// </summary>
        private void btnDeleteRemark_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsDelete_UP)
            {
                getSettings.Message_UserPermission("Delete");
                return;
            }

            if (grdLastCallRemarks.Rows.Count <= 0)
                return;

            var rIndex = grdLastCallRemarks.CurrentCell.RowIndex;
            if (rIndex < 0)
                return;

            if (getSettings.Message_Confirmation("Are you sure want to delete this remark ?") == DialogResult.Yes)
            {
                var iCallID = Convert.ToInt32(grdLastCallRemarks.Rows[rIndex].Cells["CallId"].FormattedValue);
                var iCount =
                    dbsync.deleteQuery("DELETE * From FollowupDetails WHERE CallId=" + iCallID);
                if (iCount == 1)
                {
                    getSettings.Message_Success_Info("This Remark Deleted Successfully.");
                    fillCallHistory();
                }
                else
                {
                    getSettings.Message_Error("Error In Deleting Remark.");
                }
            }
        }

        /// <summary>
        /// Ticks or unticks every subject row that is not course-level. bSubjectByClick blocks this
        /// loop when the checkbox change comes from a row click, which avoids feedback between the
        /// two handlers.
        /// </summary>
        private void chkAll_CheckedChanged(object sender, EventArgs e)
        {
            DataRow[] dr = null;
            var iCourseId = 0;
            DataRow[] drCourse = null;
            if (!bSubjectByClick)
            {
                for (var iCnt = 0; iCnt < dgSubject.Rows.Count; iCnt++)
                {
                    // When a row's Course cell is empty, iCourseId keeps the value from the
                    // previous row.
                    if (!string.IsNullOrEmpty(dgSubject.Rows[iCnt].Cells["Course"].FormattedValue.ToString()))
                        iCourseId = Convert.ToInt32(dgSubject.Rows[iCnt].Cells["Course"].FormattedValue);

                    dr = dsCourse.Tables[0].Select("CourseId=" + iCourseId);
                    if (dr.Length > 0)
                        if (!Convert.ToBoolean(dr[0]["IsCourseLevel"]))
                        {
                            // When ticking all, rows already ticked are skipped, so
                            // dgCourse_CellClick does not toggle them back. Every other row is
                            // sent through the click handler and then given the target check value
                            // directly.
                            if (chkAll.Checked && Convert.ToBoolean(dgSubject.Rows[iCnt].Cells[0].FormattedValue))
                                continue;

                            dgCourse_CellClick(dgSubject, new DataGridViewCellEventArgs(0, iCnt));
                            if (chkAll.Checked)
                            {
                                dgSubject.Rows[iCnt].Cells[0].Value = true;
                            }
                            else
                                if (!chkAll.Checked)
                                {
                                    dgSubject.Rows[iCnt].Cells[0].Value = false;
                                }
                        }
                }
            }
        }

        /// <summary>
        /// Applies the same pattern to the course grid: bCourseByClick blocks feedback, rows
        /// already ticked are skipped when ticking all, and each remaining row goes through
        /// gdvCourse_CellClick before its check value is forced.
        /// </summary>
        private void chkAllCourse_CheckedChanged(object sender, EventArgs e)
        {
            if (!bCourseByClick)
            {
                for (var icnt = 0; icnt < gdvCourse.Rows.Count; icnt++)
                {
                    if (chkAllCourse.Checked && Convert.ToBoolean(gdvCourse.Rows[icnt].Cells[0].FormattedValue))
                        continue;

                    gdvCourse_CellClick(gdvCourse, new DataGridViewCellEventArgs(0, icnt));
                    if (chkAllCourse.Checked)
                        gdvCourse.Rows[icnt].Cells[0].Value = true;
                    else
                        if (!chkAllCourse.Checked)
                            gdvCourse.Rows[icnt].Cells[0].Value = false;
                }
            }
        }

        private void btnFollowupReminder_Click(object sender, EventArgs e)
        {
            // The same button closes the form when its text is "Close". Otherwise it opens the
            // follow-up reminder form modally with an empty DataSet and disposes that form
            // afterwards.
            if (btnFollowupReminder.Text.Trim() == "Close")
                Close();
            else
            {
                var msgBackDate = new DataSet();
                using (var FFollowUpDate = new Follow_Up(msgBackDate))
                {
                    FFollowUpDate.ShowDialog();
                }
            }
        }

        private void btnEnquirySource_Click(object sender, EventArgs e)
        {
            // Requires the print permission. It then opens the SMS log report form as an MDI child
            // of this form's parent, retitled "Enquiry Source" and flagged to run in
            // enquiry-source mode.
            if (!getSettings.bIsPrint_UP)
            {
                getSettings.Message_UserPermission("Print");
                return;
            }
            var frm = new frmrptSMSLog();
            frm.gbSmsLog.Text = "Enquiry Source";
            frm.Text = "Enquiry Source";
            frm.MdiParent = MdiParent;
            frm.bIsFromEnquirySource = true;
            frm.Show();
        }

        /// <summary>
        /// Disposes the designer's components container only on an explicit dispose, then lets the
        /// base Form release the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
