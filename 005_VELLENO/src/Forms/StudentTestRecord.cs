/*
 * Lets the user choose a batch and a student, then builds a Crystal report of that student's test
 * results, either as a tabular record or as a graph. Load fills the batch combo, whose index 0 is
 * an "All Batches" row with id "0". Batch changes and the three status checkboxes refill the
 * student combo. View copies the selections into fields, creates a fresh report form, starts a
 * BackgroundWorker and blocks on a modal processing dialog. The worker fills a DataSet and
 * attaches the report; the completion handler closes the dialog and then shows or disposes the
 * report form, depending on testtaken.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Data.OleDb;
namespace VELLENO.Forms
{
    public partial class StudentTestRecord : Form
    {
        /// <summary>
        /// A new worker is created on each View click, and its completion handler is what closes
        /// the processing dialog.
        /// </summary>
        BackgroundWorker worker;
        processing process;
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        /// <summary>
        /// obj.studReceipt is the report form: comButton1_Click creates it, worker_DoWork fills its
        /// parameters and report, and worker_RunWorkerCompleted shows it or disposes it.
        /// </summary>
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Set to true at the start of DoWork and back to false when the student has no result
        /// rows; the completion handler reads it after the worker ends.
        /// </summary>
        bool testtaken = false;
        bool viewgraph = false;
        /// <summary>
        /// Only regno is initialised; studentname and batchname stay null until View is clicked.
        /// regno is filled by ddlStudent_SelectedIndexChanged and goes to the record report as its
        /// "studentid" parameter.
        /// </summary>
        string studentname, batchname, regno = "";
        string studentid = "0";
        /// <summary>
        /// "0" here means no batch filter, matching the id of the "All Batches" row.
        /// </summary>
        string batchid = "0";
        bool batchselected = false;
        /// <summary>
        /// Comma list of status codes built by the checkbox handlers; for example, Active and
        /// Archive checked gives "1,3". The designer sets all three boxes to checked before
        /// attaching their handlers, so this stays "" until the user toggles one.
        /// </summary>
        string strStatus = "";

        public StudentTestRecord()
        {
            InitializeComponent();
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            process = new processing();
            // Index 0 is the "All Batches" row added in Load, so only a higher index counts as a
            // real batch.
            if (cmbBatch1.SelectedIndex > 0)
            {
                batchselected = true;
                batchid = cmbBatch1.SelectedValue.ToString();
            }
            else
            {
                batchselected = false;
                batchid = "0";
            }
            // Only an index above 0 is accepted as a chosen student; otherwise the user is warned
            // and no work starts.
            if (ddlStudent.SelectedIndex > 0)
            {
                studentid = ddlStudent.SelectedValue.ToString();
                studentname = ddlStudent.Text;
                batchname = cmbBatch1.Text;
                viewgraph = chkGraph.Checked;
                // A new report form is made for every View, so an earlier one is never refilled;
                // it gets the same MDI parent as this form.
                obj.studReceipt = new Reports.ReportsForm.frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                worker = new BackgroundWorker();
                worker.DoWork+=new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted+=new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                // The worker starts before ShowDialog, because ShowDialog blocks this handler
                // until worker_RunWorkerCompleted calls process.Close().
                worker.RunWorkerAsync();
                process.ShowDialog();
            }
            else
            {
                Class.getSettings.Message_Warning("Please Select Student.");
                ddlStudent.Focus();
            }

        }
        /// <summary>
        /// Runs off the UI thread and builds dsall. Its first table is Configuration. The record
        /// report then adds TestResults, Tests, Batch, SubjectCourse and Course, while the graph
        /// report adds Table2. Any exception thrown here reaches the completion handler as e.Error.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            testtaken = true;
            DataSet dsBatch = new DataSet();
            DataSet dsTestResults = new DataSet();
            DataSet dsall = new DataSet();
            dsBatch = GetData.GetDataAsOut("Configuration");
            dsall.Tables.Add(dsBatch.Tables[0].Copy());
            object[] outCo1 = new object[6], chField1 = new object[6], chCo1 = new object[2], chInt1 = new object[2], chIn1 = new object[2];
            outCo1[0] = "TestID"; chField1[0] = "TestID";
            outCo1[1] = "BatchID"; chField1[1] = "BatchID";
            outCo1[2] = "TestDate"; chField1[2] = "TestDate";
            outCo1[3] = "StudID"; chField1[3] = "StudID";
            // The IIf makes the MarksObtained column hold the text 'Absent' for absent students
            // and the mark for everyone else.
            outCo1[4] = @"IIf([studabsent]=True,'Absent',[MarksObtained])"; chField1[4] = "MarksObtained";
            outCo1[5] = "StudAbsent"; chField1[5] = "StudAbsent";

            chCo1[0] = "StudID"; chInt1[0] = studentid;
            chCo1[1] = "BatchID"; chInt1[1] = batchid;
            chIn1[0] = "="; chIn1[1] = "=";
            string testids;
            // The BatchID filter is applied only when a real batch was picked; otherwise all of
            // the student's results are used. Both queries sort by TestDate.
            if (batchselected)
            {
                dsTestResults = GetData.getInfo(@"Select TestID as TestID,BatchID as BatchID,TestDate as TestDate,StudID as StudID,IIf([studabsent]=True,'Absent',[MarksObtained]) as MarksObtained,StudAbsent as StudAbsent From [TestResults] where StudID =" + this.studentid + " AND BatchID =" + this.batchid + " order by TestDate", "TestResults");
            }
            else dsTestResults = GetData.getInfo(@"Select TestID as TestID,BatchID as BatchID,TestDate as TestDate,StudID as StudID,IIf([studabsent]=True,'Absent',[MarksObtained]) as MarksObtained,StudAbsent as StudAbsent From TestResults where StudID = " + this.studentid + "  order by TestDate", "TestResults");
            // With no rows, dsall is not used further and the completion handler warns the user
            // and disposes the report form.
            if (dsTestResults.Tables[0].Rows.Count <= 0)
            {
                testtaken = false;
            }
            else
            {
                //fill graph table with testids
                testids = "0";
                // Joins the test ids onto the leading "0" with commas between them; for ids 4 and
                // 7 this traces as "0" → "04," → "04,7".
                for (int i = 0; i < dsTestResults.Tables[0].Rows.Count; i++)
                {
                    if(i < (dsTestResults.Tables[0].Rows.Count-1))
                        testids = testids + dsTestResults.Tables[0].Rows[i][0].ToString() + ",";
                    else testids = testids + dsTestResults.Tables[0].Rows[i][0].ToString();
                }
                if (!chkGraph.Checked)
                {
                    dsall.Tables.Add(dsTestResults.Tables[0].Copy());
                    object[] outCo2 = new object[3], chField2 = new object[3], chCo2 = new object[1], chInt2 = new object[1], chIn2 = new object[1];
                    outCo2[0] = "TestID"; chField2[0] = "TestID";
                    outCo2[1] = "TestName"; chField2[1] = "TestName";
                    outCo2[2] = "MaximumMarks"; chField2[2] = "MaximumMarks";

                    chCo2[0] = "TestID"; chInt2[0] = testids;
                    chIn2[0] = "IN";
                    // Fetches name and maximum marks for the tests whose TestID is in the testids
                    // list.
                    dsTestResults = GetData.GetDataAsOutByCondition("Tests", outCo2, chField2, 3, 0, chCo2, chInt2, chIn2);
                    dsall.Tables.Add(dsTestResults.Tables[0].Copy());
                    
                    // The Batch table holds only the chosen batch when one is selected, otherwise
                    // every batch.
                    if (batchselected)
                        dsTestResults = GetData.getInfo("select * from Batch where nBatchID = " + this.batchid, "Batch");
                    else dsTestResults = GetData.getInfo("select * from Batch", "Batch");
                    dsall.Tables.Add(dsTestResults.Tables[0].Copy());
                    dsTestResults = GetData.getInfo("select * from SubjectCourse", "SubjectCourse");
                    dsall.Tables.Add(dsTestResults.Tables[0].Copy());
                    dsTestResults = GetData.getInfo("select * from Course", "Course");
                    dsall.Tables.Add(dsTestResults.Tables[0].Copy());
                    // The record report takes three parameters; the "studentid" parameter receives
                    // the registration number, not the database id.
                    obj.studReceipt.paramNames = new object[3];
                    obj.studReceipt.paramValues = new object[3];
                    obj.studReceipt.paramNames[0] = "studentname"; obj.studReceipt.paramNames[1] = "batch"; obj.studReceipt.paramNames[2] = "studentid";

                    obj.studReceipt.paramValues[0] = studentname;
                    obj.studReceipt.paramValues[1] = batchname;
                    obj.studReceipt.paramValues[2] = regno;

                    Reports.RptReports.StudentTestRecord crptobj = new Reports.RptReports.StudentTestRecord();
                    // The report's Images table gets the logo data separately before the whole
                    // DataSet is bound.
                    crptobj.Database.Tables["Images"].SetDataSource(Class.GetLogo.ImageTable());
                    crptobj.SetDataSource(dsall);
                    obj.studReceipt.crystalReport = crptobj;
                }
                else//to view graph
                {
                    // Holds one row per test the student attended; the graph report binds to it by
                    // the name "Table2".
                    DataTable dt = new DataTable("Table2");
                    dt.Columns.Add("tid", typeof(string));
                    dt.Columns.Add("stud", typeof(string));
                    dt.Columns.Add("test", typeof(string));
                    dt.Columns.Add("markobtained", typeof(double));
                    dt.Columns.Add("maximum", typeof(double));
                    dt.Columns.Add("average", typeof(double));
                    dt.Columns.Add("highest", typeof(double));
                    dt.Columns.Add("TestDate", typeof(DateTime));
                    string[] scID = (testids.TrimEnd()).Split(',');
                    // The ids arrive in the TestDate order of the first query, so rows are added
                    // in that order.
                    foreach (string s in scID)
                    {
                        dsBatch = GetData.getInfo("select StudAbsent from TestResults where TestID=" + s + " and studID=" + studentid, "TestResults");
                        // Tests the student was absent for are skipped, so only real marks are
                        // plotted. Rows[0] assumes a TestResults row exists for each id.
                        if (!Convert.ToBoolean(dsBatch.Tables[0].Rows[0][0].ToString()))
                        {
                            // The average leaves out absent students' rows, while the highest mark
                            // is taken over every row for that test.
                            dsTestResults = GetData.getInfo("select tr.TestID as tid, StudID as stud, t.TestName as test,tr.MarksObtained as markobtained, t.MaximumMarks as maximum, (select avg(MarksObtained) from TestResults where TestID = " + s + " and StudAbsent<>Yes)  as average,(select max(MarksObtained) from TestResults where TestID =" + s + ")  as highest, tr.TestDate from TestResults tr inner join Tests t on tr.TestID = t.TestID where StudID = "+ this.studentid+" and t.TestID="+s, "Table2");
                            DataRow newRow = dt.NewRow();
                            newRow[0] = dsTestResults.Tables[0].Rows[0][0].ToString();
                            newRow[1] = dsTestResults.Tables[0].Rows[0][1].ToString();
                            newRow[2] = dsTestResults.Tables[0].Rows[0][2].ToString();
                            // Values are assigned as strings, and the typed DataTable columns
                            // convert them to double on assignment.
                            newRow[3] = dsTestResults.Tables[0].Rows[0][3].ToString();
                            newRow[4] = dsTestResults.Tables[0].Rows[0][4].ToString();
                            // The average column is stored as a double, so a fractional average
                            // such as 67.5 keeps its fractional part.
                            newRow[5] = Convert.ToDouble(dsTestResults.Tables[0].Rows[0][5]);
                            newRow[6] = dsTestResults.Tables[0].Rows[0][6].ToString();
                            DateTime d = Convert.ToDateTime(dsTestResults.Tables[0].Rows[0][7]);
                            // Stored as a short-date string, which the DateTime column parses back
                            // into a date.
                            newRow[7] = d.ToString("d");
                            dt.Rows.Add(newRow);
                        }
                    }
                    DataView dv = new DataView(dt.Copy());
                    dv.Sort = "TestDate ASC";
                    dsall.Tables.Add(dv.Table.Copy());

                    // The graph report takes a single parameter, the student's name.
                    obj.studReceipt.paramNames = new object[1];
                    obj.studReceipt.paramValues = new object[1];
                    obj.studReceipt.paramNames[0] = "studname";
                    obj.studReceipt.paramValues[0] = studentname;

                    Reports.RptReports.StudentTestGraph crptobj = new Reports.RptReports.StudentTestGraph();
                    crptobj.Database.Tables["Images"].SetDataSource(Class.GetLogo.ImageTable());
                    crptobj.SetDataSource(dsall);
                    obj.studReceipt.crystalReport = crptobj;
                }
            }
        }
        /// <summary>
        /// Runs on the UI thread. Closing the dialog first lets the blocked ShowDialog in
        /// comButton1_Click return.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            // A worker exception is reported as a warning and takes precedence over the no-tests
            // check.
            if (e.Error != null)
            {
                Class.getSettings.Message_Warning(e.Error.Message);
            }
            else if (!testtaken)
            {
                Class.getSettings.Message_Warning("No Test Taken For the Selected Batch and Student.");
                // The form was never shown, so it is disposed here.
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }

        /// <summary>
        /// Puts an "All Batches" row with id "0" at index 0, then every batch sorted by name. The
        /// loop test !(i &gt; Count - 1) is the same as i &lt; Count, so an empty Batch table adds
        /// nothing.
        /// </summary>
        private void StudentTestRecord_Load(object sender, EventArgs e)
        {
            DataSet dsbatch = new DataSet();
            DataSet dsbatch1 = new DataSet();
            DataTable dt = new DataTable("Batch");
            dt.Columns.Add("nBatchID");
            dt.Columns.Add("BatchName");
            DataRowCollection drc = dt.Rows;
            drc.Add("0", "All Batches");
            dsbatch.Tables.Add(dt);
            dsbatch1 = GetData.getInfo("select nBatchID,BatchName from Batch order by BatchName", "Batch");
            for (int i = 0; !(i > dsbatch1.Tables[0].Rows.Count - 1); i++)
            {
                drc = dsbatch.Tables[0].Rows;
                drc.Add(dsbatch1.Tables[0].Rows[i].ItemArray[0], dsbatch1.Tables[0].Rows[i].ItemArray[1]);
            }
            cmbBatch1.DataSource = dsbatch.Tables["Batch"];
            cmbBatch1.ValueMember = "nBatchID";
            cmbBatch1.DisplayMember = "BatchName";
        }

        private void StudentTestRecord_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        /// <summary>
        /// A real batch loads the students linked to it through StudentBatch; "All Batches" loads
        /// students with Reg = 1. Unlike fillStuddd_OnChecked, the status checkboxes are not
        /// applied here.
        /// </summary>
        private void cmbBatch1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbBatch1.SelectedIndex > 0)
            {
                int nbatchID = Convert.ToInt32(cmbBatch1.SelectedValue);
                DataSet dsbatch = new DataSet();
                object[] outcolumn;
                outcolumn = new object[3];
                outcolumn[0] = "nBatchID"; outcolumn[1] = nbatchID; outcolumn[2] = "nStudentID";
                // The first column of each returned row is read as a student id.
                dsbatch = GetData.GetDataAsOut1("StudentBatch", outcolumn, 2);
                string sd = "";
                // Builds a list such as "12,15,", whose last comma is then removed to give "12,15"
                // for the IN condition.
                for (int i = 0; i < dsbatch.Tables[0].Rows.Count; i++)
                {
                    sd = sd + dsbatch.Tables[0].Rows[i][0].ToString() + ",";
                }
                // A batch with no linked students leaves the student list as it was.
                if (sd != "")
                {

                    int ssd = sd.LastIndexOf(",");
                    sd = sd.Remove(ssd, 1);
                    object[] outco = new object[1], chfild = new object[1], chcon = new object[1];
                    outco[0] = "StudID"; chfild[0] = sd; chcon[0] = "IN";
                    GetData.Fillcombo(ddlStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", outco, chfild, chcon, 0, true, "FName");

                }
            }
            else
            {
                object[] outco = new object[1], chfild = new object[1], chcon = new object[1];
                outco[0] = "Reg"; chfild[0] = 1; chcon[0] = "=";
                GetData.Fillcombo(ddlStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", outco, chfild, chcon, 0, true, "FName");
            }
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void ddlStudent_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (ddlStudent.SelectedIndex > 0)
            {
                // The registration number found here is later passed to the record report.
                regno = GetData.getInfo("select RegistrationNumber from StudentReg where studID=" + ddlStudent.SelectedValue);
                if (regno == "")
                {
                    regno = "";
                }
            }
        }
        private void txtIncrementSearch_TextChanged(object sender, EventArgs e)
        {
            // FindString returns the first item whose text starts with the typed text, ignoring
            // case, or -1; on -1 the current selection is kept.
            int nIndex = ddlStudent.FindString(txtIncrementSearch.Text);
            if (nIndex >= 0)
            {
                ddlStudent.SelectedIndex = nIndex;
            }
        }

        /// <summary>
        /// All three checkbox handlers rebuild strStatus from the state of every box, not just the
        /// one that changed, and then refill the student list.
        /// </summary>
        private void chkActive_CheckedChanged(object sender, EventArgs e)
        {
            strStatus = "";
            if (chkActive.Checked)
                strStatus = "1" + ",";
            if (chkInactive.Checked)
                strStatus = strStatus + "2" + ",";
            if (chkArchive.Checked)
                strStatus = strStatus + "3";
            fillStuddd_OnChecked();
        }

        private void chkInactive_CheckedChanged(object sender, EventArgs e)
        {

            strStatus = "";
            if (chkActive.Checked)
                strStatus = "1" + ",";
            if (chkInactive.Checked)
                strStatus = strStatus + "2" + ",";
            if (chkArchive.Checked)
                strStatus = strStatus + "3";
            fillStuddd_OnChecked();
        }

        private void chkArchive_CheckedChanged(object sender, EventArgs e)
        {
            strStatus = "";
            if (chkActive.Checked)
                strStatus = "1" + ",";
            if (chkInactive.Checked)
                strStatus = strStatus + "2" + ",";
            if (chkArchive.Checked)
                strStatus = strStatus + "3";
            fillStuddd_OnChecked();
        }

        /// <summary>
        /// Refills the student list for the status filter. If no box is checked, the user is warned
        /// and the list is cleared. If a batch is chosen, students are limited to both that batch
        /// and the checked statuses. Otherwise the overload without conditions is used, so the
        /// status filter does not apply.
        /// </summary>
        private void fillStuddd_OnChecked()
        {
            if (chkActive.Checked == false && chkInactive.Checked == false && chkArchive.Checked == false)
            {
                Class.getSettings.Message_Warning("Please select at least one option of student status.");
                ddlStudent.DataSource = null;
                return;
            }
            if (cmbBatch1.SelectedIndex > 0)
            {
                int nbatchID = Convert.ToInt32(cmbBatch1.SelectedValue);
                DataSet dsbatch = new DataSet();
                object[] outcolumn;
                outcolumn = new object[3];
                outcolumn[0] = "nBatchID"; outcolumn[1] = nbatchID; outcolumn[2] = "nStudentID";
                dsbatch = GetData.GetDataAsOut1("StudentBatch", outcolumn, 2);
                string sd = "";
                for (int i = 0; i < dsbatch.Tables[0].Rows.Count; i++)
                {
                    sd = sd + dsbatch.Tables[0].Rows[i][0].ToString() + ",";
                }
                if (sd != "")
                {
                    int ssd = sd.LastIndexOf(",");
                    sd = sd.Remove(ssd, 1);
                    object[] outco = new object[2], chfild = new object[2], chcon = new object[2];
                    outco[0] = "StudID"; outco[1] = "StudStatus";
                    // TrimEnd removes the trailing comma left when Archive is unchecked; for
                    // example, "1,2," becomes "1,2".
                    chfild[0] = sd; chfild[1] = strStatus.TrimEnd(',');
                    chcon[0] = "IN"; chcon[1] = "IN";
                    GetData.Fillcombo(ddlStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", outco, chfild, chcon, 1, true, "FName");
                }
            }
            else GetData.Fillcombo(ddlStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", true, "FName");
        }
    }
}
