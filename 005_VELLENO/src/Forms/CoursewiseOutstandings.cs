/*
 * Windows form that reports outstanding payments for one chosen course, filtered by student status
 * and optionally sorted. The View click validates the inputs, copies the course and sort choices
 * into fields, then runs worker_DoWork on a BackgroundWorker while a modal processing dialog
 * blocks the form. DoWork chains queries from the course's students and subject courses to their
 * open payments, builds one outstanding row per student, and loads a report into a receipt viewer
 * form. RunWorkerCompleted closes the dialog and then shows the viewer or a warning, based on the
 * paymentfound and noStudent flags that DoWork sets.
 */
namespace VELLENO.Forms
{
    using VELLENO.Class;
    using VELLENO.Reports.ReportsForm;
    using VELLENO.Reports.RptReports;
    using VELLENO.UserComponents;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Data.OleDb;
    using System.Drawing;
    using System.Windows.Forms;

    public class CoursewiseOutstandings : Form
    {
        /// <summary>
        /// Set to true at the start of DoWork and to false when no active payment with a remaining
        /// amount exists; RunWorkerCompleted checks it before noStudent.
        /// </summary>
        private bool paymentfound = false;
        /// <summary>
        /// Comma-joined subject names for the student row being built; emptied again for each
        /// student.
        /// </summary>
        private string subjects = "";
        private string coursename = "";
        private Validation val = new Validation();
        /// <summary>
        /// Status codes for the StudentReg IN clause, built from the three status check boxes.
        /// </summary>
        private string strStatus = "";
        /// <summary>
        /// True when no student of the course has a checked status. It is only set and read on the
        /// path where payments were found.
        /// </summary>
        private bool noStudent = false;
        /// <summary>
        /// At most one of these two holds the sort box text, picked by the radio buttons; both stay
        /// empty when no sort field is chosen. They reach the report as parameters.
        /// </summary>
        private string pAscSortField = "";
        private string pDesSortField = "";
        /// <summary>
        /// Course id taken from the combo on the UI thread before the worker starts, then spliced
        /// into the SQL text.
        /// </summary>
        private string courseid = "";
        private clsGetData GetData = new clsGetData();
        /// <summary>
        /// Replaced on every View click, so each run has its own receipt viewer; DoWork fills it
        /// and RunWorkerCompleted shows or disposes it.
        /// </summary>
        private ObjectClass obj = new ObjectClass();
        private DataSet ds = new DataSet();
        private DataSet repds = new DataSet();
        /// <summary>
        /// Used as a set of StudIDs that already have a report row, so a student with several
        /// payments still gets exactly one row; it is cleared at the start of each run.
        /// </summary>
        private Hashtable ht = new Hashtable();
        private System.ComponentModel.IContainer components = null;
        private BackgroundWorker worker;
        private processing process;
        private GroupBox groupBox5;
        private Label label1;
        private ComButton comButton2;
        private ComButton comButton1;
        private DateTimePicker dateTimePicker1;
        private Label label9;
        private DateTimePicker dateTimePicker2;
        private Label label10;
        private ClsComboBox cmbCourse;
        private CheckBox chkArchive;
        private CheckBox chkInactive;
        private CheckBox chkActive;
        private Label label4;
        private ClsComboBox cboSortBy;
        private RadioButton rdbDes;
        private RadioButton rdbAsc;

        public CoursewiseOutstandings()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Both pickers take the application's date format, and the course combo is filled from the
        /// Course table with Name shown and CourseID as the value.
        /// </summary>
        private void CoursewiseOutstandings_Load(object sender, EventArgs e)
        {
            this.dateTimePicker1.Format = DateTimePickerFormat.Custom;
            this.dateTimePicker2.Format = DateTimePickerFormat.Custom;
            this.dateTimePicker1.CustomFormat = getSettings.s_sDateFormat;
            this.dateTimePicker2.CustomFormat = getSettings.s_sDateFormat;
            this.GetData.Fillcombo(this.cmbCourse, "Course", "Name", "CourseID", true, "Name");
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            // A new viewer is made on each click, so a viewer disposed after an earlier empty run
            // is not shown again.
            this.obj = new ObjectClass();
            this.obj.studReceipt = new frmStdRecipt();
            this.obj.studReceipt.MdiParent = this.MdiParent;
            this.process = new processing();
            // SelectedIndex must be above 0, so both no selection (-1) and the first entry are
            // rejected.
            if (this.cmbCourse.SelectedIndex > 0)
            {
                // dateTimePicker2 is the From date and dateTimePicker1 the To date, matching the
                // parameter order in DoWork; both pickers and their labels are hidden on this
                // form.
                if (this.dateTimePicker2.Value.Date > this.dateTimePicker1.Value.Date)
                {
                    getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                }
                else if (!this.chkActive.Checked && !this.chkInactive.Checked && !this.chkArchive.Checked)
                {
                    getSettings.Message_Warning("Please select at least one option for report generation.");
                }
                else
                {
                    this.coursename = this.cmbCourse.Text;
                    this.courseid = this.cmbCourse.SelectedValue.ToString();

                    // Both fields are cleared first so a sort choice from an earlier run cannot
                    // carry over.
                    pAscSortField = pDesSortField = "";
                    if(cboSortBy.SelectedIndex >= 0)
                    {
                        if(rdbAsc.Checked)
                            pAscSortField = cboSortBy.Text;
                        else
                            pDesSortField = cboSortBy.Text;
                    }

                    // RunWorkerAsync has to come before ShowDialog, because ShowDialog blocks this
                    // handler until RunWorkerCompleted closes the dialog.
                    this.worker = new BackgroundWorker();
                    this.worker.DoWork += new DoWorkEventHandler(this.worker_DoWork);
                    this.worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.worker_RunWorkerCompleted);
                    this.worker.RunWorkerAsync();
                    this.process.ShowDialog();
                }
            }
            else
            {
                getSettings.Message_Warning("Please select course.");
                this.cmbCourse.Focus();
            }
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            DataSet stu = new DataSet();
            DataSet payids = new DataSet();
            DataSet multipleCourseIds = new DataSet();
            DataSet records = new DataSet();
            DataSet config = new DataSet();
            DataSet reportData = new DataSet();
            // Per-run state is reset here: ht is emptied and paymentfound starts true.
            this.ht.Clear();
            this.paymentfound = true;
            // Each id list is seeded with "0" so that an empty result still gives a valid IN list.
            // Ids are appended with a trailing comma that TrimEnd strips before use, and the first
            // id joins the seed: ids 5 and 9 give "05,9", which SQL reads as the numbers 5 and 9.
            string paymentids = "0";
            ArrayList courseList = new ArrayList();
            string studids = "0";
            string courseids = "0";
            string subjectid = "0";
            int i = 0;
            // Students enrolled in the chosen course.
            stu = this.GetData.getInfo("select StudID from StudentCourse where CourseID=" + this.courseid, "StudentCourse");
            i = 0;
            while (i < stu.Tables[0].Rows.Count)
            {
                studids = studids + stu.Tables[0].Rows[i][0].ToString() + ",";
                i++;
            }
            // Subject courses of the chosen course; each CourseID goes into the IN list and, as a
            // string, into courseList, which the single-course branch matches against.
            stu = this.GetData.getInfo("select CourseID from SubjectCourse where Course=" + this.courseid, "SubjectCourse");
            i = 0;
            while (i < stu.Tables[0].Rows.Count)
            {
                courseids = courseids + stu.Tables[0].Rows[i][0].ToString() + ",";
                courseList.Add(stu.Tables[0].Rows[i][0].ToString());
                i++;
            }
            // Payment ids of those students against those subject courses.
            payids = this.GetData.getInfo("select PayID from PaymentDetails where CourseID IN (" + courseids.TrimEnd(new char[] { ',' }) + ") and StudID IN (" + studids.TrimEnd(new char[] { ',' }) + ")", "PaymentDetails");
            i = 0;
            while (i < payids.Tables[0].Rows.Count)
            {
                paymentids = paymentids + payids.Tables[0].Rows[i][0].ToString() + ",";
                i++;
            }
            // The configuration row is copied into reportData, which later also gets the student
            // table and becomes the report's main data source.
            config = this.GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            reportData.Tables.Add(config.Tables[0].Copy());
            DataSet res = new DataSet();
            // The pay id list is trimmed of its trailing comma, like the earlier IN lists.
            res = this.GetData.getInfo(("select PayID,StudID,RemainingAmount from PaymentDetails where PayID in(" + paymentids.TrimEnd(new char[] { ',' }) + ") and RemainingAmount>0 and Active=1"), "PaymentDetails");
            // Only payments with an amount left and Active=1 count; with none, paymentfound turns
            // false and no report is built.
            if (res.Tables[0].Rows.Count > 0)
            {
                // One row per student: the first qualifying payment supplies PayID,
                // TotalOutstanding sums the remaining amounts over the course's subjects, and
                // Subject lists subject names.
                DataTable payment = new DataTable();
                payment.TableName = "CourseWiseOutstanding";
                payment.Columns.Add("PayID", Type.GetType("System.Int32"));
                payment.Columns.Add("StudID", Type.GetType("System.Int32"));
                payment.Columns.Add("Subject", Type.GetType("System.String"));
                payment.Columns.Add("TotalOutstanding", Type.GetType("System.Int32"));
                bool isMultiSubjectPay = false;
                foreach (DataRow pay in res.Tables["PaymentDetails"].Rows)
                {
                    // Reads MultipleCourseIds from the first returned PaymentDetails row of this
                    // student; the payment row being processed ensures at least one row comes
                    // back.
                    multipleCourseIds = this.GetData.getInfo(("select MultipleCourseIds from PaymentDetails where StudID=" + pay[1]), "PaymentDetails");
                    if (multipleCourseIds.Tables[0].Rows.Count > 0)
                    {
                        isMultiSubjectPay =Convert.ToBoolean( multipleCourseIds.Tables[0].Rows[0][0]);
                    }
                    if (isMultiSubjectPay)
                    {
                        // The ht check skips any later payment of a student who already has a row.
                        if (!this.ht.Contains(pay[1].ToString()))
                        {
                            this.ht.Add(pay[1].ToString(), "");
                            DataRow row = payment.NewRow();
                            row["PayID"] = pay[0];
                            row["StudID"] = pay[1];

                            // This sum counts only Active=1 payments, while the single-course
                            // branch sums all of the student's payments for the course's subjects.
                            records = this.GetData.getInfo("select sum(RemainingAmount) from PaymentDetails where StudID=" + pay[1] + " and CourseID in (" + courseids.TrimEnd(new char[] { ',' }) + ") and Active=1", "PaymentDetails");
                            row["TotalOutstanding"] = records.Tables[0].Rows[0][0];
                            this.subjects = "";

                            // Multi-course payers take their subject list from StudentSubject; if
                            // nothing is found, subjectid stays the "0" placeholder.
                            subjectid = "0";
                            records = this.GetData.getInfo("select CourseID from StudentSubject where CourseID in (" + courseids.TrimEnd(new char[] { ',' }) + ") and StudID = " + pay[1], "SubjectWisePaymentDistrinbution");
                            if (records.Tables[0].Rows.Count > 0)
                            {
                                subjectid = "0";
                                i = 0;
                                while (i < records.Tables[0].Rows.Count)
                                {
                                    subjectid = subjectid + records.Tables[0].Rows[i][0].ToString() + ",";
                                    i++;
                                }
                            }

                            // The CourseID>0 test drops the 0 seed, so a list of just "0" gives no
                            // names and an empty Subject.
                            records = this.GetData.getInfo("select Name from SubjectCourse where CourseID in(" + subjectid.TrimEnd(new char[] { ',' }) + ")  and CourseID>0", "SubjectCourse");
                            if (records.Tables[0].Rows.Count > 0)
                            {
                                i = 0;
                                while (i < records.Tables[0].Rows.Count)
                                {
                                    this.subjects = this.subjects + records.Tables[0].Rows[i][0].ToString() + ",";
                                    i++;
                                }
                            }
                            row["Subject"] = this.subjects.TrimEnd(new char[] { ',' });
                            payment.Rows.Add(row);
                        }
                    }
                    else
                    {
                        // Single-course payers keep the same one-row-per-student rule, but their
                        // subjects come from their own payment rows.
                        if (!this.ht.Contains(pay[1].ToString()))
                        {
                            this.ht.Add(pay[1].ToString(), "");
                            DataRow row = payment.NewRow();
                            row["PayID"] = pay[0];
                            row["StudID"] = pay[1];

                            records = this.GetData.getInfo("select sum(RemainingAmount) from PaymentDetails where StudID=" + pay[1] + " and CourseID in(" + courseids.TrimEnd(new char[] { ',' }) + ") ", "PaymentDetails");
                            row["TotalOutstanding"] = records.Tables[0].Rows[0][0];
                            this.subjects = "";

                            // Only payment CourseIDs present in courseList are kept, so payments
                            // for other courses add no subject.
                            records = this.GetData.getInfo("select CourseID from PaymentDetails where StudID = " + pay[1], "Subjects");
                            if (records.Tables[0].Rows.Count > 0)
                            {
                                subjectid = "0";
                                for (i = 0; i < records.Tables[0].Rows.Count; i++)
                                {
                                    if (courseList.Contains(records.Tables[0].Rows[i][0].ToString()))
                                        subjectid = subjectid + records.Tables[0].Rows[i][0].ToString() + ",";
                                }
                            }

                            // Same name lookup as in the multi-course branch.
                            records = this.GetData.getInfo("select Name from SubjectCourse where CourseID in(" + subjectid.TrimEnd(new char[] { ',' }) + ")  and CourseID>0", "SubjectCourse");
                            if (records.Tables[0].Rows.Count > 0)
                            {
                                i = 0;
                                while (i < records.Tables[0].Rows.Count)
                                {
                                    this.subjects = this.subjects + records.Tables[0].Rows[i][0].ToString() + ",";
                                    i++;
                                }
                            }
                            row["Subject"] = this.subjects.TrimEnd(new char[] { ',' });
                            payment.Rows.Add(row);
                        }
                    }
                }

                // dsView.Table is the payment table itself, passed below as the
                // CourseWiseOutstanding source.
                DataView dsView = new DataView(payment);
                object[] objArrayStud = new object[] { "StudID", "FName", "LName", "Contact", "RegistrationNumber" };
                object[] objArrayStudFilter = new object[] { "StudID", "FName", "LName", "Contact", "RegistrationNumber" };
                object[] objArrayStudOpr = new object[] { "StudID" };
                object[] objArrayStudValue = new object[] { studids };
                object[] objArrayStudFilterOpr = new object[] { "IN" };
                this.strStatus = "";
                // Status codes are 1 Active, 2 Inactive, 3 Archive. The click handler requires at
                // least one box to be checked. With Archive unchecked the list ends in a comma,
                // for example "1,2,", which is trimmed before use in the IN clause.
                if (this.chkActive.Checked)
                {
                    this.strStatus = "1,";
                }
                if (this.chkInactive.Checked)
                {
                    this.strStatus = this.strStatus + "2,";
                }
                if (this.chkArchive.Checked)
                {
                    this.strStatus = this.strStatus + "3";
                }

                // iif maps StudStatus 1 to Active, 2 to Inactive and any other value to Archive.
                // An empty result sets noStudent and skips building the report.
                DataSet studentData = GetData.getInfo("Select StudID as StudID,FName as FName,LName as LName,Contact as Contact,RegistrationNumber as RegistrationNumber,iif(StudStatus=1,'Active',iif(StudStatus=2,'Inactive','Archive')) as StudStatus From StudentReg where StudID IN (" + studids.TrimEnd(new char[] { ',' }) + ") AND StudStatus IN (" + strStatus.TrimEnd(new char[] { ',' }) + ")", "StudentReg");
                if (studentData.Tables[0].Rows.Count < 1)
                {
                    noStudent = true;
                }
                else
                {
                    noStudent = false;
                    ArrayList LstMultiCorsePay = new ArrayList();
                    // Students having any multi-course payment are collected as StudID strings;
                    // their first name (column 1) then gets a "*" prefix in the report table.
                    DataSet preStudentPayIds = GetData.getInfo("select StudID from PaymentDetails where StudID in (" + studids.TrimEnd(new char[] { ',' }) + ") and MultipleCourseIds=true", "IsMultiSubjectPay");
                    for (int iCountstPayId = 0; iCountstPayId < preStudentPayIds.Tables[0].Rows.Count; iCountstPayId++)
                    {
                        LstMultiCorsePay.Add(preStudentPayIds.Tables[0].Rows[iCountstPayId][0].ToString());
                    }
                    for (i = 0; i < studentData.Tables[0].Rows.Count; i++)
                    {

                        if (LstMultiCorsePay.Contains(studentData.Tables[0].Rows[i][0].ToString()))
                        {
                            studentData.Tables[0].Rows[i][1] = "*" + studentData.Tables[0].Rows[i][1].ToString();
                        }
                    }
                    reportData.Tables.Add(studentData.Tables[0].Copy());
                    // Five parameters in matching order: course name, From date from
                    // dateTimePicker2, To date from dateTimePicker1, then the two sort fields, of
                    // which at least one is empty.
                    this.obj.studReceipt.paramNames = new object[5];
                    this.obj.studReceipt.paramValues = new object[5];
                    this.obj.studReceipt.paramNames[0] = "cname";
                    this.obj.studReceipt.paramNames[1] = "from";
                    this.obj.studReceipt.paramNames[2] = "to";
                    this.obj.studReceipt.paramNames[3] = "AscSortField";
                    this.obj.studReceipt.paramNames[4] = "DesSortField";
                    this.obj.studReceipt.paramValues[0] = this.coursename;
                    this.obj.studReceipt.paramValues[1] = this.dateTimePicker2.Value;
                    this.obj.studReceipt.paramValues[2] = this.dateTimePicker1.Value;
                    this.obj.studReceipt.paramValues[3] = pAscSortField;
                    this.obj.studReceipt.paramValues[4] = pDesSortField;
                    // The logo table and the per-student outstanding table go to their named
                    // report tables, then reportData supplies the rest; the report is handed to
                    // the viewer for RunWorkerCompleted to show.
                    CourseWiseOutstandings outpt = new CourseWiseOutstandings();
                    outpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                    outpt.Database.Tables["CourseWiseOutstanding"].SetDataSource(dsView.Table);
                    outpt.SetDataSource(reportData);
                    this.obj.studReceipt.crystalReport = outpt;
                }
            }
            else
            {
                this.paymentfound = false;
            }
        }

        /// <summary>
        /// Runs on the UI thread after DoWork. The dialog is closed first, which releases the click
        /// handler blocked in ShowDialog. The checks run in order: an exception from DoWork, then
        /// no payments, then no matching students. The viewer is disposed in the two empty cases
        /// and shown otherwise.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            this.process.Close();
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!this.paymentfound)
            {
                getSettings.Message_Warning("No outstanding payments found for selected course.");
                this.obj.studReceipt.Dispose();
            }
            else if (noStudent)
            {
                getSettings.Message_Warning("No outstanding payments found for selected student status.");
                this.obj.studReceipt.Dispose();
            }
            else this.obj.studReceipt.Show();
        }

        private void CoursewiseOutstandings_Resize(object sender, EventArgs e)
        {
            this.val.SetFrmSize(this);
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void cmbCourse_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void groupBox5_Enter(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Disposing the container also disposes the custom combo boxes and buttons that were
        /// created with it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Places every control in one group box. The date pickers and their labels are hidden,
        /// Active and Ascending start checked, and the sort box offers StudentName and Reg_No,
        /// whose text is passed on as the sort parameter.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.rdbDes = new System.Windows.Forms.RadioButton();
            this.rdbAsc = new System.Windows.Forms.RadioButton();
            this.label4 = new System.Windows.Forms.Label();
            this.cboSortBy = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.cmbCourse = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.dateTimePicker1 = new System.Windows.Forms.DateTimePicker();
            this.label9 = new System.Windows.Forms.Label();
            this.dateTimePicker2 = new System.Windows.Forms.DateTimePicker();
            this.label10 = new System.Windows.Forms.Label();
            this.groupBox5.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.rdbDes);
            this.groupBox5.Controls.Add(this.rdbAsc);
            this.groupBox5.Controls.Add(this.label4);
            this.groupBox5.Controls.Add(this.cboSortBy);
            this.groupBox5.Controls.Add(this.chkArchive);
            this.groupBox5.Controls.Add(this.chkInactive);
            this.groupBox5.Controls.Add(this.chkActive);
            this.groupBox5.Controls.Add(this.cmbCourse);
            this.groupBox5.Controls.Add(this.label1);
            this.groupBox5.Controls.Add(this.comButton2);
            this.groupBox5.Controls.Add(this.comButton1);
            this.groupBox5.Controls.Add(this.dateTimePicker1);
            this.groupBox5.Controls.Add(this.label9);
            this.groupBox5.Controls.Add(this.dateTimePicker2);
            this.groupBox5.Controls.Add(this.label10);
            this.groupBox5.Location = new System.Drawing.Point(12, 28);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(443, 173);
            this.groupBox5.TabIndex = 6;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Course Wise Outstanding Payment ";
            this.groupBox5.Enter += new System.EventHandler(this.groupBox5_Enter);
            // 
            // rdbDes
            // 
            this.rdbDes.AutoSize = true;
            this.rdbDes.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbDes.Location = new System.Drawing.Point(305, 83);
            this.rdbDes.Name = "rdbDes";
            this.rdbDes.Size = new System.Drawing.Size(135, 20);
            this.rdbDes.TabIndex = 69;
            this.rdbDes.Text = "Descending (Z→A)";
            this.rdbDes.UseVisualStyleBackColor = true;
            // 
            // rdbAsc
            // 
            this.rdbAsc.AutoSize = true;
            this.rdbAsc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.rdbAsc.Checked = true;
            this.rdbAsc.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbAsc.Location = new System.Drawing.Point(201, 83);
            this.rdbAsc.Name = "rdbAsc";
            this.rdbAsc.Size = new System.Drawing.Size(124, 20);
            this.rdbAsc.TabIndex = 68;
            this.rdbAsc.TabStop = true;
            this.rdbAsc.Text = "Ascending(A→Z)";
            this.rdbAsc.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(14, 86);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(47, 13);
            this.label4.TabIndex = 66;
            this.label4.Text = "Sort By :";
            // 
            // cboSortBy
            // 
            this.cboSortBy.FormattingEnabled = true;
            this.cboSortBy.Items.AddRange(new object[] {
            "StudentName",
            "Reg_No"});
            this.cboSortBy.Location = new System.Drawing.Point(76, 83);
            this.cboSortBy.Name = "cboSortBy";
            this.cboSortBy.Size = new System.Drawing.Size(121, 21);
            this.cboSortBy.TabIndex = 65;
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Location = new System.Drawing.Point(163, 113);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 28;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Location = new System.Drawing.Point(96, 111);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 27;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(36, 110);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 26;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            // 
            // cmbCourse
            // 
            this.cmbCourse.FormattingEnabled = true;
            this.cmbCourse.Location = new System.Drawing.Point(76, 52);
            this.cmbCourse.Name = "cmbCourse";
            this.cmbCourse.Size = new System.Drawing.Size(121, 21);
            this.cmbCourse.TabIndex = 11;
            this.cmbCourse.SelectedIndexChanged += new System.EventHandler(this.cmbCourse_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(15, 55);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(46, 13);
            this.label1.TabIndex = 10;
            this.label1.Text = "Course :";
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(148, 142);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 23);
            this.comButton2.TabIndex = 9;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // comButton1
            // 
            this.comButton1.BackColor = System.Drawing.Color.Transparent;
            this.comButton1.Location = new System.Drawing.Point(77, 142);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(65, 23);
            this.comButton1.TabIndex = 8;
            this.comButton1.Text = "View";
            this.comButton1.UseVisualStyleBackColor = false;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // dateTimePicker1
            // 
            this.dateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dateTimePicker1.Location = new System.Drawing.Point(364, 60);
            this.dateTimePicker1.Name = "dateTimePicker1";
            this.dateTimePicker1.Size = new System.Drawing.Size(110, 20);
            this.dateTimePicker1.TabIndex = 7;
            this.dateTimePicker1.Visible = false;
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(296, 60);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(52, 13);
            this.label9.TabIndex = 6;
            this.label9.Text = "To Date :";
            this.label9.Visible = false;
            // 
            // dateTimePicker2
            // 
            this.dateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dateTimePicker2.Location = new System.Drawing.Point(364, 31);
            this.dateTimePicker2.Name = "dateTimePicker2";
            this.dateTimePicker2.Size = new System.Drawing.Size(110, 20);
            this.dateTimePicker2.TabIndex = 5;
            this.dateTimePicker2.Visible = false;
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(286, 35);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(62, 13);
            this.label10.TabIndex = 4;
            this.label10.Text = "From Date :";
            this.label10.Visible = false;
            // 
            // CoursewiseOutstandings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox5);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "CoursewiseOutstandings";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "CoursewiseOutstandings";
            this.Load += new System.EventHandler(this.CoursewiseOutstandings_Load);
            this.Resize += new System.EventHandler(this.CoursewiseOutstandings_Resize);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.ResumeLayout(false);

        }
    }
}
