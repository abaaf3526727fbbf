/*
 * A menu form that lists attendance reports as radio buttons and opens the chosen report form as a
 * child of this form's own MDI parent. The student group's Go button and the staff group's Go
 * button each test their own radio buttons in turn and open the form for the first checked one. If
 * none is checked, nothing opens. On load, non-admin users see only the groups their print
 * permissions allow, and both Close buttons simply close this menu.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using VELLENO.UserComponents;
using VELLENO.Class;

namespace VELLENO.Forms
{
    public partial class AttendanceReports : Form
    {
        /// <summary>
        /// Helper used here only to size the form on resize.
        /// </summary>
        Validation val = new Validation();

        public AttendanceReports()
        {
            InitializeComponent();
        }

        private void AttendanceReports_Resize(object sender, EventArgs e)
        {
            // Hands this form to the Validation helper on every resize.
            val.SetFrmSize(this);
        }
        
        private void btnGo_Click(object sender, EventArgs e)
        {
            if (rdBatchWise.Checked)
            {
                BatchWiseAttendance frm = new BatchWiseAttendance();
                frm.MdiParent = MdiParent;
                // The same BatchWiseAttendance form serves two options: false gives the batch-wise
                // report, while the blank-sheet branch below sets true and retitles its group box.
                frm.bBlankSheet = false;
                frm.Show();
            }
            else if (rdDatewise.Checked)
            {
                DateWiseAttendance frm = new DateWiseAttendance();
                frm.MdiParent = MdiParent;
                frm.Show();
            }
            else if (rdMonthly.Checked)  
            {
                MonthlyAttendanceSheet frm = new MonthlyAttendanceSheet();
                frm.MdiParent = MdiParent;
                frm.Show();
            }
            else if (rdbAttSheetRollNo.Checked)
            {
                MonthlyAttendanceSheetRollNoWise frm = new MonthlyAttendanceSheetRollNoWise();
                frm.MdiParent = MdiParent;
                frm.Show();            
            }
            else if (rdbStudentAttendanceDatewise.Checked)
            {
                StudentAttendanceDatewise frm = new StudentAttendanceDatewise();
                frm.MdiParent = MdiParent;
                frm.Show();
            }
            else if (rdbStudentList.Checked)
            {
                // The designer hides rdbStudentList, so the user cannot reach this branch unless
                // that button is made visible.
                StudentList frm = new StudentList();
                frm.MdiParent = MdiParent;
                frm.Show();
            }
            else if (rdbMontlyAttReport.Checked)
            {
                MonthlyAttendaceReport frm = new MonthlyAttendaceReport();
                frm.MdiParent = MdiParent;
                frm.Show();
            }
            else if (rdbBlankAttendanceSheet.Checked)
            {
                BatchWiseAttendance frm = new BatchWiseAttendance();
                frm.MdiParent = MdiParent;
                frm.bBlankSheet = true;
                // Set before Show so the reused form already carries the blank-sheet title when it
                // first appears.
                frm.gbBatch.Text = "Blank Attendance Sheet";
                frm.Show();
            }
        }
        
        private void comButton3_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            // Staff options are tested apart from the student group; with neither staff button
            // checked the click does nothing.
            if (rdbStaffDatewise.Checked)
            {
                DateWiseStaffAttRpt frm = new DateWiseStaffAttRpt();
                frm.MdiParent = MdiParent;
                frm.Show();                            
            }
            else if (rdbStaffAttendanceDatewise.Checked)
            {
                StaffWiseAttendanceReport  frm = new StaffWiseAttendanceReport();
                frm.MdiParent = MdiParent;
                frm.Show();    
            
            } 
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        
        private void AttendanceReports_Load(object sender, EventArgs e)
        {
            #region User Role Management
           
            // Admins skip this filter and see both groups.
            if (!getSettings.isAdmin)
            {
                // The filter string becomes IsPrint=True AND Name='Attendance'. Each matching
                // row's Module value grants one group.
                DataRow[] dr = getSettings.dtUserPermission_DML.Select("IsPrint=" + true + " AND Name='Attendance'");

                // With no matching rows, nothing is hidden and both groups stay visible.
                if (dr.Length > 0)
                {
                    bool okStaff = false;
                    bool okStudent = false;

                    for (int i = 0; i < dr.Length; i++)
                    {
                        if (dr[i]["Module"].ToString() == "Student") okStudent = true;
                        if (dr[i]["Module"].ToString() == "Staff") okStaff = true;
                    }

                    /// User Can See Both Student and Staff attendance Reports
                    if (okStaff && okStudent)
                        return;

                    // Both groups are hidden first and only the permitted one is shown again. Rows
                    // whose Module is neither Student nor Staff therefore leave both groups
                    // hidden.
                    gbStudent.Visible = false;
                    grpbStaffAttRpt.Visible = false;
                    
                    /// User Can Only Student attendance Report
                    if (okStudent && !okStaff)
                        gbStudent.Visible = true;

                    /// User Can Only Staff attendance Report
                    else if (!okStudent && okStaff)                 
                    {
                        grpbStaffAttRpt.Visible = true;
                        // Moves the staff group up into the top slot left empty by the hidden
                        // student group.
                        grpbStaffAttRpt.Location = new Point(44, 30);
                    }
                }
            }

            #endregion
        }
    }
}
