/*
 * Builds a report of unpaid installments for a chosen course, subject and date range. Load fills
 * the course combo, and choosing a course refills the subject combo with a leading "Select" row.
 * The View click copies the selections into fields, creates the report viewer form and a modal
 * progress dialog, then runs New_Outstanding on a BackgroundWorker. That handler queries unpaid
 * installments, sets outstandingfound and noStudent, and attaches a report object with its
 * parameters to the viewer. worker_RunWorkerCompleted closes the progress dialog and either shows
 * the viewer or disposes it with a warning.
 */
using Microsoft.VisualBasic;
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace VELLENO.Forms
{
	public class SubjectWiseOutstandings : Form
	{
        /// <summary>
        /// Created fresh on every View click; its DoWork is wired to New_Outstanding and its
        /// completion to worker_RunWorkerCompleted.
        /// </summary>
        private BackgroundWorker worker = null;
        private VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        private VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        /// <summary>
        /// Modal progress dialog shown while the worker runs; it is closed from
        /// worker_RunWorkerCompleted, which ends the ShowDialog call in comButton1_Click.
        /// </summary>
        private processing process;
        /// <summary>
        /// Holds studReceipt, the viewer form that the worker fills with parameters and a report,
        /// and that the completion handler shows or disposes.
        /// </summary>
        private ObjectClass obj = new ObjectClass();
        private DataSet ds = new DataSet();
        /// <summary>
        /// Subject key spliced into every query of worker_DoWork.
        /// </summary>
        private string subjectid;
        private DataSet repds = new DataSet();
        private string subjectname = "";
        private string coursename = "";
        /// <summary>
        /// Set by the worker to tell the completion handler whether any rows were found; it is
        /// checked before noStudent.
        /// </summary>
        private bool outstandingfound = false;
        /// <summary>
        /// Comma-joined StudStatus codes built from the three check boxes for the IN clause in
        /// worker_DoWork.
        /// </summary>
        private string strStatus = "";
        private bool noStudent = false;
        /// <summary>
        /// Subject and course keys captured at click time; 0 means no filter on that column.
        /// </summary>
        private int iSubjectId = 0;
        private int iCourseId = 0;
        private GroupBox groupBox5;
        private VELLENO.UserComponents.ClsComboBox cmbCourse;
        private Label label1;
        private VELLENO.UserComponents.ComButton comButton2;
        private VELLENO.UserComponents.ComButton comButton1;
        private DateTimePicker dateTimePicker1;
        private Label label9;
        private DateTimePicker dateTimePicker2;
        private Label label10;
        private VELLENO.UserComponents.ClsComboBox cmbSubject;
        private Label label2;
        private CheckBox chkArchive;
        private CheckBox chkInactive;
        private CheckBox chkActive;
        private VELLENO.Class.cClass oClass = new VELLENO.Class.cClass();
        private System.ComponentModel.IContainer components = null;

		public SubjectWiseOutstandings() =>  this.InitializeComponent();

		/// <summary>
		/// Index 0 is the "Select" row, so subjects are only reloaded for a real course choice.
		/// </summary>
		private void cmbCourse_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (this.cmbCourse.SelectedIndex > 0)
			{
				DataSet info = this.GetData.getInfo("select CourseID, Name from SubjectCourse where CourseID>0 and Course=" + this.cmbCourse.SelectedValue, "Course");
				// A new table is built so that a "Select" row with CourseID 0 comes first;
				// comButton1_Click reads index 0 as "all subjects".
				DataTable dataTable = new DataTable("SubjectCourse");
				DataSet dataSet = new DataSet();
				dataTable.Columns.Add("CourseID");
				dataTable.Columns.Add("Name");
				dataTable.Rows.Add(new object[]
				{
					0,
					"Select"
				});
				dataSet.Tables.Add(dataTable);
				
                for (int i = 0; i <= info.Tables[0].Rows.Count - 1; i++)
				{
					dataSet.Tables[0].Rows.Add(new object[]
                    {
                        info.Tables[0].Rows[i].ItemArray[0],
                        info.Tables[0].Rows[i].ItemArray[1]
                    });
				}
				// ValueMember and DisplayMember are set before DataSource so the combo binds by
				// CourseID and shows Name.
				this.cmbSubject.ValueMember = "CourseID";
				this.cmbSubject.DisplayMember = "Name";
				this.cmbSubject.DataSource = dataSet.Tables[0];
			}
		}

		private void SubjectWiseOutstandings_Load(object sender, EventArgs e)
		{
			// The designer sets Short format; switching to Custom here lets the pickers use the
			// configured date format.
			this.dateTimePicker1.Format = DateTimePickerFormat.Custom;
			this.dateTimePicker2.Format = DateTimePickerFormat.Custom;
			this.dateTimePicker1.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
			this.dateTimePicker2.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
			// Loads all courses into cmbCourse.
			this.GetData.Fillcombo(this.cmbCourse, "Course", "Name", "CourseID", true, "Name");
		}

		private void comButton1_Click(object sender, EventArgs e)
		{
			// Index 0 in either combo is the placeholder row, so it maps to key 0, which
			// New_Outstanding treats as no filter.
			if (this.cmbCourse.SelectedIndex > 0)
				this.iCourseId = Convert.ToInt32(this.cmbCourse.SelectedValue);
			else
				this.iCourseId = 0;
			if (this.cmbSubject.SelectedIndex > 0)
				this.iSubjectId = Convert.ToInt32(this.cmbSubject.SelectedValue);
			else
				this.iSubjectId = 0;
			this.outstandingfound = false;

            // The combo texts are copied too, because the worker builds its report labels from
            // these fields.
            this.subjectname = this.cmbSubject.Text;
            this.coursename = this.cmbCourse.Text;
            this.process = new processing();
            // The viewer is created here, before the worker starts, so the worker can assign its
            // parameters and report.
            this.obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            this.obj.studReceipt.MdiParent = base.MdiParent;
            this.worker = new BackgroundWorker();
            this.worker.DoWork += new DoWorkEventHandler(this.New_Outstanding);
            this.worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.worker_RunWorkerCompleted);
            // RunWorkerAsync is called before ShowDialog, which blocks this handler until the
            // completion handler closes the dialog.
            this.worker.RunWorkerAsync();

            this.process.ShowDialog();
            this.process.Dispose();
		}

		/// <summary>
		/// Runs on the worker thread and builds the report from one grouped query over StudentReg,
		/// PaymentDetails, InstallmentDetails and SubjectCourse.
		/// </summary>
		private void New_Outstanding(object sender, DoWorkEventArgs e)
		{
			DataSet dataSet = new DataSet();

			DataSet configuration = GetData.GetDataAsOut("Configuration");			
            dataSet.Tables.Add(configuration.Tables[0].Copy());

            string reportInfo = "";

			// dateTimePicker2 is the From picker and dateTimePicker1 is the To picker, so the
			// range is From..To. The # marks delimit Access SQL date literals.
			string filter = " AND id.InstallmentDate BETWEEN #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(this.dateTimePicker2.Value.Date)
				+ "# AND #"	+ VELLENO.Class.getSettings.get_set_Date_MMddyyyy(this.dateTimePicker1.Value.Date) + "#";

			if (this.iSubjectId > 0)
			{
				filter = filter + " AND sc.CourseId=" + iSubjectId;
				reportInfo = "Subject Name: " + this.subjectname;
			}

            // The course clause is added after the subject clause, but its label is prepended.
            // Example: subject 5 "Maths" and course 2 "BSc" give filter " AND sc.CourseId=5 AND
            // sc.Course=2" and reportInfo "Course Name: BSc\nSubject Name: Maths".
            if (this.iCourseId > 0)
            {
                filter = filter + " AND sc.Course=" + this.iCourseId;
                reportInfo = "Course Name: " + this.coursename + "\n" + reportInfo;
            }

            // For multi-course payments, FName gets a "*" prefix and InstAmount is RemainingAmount
            // divided by RemainInst, the count of unpaid installment rows for that student. For
            // example, 3000 remaining over 3 unpaid rows gives 1000. Subject is shown as
            // "SubjectName (CourseName)".
            string query = "SELECT sr.RegistrationNumber AS RegNo, iif(pd.MultipleCourseIds=-1, '*' &sr.FName, sr.FName) &' '& sr.LName AS StudentName, sr.Contact,IIF(pd.MultipleCourseIds=false, id.InstallmentAmount,pd.RemainingAmount/RemainInst) AS InstAmount,id.InstallmentDate AS InstDate, (sc.Name +' ('+ (SELECT c.Name FROM Course c WHERE c.CourseId=sc.Course)+')')AS Subject  ,(SELECT Count(id.Studpay) FROM InstallmentDetails id1 WHERE id1.StudPay=0 AND id1.StudId=pd.StudId) AS RemainInst,pd.RemainingAmount AS Outstanding FROM StudentReg sr INNER JOIN ((PaymentDetails pd INNER JOIN InstallmentDetails id ON pd.StudID = id.StudId) INNER JOIN SubjectCourse sc ON pd.CourseID = sc.CourseID) ON sr.StudID = pd.StudID WHERE id.StudPay=0 " + filter + " GROUP BY sr.RegistrationNumber, sr.FName, sr.MName, sr.LName, sr.Contact, id.InstallmentAmount, id.InstallmentDate,sc.Name,pd.MultipleCourseIds ,pd.RemainingAmount,id.StudPay,id.StudId,pd.StudId,sc.Course ORDER BY sr.RegistrationNumber,sr.FName,sr.MName,sr.LName ";
			DataSet outstanding = new DataSet();
			outstanding = this.GetData.getInfo(query, "NewSubjectWiseOutstanding");

            dataSet.Tables.Add(outstanding.Tables[0].Copy());

            // outstandingfound stays false, as reset in the click handler, unless the query
            // returned rows.
            if (outstanding.Tables.Count > 0)
            {
                if (outstanding.Tables["NewSubjectWiseOutstanding"].Rows.Count > 0)
                {
                    this.outstandingfound = true;
                    this.noStudent = false;
                }
            }

            // These two names must match the report's parameter names; the second value reads
            // "From :dd-MMM-yyyy To :dd-MMM-yyyy".
            this.obj.studReceipt.paramNames = new object[2];
            this.obj.studReceipt.paramValues = new object[2];
            this.obj.studReceipt.paramNames[0] = "reportinfo";
            this.obj.studReceipt.paramNames[1] = "betweendate";
            this.obj.studReceipt.paramValues[0] = reportInfo;
            this.obj.studReceipt.paramValues[1] = "From :" + this.dateTimePicker2.Value.ToString("dd-MMM-yyyy") + " To :" + this.dateTimePicker1.Value.ToString("dd-MMM-yyyy");
            VELLENO.Reports.RptReports.SubjectWiseOutstanding_New subjectWiseOutstanding_New = new VELLENO.Reports.RptReports.SubjectWiseOutstanding_New();
            // Each report table is bound by name: logo images, the query result and the
            // configuration row.
            subjectWiseOutstanding_New.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
            subjectWiseOutstanding_New.Database.Tables["NewSubjectWiseOutstanding"].SetDataSource(outstanding);
            subjectWiseOutstanding_New.Database.Tables["Configuration"].SetDataSource(configuration);

            this.obj.studReceipt.crystalReport = subjectWiseOutstanding_New;
		}

		/// <summary>
		/// Builds a report for subjectid from several smaller queries, merging per-installment rows
		/// and remaining-balance rows into one table.
		/// </summary>
		private void worker_DoWork(object sender, DoWorkEventArgs e)
		{
			DataSet dataSet = new DataSet();
			this.outstandingfound = true;
			DataSet info = new DataSet();
			DataSet reportData = new DataSet();
			string studentIds = "0";
			string payIds = "0";
			string multiPayStudIds = "0";
			// The id lists below start as "0" and grow by appending "id," per row, for use in IN
			// clauses.
			info = this.GetData.getInfo("select * from StudentSubject where CourseID=" + this.subjectid, "StudentCourse");

            for (int i = 0; i < info.Tables[0].Rows.Count; i++)
			{
				studentIds = studentIds + info.Tables[0].Rows[i][0].ToString() + ",";
			}
			info = this.GetData.getInfo("select PayID from PaymentDetails where MultipleCourseIds=false and CourseID=" + this.subjectid, "PaymentDetails");

            for (int i = 0; i < info.Tables[0].Rows.Count; i++)
			{
				payIds = payIds + info.Tables[0].Rows[i][0].ToString() + ",";
			}
			info = this.GetData.getInfo("select StudID from PaymentDetails where MultipleCourseIds=true and StudID in(" + studentIds + ") and CourseID=" + this.subjectid, "PaymentDetails");

            for (int i = 0; i < info.Tables[0].Rows.Count; i++)
			{
				multiPayStudIds = multiPayStudIds + info.Tables[0].Rows[i][0].ToString() + ",";
			}

            info = this.GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");

            reportData.Tables.Add(info.Tables[0].Copy());

			// Single-course payments contribute only unpaid, positive installments that fall
			// inside the From..To range.
			string instalmentQuery = "select StudID,PayID, InstallmentAmount, InstallmentDate from InstallmentDetails where PayID in(" + payIds.TrimEnd(new char[] {
				','
			}) + ") and InstallmentDate between #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(this.dateTimePicker2.Value.Date) +
						"# AND #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(this.dateTimePicker1.Value.Date) + "# and StudPay=0 and InstallmentAmount>0";

			DataSet instalments = new DataSet();
			instalments = this.GetData.getInfo(instalmentQuery, "InstallmentDetails");
			info = this.GetData.getInfo(string.Concat(new string[]
			{
				"Select StudID From InstallmentDetails where StudID IN  (",
				multiPayStudIds,
				") and InstallmentDate between #",
				VELLENO.Class.getSettings.get_set_Date_MMddyyyy(this.dateTimePicker2.Value.Date),
				"# AND #",

                VELLENO.Class.getSettings.get_set_Date_MMddyyyy(this.dateTimePicker1.Value.Date),
				"#"
			}), "InstallmentDetails");

			// The list is rebuilt to hold only the multi-course students that have an installment
			// in the range.
			multiPayStudIds = "0";

            for (int i = 0; i < info.Tables[0].Rows.Count; i++)
			{
				multiPayStudIds = multiPayStudIds + info.Tables[0].Rows[i][0].ToString() + ",";
			}

			info = this.GetData.getInfo("Select StudID,PayID,RemainingAmount From PaymentDetails where StudID IN  (" + multiPayStudIds + ") and CourseID = " + this.subjectid, "PaymentDetails");

            // Installment rows fill columns 0 to 3, and balance rows fill columns 0, 1 and 4, so
            // each row leaves the other columns empty.
            DataTable dataTable = new DataTable("SubjectWiseOutstanding");
			dataTable.Columns.Add("StudID");
			dataTable.Columns.Add("PayID");
			dataTable.Columns.Add("InstallmentAmount");
			dataTable.Columns.Add("InstallmentDate", Type.GetType("System.DateTime"));
			dataTable.Columns.Add("TotalOutstanding");

			if (instalments.Tables[0].Rows.Count > 0)
			{
				for (int i = 0; i < instalments.Tables[0].Rows.Count; i++)
				{
					DataRow dataRow = dataTable.NewRow();
					dataRow[0] = instalments.Tables[0].Rows[i][0].ToString();
					dataRow[1] = instalments.Tables[0].Rows[i][1].ToString();
					dataRow[2] = instalments.Tables[0].Rows[i][2].ToString();
					dataRow[3] = instalments.Tables[0].Rows[i][3].ToString();
				    dataTable.Rows.Add(dataRow);
				}
			}
			if (info.Tables[0].Rows.Count > 0)
			{
				for (int i = 0; i < info.Tables[0].Rows.Count; i++)
				{
					// Balances stored as "0" are skipped, so fully paid multi-course payments add
					// no row.
					if (info.Tables[0].Rows[i][2].ToString() != "0")
					{
						DataRow dataRow = dataTable.NewRow();
						dataRow[0] = info.Tables[0].Rows[i][0].ToString();
						dataRow[1] = info.Tables[0].Rows[i][1].ToString();
						dataRow[4] = info.Tables[0].Rows[i][2].ToString();
					    dataTable.Rows.Add(dataRow);
					}
				}
			}

			dataSet.Tables.Add(dataTable);
			if (dataSet.Tables[0].Rows.Count > 0)
			{
				int instalmentTotal = 0;
				int balanceTotal = 0;
				int totalOutstanding = 0;
				// Empty cells are skipped before Convert.ToInt32. Example: installments 500 and
				// 700 plus one balance of 2000 give instalmentTotal 1200, balanceTotal 2000 and
				// totalOutstanding 3200.
				for (int i = 0; i < dataSet.Tables[0].Rows.Count; i++)
				{
					if (dataSet.Tables[0].Rows[i][2].ToString() != "")
					{
						instalmentTotal += Convert.ToInt32(dataSet.Tables[0].Rows[i][2]);
					}
					if (dataSet.Tables[0].Rows[i][4].ToString() != "")
					{
						balanceTotal += Convert.ToInt32(dataSet.Tables[0].Rows[i][4]);
					}
				}
				totalOutstanding = balanceTotal + instalmentTotal;
				reportData.Tables.Add(dataSet.Tables[0].Copy());
				this.strStatus = "";
				// Active maps to 1, Inactive to 2 and Archive to 3. For example, Active plus
				// Archive gives "1,3".
				if (this.chkActive.Checked)
				{
					this.strStatus = string.Concat(new object[]
					{
						this.strStatus,
						1,
						","
					});
				}
				if (this.chkInactive.Checked)
				{
					this.strStatus = string.Concat(new object[]
					{
						this.strStatus,
						2,
						","
					});
				}
				if (this.chkArchive.Checked)
				{
					this.strStatus += "3";
				}

				info = this.GetData.getInfo("Select StudID as StudID,FName as FName,LName as LName,Contact as Contact,RegistrationNumber as RegistrationNumber,iif(StudStatus=1,'Active',iif(StudStatus=2,'Inactive','Archive')) as StudStatus From StudentReg where StudID IN (" + studentIds.TrimEnd(new char[]
				{
					','
				}) + ") AND StudStatus IN (" + this.strStatus + ")", "StudentReg");

				// noStudent is set three times; the check at 331 decides, leaving it true only
				// when both the status-filtered student list and the multi-course payment list are
				// empty.
				if (info.Tables[0].Rows.Count < 1)
				{
					this.noStudent = true;
				}
				else
				{
					this.noStudent = false;
				}

				ArrayList multiPayStudents = new ArrayList();
				DataSet multiPayRows = new DataSet();
				multiPayRows = this.GetData.getInfo(
                    "select StudID from PaymentDetails where StudID in (" + 
                    studentIds.TrimEnd(new char[]{','}) + ") and MultipleCourseIds=true", "IsMultiSubjectPay");

				if (multiPayRows.Tables[0].Rows.Count < 1)
				{
					this.noStudent = true;
				}
				else
				{
					this.noStudent = false;
				}
				if (info.Tables[0].Rows.Count < 1 & multiPayRows.Tables[0].Rows.Count < 1)
				{
					this.noStudent = true;
				}
				else
				{
					this.noStudent = false;
					for (int i = 0; i < multiPayRows.Tables[0].Rows.Count; i++)
					{
						multiPayStudents.Add(multiPayRows.Tables[0].Rows[i][0].ToString());
					}

                    // Students with a multi-course payment get a "*" before FName, matching the
                    // marker used in New_Outstanding.
                    for (int i = 0; i < info.Tables[0].Rows.Count; i++)
                    {
                        if (multiPayStudents.Contains(info.Tables[0].Rows[i][0].ToString()))
                        {
                            info.Tables[0].Rows[i][1] = "*" + info.Tables[0].Rows[i][1].ToString();
                        }
                    }

                    reportData.Tables.Add(info.Tables[0].Copy());
					// Five parameters are set; the date values are passed as DateTime values
					// rather than text.
					this.obj.studReceipt.paramNames = new object[5];
					this.obj.studReceipt.paramValues = new object[5];
					this.obj.studReceipt.paramNames[0] = "cname";
					this.obj.studReceipt.paramNames[1] = "from";
					this.obj.studReceipt.paramNames[2] = "to";

                    this.obj.studReceipt.paramNames[3] = "totaloutstandings";
					this.obj.studReceipt.paramNames[4] = "sname";
					this.obj.studReceipt.paramValues[0] = this.coursename;
					this.obj.studReceipt.paramValues[1] = this.dateTimePicker2.Value;
					this.obj.studReceipt.paramValues[2] = this.dateTimePicker1.Value;
					this.obj.studReceipt.paramValues[3] = totalOutstanding;
					this.obj.studReceipt.paramValues[4] = this.subjectname;
					VELLENO.Reports.RptReports.SubjectWiseOutstandings subjectWiseOutstandings = new VELLENO.Reports.RptReports.SubjectWiseOutstandings();
					subjectWiseOutstandings.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
					subjectWiseOutstandings.SetDataSource(reportData);
					this.obj.studReceipt.crystalReport = subjectWiseOutstandings;
				}
			}
			else
			{
				this.outstandingfound = false;
			}
		}

		/// <summary>
		/// The dialog is closed first so the blocked click handler resumes. The checks run in
		/// order: error, then no rows, then noStudent. Each path except the last disposes the
		/// unshown viewer.
		/// </summary>
		private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			this.process.Close();
			if (e.Error != null)
			{
				this.obj.studReceipt.Dispose();
				VELLENO.Class.getSettings.Message_Warning(e.Error.Message);
			} else if (!this.outstandingfound)
			{
				this.obj.studReceipt.Dispose();
				VELLENO.Class.getSettings.Message_Warning("No outstanding payments found for selected subject.");
			} else if (this.noStudent)
			{
				this.obj.studReceipt.Dispose();
				VELLENO.Class.getSettings.Message_Warning("No outstanding payments found for selected student status.");
			} else
				this.obj.studReceipt.Show();
		}

		private void comButton2_Click(object sender, EventArgs e) =>  this.Close();

		private void SubjectWiseOutstandings_Resize(object sender, EventArgs e) =>  this.val.SetFrmSize(this);

		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Designer layout: chkActive starts checked, so the default status filter is Active only.
		/// The View and Close buttons and the course combo are wired to their handlers here.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new Container();
            this.groupBox5 = new GroupBox();
            this.chkArchive = new CheckBox();
            this.chkInactive = new CheckBox();
            this.chkActive = new CheckBox();
            this.cmbSubject = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label2 = new Label();
            this.cmbCourse = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label1 = new Label();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.dateTimePicker1 = new DateTimePicker();
            this.label9 = new Label();
            this.dateTimePicker2 = new DateTimePicker();
            this.label10 = new Label();
            this.groupBox5.SuspendLayout();
            base.SuspendLayout();

            this.groupBox5.Controls.Add(this.chkArchive);
            this.groupBox5.Controls.Add(this.chkInactive);
            this.groupBox5.Controls.Add(this.chkActive);
            this.groupBox5.Controls.Add(this.cmbSubject);
            this.groupBox5.Controls.Add(this.label2);
            this.groupBox5.Controls.Add(this.cmbCourse);
            this.groupBox5.Controls.Add(this.label1);
            this.groupBox5.Controls.Add(this.comButton2);
            this.groupBox5.Controls.Add(this.comButton1);
            this.groupBox5.Controls.Add(this.dateTimePicker1);
            this.groupBox5.Controls.Add(this.label9);
            this.groupBox5.Controls.Add(this.dateTimePicker2);
            this.groupBox5.Controls.Add(this.label10);
            this.groupBox5.Location = new Point(12, 30);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new Size(329, 212);
            this.groupBox5.TabIndex = 7;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Subject Wise Outstanding Payment";

            this.chkArchive.AutoSize = true;
            this.chkArchive.Location = new Point(205, 145);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new Size(62, 17);
            this.chkArchive.TabIndex = 25;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;

            this.chkInactive.AutoSize = true;
            this.chkInactive.Location = new Point(139, 145);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new Size(64, 17);
            this.chkInactive.TabIndex = 24;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;

            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = CheckState.Checked;
            this.chkActive.Location = new Point(83, 146);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new Size(56, 17);
            this.chkActive.TabIndex = 23;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;

            this.cmbSubject.FormattingEnabled = true;
            this.cmbSubject.Location = new Point(141, 63);
            this.cmbSubject.Name = "cmbSubject";
            this.cmbSubject.Size = new Size(121, 21);
            this.cmbSubject.TabIndex = 13;

            this.label2.Location = new Point(79, 36);
            this.label2.Name = "label2";
            this.label2.Size = new Size(46, 13);
            this.label2.TabIndex = 12;
            this.label2.Text = "Course :";

            this.cmbCourse.FormattingEnabled = true;
            this.cmbCourse.Location = new Point(141, 36);
            this.cmbCourse.Name = "cmbCourse";
            this.cmbCourse.Size = new Size(121, 21);
            this.cmbCourse.TabIndex = 11;
            this.cmbCourse.SelectedIndexChanged += new EventHandler(this.cmbCourse_SelectedIndexChanged);

            this.label1.Location = new Point(79, 67);
            this.label1.Name = "label1";
            this.label1.Size = new Size(49, 13);
            this.label1.TabIndex = 10;
            this.label1.Text = "Subject :";

            this.comButton2.BackColor = Color.Transparent;
            this.comButton2.Location = new Point(195, 170);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new Size(49, 23);
            this.comButton2.TabIndex = 9;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new EventHandler(this.comButton2_Click);

            this.comButton1.BackColor = Color.Transparent;
            this.comButton1.Location = new Point(106, 170);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new Size(65, 23);
            this.comButton1.TabIndex = 8;
            this.comButton1.Text = "View";
            this.comButton1.UseVisualStyleBackColor = false;
            this.comButton1.Click += new EventHandler(this.comButton1_Click);

            this.dateTimePicker1.Format = DateTimePickerFormat.Short;
            this.dateTimePicker1.Location = new Point(141, 119);
            this.dateTimePicker1.Name = "dateTimePicker1";
            this.dateTimePicker1.Size = new Size(110, 20);
            this.dateTimePicker1.TabIndex = 7;

            this.label9.Location = new Point(79, 119);
            this.label9.Name = "label9";
            this.label9.Size = new Size(52, 13);
            this.label9.TabIndex = 6;
            this.label9.Text = "To Date :";

            this.dateTimePicker2.Format = DateTimePickerFormat.Short;
            this.dateTimePicker2.Location = new Point(141, 90);
            this.dateTimePicker2.Name = "dateTimePicker2";
            this.dateTimePicker2.Size = new Size(110, 20);
            this.dateTimePicker2.TabIndex = 5;

            this.label10.Location = new Point(79, 94);
            this.label10.Name = "label10";
            this.label10.Size = new Size(62, 13);
            this.label10.TabIndex = 4;
            this.label10.Text = "From Date :";
            
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            base.ClientSize = new Size(630, 540);
            base.Controls.Add(this.groupBox5);
            base.FormBorderStyle = FormBorderStyle.None;
            base.Name = "SubjectWiseOutstandings";
            this.Text = "SubjectWiseOutstandings";
            base.Load += new EventHandler(this.SubjectWiseOutstandings_Load);
            base.Resize += new EventHandler(this.SubjectWiseOutstandings_Resize);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            base.ResumeLayout(false);

		}
	}
}
