/*
 * Builds Crystal Reports of unpaid installments for one student, or a summary of what each student
 * still owes. The student is picked by name from a combo filtered by the status checkboxes, or by
 * registration number. Clicking View stores the chosen student in studentname and studentid and
 * creates a viewer form in obj.studReceipt. It then starts a BackgroundWorker whose DoWork handler
 * builds the report into that viewer, while a modal processing dialog blocks the form.
 * worker_RunWorkerCompleted closes the dialog and then shows the viewer, disposes it, or reports
 * an error, depending on the outstandingfound flag set by DoWork.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using VELLENO.Class;
using System.Data;
using System.Data.OleDb;

namespace VELLENO.Forms
{
    public partial class studentoutstandings : Form
    {
        private bool byRegNo = false;
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Holds the registration-number lookup result in the click handler; both DoWork methods
        /// declare local ds and repds that hide these fields.
        /// </summary>
        DataSet ds = new DataSet();
        DataSet repds = new DataSet();
        /// <summary>
        /// Comma-separated status codes built from the checkboxes, e.g. "1,2,3" with all three
        /// checked or "1,3" with Active and Archive.
        /// </summary>
        String strStatus = "";
        /// <summary>
        /// Written by DoWork on the worker thread and read by the completion handler, which runs
        /// only after DoWork has returned.
        /// </summary>
        bool outstandingfound = false;

        public studentoutstandings()
        {
            InitializeComponent();
        }

        private void studentoutstandings_Load(object sender, EventArgs e)
        {
            // Fills the student combo at load; the designer checks Active, so the first list is
            // built from status 1.
            funFillStud_ddl();
        }

        private void studentoutstandings_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            // A new dialog is created on each click; ShowDialog below blocks until
            // worker_RunWorkerCompleted calls process.Close.
            process = new processing();
            if (this.rdbstudname.Checked)
            {
                // Index 0 counts as no selection.
                if (cmbStudent.SelectedIndex > 0)
                {
                    studentname = cmbStudent.Text;
                    // SelectedValue is the StudID column that funFillStud_ddl binds as the value
                    // member.
                    studentid = cmbStudent.SelectedValue.ToString();
                    // The viewer is created on the UI thread before the worker starts, because
                    // DoWork puts the report into it and the completion handler shows or disposes
                    // it.
                    obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                    obj.studReceipt.MdiParent = this.MdiParent;
                    // A fresh worker per click, so each handler is attached once and earlier
                    // workers are not reused.
                    worker = new BackgroundWorker();
                    worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    // RunWorkerAsync must come before ShowDialog, since ShowDialog does not return
                    // until the worker's completion closes the dialog.
                    worker.RunWorkerAsync();
                    process.ShowDialog();
                }
                else
                {
                    getSettings.Message_Warning("Please select student.");
                    cmbStudent.Focus();
                }
            }//if(rdbStudName.Checked)
            else if (this.rdbregno.Checked)
            {
                if (txtRegNo.Text.Trim() != "")
                {
                    string regno = txtRegNo.Text.Trim();

                    int number;
                    // Registration numbers that parse as integers are padded to seven digits with
                    // leading zeros, so "42" is looked up as "0000042". The trimmed text is
                    // padded, so surrounding spaces do not count toward the width.
                    // Non-numeric input is looked up exactly as typed after trimming.
                    bool result = Int32.TryParse(regno, out number);
                    if (result)
                        regno = regno.PadLeft(7, '0');
                    else
                        regno = txtRegNo.Text.Trim();

                    // Column 0 is StudID and column 1 is "FName LName" joined with the & operator;
                    // apostrophes are doubled so a quote in the input stays inside the literal.
                    ds = GetData.getInfo("select StudID, FName &\" \"& LName from StudentReg where RegistrationNumber='" + regno.Replace("'", "''") + "'", "StudentReg");

                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        // If several students share the number, only the first returned row is
                        // used.
                        studentname = ds.Tables[0].Rows[0][1].ToString();
                        studentid = ds.Tables[0].Rows[0][0].ToString();
                        obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                        obj.studReceipt.MdiParent = this.MdiParent;
                        worker = new BackgroundWorker();
                        worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork);
                        worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                        worker.RunWorkerAsync();
                        process.ShowDialog();
                    }
                    else
                    {
                        getSettings.Message_Warning("No student found for given registration number.");
                        txtRegNo.Focus();
                    }
                }
                else
                {
                    getSettings.Message_Warning("Please enter registration number.");
                    txtRegNo.Focus();
                }
            }//else if(rdbregno.Checked){
            else if (this.rdbOutstanding.Checked)
            {
                // The summary covers all students, so no student selection is checked.
                obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                worker = new BackgroundWorker();
                // A different DoWork handler is attached, but completion goes through the same
                // worker_RunWorkerCompleted.
                worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork_OutstandingSummary);
                worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
                process.ShowDialog();
            }
        }

        /// <summary>
        /// Runs on the worker thread and reads studentid and studentname set by the click handler.
        /// It fills repds with the Configuration table and then, if unpaid installments exist, a
        /// StudentOutstandings table, and places the finished report in obj.studReceipt.
        /// </summary>
        void worker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            string contact = "";
            // Reset on every run, because the field keeps its value from the previous click.
            outstandingfound = true;

            DataSet ds = new DataSet();
            DataSet repds = new DataSet();

            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            // Copy is needed because a DataTable that already belongs to one DataSet cannot be
            // added to another.
            repds.Tables.Add(ds.Tables[0].Copy());

            #region binding student contact
            // studentid is inserted unquoted as a number; if no row is found, contact stays empty.
            ds = GetData.getInfo("select Contact from StudentReg where StudID = " + studentid, "StudentReg");

            if (ds.Tables[0].Rows.Count > 0)
            {
                contact = ds.Tables[0].Rows[0][0].ToString();
            }
            #endregion

            #region outstandings
            DataSet outstanding = new DataSet();
            // Only installments not yet paid (StudPay=0) with a positive amount count as
            // outstanding.
            string query = "select PayID,InstallmentAmount,InstallmentDate from InstallmentDetails where StudID=" + studentid + " and StudPay=0 and InstallmentAmount>0";
            outstanding = GetData.getInfo(query, "InstallmentDetails");

            if (outstanding.Tables[0].Rows.Count > 0)
            {
                DataSet courseIDs = new DataSet();
                query = "select PayID,CourseID,MultipleCourseIds,Active from PaymentDetails where StudID=" + studentid;
                courseIDs = GetData.getInfo(query, "PaymentDetails");

                DataTable studentoutstanding = new DataTable("StudentOutstandings");
                studentoutstanding.Columns.Add("InstallmentAmount", System.Type.GetType("System.Int32"));
                studentoutstanding.Columns.Add("InstallmentDate", System.Type.GetType("System.DateTime"));
                studentoutstanding.Columns.Add("Subject", System.Type.GetType("System.String"));
                studentoutstanding.Columns.Add("Course", System.Type.GetType("System.String"));

                DataRow row;
                // The list starts with "0" and each course ID is appended after a comma, so the
                // IN clause never ends with a trailing comma.
                String courseString = "0";
                DataSet course = new DataSet();
                String subject = "";
                String cour = "";
                Hashtable courseList = new Hashtable();

                // Only the first PaymentDetails row's MultipleCourseIds flag picks the branch.
                // "True" merges all active courses into one subject list and one course list
                // shared by every installment row; otherwise each installment is looked up by its
                // PayID.
                if (courseIDs.Tables[0].Rows[0][2].ToString() == "True")
                {
                    for (int k = 0; k < courseIDs.Tables[0].Rows.Count; k++)
                    {
                        // Only rows whose Active column reads "1" add their CourseID; with none,
                        // the clause becomes IN (0).
                        if (courseIDs.Tables[0].Rows[k][3].ToString() == "1")
                            courseString = courseString + "," + courseIDs.Tables[0].Rows[k][1].ToString();
                    }

                    course = GetData.getInfo("select sc.Name,c.CourseID, c.name  from SubjectCourse sc inner join Course c on sc.Course = c.CourseID where sc.CourseID in (" + courseString + ")", "SubjectCourse");
                    foreach (DataRow r in course.Tables[0].Rows)
                    {
                        // Each subject name is added with a trailing comma, which TrimEnd removes
                        // below, so "Math,Physics," becomes "Math,Physics".
                        subject = subject + r[0].ToString() + ",";

                        // courseList is keyed by CourseID so each course name appears once, e.g.
                        // three subjects of course 5 add its name a single time.
                        if (!courseList.Contains(r[1].ToString()))
                        {
                            cour = cour + r[2].ToString() + ",";
                            courseList.Add(r[1].ToString(), r[2].ToString());
                        }

                    }

                    for (int i = 0; i < outstanding.Tables[0].Rows.Count; i++)
                    {
                        row = studentoutstanding.NewRow();
                        row[0] = outstanding.Tables[0].Rows[i][1].ToString();
                        row[1] = outstanding.Tables[0].Rows[i][2].ToString();
                        row[2] = subject.TrimEnd(',');
                        row[3] = cour.TrimEnd(',');
                        studentoutstanding.Rows.Add(row);
                    }
                }
                else
                {
                    for (int i = 0; i < outstanding.Tables[0].Rows.Count; i++)
                    {
                        // The subquery maps this installment's PayID to its course; only the first
                        // returned row is read below.
                        course = GetData.getInfo("select sc.Name, c.name  from SubjectCourse sc inner join Course c on sc.Course = c.CourseID where sc.CourseID=  (select PaymentDetails.CourseID from PaymentDetails where PaymentDetails.PayID=" + outstanding.Tables[0].Rows[i][0].ToString() + ")", "subjectCourse");
                        row = studentoutstanding.NewRow();
                        row[0] = outstanding.Tables[0].Rows[i][1].ToString();
                        row[1] = outstanding.Tables[0].Rows[i][2].ToString();
                        row[2] = course.Tables[0].Rows[0][0].ToString();
                        row[3] = course.Tables[0].Rows[0][1].ToString();
                        studentoutstanding.Rows.Add(row);
                    }
                }
                // Crystal binds a DataSet's tables by name, so the table name given at
                // construction matters.
                repds.Tables.Add(studentoutstanding);

                // paramNames and paramValues are index-aligned: "sname" goes with studentname and
                // "contact" with contact.
                obj.studReceipt.paramNames = new object[2];
                obj.studReceipt.paramValues = new object[2];
                obj.studReceipt.paramNames[0] = "sname";
                obj.studReceipt.paramNames[1] = "contact";
                obj.studReceipt.paramValues[0] = studentname;
                obj.studReceipt.paramValues[1] = contact;

                VELLENO.Reports.RptReports.studentoutstandings rpt = new VELLENO.Reports.RptReports.studentoutstandings();
                // The logo table is bound to the report's Images table on its own, separately from
                // repds.
                rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                rpt.SetDataSource(repds);
                obj.studReceipt.crystalReport = rpt;
            }
            else
            {
                // No report is built; the completion handler warns and disposes the viewer.
                outstandingfound = false;
            }
            #endregion
        }

        /// <summary>
        /// Builds the all-student summary: one row per student name and registration number, with
        /// the sum of RemainingAmount over that student's PaymentDetails rows. outstandingfound
        /// stays true here, so the viewer is shown even when the query returns no rows, and no
        /// report parameters are set.
        /// </summary>
        void worker_DoWork_OutstandingSummary(object sender, DoWorkEventArgs e)
        {
            outstandingfound = true;

            DataSet temp = new DataSet();
            DataSet repds = new DataSet();

            temp = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            repds.Tables.Add(temp.Tables[0].Copy());

            // The inner join drops students with no PaymentDetails rows; names join first, middle
            // and last with spaces, and rows are ordered by registration number.
            temp = GetData.getInfo("SELECT (sr.FName &' '& sr.MName&' '&sr.LName) AS Name,sr.RegistrationNumber AS RegNo, SUM(pd.RemainingAmount) AS Outstanding FROM StudentReg sr INNER JOIN PaymentDetails pd ON pd.StudId=sr.StudId GROUP BY sr.FName,sr.MName,sr.LName,sr.RegistrationNumber ORDER BY sr.RegistrationNumber,sr.FName,sr.MName,sr.LName", "OutstandingSummary");
            repds.Tables.Add(temp.Tables[0].Copy());

            VELLENO.Reports.RptReports.rptOutstandingSummary rpt = new VELLENO.Reports.RptReports.rptOutstandingSummary();
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            obj.studReceipt.crystalReport = rpt;
        }

        /// <summary>
        /// BackgroundWorker raises this on the thread that started it, here the UI thread. Closing
        /// the dialog first lets the click handler's ShowDialog return.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            // The error is checked before outstandingfound because an exception can end DoWork
            // while the flag is still true.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!outstandingfound)
            {
                getSettings.Message_Warning("No outstanding payments found for selected student.");
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }

        /// <summary>
        /// For the selected batch, collects its student IDs into a comma list, e.g. 4 and 7 give
        /// "4,7," and then "4,7", and refills the student combo with only those IDs. If the batch
        /// has no students, the combo is left as it was.
        /// </summary>
        private void cmbBatch1_SelectedIndexChanged(object sender, EventArgs e)
        {
            int Batch;
            DataSet datb = new DataSet();

            if (cmbBatch1.SelectedIndex > 0)
            {
                Batch = Convert.ToInt32(cmbBatch1.SelectedValue);

                datb = GetData.GetDataAsOut1("StudentBatch", new object[] { "nBatchID", Batch, "nStudentID" }, 2);
                string sStudentIDs = "";
                for (int i = 0; i < datb.Tables[0].Rows.Count; i++)
                {
                    sStudentIDs = sStudentIDs + datb.Tables[0].Rows[i][0].ToString() + ",";
                }

                if (sStudentIDs != "")
                {
                    // Removes only the final comma added by the loop.
                    int n = sStudentIDs.LastIndexOf(",");
                    sStudentIDs = sStudentIDs.Remove(n, 1);
                    GetData.Fillcombo(cmbStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", new object[] { "StudID" }, new object[] { sStudentIDs }, new object[] { "IN" }, 0, true, "FName");
                }
            }
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            // Closes only this form.
            this.Close();
        }

        private void rdbstudname_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void rdbregno_CheckedChanged(object sender, EventArgs e)
        {

        }

        //------------- Radio Button Change Event -------------//
        private void radiobutton_CheckedChanged(object sender, EventArgs e)
        {
            // Wired to all three radio buttons, so it fires for the button losing its check as
            // well as the one gaining it; it reads the current states, so either call leaves the
            // controls the same.
            if (this.rdbstudname.Checked)
            {
                cmbStudent.Visible = true;
                txtRegNo.Visible = false;
                this.byRegNo = false;
            }
            else if (this.rdbregno.Checked)
            {
                cmbStudent.Visible = false;
                txtRegNo.Visible = true;
                this.byRegNo = true;
            }
            else if (this.rdbOutstanding.Checked)
            {
                cmbStudent.Visible = false;
                txtRegNo.Visible = false;
                this.byRegNo = false;
            }
        }

        private void txtIncrementSearch_TextChanged(object sender, EventArgs e)
        {
            // FindString matches the start of an item, ignoring case, and returns -1 when nothing
            // matches, which leaves the current selection unchanged.
            int SelIndex = cmbStudent.FindString(txtIncrementSearch.Text);
            if (0 <= SelIndex)
            {
                cmbStudent.SelectedIndex = SelIndex;
            }
        }

        private void chkActive_CheckedChanged(object sender, EventArgs e)
        {
            // The same status list is rebuilt by all three checkbox handlers; funFillStud_ddl
            // builds it again before using it.
            strStatus = "";
            if (chkActive.Checked)
                strStatus += 1 + ",";

            if (chkInactive.Checked)
                strStatus += 2 + ",";

            if (chkArchive.Checked)
                strStatus += 3;

            funFillStud_ddl();
        }

        private void chkInactive_CheckedChanged(object sender, EventArgs e)
        {
            strStatus = "";
            if (chkActive.Checked)
                strStatus += 1 + ",";

            if (chkInactive.Checked)
                strStatus += 2 + ",";

            if (chkArchive.Checked)
                strStatus += 3;

            funFillStud_ddl();
        }

        private void chkArchive_CheckedChanged(object sender, EventArgs e)
        {
            strStatus = "";
            if (chkActive.Checked)
                strStatus += 1 + ",";

            if (chkInactive.Checked)
                strStatus += 2 + ",";

            if (chkArchive.Checked)
                strStatus += 3;

            funFillStud_ddl();
        }

        private void funFillStud_ddl()
        {
            // With no status checked, the combo is unbound instead of being filled with an empty
            // filter.
            if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
            {
                getSettings.Message_Warning("Please select at least one status option for report generation.");
                cmbStudent.DataSource = null;
            }
            else
            {
                strStatus = "";
                if (chkActive.Checked)
                {
                    strStatus += 1 + ",";
                }

                if (chkInactive.Checked)
                {
                    strStatus += 2 + ",";
                }

                if (chkArchive.Checked)
                {
                    strStatus += 3;
                }

                // Filter names, values and operators are matched by position: Reg must equal 1 and
                // StudStatus must be IN the status list, e.g. "1,3".
                GetData.Fillcombo(cmbStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", new object[] { "Reg", "StudStatus" }, new object[] { 1, strStatus }, new object[] { "=", "IN" }, 1, true, "FName");                
            }
        }

    }
}
